/*
 * Reads and writes settings, circuits and card types stored in B_ tables through the Priradex.Data
 * IConnection and IRecordSet interfaces. clsParametroBorsellino loads and saves B_PROPRIETA rows
 * by name and turns their text values into typed objects with GetFormatedValue. It also finds
 * per-card values in B_SCADENZE_DOTAZIONE by splitting a card id into a prefix and a number.
 * clsCircuito and clsTipoTessera each keep a static SortedList cache that is filled on first load
 * and evicted or replaced after a successful save; a card type gets its circuit through
 * clsCircuito.GetCircuito, so loading types also fills the circuit cache. Most methods catch
 * exceptions and signal failure with a false, empty, null or default result.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Priradex.Data;

namespace Borsellino
{
    /// <summary>
    /// One named setting with a text value, a description and a Formato that says how
    /// GetFormatedValue should read the value; the static methods do the B_PROPRIETA reads and
    /// writes.
    /// </summary>
    public class clsParametroBorsellino
    {
        private IConnection oConnection;

        public clsParametroBorsellino() { }
        public clsParametroBorsellino(string Proprieta)
        {
            this.Proprieta = Proprieta;
        }
        public clsParametroBorsellino(string Proprieta, string Descrizione, DefTipoFormatoDato Formato)
        {
            this.Proprieta = Proprieta;
            this.Descrizione = Descrizione;
            this.Formato = Formato;
        }
        public clsParametroBorsellino(string Proprieta, string Descrizione, DefTipoFormatoDato Formato, string Valore)
        {
            this.Proprieta = Proprieta;
            this.Descrizione = Descrizione;
            this.Valore = Valore;
            this.Formato = Formato;
        }

        public clsParametroBorsellino(string Proprieta, string Descrizione, DefTipoFormatoDato Formato, string Valore, string NomeParametroDerivato, string ValoreParametroDerivato)
        {
            this.Proprieta = Proprieta;
            this.Descrizione = Descrizione;
            this.Valore = Valore;
            this.Formato = Formato;
            this.NomeParametroDerivato = NomeParametroDerivato;
            this.ValoreParametroDerivato = ValoreParametroDerivato;
        }

        /// <summary>
        /// Copies only Descrizione, Valore and Formato from the loaded row. When no row exists they
        /// keep Load's defaults: empty strings and Testo.
        /// </summary>
        public clsParametroBorsellino(IConnection Connection, string Proprieta)
        {
            clsParametroBorsellino tmpParametro = Load(Connection, Proprieta);
            oConnection = Connection;
            this.Proprieta = Proprieta;
            Descrizione = tmpParametro.Descrizione;
            Valore = tmpParametro.Valore;
            Formato = tmpParametro.Formato;
        }

        private string cProprieta = "";
        private DefTipoFormatoDato oFormato = DefTipoFormatoDato.Testo;
        private string cValore = "";
        private string cDescrizione = "";
        private SortedList oSubProprieta = new SortedList();
        private SortedList oDefaultValues = new SortedList();
        private string cNomeParametroDerivato = "";
        private string cValoreParametroDerivato = "";
        /// <summary>
        /// Save stores Formato as the member name (ToString) and Load matches on that name, so
        /// renaming a member stops stored rows from mapping back; the numeric values are never
        /// written.
        /// </summary>
        public enum DefTipoFormatoDato
        {
            Testo = 1,
            Numero = 2,
            Decimal = 3,
            Data = 4,
            Ora = 5,
            DataOra = 6,
            Logico = 7,
            Selezione = 8,
        }

        public string Proprieta
        {
            get { return cProprieta; }
            set { cProprieta = value; }
        }

        public DefTipoFormatoDato Formato
        {
            get { return oFormato; }
            set { oFormato = value; }
        }

        public string Valore
        {
            get { return cValore; }
            set { cValore = value; }
        }

        public string Descrizione
        {
            get { return cDescrizione; }
            set { cDescrizione = value; }
        }
        public SortedList SubProprieta
        {
            get { return oSubProprieta; }
            set { oSubProprieta = value; }
        }
        public SortedList DefaultValues
        {
            get { return oDefaultValues; }
            set { oDefaultValues = value; }
        }
        public string NomeParametroDerivato
        {
            get { return cNomeParametroDerivato; }
            set { cNomeParametroDerivato = value; }
        }
        public string ValoreParametroDerivato
        {
            get { return cValoreParametroDerivato; }
            set { cValoreParametroDerivato = value; }
        }

        /// <summary>
        /// Always returns an object with Proprieta set. A missing row leaves the other fields at
        /// their defaults, and an exception part way through returns whatever was filled before it.
        /// </summary>
        public static clsParametroBorsellino Load(IConnection Connection, string Proprieta)
        {
            clsParametroBorsellino oParametro = new clsParametroBorsellino(Proprieta);
            try
            {
                // Single quotes are doubled so the name stays one SQL string literal, e.g. a'b
                // becomes 'a''b'.
                string cSql = "select * from B_PROPRIETA where PROPRIETA = '" + Proprieta.Replace("'", "''") + "'";
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                if (!oRs.EOF)
                {
                    if (!oRs.Fields("descrizione").IsNull)
                        oParametro.Descrizione = oRs.Fields("descrizione").Value.ToString();
                    if (!oRs.Fields("valore").IsNull)
                        oParametro.Valore = oRs.Fields("valore").Value.ToString();
                    if (!oRs.Fields("formato").IsNull)
                    {
                        // Compares the stored text with each enum name in turn; text matching no
                        // name leaves Formato as Testo.
                        foreach (clsParametroBorsellino.DefTipoFormatoDato cDefTipoFormatoDato in Enum.GetValues(typeof(clsParametroBorsellino.DefTipoFormatoDato)))
                            if (oRs.Fields("formato").Value.ToString() == Enum.GetName(typeof(clsParametroBorsellino.DefTipoFormatoDato), cDefTipoFormatoDato))
                            {
                                oParametro.Formato = cDefTipoFormatoDato;
                                break;
                            }
                    }
                }
                oRs.Close();
            }
            catch { }
            return oParametro;
        }

        /// <summary>
        /// Returns "" when the row is missing, when valore is null or when the query fails, so
        /// callers cannot tell these cases apart.
        /// </summary>
        public static string GetValore(IConnection Connection, string Proprieta)
        {
            string cValore = "";
            try
            {
                string cSql = "select * from B_PROPRIETA where PROPRIETA = '" + Proprieta.Replace("'", "''") + "'";
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                if (!oRs.EOF)
                {
                    if (!oRs.Fields("valore").IsNull)
                        cValore = oRs.Fields("valore").Value.ToString();
                }
                oRs.Close();
            }
            catch { }
            return cValore;
        }

        /// <summary>
        /// Returns rows ordered by PREFISSO then DIMENSIONE. It returns an empty list when the
        /// table does not exist, and also after any error, so rows read before a failure are
        /// dropped.
        /// </summary>
        public static List<clsTipoTesseraIdentificazioneManuale> GetTipiTesseraIdentificazioneManuale(IConnection Connection)
        {
            List<clsTipoTesseraIdentificazioneManuale> oListTipiTesseraIdentificazioneManuale = new List<clsTipoTesseraIdentificazioneManuale>();
            try
            {
                // USER_TABLES is the Oracle dictionary of tables in the current schema and stores
                // names in upper case. This check lets the method run against schemas that lack
                // B_TIPOLOGIE_MANUALI.
                string cSql = "select TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'B_TIPOLOGIE_MANUALI'";
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                bool lTableExists = !oRs.EOF;
                oRs.Close();

                if (lTableExists)
                {
                    cSql = "SELECT PREFISSO, DIMENSIONE, DESCRIZIONE, ADD_LETTERA from B_TIPOLOGIE_MANUALI ORDER BY PREFISSO, DIMENSIONE";
                    oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                    while (!oRs.EOF)
                    {
                        clsTipoTesseraIdentificazioneManuale oNuovo_TipoTessera = new clsTipoTesseraIdentificazioneManuale();
                        oNuovo_TipoTessera.Prefisso = oRs.Fields("PREFISSO").Value.ToString();
                        oNuovo_TipoTessera.Dimensione = int.Parse(oRs.Fields("DIMENSIONE").Value.ToString());
                        oNuovo_TipoTessera.Descrizione = oRs.Fields("DESCRIZIONE").Value.ToString();
                        // Only the number 1 gives true. A non-numeric or null value makes
                        // long.Parse throw, which ends in the empty list.
                        oNuovo_TipoTessera.AddLettera = long.Parse(oRs.Fields("ADD_LETTERA").Value.ToString()) == 1 ? true : false;
                        oListTipiTesseraIdentificazioneManuale.Add(oNuovo_TipoTessera);
                        oRs.MoveNext();
                    }
                    oRs.Close();
                }
            }
            catch { oListTipiTesseraIdentificazioneManuale = new List<clsTipoTesseraIdentificazioneManuale>(); }
            return oListTipiTesseraIdentificazioneManuale;
        }

        /// <summary>
        /// Converts stored text by format and never throws for numbers or dates. A failed number
        /// parse gives 0 (int or decimal), a failed date parse gives null, and Valore must not be
        /// null for the text and logical branches.
        /// </summary>
        public static object GetFormatedValue(string Valore, DefTipoFormatoDato ParFormato)
        {
            object mRetValue = null;
            switch (ParFormato)
            {
                case DefTipoFormatoDato.Testo:
                    {
                        mRetValue = Valore.ToString();
                        break;
                    }
                case DefTipoFormatoDato.Numero:
                    {
                        try
                        {
                            // Parsing uses the current culture, e.g. "12" gives 12, while "12.5"
                            // or "" fall back to int 0.
                            mRetValue = int.Parse(Valore);
                        }
                        catch
                        {
                            mRetValue = int.Parse("0");
                        }
                        break;
                    }
                case DefTipoFormatoDato.Decimal:
                    {
                        try
                        {
                            mRetValue = System.Decimal.Parse(Valore);
                        }
                        catch
                        {
                            mRetValue = System.Decimal.Parse("0");
                        }
                        break;
                    }
                case DefTipoFormatoDato.DataOra:
                    {
                        try
                        {
                            mRetValue = DateTime.Parse(Valore);
                        }
                        catch { }
                        break;
                    }
                // Ora is parsed exactly like DataOra and returns the full DateTime, date part
                // included.
                case DefTipoFormatoDato.Ora:
                    {
                        try
                        {
                            mRetValue =  DateTime.Parse(Valore);
                        }
                        catch { }
                        break;
                    }
                case DefTipoFormatoDato.Data:
                    {
                        try
                        {
                            // Drops the time part, e.g. "05/03/2020 14:30" gives midnight of that
                            // day (day and month order follow the current culture).
                            mRetValue = DateTime.Parse(Valore).Date;
                        }
                        catch { }
                        break;
                    }
                case DefTipoFormatoDato.Logico:
                    {
                        // Case-insensitive match on "TRUE" only; "1", "yes" or "" all give false.
                        mRetValue = (Valore.ToUpper() == "TRUE");
                        break;
                    }
                // Selezione has no branch of its own and returns the text unchanged.
                default:
                    {
                        mRetValue = Valore.ToString();
                        break;
                    }
            }
            return mRetValue;
        }

        /// <summary>
        /// Commits straight away; use the three-argument overload with Commit false to group the
        /// write with other statements.
        /// </summary>
        public static bool Save(IConnection Connection, clsParametroBorsellino Parametro)
        {
            return Save(Connection, Parametro, true);
        }
        /// <summary>
        /// Does an upsert keyed on Proprieta. Returns true once the insert or update (and the
        /// commit, if asked for) ran without an exception, whether or not a row actually changed.
        /// </summary>
        public static bool Save(IConnection Connection, clsParametroBorsellino Parametro, bool Commit)
        {
            bool lRetValue = false;
            try
            {
                string cSql = "select * from B_PROPRIETA where PROPRIETA = '" + Parametro.Proprieta.Replace("'", "''") + "'";
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                // The existence check runs as its own query before the write, so insert and update
                // are chosen in separate steps.
                bool lParametroEsistente = !oRs.EOF;
                oRs.Close();

                if (!lParametroEsistente)
                {
                    cSql = "insert into B_PROPRIETA (PROPRIETA, VALORE, DESCRIZIONE, FORMATO) " +
                          "values  ('" + Parametro.Proprieta.Replace("'", "''") + "','" + Parametro.Valore.Replace("'", "''") + "','" + Parametro.Descrizione.Replace("'", "''") + "','" + Parametro.Formato.ToString().Replace("'", "''") + "' )";
                    Connection.ExecuteQuery(cSql);
                    // The commit is sent as a plain "commit" statement through ExecuteQuery.
                    if (Commit)
                    { Connection.ExecuteQuery("commit"); }
                    lRetValue = true;
                }
                else
                {
                    cSql = "update B_PROPRIETA  " +
                         "set  VALORE = '" + Parametro.Valore.Replace("'", "''") + "', " +
                         "FORMATO = '" + Parametro.Formato.ToString().Replace("'", "''") + "', " +
                         "DESCRIZIONE = '" + Parametro.Descrizione.Replace("'", "''") + "' " +
                         "where PROPRIETA = '" + Parametro.Proprieta.Replace("'", "''") + "'";

                    Connection.ExecuteQuery(cSql);
                    if (Commit)
                    {
                        Connection.ExecuteQuery("commit");
                    }
                    lRetValue = true;
                }
            }
            catch
            {
                lRetValue = false;
            }
            return lRetValue;
        }

        /// <summary>
        /// Returns the column named by CampoProprietaDotazione, converted with GetFormatedValue,
        /// from the B_SCADENZE_DOTAZIONE range that contains the card number. Returns null for a
        /// blank id, no matching prefix or range, a null column, or any error.
        /// </summary>
        public static object GetValore_DOTAZIONE(IConnection Connection, string CampoProprietaDotazione, DefTipoFormatoDato TipoDato, string cIdTessera)
        {
            object oRetValue = null;
            try
            {
                if (cIdTessera.Trim() != "")
                {
                    string cSql = "";
                    string cPREFISSO = "";

                    long nCodice_RICHIESTO = 0;

                    // Rows are ordered by prefix length, longest first, so a card id that starts
                    // with both "AB" and "A" is matched on "AB" before "A" is tried.
                    cSql = "SELECT * FROM B_SCADENZE_DOTAZIONE ORDER BY LENGTH(PREFISSO) DESC, PREFISSO, INIZIO_DOTAZIONE";
                    IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                    while (!oRs.EOF)
                    {
                        cPREFISSO = oRs.Fields("PREFISSO").Value.ToString();
                        if (cIdTessera.StartsWith(cPREFISSO))
                        {
                            // The rest of the id after the prefix; for "AB12345" with prefix "AB"
                            // this is "12345".
                            string cTemp_NuovoIndice = cIdTessera.Substring(cPREFISSO.Length);

                            // Spezzo il numero dell'ID
                            string cPart_NumeroTessera = "";
                            int x = 1;

                            // Counts the leading digits: when the loop stops, x-1 is the number of
                            // leading digits. For "12XY" x stops at 3, and for "12345" at 6.
                            for (; x <= cTemp_NuovoIndice.Length && "0123456789".Contains(cTemp_NuovoIndice.Substring(x - 1, 1)); x++) ;
                            // Taken when digits fill the remainder or all but its last character.
                            // For "123X" x is 4, equal to the length, so all of "123X" is taken
                            // and the loop below trims it to "123".
                            if (x >= cTemp_NuovoIndice.Length)
                            {
                                cPart_NumeroTessera = cTemp_NuovoIndice;
                                // Trims trailing non-digits but keeps at least one character, so a
                                // lone "X" stays "X" and then fails TryParse.
                                while (cPart_NumeroTessera.Length > 1 && !"0123456789".Contains(cPart_NumeroTessera.Substring(cPart_NumeroTessera.Length - 1, 1)))
                                    cPart_NumeroTessera = cPart_NumeroTessera.Substring(0, cPart_NumeroTessera.Length - 1);
                                cTemp_NuovoIndice = "";
                            }
                            else
                            {
                                // Keeps only the leading digits, e.g. "12XY" gives "12" with "XY"
                                // left over. A remainder starting with a letter gives "", which
                                // fails TryParse.
                                cPart_NumeroTessera = cTemp_NuovoIndice.Substring(0, x - 1);
                                cTemp_NuovoIndice = cTemp_NuovoIndice.Substring(x - 1);
                            }

                            // The first prefix whose remainder parses ends the scan, so cPREFISSO
                            // still holds the matching prefix. A failed TryParse sets
                            // nCodice_RICHIESTO to 0 and the scan goes on to the next row.
                            if (long.TryParse(cPart_NumeroTessera, out nCodice_RICHIESTO))
                            {
                                break;
                            }
                        }
                        oRs.MoveNext();
                    }
                    oRs.Close();

                    // Zero or negative numbers, including the case where no prefix matched, skip
                    // the range lookup and return null.
                    if (nCodice_RICHIESTO > 0)
                    {
                        // The range is inclusive at both ends, e.g. number 12345 matches
                        // INIZIO_DOTAZIONE 10000 and FINE_DOTAZIONE 12345. Prefix and number are
                        // passed as bind parameters.
                        cSql = "select * from B_SCADENZE_DOTAZIONE where PREFISSO = :pPREFISSO and :pNUMERO >= INIZIO_DOTAZIONE and :pNUMERO <= FINE_DOTAZIONE";

                        clsParameters Param = new clsParameters();
                        Param.Add(":pPREFISSO", cPREFISSO);
                        Param.Add(":pNUMERO", nCodice_RICHIESTO);
                        oRs = (IRecordSet)Connection.ExecuteQuery(cSql, Param);
                        if (!oRs.EOF && !oRs.Fields(CampoProprietaDotazione).IsNull)
                            oRetValue = GetFormatedValue(oRs.Fields(CampoProprietaDotazione).Value.ToString(), TipoDato);
                        oRs.Close();
                    }
                }
            }
            catch { }
            return oRetValue;
        }

        /// <summary>
        /// Returns DateTime.MinValue when nothing is found or anything fails; callers check for
        /// that value to detect "no expiry".
        /// </summary>
        public static DateTime GetNewScadenzaPerDotazione(IConnection Connection, string cIdTessera)
        {
            DateTime oRetValue = DateTime.MinValue;
            try
            {
                if (cIdTessera.Trim() != "")
                {
                    string cSql = "select SCADENZA from B_SCADENZE_DOTAZIONE where PREFISSO = :pPREFISSO and :pNUMERO >= INIZIO_DOTAZIONE and :pNUMERO <= FINE_DOTAZIONE";

                    // Unlike GetValore_DOTAZIONE, this takes exactly the first character as the
                    // prefix and needs the whole rest to be a number, e.g. "A1050" gives prefix
                    // "A" and number 1050, while "AB1050" or "A10X" return MinValue.
                    string cPREFISSO = cIdTessera.Substring(0, 1);
                    string cCodice_RICHIESTO = cIdTessera.Substring(1);
                    long nCodice_RICHIESTO = 0;
                    if (long.TryParse(cCodice_RICHIESTO, out nCodice_RICHIESTO))
                    {
                        clsParameters Param = new clsParameters();
                        Param.Add(":pPREFISSO", cPREFISSO);
                        Param.Add(":pNUMERO", nCodice_RICHIESTO);
                        IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql, Param);
                        if (!oRs.EOF)
                            if (!oRs.Fields("scadenza").IsNull)
                                oRetValue = (DateTime)oRs.Fields("scadenza").Value;
                        oRs.Close();
                    }
                }
            }
            catch (Exception)
            {
            }
            return oRetValue;
        }

    }

    /// <summary>
    /// A circuit, identified by Codice, that card types refer to through CODICE_CIRCUITO in
    /// B_TIPO_TESSERA.
    /// </summary>
    public class clsCircuito
    {
        private IConnection oConnection;
        /// <summary>
        /// Process-wide cache keyed by the code exactly as passed to GetCircuito (untrimmed). It is
        /// shared by all instances and connections and holds the same object references it hands
        /// out.
        /// </summary>
        private static SortedList oListCircuiti = new SortedList();

        public clsCircuito() { }

        public clsCircuito(string Codice, string Descrizione)
        {
            this.Codice = Codice;
            this.Descrizione = Descrizione;
        }

        /// <summary>
        /// Copies the fields from GetCircuito, so a cached circuit is reused when present; the
        /// Connection comes from that result, which may be a connection passed on an earlier call.
        /// </summary>
        public clsCircuito(IConnection Connection, string Codice)
        {
            clsCircuito tmpCircuito = clsCircuito.GetCircuito(Connection, Codice);
            this.Codice = tmpCircuito.Codice;
            this.Descrizione = tmpCircuito.Descrizione;
            this.Connection = tmpCircuito.Connection;
        }
        public clsCircuito(IConnection Connection, string Codice, string Descrizione)
        {
            this.Connection = Connection;
            this.Codice = Codice;
            this.Descrizione = Descrizione;
        }

        private string cCodice = "";
        private string cDescrizione = "";
        public IConnection Connection
        {
            get { return oConnection; }
            set { oConnection = value; }
        }
        public string Codice
        {
            get { return cCodice; }
            set { cCodice = value; }
        }
        public string Descrizione
        {
            get { return cDescrizione; }
            set { cDescrizione = value; }
        }

        /// <summary>
        /// On a cache hit it returns the cached instance itself, so changes made by a caller are
        /// seen by later callers. On a miss with an open connection it queries, caches and returns
        /// the result. A null or closed connection returns an uncached object carrying only the
        /// code.
        /// </summary>
        public static clsCircuito GetCircuito(IConnection Connection, string Codice)
        {
            clsCircuito oCircuito = new clsCircuito();
            oCircuito.Connection = Connection;
            oCircuito.Codice = Codice;

            if (!oListCircuiti.ContainsKey(Codice))
            {
                if (oCircuito.Connection != null && oCircuito.Connection.State == ConnectionState.Open)
                {
                    string cSql = "select * from B_CIRCUITO";
                    // A blank code reads the whole table and takes the first row returned as the
                    // circuit.
                    if (oCircuito.Codice.Trim() != "")
                        cSql = cSql + " where CODICE_CIRCUITO = '" + oCircuito.Codice.Trim().Replace("'", "''") + "'";
                    IRecordSet oRs = (IRecordSet)oCircuito.Connection.ExecuteQuery(cSql);
                    if (!oRs.EOF)
                    {
                        if (!oRs.Fields("codice_circuito").IsNull)
                            oCircuito.Codice = oRs.Fields("codice_circuito").Value.ToString();
                        if (!oRs.Fields("descrizione").IsNull)
                            oCircuito.Descrizione = oRs.Fields("descrizione").Value.ToString();
                    }
                    oRs.Close();
                    // The result is cached even when no row was found, so an unknown code keeps
                    // returning an empty Descrizione until SaveCircuito evicts it.
                    oListCircuiti.Add(Codice, oCircuito);
                }
            }
            else
                oCircuito = (clsCircuito)oListCircuiti.GetByIndex(oListCircuiti.IndexOfKey(oCircuito.Codice));
            return oCircuito;
        }

        /// <summary>
        /// Upsert keyed on Codice that commits immediately. Returns false if the connection is null
        /// or not open, or if a statement throws.
        /// </summary>
        public static bool SaveCircuito(IConnection Connection, clsCircuito Circuito)
        {
            bool lRetValue = false;
            try
            {
                if (Connection != null && Connection.State == ConnectionState.Open)
                {
                    string cSql = "select * from B_CIRCUITO where CODICE_CIRCUITO = '" + Circuito.Codice.Replace("'", "''") + "'";
                    IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                    if (!oRs.EOF)
                    {
                        cSql = "update B_CIRCUITO set DESCRIZIONE = '" + Circuito.Descrizione.Replace("'", "''") + "' where CODICE_CIRCUITO = '" + Circuito.Codice.Replace("'", "''") + "'";
                        Connection.ExecuteNonQuery(cSql, false);
                        Connection.ExecuteNonQuery("commit", false);
                        lRetValue = true;
                    }
                    else
                    {
                        cSql = "insert into B_CIRCUITO (CODICE_CIRCUITO, DESCRIZIONE) values('" + Circuito.Codice.Replace("'", "''") + "','" + Circuito.Descrizione.Replace("'", "''") + "')";
                        Connection.ExecuteNonQuery(cSql, false);
                        Connection.ExecuteNonQuery("commit", false);
                        lRetValue = true;
                    }
                    oRs.Close();
                    // Evicting the entry makes the next GetCircuito for this code reload it from
                    // the table.
                    if (lRetValue)
                        oListCircuiti.Remove(Circuito.Codice);
                }
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
            return lRetValue;
        }

        /// <summary>
        /// True only when no B_TIPO_TESSERA row refers to the code; any query error also gives
        /// false, so a circuit is never reported deletable when the check did not complete.
        /// </summary>
        public static bool CanDelete(IConnection Connection, string Codice)
        {
            bool lRetValue = true;
            try
            {
                string cSql = "";
                cSql = "select * from B_TIPO_TESSERA where CODICE_CIRCUITO = '" + Codice.Replace("'", "''") + "'";
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                lRetValue = oRs.EOF;
                oRs.Close();
            }
            catch
            {
                lRetValue = false;
            }
            return lRetValue;
        }

        /// <summary>
        /// Deletes and commits without checking CanDelete; callers are expected to call CanDelete
        /// first.
        /// </summary>
        public static bool Delete(IConnection Connection, string Codice)
        {
            bool lRetValue = true;
            try
            {
                string cSql = "delete from B_CIRCUITO where CODICE_CIRCUITO = '" + Codice.Replace("'", "''") + "'";
                Connection.ExecuteNonQuery(cSql, false);
                Connection.ExecuteNonQuery("commit", false);
                lRetValue = true;
            }
            catch
            {
                lRetValue = false;
            }
            return lRetValue;
        }

        /// <summary>
        /// A circuit turned into text shows its description, not its code.
        /// </summary>
        public override string ToString()
        {
            return Descrizione;
        }

    }

    /// <summary>
    /// A card type identified by IdTipo: its descriptive fields, the flags CinemaEnabled and
    /// BarEnabled, its circuit, and the top-up amounts in Tagli stored in B_TAGLI_RICARICHE.
    /// </summary>
    public class clsTipoTessera
    {

        private IConnection oConnection;
        private int nIdTipo;
        private string cTipology = "";
        private string cDescrizione = "";
        private string cChiave = "";
        private string cParametri = "";
        private clsCircuito oCircuito;
        private bool lCinema;
        private bool lBar;
        /// <summary>
        /// Keyed by the decimal amount with the same amount as value, so entries stay sorted
        /// ascending and each amount appears once.
        /// </summary>
        private SortedList oTagli = new SortedList();

        public clsTipoTessera() { }
        public clsTipoTessera(IConnection Connection)
        {
            this.Connection = Connection;
        }
        /// <summary>
        /// With IdTipo above zero it copies from GetTipo. Tagli is taken as the same SortedList
        /// reference, so AddTaglio and RemoveTaglio on this object also change the cached type.
        /// Zero or negative ids load nothing.
        /// </summary>
        public clsTipoTessera(IConnection Connection, int IdTipo)
        {
            this.Connection = Connection;
            this.IdTipo = IdTipo;
            if (IdTipo > 0)
            {
                clsTipoTessera Tipo = clsTipoTessera.GetTipo(Connection, IdTipo);
                
                Descrizione = Tipo.Descrizione;
                Tipology = Tipo.Tipology;
                Circuito = Tipo.Circuito;
                Chiave = Tipo.Chiave;
                Parametri = Tipo.Parametri;
                CinemaEnabled = Tipo.CinemaEnabled;
                BarEnabled = Tipo.BarEnabled;
                Circuito = Tipo.Circuito;
                Tagli = Tipo.Tagli;
            }
        }

        public IConnection Connection
        {
            get { return oConnection; }
            set { oConnection = value; }
        }
        public int IdTipo
        {
            get { return nIdTipo; }
            set { nIdTipo = value; }
        }
        public string Tipology
        {
            get { return cTipology; }
            set { cTipology = value; }
        }
        public string Descrizione
        {
            get { return cDescrizione; }
            set { cDescrizione = value; }
        }
        public string Chiave
        {
            get { return cChiave; }
            set { cChiave = value; }
        }
        public string Parametri
        {
            get { return cParametri; }
            set { cParametri = value; }
        }
        public bool CinemaEnabled
        {
            get { return lCinema; }
            set { lCinema = value; }
        }
        public bool BarEnabled
        {
            get { return lBar; }
            set { lBar = value; }
        }
        public clsCircuito Circuito
        {
            get { return oCircuito; }
            set { oCircuito = value; }
        }
        public SortedList Tagli
        {
            get { return oTagli; }
            set { oTagli = value; }
        }

        /// <summary>
        /// Ignores an amount already present and always returns true.
        /// </summary>
        public bool AddTaglio(decimal Value)
        {
            if (!Tagli.ContainsKey(Value))
                Tagli.Add(Value, Value);
            return true;
        }

        /// <summary>
        /// Does nothing when the amount is absent; always returns true.
        /// </summary>
        public bool RemoveTaglio(decimal Value)
        {
            if (Tagli.ContainsKey(Value))
                Tagli.RemoveAt(Tagli.IndexOfKey(Value));
            return true;
        }

        /// <summary>
        /// Cache of loaded types keyed by IdTipo, shared by the whole process; GetTipo fills it and
        /// SaveTipo replaces entries.
        /// </summary>
        private static SortedList oListTipoTessera = new SortedList();

        /// <summary>
        /// Once it has an id it returns the cached instance if present. Otherwise it reads the type
        /// row and its amounts, and caches the result only when both reads succeed.
        /// </summary>
        public static clsTipoTessera GetTipo(IConnection Connection, int IdTipo)
        {
            clsTipoTessera oTipo = new clsTipoTessera();
            string cSql = "";
            IRecordSet oRs = null;

            oTipo.Connection = Connection;
            // An id of 0 means "the lowest IDTIPO in the table"; the id found is used for both the
            // lookup and the cache key.
            if (IdTipo == 0)
            {
                cSql = "select min(IDTIPO) as IDTIPO from B_TIPO_TESSERA";
                oRs = (IRecordSet)oTipo.Connection.ExecuteQuery(cSql);
                if (!oRs.EOF)
                {
                    oTipo.IdTipo = int.Parse(oRs.Fields("idtipo").Value.ToString());
                }
                oRs.Close();
            }
            else
                oTipo.IdTipo = IdTipo;

            // Negative ids, or a 0 that did not resolve to a row, return an object carrying only
            // the connection and that id.
            if (oTipo.IdTipo > 0)
            {
                if (!oListTipoTessera.ContainsKey(oTipo.IdTipo))
                {
                    try
                    {
                        cSql = "select * from B_TIPO_TESSERA where IDTIPO = " + oTipo.IdTipo.ToString();
                        oRs = (IRecordSet)oTipo.Connection.ExecuteQuery(cSql);
                        if (!oRs.EOF)
                        {
                            if (!oRs.Fields("descrizione").IsNull)
                                oTipo.Descrizione = oRs.Fields("descrizione").Value.ToString();
                            if (!oRs.Fields("tipology").IsNull)
                                oTipo.Tipology = oRs.Fields("tipology").Value.ToString();
                            if (!oRs.Fields("chiave").IsNull)
                                oTipo.Chiave = oRs.Fields("chiave").Value.ToString();
                            if (!oRs.Fields("parametri").IsNull)
                                oTipo.Parametri = oRs.Fields("parametri").Value.ToString();
                            if (!oRs.Fields("cinema_enabled").IsNull)
                                oTipo.CinemaEnabled = int.Parse(oRs.Fields("cinema_enabled").Value.ToString()) == 1 ? true : false;
                            if (!oRs.Fields("bar_enabled").IsNull)
                                oTipo.BarEnabled = int.Parse(oRs.Fields("bar_enabled").Value.ToString()) == 1 ? true : false;
                            // The circuit goes through clsCircuito's constructor and so through
                            // its cache. With no codice_circuito, Circuito stays null.
                            if (!oRs.Fields("codice_circuito").IsNull)
                                oTipo.Circuito = new clsCircuito(oTipo.Connection, oRs.Fields("codice_circuito").Value.ToString());
                        }
                        oRs.Close();
                        cSql = "select * from B_TAGLI_RICARICHE where IDTIPO = " + oTipo.IdTipo.ToString() + " order by valore";
                        oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                        while (!oRs.EOF)
                        {
                            // A repeated valore for the same IDTIPO makes SortedList.Add throw.
                            // The catch absorbs it, so the type comes back with the amounts read
                            // so far and is not cached.
                            oTipo.Tagli.Add(decimal.Parse(oRs.Fields("valore").Value.ToString()), decimal.Parse(oRs.Fields("valore").Value.ToString()));
                            oRs.MoveNext();
                        }
                        oRs.Close();
                        oListTipoTessera.Add(oTipo.IdTipo, oTipo);
                    }
                    catch { }
                }
                else
                    oTipo = (clsTipoTessera)oListTipoTessera.GetByIndex(oListTipoTessera.IndexOfKey(oTipo.IdTipo));
            }
            return oTipo;
        }

        /// <summary>
        /// Writes the type row and replaces all of its amounts inside one transaction. Returns
        /// false when the connection is not open or any step fails, in which case the transaction
        /// is rolled back and the cache is left unchanged.
        /// </summary>
        public static bool SaveTipo(IConnection Connection, clsTipoTessera Tipo)
        {
            bool lRetValue = false;
            try
            {
                if (Connection != null && Connection.State == ConnectionState.Open)
                {
                    // An IdTipo of 0 always inserts. A nonzero id with no matching row also
                    // inserts, and then Tipo.IdTipo is overwritten with the newly assigned id.
                    bool lInsert = (Tipo.IdTipo == 0);
                    string cSql = "";
                    if (!lInsert)
                    {
                        cSql = "select * from B_TIPO_TESSERA where IDTIPO = " + Tipo.IdTipo.ToString();
                        IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSql);
                        lInsert = oRs.EOF;
                        oRs.Close();
                    }

                    try
                    {
                        Connection.BeginTransaction();
                        if (lInsert)
                        {
                            cSql = "insert into B_TIPO_TESSERA " +
                             " ( TIPOLOGY, DESCRIZIONE, CHIAVE, PARAMETRI, CODICE_CIRCUITO, CINEMA_ENABLED, BAR_ENABLED ) values " +
                             " (  '" + Tipo.Tipology.Replace("'", "''") + "', '" + Tipo.Descrizione.Replace("'", "''") + "', '" + Tipo.Chiave.Replace("'", "''") + "', '" + Tipo.Parametri.Replace("'", "''") + "', '" + Tipo.Circuito.Codice.Replace("'", "''") + "', " + (Tipo.CinemaEnabled ? "1" : "0") + ", " + (Tipo.BarEnabled ? "1" : "0") + " )";
                            // IDTIPO is left out of the insert, and the new id is read from what
                            // this ExecuteNonQuery overload returns for the "IDTIPO" column. A
                            // null Circuito throws here and leads to the rollback.
                            Tipo.IdTipo = int.Parse(Connection.ExecuteNonQuery(cSql, "IDTIPO", false).ToString());
                        }
                        else
                        {
                            cSql = "update B_TIPO_TESSERA set " +
                            " TIPOLOGY = '" + Tipo.Tipology.Replace("'", "''") + "', " +
                            " DESCRIZIONE     = '" + Tipo.Descrizione.Replace("'", "''") + "', " +
                            " CHIAVE          = '" + Tipo.Chiave.Replace("'", "''") + "', " +
                            " PARAMETRI       = '" + Tipo.Parametri.Replace("'", "''") + "', " +
                            " CODICE_CIRCUITO = '" + Tipo.Circuito.Codice.Replace("'", "''") + "', " +
                            " CINEMA_ENABLED  = " + (Tipo.CinemaEnabled ? "1" : "0") + ", " +
                            " BAR_ENABLED     = " + (Tipo.BarEnabled ? "1" : "0") + " " +
                            " where  IDTIPO = " + Tipo.IdTipo.ToString();
                            Connection.ExecuteNonQuery(cSql, false);
                        }

                        // Both branches delete the existing amounts first. An empty Tagli
                        // therefore clears them, and a non-empty one rewrites the full set from
                        // the in-memory list.
                        if (Tipo.Tagli.Count == 0)
                        {
                            cSql = "delete from B_TAGLI_RICARICHE where IDTIPO = " + Tipo.IdTipo.ToString();
                            Connection.ExecuteNonQuery(cSql, false);
                            lRetValue = true;
                        }
                        else
                        {
                            cSql = "delete from B_TAGLI_RICARICHE where IDTIPO = " + Tipo.IdTipo.ToString();
                            Connection.ExecuteNonQuery(cSql, false);

                            foreach (DictionaryEntry Taglio in Tipo.Tagli)
                            {
                                // Commas become periods so the SQL number literal does not depend
                                // on the culture's decimal separator, e.g. 12,50 is written as
                                // 12.50.
                                cSql = "insert into B_TAGLI_RICARICHE  ( IDTIPO, VALORE ) values  (" + Tipo.IdTipo.ToString() + "," + ((decimal)Taglio.Value).ToString().Replace(",", ".") + " )";
                                Connection.ExecuteNonQuery(cSql, false);
                            }
                            lRetValue = true;
                        }
                        // lRetValue is already true here; if EndTransaction throws, the catch
                        // rolls back and resets it to false.
                        Connection.EndTransaction();
                    }
                    catch
                    {
                        Connection.RollBack();
                        lRetValue = false;
                    }

                    // After a successful save the cache holds this Tipo instance, replacing any
                    // earlier entry under the same id.
                    if (lRetValue)
                    {
                        if (oListTipoTessera.ContainsKey(Tipo.IdTipo))
                        {
                            oListTipoTessera.RemoveAt(oListTipoTessera.IndexOfKey(Tipo.IdTipo));
                            oListTipoTessera.Add(Tipo.IdTipo, Tipo);
                        }
                        else
                            oListTipoTessera.Add(Tipo.IdTipo, Tipo);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lRetValue;
        }

        /// <summary>
        /// Always returns true and performs no check.
        /// </summary>
        public static bool CanDelete(IConnection Connection, int IdTipo)
        {
            return true;
        }

        /// <summary>
        /// Deletes the B_TAGLI_RICARICHE rows before the B_TIPO_TESSERA row in one transaction. Any
        /// failure rolls both back and returns false.
        /// </summary>
        public static bool Delete(IConnection Connection, int IdTipo)
        {
            bool lRetValue = false;
            try
            {
                string cSql = "";
                Connection.BeginTransaction();
                cSql = "delete from B_TAGLI_RICARICHE where IDTIPO = " + IdTipo.ToString();
                Connection.ExecuteNonQuery(cSql, false);
                cSql = "delete from B_TIPO_TESSERA where IDTIPO = " + IdTipo.ToString();
                Connection.ExecuteNonQuery(cSql, false);
                Connection.EndTransaction();
                lRetValue = true;
            }
            catch
            {
                Connection.RollBack();
                lRetValue = false;
            }
            return lRetValue;
        }
    }

}
