/*
 * Parses a text receipt journal line by line, splits it into documents and checks each one against
 * the database, keeping those that fail. clsFileGiornale.Read loads the lines from a file path or
 * a byte buffer and wraps each in clsRigaGiornale. That class works out a line's type from its
 * text and pulls numbers, ids and descriptions out of it. Payment lines can only be told apart
 * from product lines by looking them up in the static ModPags dictionary of
 * clsImpostazioniCheckGiornaleDiFondo, so InitModPags must fill it before any line is classified.
 * Progress messages and failed documents are reported through the SendOut delegate.
 * clsVenditaDiControllo, clsPagamentoDiControllo and clsTotIvaDocumento only hold sale, payment
 * and VAT figures.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Priradex.Data;
using System.Windows.Forms;
using System.IO;

namespace CheckGiornaleDiFondo
{
    /// <summary>
    /// Holds one article code and description with an amount and a checked flag.
    /// InitDescrizioniModificate fills an array of these with id and amount set to zero.
    /// </summary>
    public class clsArticoloGiornaleNonRiconosciuto
    {
        public long IdVend = 0;
        public decimal Importo = 0;
        public string Codice = "";
        public string Descrizione = "";
        public bool Verificata = false;

        public clsArticoloGiornaleNonRiconosciuto(long nIdVend, decimal nImporto, string cCodice, string cDescrizione, bool lVerificata)
        {
            this.IdVend = nIdVend;
            this.Importo = nImporto;
            this.Codice = cCodice;
            this.Descrizione = cDescrizione;
            this.Verificata = lVerificata;
        }

        public override string ToString()
        {
            // Builds a fixed-width listing line: "OK" or "??", then the amount with group
            // separators and two decimals padded left to 15 characters, then code and description.
            // Separators follow the current culture, so 1234.5 may show as 1,234.50 or 1.234,50.
            return (this.Verificata ? "OK" : "??") + " " + this.Importo.ToString("#,##0.00").PadLeft(15) + "   " + Codice + " " + Descrizione;
        }
    }

    /// <summary>
    /// Wraps one raw journal line. Every property is worked out from Line each time it is read, so
    /// TipoRiga is evaluated again on every access. The id, description and value getters return
    /// their defaults unless the line is of the matching type.
    /// </summary>
    public class clsRigaGiornale
    {
        public DefTipoRiga TipoRiga
        {
            get
            {
                DefTipoRiga nRes = DefTipoRiga.None;

                // The tests run in this order and the first match wins. A fiscal seal is
                // recognised by "SF." starting nine characters from the untrimmed end, and only
                // when the trimmed line is longer than 10 characters.
                if (this.Line.Trim().StartsWith("Documento interno n."))
                    nRes = DefTipoRiga.NumeroDocumento;
                else if (this.Line.Trim().Length > 10 && this.Line.Substring(this.Line.Length - 9, 3) == "SF.")
                    nRes = DefTipoRiga.SigilloFiscale;
                else if (this.Line.Trim().Contains("FINE   CARTA"))
                    nRes = DefTipoRiga.FineCarta;
                else if (this.Line.StartsWith("SUBTOTALE"))
                    nRes = DefTipoRiga.SubTotale;
                else if (this.Line.Trim().StartsWith("ANNULLO"))
                    nRes = DefTipoRiga.Annullo;
                else if (this.Line.Trim().StartsWith("TOTALE EURO") || this.Line.Trim().StartsWith("TOTALE FATTURA  EURO"))
                    nRes = DefTipoRiga.Totale;
                else if (this.Line.Trim().StartsWith("RESTO"))
                    nRes = DefTipoRiga.Resto;
                else if (this.Line.Trim().StartsWith("Fatt. Nr:"))
                    nRes = DefTipoRiga.NumeroFattura;
                else if (this.Line.Trim().StartsWith("Ann.Doc.Originale n."))
                    nRes = DefTipoRiga.AnnDocOriginale;
                else if (this.Line.Trim().StartsWith("Sconto"))
                {
                    // A discount line with a percent sign counts as a whole-document discount; any
                    // other discount line counts as a discount on a single row.
                    if (this.Line.Contains("%"))
                        nRes = DefTipoRiga.ScontoDocumento;
                    else
                        nRes = DefTipoRiga.ScontoRiga;
                }
                else if (this.Line.Trim().StartsWith("Cassa"))
                    nRes = DefTipoRiga.Cassa;
                else if (this.Line.Trim().StartsWith("Oper."))
                    nRes = DefTipoRiga.Operatore;
                else if (this.Line.Trim().StartsWith("ALIQ.     IMPONIBILE         IVA"))
                    nRes = DefTipoRiga.TitoloAliquota;
                else
                {
                    string value;
                    bool lVal;

                    // A line that matches no keyword is judged by its trailing number.
                    // GetNumberValueFromRight reports whether the line ends in a number that holds
                    // a comma, and returns the text that comes before that number.
                    GetNumberValueFromRight(out lVal, out value);

                    // If the leading text, with trailing spaces removed, is a payment name in
                    // ModPags, the line is a payment; otherwise it is a product. For example,
                    // "CONTANTI     20,00" is a payment when "CONTANTI" is a key in ModPags. A
                    // line with no valid trailing number stays None.
                    if (value.Trim() != "" & lVal == true)
                        if (clsImpostazioniCheckGiornaleDiFondo.ModPags.ContainsKey(value.TrimEnd()))
                            nRes = DefTipoRiga.Pagamento;
                        else
                            nRes = DefTipoRiga.Prodotto;
                }

                return nRes;
            }
        }

        /// <summary>
        /// Reads the number that follows "Documento interno n."; long.Parse throws if the rest of
        /// the line is not an integer.
        /// </summary>
        public long IdDoc
        {
            get
            {
                long nRes = 0;

                if (this.TipoRiga == DefTipoRiga.NumeroDocumento)
                    nRes = long.Parse(Line.Replace("Documento interno n.", "").Trim());

                return nRes;
            }
        }

        public long IdFattura
        {
            get
            {
                long nRes = 0;

                // If the text after "Fatt. Nr:" contains a dash, only its first 12 characters are
                // parsed as the invoice number; otherwise the whole trimmed remainder is parsed.
                if (this.TipoRiga == DefTipoRiga.NumeroFattura)
                    if (this.Line.Replace("Fatt. Nr:", "").Contains("-"))
                        nRes = long.Parse(this.Line.Replace("Fatt. Nr:", "").Substring(0, 12).Trim());
                    else
                        nRes = long.Parse(this.Line.Replace("Fatt. Nr:", "").Trim());

                return nRes;
            }
        }

        public long IdDocOriginale
        {
            get
            {
                long nRes = 0;

                // The remainder is not trimmed here, but long.Parse accepts leading and trailing
                // whitespace under its default number style.
                if (this.TipoRiga == DefTipoRiga.AnnDocOriginale)
                    nRes = long.Parse(Line.Replace("Ann.Doc.Originale n.", ""));

                return nRes;
            }
        }

        /// <summary>
        /// Returns the text before the trailing amount, untrimmed. Read trims it and upper-cases it
        /// before comparing it with "CONTANTI".
        /// </summary>
        public string DescPagamento
        {
            get
            {
                string cRes = "";
                bool lVal = false;

                if (this.TipoRiga == DefTipoRiga.Pagamento)
                    GetNumberValueFromRight(out lVal, out cRes);
                
                return cRes;
            }
        }

        /// <summary>
        /// Replace removes every occurrence of "Cassa", not just the prefix.
        /// </summary>
        public string DescCassa
        {
            get
            {
                string cRes = "";

                if (this.TipoRiga == DefTipoRiga.Cassa)
                    cRes = this.Line.Replace("Cassa", "").Trim();

                return cRes;
            }
        }

        public string DescOperatore
        {
            get
            {
                string cRes = "";

                if (this.TipoRiga == DefTipoRiga.Operatore)
                    cRes = this.Line.Replace("Oper.", "").Trim();

                return cRes;
            }
        }

        /// <summary>
        /// Unlike DescPagamento, the result is trimmed. It is empty for any other line type and
        /// whenever no valid trailing number was found.
        /// </summary>
        public string DescProdotto
        {
            get
            {
                string cRes = "";
                bool lVal = false;

                if (this.TipoRiga == DefTipoRiga.Prodotto)
                    GetNumberValueFromRight(out lVal, out cRes);

                if (!lVal)
                    cRes = "";
                else
                    cRes = cRes.Trim();

                return cRes;
            }
        }

        /// <summary>
        /// Scans the trimmed line from right to left and collects the longest run of digits, commas
        /// and dots. The run counts as a value only if it contains a comma and decimal.TryParse
        /// accepts it under the current culture. For example, "PANE 1,50" yields the run "1,50" and
        /// the description "PANE", because the scan stops on the space at index 4.
        /// </summary>
        private decimal GetNumberValueFromRight(out bool lValue, out string cDesc)
        {
            cDesc = "";
            lValue = false;
            decimal nRes = 0;

            string nVal = "";
            string cVal = this.Line.Trim();

            int nPos = cVal.Length - 1;
            // Dots are accepted so that a run such as 1.234,50 is collected as one piece.
            List<string> OkVal = new List<string>(){ "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", ",", "."};
            while (nPos >= 0 && OkVal.Contains(cVal.Substring(nPos, 1)))
            {
                nVal = cVal.Substring(nPos, 1) + nVal;
                nPos--;
            }

            // A run without a comma, such as "12", never reaches TryParse and is not a value. When
            // TryParse fails, it sets nRes to 0.
            if (nVal.Trim() != "" && nVal.Contains(",") && decimal.TryParse(nVal, out nRes))
            {
                lValue = true;
            }
            
            // nPos indexes the trimmed text, which is cut at that position. When nPos is 0 the
            // description stays empty.
            if (nPos > 0)
                cDesc = cVal.Substring(0, nPos);

            // The result is 0 whenever lValue is false. Callers that use only the return value,
            // such as Valore, therefore get 0 both for a zero amount and for a line with no
            // amount.
            return nRes;
        }

        /// <summary>
        /// Parses the trailing amount only for totals, change, payments, discounts and products;
        /// every other type returns 0 without parsing.
        /// </summary>
        public decimal Valore
        {
            get
            {
                decimal nRes = 0;

                if (this.TipoRiga == DefTipoRiga.Totale ||
                    this.TipoRiga == DefTipoRiga.Resto ||
                    this.TipoRiga == DefTipoRiga.Pagamento ||
                    this.TipoRiga == DefTipoRiga.ScontoDocumento ||
                    this.TipoRiga == DefTipoRiga.ScontoRiga ||
                    this.TipoRiga == DefTipoRiga.Prodotto
                    )
                {
                    string value;
                    bool lVal;

                    nRes = GetNumberValueFromRight(out lVal, out value);
                }

                return nRes;
            }
        }

        /// <summary>
        /// Read sets this on a product line to the first row discount that follows it.
        /// </summary>
        public clsRigaGiornale RigaRif = null;

        public bool Verificata = false;
        public bool VerificataTrans = false;

        public clsRigaGiornale()
        {

        }
        public clsRigaGiornale(string cLine)
        {
            this.Line = cLine;
        }

        public override string ToString()
        {
            return this.Line;
        }

        /// <summary>
        /// Read copies the document's change amount here, on the first payment line whose trimmed,
        /// upper-cased description is "CONTANTI".
        /// </summary>
        public decimal Resto = 0;

        /// <summary>
        /// Raw, untrimmed text. TipoRiga trims it for most tests, but the SUBTOTALE and fiscal-seal
        /// tests look at the untrimmed text.
        /// </summary>
        public string Line = "";
    }

    /// <summary>
    /// Splits a VAT-inclusive amount by rate; ValIva is whatever is left after Imponibile, so the
    /// two always add back up to Importo.
    /// </summary>
    public class clsTotIvaDocumento
    {
        public long IdIva = 0;
        public decimal Perc = 0;
        public decimal Importo = 0;
        public decimal ValIva { get { return Importo - Imponibile; } }
        public decimal Imponibile
        {
            get
            {
                // Divides by 1 plus the rate and rounds to two decimals, using Math.Round's
                // default rounding of midpoints to even. For example, Importo 10 at Perc 22 gives
                // 8.1967… rounded to 8.20, so ValIva is 1.80.
                return Math.Round(this.Importo / (1 + (this.Perc / 100)), 2);
            }
        }

        public string Descr = "";
    }
 
    /// <summary>
    /// Static settings shared by every clsFileGiornale and clsRigaGiornale in the process: payment
    /// method names, the map of edited descriptions, the full article list and the
    /// fiscal-transaction table flags.
    /// </summary>
    public class clsImpostazioniCheckGiornaleDiFondo
    {
        /// <summary>
        /// Replaces ArticoliChangeDescr, ListaCompletaArticoli and the three fiscal flags on every
        /// call. ModPags is not touched here.
        /// </summary>
        public static void InitDescrizioniModificate(IConnection Connection)
        {
            StringBuilder cQuery = null;
            IRecordSet RsArticoli = null;
            clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr = new Dictionary<string, List<string>>();
            // The file is looked for in the application's startup folder; if it is absent, the map
            // stays empty.
            FileDescrizioniModificate = Application.StartupPath + "\\DescrizioniModificate.txt";

            FileInfo fDesc = new FileInfo(FileDescrizioniModificate);

            if (fDesc.Exists)
            {
                string cSep = new string(CharDiv, 1);
                foreach (string row in File.ReadAllLines(fDesc.FullName))
                {
                    // Each line is split on CharDiv into code and description. Lines without the
                    // separator are skipped, and text after a second separator is ignored. A code
                    // can collect several distinct descriptions; repeats are dropped.
                    if (row.Contains(cSep))
                    {
                        string cCod = row.Split(CharDiv)[0];
                        string cDesc = row.Split(CharDiv)[1];
                        if (!ArticoliChangeDescr.ContainsKey(cCod)) { List<string> cAllDesc = new List<string>(); cAllDesc.Add(cDesc); ArticoliChangeDescr.Add(cCod, cAllDesc); }
                        else if (!ArticoliChangeDescr[cCod].Contains(cDesc)) ArticoliChangeDescr[cCod].Add(cDesc);
                    }
                }
            }

            cQuery = new StringBuilder();
            cQuery.Append("select DISTINCT CODICE, DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI ORDER BY DESCRIZIONE_ESTESA");
            RsArticoli = (IRecordSet)Connection.ExecuteQuery(cQuery.ToString());
            // The array is sized from the recordset's RecordCount and filled in query order, which
            // sorts by extended description.
            ListaCompletaArticoli = new clsArticoloGiornaleNonRiconosciuto[(int)RsArticoli.RecordCount];
            long nIndex = 0;
            while (!RsArticoli.EOF)
            {
                ListaCompletaArticoli[nIndex] = new clsArticoloGiornaleNonRiconosciuto(0, 0,
                                                                                       RsArticoli.Fields("codice").Value.ToString(),
                                                                                       RsArticoli.Fields("descrizione_estesa").Value.ToString(),
                                                                                       false);
                nIndex++;
                RsArticoli.MoveNext();
            }

            RsArticoli.Close();

            // lTransFiscali ends up true only when TRANS_FISCALI exists in the current user's
            // schema and PROPRIETA_GENERALI also has FLG_TRANS_FISCALI set to ABILITATO.
            RsArticoli = (IRecordSet)Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI'");
            lTransFiscali = !RsArticoli.EOF;
            RsArticoli.Close();

            if (lTransFiscali)
            {
                RsArticoli = (IRecordSet)Connection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE VALORE = 'ABILITATO' AND PROPRIETA = 'FLG_TRANS_FISCALI'");
                lTransFiscali = !RsArticoli.EOF;
                RsArticoli.Close();
            }

            // The PAG and IVA flags only check that the table exists; no property is checked for
            // them.
            RsArticoli = (IRecordSet)Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI_PAG'");
            lTransFiscaliPAG = !RsArticoli.EOF;
            RsArticoli.Close();

            RsArticoli = (IRecordSet)Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI_IVA'");
            lTransFiscaliIVA = !RsArticoli.EOF;
            RsArticoli.Close();
        }

        /// <summary>
        /// Maps a payment method description to its id. InitModPags only adds keys that are not yet
        /// present, so entries loaded for one connection remain for later ones.
        /// </summary>
        public static Dictionary<string, long> ModPags = new Dictionary<string, long>();
        public static Dictionary<string, List<string>> ArticoliChangeDescr = new Dictionary<string, List<string>>();
        public static string FileDescrizioniModificate = "";
        /// <summary>
        /// Separator between code and description in the edited-descriptions file.
        /// </summary>
        public static char CharDiv = 'ÿ';
        public static clsArticoloGiornaleNonRiconosciuto[] ListaCompletaArticoli = null;
        public static bool lTransFiscali = false;
        public static bool lTransFiscaliPAG = false;
        public static bool lTransFiscaliIVA = false;
    }

    /// <summary>
    /// Runs the check of one journal. It holds the source, either a file path or a byte buffer, and
    /// the connection, and collects in Documenti the documents whose check reported errors.
    /// </summary>
    public class clsFileGiornale : IDisposable
    {
        public int IdPostazione = 0;
        public IConnection Connection = null;
        /// <summary>
        /// Read tests this once per line; setting it true, for example from a SendOut handler,
        /// makes Read stop before the next line.
        /// </summary>
        public bool StopCheck { get { return lStopCheck; } set { lStopCheck = value; } }
        public string File = "";
        public string TnsName = "";
        /// <summary>
        /// Receives the sender, a progress text and, when a document failed its check, that
        /// document. Read also sends an empty message with no document after every line, so a
        /// handler can show progress from nCount and nLength.
        /// </summary>
        public delegate void DelegateSendout(clsFileGiornale oFileGiornale, string Message, clsDocumentoGiornale Doc);
        public DelegateSendout SendOut = null;
        /// <summary>
        /// nCount is the number of lines processed so far and nLength the total line count; both
        /// are set by Read.
        /// </summary>
        public int nCount = 0;
        public int nLength = 0;
        private bool lStopCheck = false;
        /// <summary>
        /// Copied onto each document as AskCompareRigaDoc before it is checked.
        /// </summary>
        public bool AskCompareRigheDocumenti = false;
        /// <summary>
        /// Read adds to this list without clearing it, so repeated reads add up.
        /// </summary>
        public List<clsDocumentoGiornale> Documenti = new List<clsDocumentoGiornale>();

        /// <summary>
        /// Opens a connection from the TNS name and, only if it opens, loads the payment methods
        /// and settings straight away.
        /// </summary>
        public clsFileGiornale(string cTnsName)
        {
            this.TnsName = cTnsName;
            if (Connect())
                this.InitModPags();
        }

        private void SendOutMsg(string Message)
        {
            if (SendOut != null)
                SendOut(this, Message, null);
        }
        private void SendOutMsg(string Message, clsDocumentoGiornale doc)
        {
            if (SendOut != null)
                SendOut(this, Message, doc);
        }

        //aggiunto per leggere dai file
        public clsFileGiornale(string cTnsName, string cFile)
        {
            this.TnsName = cTnsName;
            this.File = cFile;
        }

        /// <summary>
        /// With a connection passed in, TnsName stays empty, so Read neither opens nor closes a
        /// connection and Dispose leaves this one alone.
        /// </summary>
        public clsFileGiornale(IConnection oConnection, string cFile)
        {
            Connection = oConnection;
            this.File = cFile;
        }

        /// <summary>
        /// Read uses the buffer only when File is empty.
        /// </summary>
        public clsFileGiornale(Priradex.Data.IConnection oConnection, byte[] oBuffer)
        {
            Connection = oConnection;
            Buffer = oBuffer;
        }

        private byte[] Buffer;

        /// <summary>
        /// Reloads the shared settings first, then adds the payment methods and echoes each
        /// description through SendOut. It needs an open Connection.
        /// </summary>
        private void InitModPags()
        {
            clsImpostazioniCheckGiornaleDiFondo.InitDescrizioniModificate(Connection);

            this.SendOutMsg("Modalità di pagamento...");
            IRecordSet RsModPag = (IRecordSet)Connection.ExecuteQuery("SELECT IDMOD_PAG, DESCR FROM MOD_PAG ORDER BY IDMOD_PAG");
            while (!RsModPag.EOF)
            {
                SendOutMsg(RsModPag.Fields("descr").Value.ToString());
                string nRow = RsModPag.Fields("descr").Value.ToString();
                if (!clsImpostazioniCheckGiornaleDiFondo.ModPags.ContainsKey(nRow))
                    clsImpostazioniCheckGiornaleDiFondo.ModPags.Add(RsModPag.Fields("descr").Value.ToString(), long.Parse(RsModPag.Fields("idmod_pag").Value.ToString()));
                RsModPag.MoveNext();
            }
            RsModPag.Close();
        }

        /// <summary>
        /// Creates and opens an Oracle connection only when a TNS name is set and no connection
        /// exists yet; otherwise it reports whether the existing connection is open. Any exception
        /// returns false; for example, an empty TNS name with a null Connection fails on reading
        /// State.
        /// </summary>
        public bool Connect()
        {
            bool nRes = false;

            if (this.TnsName.Trim() != "" && this.Connection == null)
            {
                try
                {
                    this.Connection = new Priradex.Data.oracle.CConnectionOracle();

                    this.Connection.ConnectionString = string.Format("user=evolution;password=PASSWORD_PLACEHOLDER;data source={0};", TnsName);

                    //Open the connection.
                    this.Connection.Open();
                    nRes = this.Connection.State == System.Data.ConnectionState.Open;
                }
                catch { }
            }
            else
            {
                try
                {
                    nRes = this.Connection.State == System.Data.ConnectionState.Open;
                }
                catch { }
            }

            return nRes;
        }

        /// <summary>
        /// Walks the journal as a state machine. Header lines set the current document and invoice
        /// ids, and product, discount and payment lines build up in lists. A document is closed and
        /// checked either when the next header arrives or when a fiscal seal, or an invoice total,
        /// shows that it was printed.
        /// </summary>
        public void Read()
        {
            SendOutMsg("Connessione...");

            // With a TNS name, a new connection is opened here, whatever the constructor opened,
            // and closed at the end. Without one, the connection supplied to the constructor is
            // used as it is.
            if (this.TnsName.Trim() != "")
            {
                this.Connection = new Priradex.Data.oracle.CConnectionOracle();

                this.Connection.ConnectionString = string.Format("user=evolution;password=PASSWORD_PLACEHOLDER;data source={0};", TnsName);

                //Open the connection.
                this.Connection.Open();
            }

            // Runs even if the constructor already did: existing payment keys are skipped, and the
            // settings statics are rebuilt.
            this.InitModPags();

            SendOutMsg("Lettura...");

            SendOutMsg(this.File);
            
            long nIdDoc = 0;
            long nIdFatt = 0;
            List<clsRigaGiornale> cProdottiDoc = new List<clsRigaGiornale>();
            List<clsRigaGiornale> cScontiDoc = new List<clsRigaGiornale>();
            List<clsRigaGiornale> cScontiDocTotale = new List<clsRigaGiornale>();
            List<clsRigaGiornale> cPagamenti = new List<clsRigaGiornale>();
            decimal nTotale = 0;
            decimal nResto = 0;
            bool lCheckAnnulloDoc = false;
            bool lCheckTotDoc = false;
            bool lCheckTotDocConAliquote = false;
            bool lScrittoDoc = false;
            bool lCheckFineCarta = false;
            bool lStampaAnnullo = false;
            string[] cTotRows = null;

            // A file path takes priority over the buffer; with neither, no lines are processed.
            if (this.File.Trim() != "")
                cTotRows = System.IO.File.ReadAllLines(File);
            else if (Buffer != null && Buffer.Length > 0)
            {
                List<string> lRows = new List<string>();
                using (MemoryStream oStream = new MemoryStream(this.Buffer))
                {
                    // StreamReader decodes the buffer as UTF-8 unless it starts with a byte-order
                    // mark for another encoding.
                    using (StreamReader oReader = new StreamReader(oStream))
                    {
                        string lRow = "";
                        while ((lRow = oReader.ReadLine()) != null)
                        {
                            lRows.Add(lRow);
                        }
                    }
                }
                cTotRows = lRows.ToArray();
            }

            if (cTotRows != null)
            {
                nCount = 0;
                nLength = cTotRows.Length;
                // Collects every raw line of the current document, including headers and totals,
                // and is copied into the document's Righe when it is closed.
                List<clsRigaGiornale> oTotDoc = new List<clsRigaGiornale>();
                foreach (string cRow in cTotRows)
                {
                    if (this.StopCheck) break;

                    nCount++;

                    clsRigaGiornale oRig = new clsRigaGiornale(cRow);
                    oTotDoc.Add(oRig);

                    SendOutMsg("", null);

                    // An end-of-paper line while a document is open throws away that document's
                    // lines, lists and totals without checking it.
                    if (!lCheckFineCarta)
                        if (oRig.TipoRiga == DefTipoRiga.FineCarta && nIdDoc > 0)
                        {
                            lCheckFineCarta = true;
                            oTotDoc = new List<clsRigaGiornale>();
                            nIdDoc = 0;
                            nIdFatt = 0;
                            cProdottiDoc = new List<clsRigaGiornale>();
                            cScontiDoc = new List<clsRigaGiornale>();
                            cScontiDocTotale = new List<clsRigaGiornale>();
                            cPagamenti = new List<clsRigaGiornale>();
                            nTotale = 0;
                            nResto = 0;
                            lCheckTotDocConAliquote = false;
                            lScrittoDoc = false;
                            lCheckFineCarta = false;
                            lCheckAnnulloDoc = false;
                        }
                        else if (oRig.TipoRiga == DefTipoRiga.SigilloFiscale)
                            lScrittoDoc = true;
                        else if (oRig.TipoRiga == DefTipoRiga.AnnDocOriginale)
                            continue;
                        else if (oRig.TipoRiga == DefTipoRiga.Annullo)
                            lCheckAnnulloDoc = true;
                        else if (oRig.TipoRiga == DefTipoRiga.Totale && nIdFatt > 0 && nIdDoc > 0)
                        {
                            // On an invoice, the total line itself marks the document as printed,
                            // so it is checked at the end of this iteration. On a receipt, the
                            // total is only stored, and the fiscal seal closes the document.
                            nTotale = oRig.Valore;
                            lScrittoDoc = true;
                        }
                        else if (oRig.TipoRiga == DefTipoRiga.Totale && nIdFatt == 0 && nIdDoc > 0)
                            nTotale = oRig.Valore;
                        else if (oRig.TipoRiga == DefTipoRiga.Resto && nIdDoc > 0)
                        {
                            // Attaches the change to the first cash payment already collected. A
                            // change line that comes before any CONTANTI payment sets only nResto.
                            nResto = oRig.Valore;

                            foreach (clsRigaGiornale row in cPagamenti)
                                if (row.DescPagamento.Trim().ToUpper() == "CONTANTI")
                                {
                                    row.Resto = nResto;
                                    break;
                                }
                        }
                        else
                        {
                            // Lines from a TOTALE GIORNO heading up to a line that is exactly
                            // "EURO" make up the daily total block. Outside that block, an ALIQ.
                            // heading starts a per-rate table that runs until a "TOT." line
                            // following a dashed separator. Lines in either block are kept out of
                            // the document lists.
                            if (!lCheckTotDoc)
                                lCheckTotDoc = oRig.Line.StartsWith("TOTALE GIORNO");
                            else if (oRig.Line.Trim() == "EURO")
                                lCheckTotDoc = false;

                            if (!lCheckTotDoc && oRig.TipoRiga == DefTipoRiga.TitoloAliquota)
                                lCheckTotDocConAliquote = true;
                            if (!lCheckTotDoc && !lCheckTotDocConAliquote)
                            {
                                if (nIdDoc > 0)
                                {
                                    // A new invoice or document header closes the open document
                                    // before its own id is stored below. Because the header was
                                    // already added to oTotDoc, it ends up in the closed
                                    // document's Righe.
                                    if (lCheckTotDoc || oRig.TipoRiga == DefTipoRiga.NumeroFattura || oRig.TipoRiga == DefTipoRiga.NumeroDocumento || oRig.TipoRiga == DefTipoRiga.AnnDocOriginale)
                                    {
                                        clsDocumentoGiornale oDoc = new clsDocumentoGiornale();
                                        oDoc.IdDoc = nIdDoc;
                                        oDoc.AskCompareRigaDoc = this.AskCompareRigheDocumenti;
                                        oDoc.AnnulloGiornale = lCheckAnnulloDoc;
                                        oDoc.PagamentiGiornale = cPagamenti;
                                        oDoc.ProdottiGiornale = cProdottiDoc;
                                        oDoc.ScontiRigaGiornale = cScontiDoc;
                                        oDoc.ScontiDocumentoGiornale = cScontiDocTotale;
                                        oDoc.TotaleDocumentoGiornale = nTotale;
                                        oDoc.RestoGiornale = nResto;
                                        oDoc.Righe = new List<clsRigaGiornale>();
                                        oDoc.Righe.AddRange(oTotDoc);

                                        // The check uses the same connection. Only a document that
                                        // fails and reports at least one error is kept and sent to
                                        // SendOut.
                                        oDoc.Check(Connection);
                                        if (!oDoc.DocumentoIsOK && oDoc.Errori != null && oDoc.Errori.Count > 0)
                                        {
                                            this.Documenti.Add(oDoc);
                                            this.SendOutMsg("", oDoc);
                                        }

                                        // Fresh lists are needed because the checked document
                                        // still holds references to the old ones.
                                        oTotDoc = new List<clsRigaGiornale>();
                                        nIdDoc = 0;
                                        nIdFatt = 0;
                                        cProdottiDoc = new List<clsRigaGiornale>();
                                        cScontiDoc = new List<clsRigaGiornale>();
                                        cScontiDocTotale = new List<clsRigaGiornale>();
                                        cPagamenti = new List<clsRigaGiornale>();
                                        nTotale = 0;
                                        nResto = 0;
                                        lCheckTotDocConAliquote = false;
                                        lCheckAnnulloDoc = false;
                                    }
                                }

                                // Header ids are stored after any close above, so they start the
                                // next document.
                                if (oRig.TipoRiga == DefTipoRiga.NumeroFattura)
                                    nIdFatt = oRig.IdFattura;
                                else if (oRig.TipoRiga == DefTipoRiga.NumeroDocumento)
                                    nIdDoc = oRig.IdDoc;
                                else if (oRig.TipoRiga == DefTipoRiga.Pagamento)
                                    cPagamenti.Add(oRig);
                                else if (oRig.TipoRiga == DefTipoRiga.ScontoRiga)
                                {
                                    // For example, with product A followed by discounts D1 and D2,
                                    // A.RigaRif is D1, and both discounts go into cScontiDoc.
                                    if (cProdottiDoc.Count > 0 && cProdottiDoc[cProdottiDoc.Count - 1].RigaRif == null)
                                        cProdottiDoc[cProdottiDoc.Count - 1].RigaRif = oRig;
                                    cScontiDoc.Add(oRig);
                                }
                                else if (oRig.TipoRiga == DefTipoRiga.ScontoDocumento)
                                    cScontiDocTotale.Add(oRig);
                                else if (oRig.TipoRiga == DefTipoRiga.Prodotto)
                                    cProdottiDoc.Add(oRig);
                            }
                            else if (!lStampaAnnullo)
                                lStampaAnnullo = oRig.Line.Trim() == "--------------------------------";
                            else if (oRig.Line.StartsWith("TOT."))
                            {
                                // The TOT. line after the dashed separator ends the per-rate
                                // table, so the lines that follow are parsed for documents again.
                                lStampaAnnullo = false;
                                lCheckTotDocConAliquote = false;
                            }
                        }

                    // The close happens at the end of the same iteration, after the sealing line
                    // has been added to oTotDoc. If no document id is set, the state is simply
                    // reset.
                    if(lScrittoDoc)
                    {
                        if (nIdDoc > 0)
                        {
                            clsDocumentoGiornale oDoc = new clsDocumentoGiornale();
                            oDoc.IdDoc = nIdDoc;
                            oDoc.AskCompareRigaDoc = this.AskCompareRigheDocumenti;
                            oDoc.AnnulloGiornale = lCheckAnnulloDoc;
                            oDoc.PagamentiGiornale = cPagamenti;
                            oDoc.ProdottiGiornale = cProdottiDoc;
                            oDoc.ScontiRigaGiornale = cScontiDoc;
                            oDoc.ScontiDocumentoGiornale = cScontiDocTotale;
                            oDoc.TotaleDocumentoGiornale = nTotale;
                            oDoc.RestoGiornale = nResto;
                            oDoc.Righe = new List<clsRigaGiornale>();
                            oDoc.Righe.AddRange(oTotDoc);

                            oDoc.Check(Connection);
                            if (!oDoc.DocumentoIsOK && oDoc.Errori != null && oDoc.Errori.Count > 0)
                            {
                                this.Documenti.Add(oDoc);
                                this.SendOutMsg("", oDoc);
                            }
                        }

                        // Resets all per-document state, including the printed flag, so the next
                        // header starts a new document.
                        oTotDoc = new List<clsRigaGiornale>();
                        nIdDoc = 0;
                        nIdFatt = 0;
                        cProdottiDoc = new List<clsRigaGiornale>();
                        cScontiDoc = new List<clsRigaGiornale>();
                        cScontiDocTotale = new List<clsRigaGiornale>();
                        cPagamenti = new List<clsRigaGiornale>();
                        nTotale = 0;
                        nResto = 0;
                        lCheckTotDocConAliquote = false;
                        lCheckAnnulloDoc = false;
                        lScrittoDoc = false;
                    }
                }
            }
            //Close the connection.
            if (this.TnsName.Trim() != "")
            this.Connection.Close();

        }

        /// <summary>
        /// Closes and disposes the connection only when it was opened from a TNS name; a connection
        /// passed to the constructor is left untouched. Any exception here is swallowed.
        /// </summary>
        public void Dispose()
        {
            try
            {
                if (Connection != null && TnsName.Trim() != "")
                {
                    Connection.Close();
                    Connection.Dispose();
                }
            }
            catch
            {
            }
        }
    }
    
    /// <summary>
    /// Pairs a sale's list and discounted amounts, article code and descriptions with the journal
    /// line matched to it, which is null until set, and a matched flag.
    /// </summary>
    public class clsVenditaDiControllo
    {
        public long IdVend = 0;
        public long IdArticolo = 0;
        public decimal Importo = 0;
        public decimal ImportoScontato = 0;
        public string Codice = "";
        public string Descr = "";
        public string DescrEstesa = "";
        public clsRigaGiornale RigaGiornale = null;
        public bool VenditaVerificata = false;

        public clsVenditaDiControllo(long nIdVend, long nIdArticolo, decimal nImporto, decimal nImportoScontato, string cCodice, string cDescr, string cDescrEstesa)
        {
            this.IdVend = nIdVend;
            this.IdArticolo = nIdArticolo;
            this.Importo = nImporto;
            this.ImportoScontato = nImportoScontato;
            this.Codice = cCodice;
            this.Descr = cDescr;
            this.DescrEstesa = cDescrEstesa;
        }
    }

    /// <summary>
    /// Pairs a payment method id, description and amount with the journal line matched to it and a
    /// verified flag. The parameterless constructor leaves the id at 0, the description empty and
    /// the amount at 0.
    /// </summary>
    public class clsPagamentoDiControllo
    {
        public long IdModPag = 0;
        public string Descr = "";
        public decimal Importo = 0;
        public clsRigaGiornale RigaGiornale = null;
        public bool PagamentoVerificato = false;

        public clsPagamentoDiControllo()
        {

        }

        public clsPagamentoDiControllo(long nIdModPag, string cDescr, decimal nValue)
        {
            this.IdModPag = nIdModPag;
            this.Descr = cDescr;
            this.Importo = nValue;
        }
    }
}
