/*
 * Reconciles one document as printed on the fiscal journal with what the database holds for it.
 * Check loads the sale lines, the grouped payments and, when enabled, the grouped TRANS_FISCALI
 * payments, then pairs journal lines with database rows, setting a verified flag and a back-link
 * on both sides of each pair. The caller fills the journal-side lists and the journal cancel and
 * change figures beforehand; Check only reads them. Product lines are paired through
 * CompareRigaGiornaleConRigaDocumento, which can use alternative descriptions from the shared
 * clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr map and, when AskCompareRigaDoc is set,
 * a modal dialog where the user picks them. DocumentoIsOK turns the flags and counts into a
 * verdict plus Errori, and GetDescrizioneDocumento renders the whole state as text lines.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.IO;
using System.Drawing;
using Priradex.Data;

namespace CheckGiornaleDiFondo
{
    /// <summary>
    /// Holds the state of one document through a check: the journal-side rows, the database-side
    /// rows, and the cancel flags and totals that the matching and the verdict read.
    /// </summary>
    public class clsDocumentoGiornale
    {
        /// <summary>
        /// Document key bound as :pIDDOC in every query that Check runs.
        /// </summary>
        public Int64 IdDoc;
        public Int64 Anno;
        public Int64 Contatore;

        /// <summary>
        /// Filled by Check in IDVEND order. Check appends without clearing, so it expects one run
        /// per instance.
        /// </summary>
        public List<clsVenditaDiControllo> Vendite = new List<clsVenditaDiControllo>();
        /// <summary>
        /// One entry per payment mode, summed from TRANS_FISCALI. It is loaded only when
        /// clsImpostazioniCheckGiornaleDiFondo.lTransFiscali is set, and matches against it set
        /// VerificataTrans on journal lines.
        /// </summary>
        public List<clsPagamentoDiControllo> PagamentiTransFiscali = new List<clsPagamentoDiControllo>();
        /// <summary>
        /// One entry per payment type and mode, summed from the scadenze and pagamenti join.
        /// Matches against it set Verificata on journal lines, which is a separate flag from
        /// VerificataTrans.
        /// </summary>
        public List<clsPagamentoDiControllo> Pagamenti = new List<clsPagamentoDiControllo>();
        public clsPagamentoDiControllo Resto = new clsPagamentoDiControllo(0, "RESTO", 0);

        /// <summary>
        /// Journal product lines. Check never fills this list, so the caller must do so first. A
        /// line's RigaRif, when it is a ScontoRiga, is the discount that can explain a sale whose
        /// discounted amount differs from its full amount.
        /// </summary>
        public List<clsRigaGiornale> ProdottiGiornale = new List<clsRigaGiornale>();
        public List<clsRigaGiornale> ScontiRigaGiornale = new List<clsRigaGiornale>();
        public List<clsRigaGiornale> ScontiDocumentoGiornale = new List<clsRigaGiornale>();
        /// <summary>
        /// Journal payment lines. Each is matched by DescPagamento, and by Valore minus its own
        /// Resto, or by the per-mode sum.
        /// </summary>
        public List<clsRigaGiornale> PagamentiGiornale = new List<clsRigaGiornale>();
        /// <summary>
        /// Every journal line of the document in print order. It feeds the report and the left
        /// panel of the identification dialog.
        /// </summary>
        public List<clsRigaGiornale> Righe = new List<clsRigaGiornale>();
        

        /// <summary>
        /// Read only by the report and not by any comparison.
        /// </summary>
        public decimal TotaleDocumentoGiornale;
        /// <summary>
        /// Change for the whole document. It is subtracted from the summed journal amounts in the
        /// per-mode pass at the end of Check.
        /// </summary>
        public decimal RestoGiornale;
        /// <summary>
        /// AnnulloGiornale is the journal-side cancel flag and Annullo the database side (IDSTATO
        /// equal to 1). DocumentoIsOK reports any disagreement between the two.
        /// </summary>
        public bool AnnulloGiornale;
        public bool Annullo;

        /// <summary>
        /// Replaced by an empty list in Check and again on every read of DocumentoIsOK, so it holds
        /// only the errors from the most recent of those calls.
        /// </summary>
        public List<Exception> Errori;

        /// <summary>
        /// When true, Check opens the modal IdentificaArticolo dialog for product lines still
        /// unmatched in the fallback pass, which blocks until the user answers.
        /// </summary>
        public bool AskCompareRigaDoc;

        public clsDocumentoGiornale()
        {
        }

        /// <summary>
        /// Runs the reconciliation in a fixed order: load the sales, match the products, load the
        /// payments, then match the payments in three passes of growing leniency. Every pass skips
        /// whatever an earlier one already flagged, so the order of the passes decides which
        /// pairing wins when several candidates qualify. A field that fails Int64.Parse or
        /// decimal.Parse throws out of the method, leaving the document only partly checked.
        /// </summary>
        public void Check(IConnection Connection)
        {
            // Cleared here so that a report built right after Check shows no stale errors from an
            // earlier verdict.
            Errori = new List<Exception>();

            StringBuilder sbSql = new StringBuilder();

            sbSql = new StringBuilder();
            sbSql.Append("SELECT");
            sbSql.Append(" DOCUMENTI.IDSTATO,");
            sbSql.Append(" DOCUMENTI.PERC_SCONTO,");
            sbSql.Append(" VENDITE.IDVEND,");
            sbSql.Append(" ARTICOLI.IDARTICOLO,");
            sbSql.Append(" ARTICOLI.CODICE,");
            sbSql.Append(" ARTICOLI.DESCRIZIONE,");
            sbSql.Append(" ARTICOLI.DESCRIZIONE_ESTESA,");
            sbSql.Append(" VENDITE.IMPORTO,");
            sbSql.Append(" VENDITE.IMPORTO_SCONTATO,");
            sbSql.Append(" VENDITE.IMPORTO - VENDITE.IMPORTO_SCONTATO AS SCONTO");
            sbSql.Append(" FROM");
            // DISTINCT collapses identical article rows from the search view. An article listed
            // there with differing descriptions still yields one row per variant for the same
            // sale.
            sbSql.Append(" V_DOCUMENTI DOCUMENTI, V_VENDITE VENDITE, (SELECT DISTINCT IDARTICOLO, CODICE, DESCRIZIONE, DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI) ARTICOLI");
            sbSql.Append(" WHERE");
            sbSql.Append(" DOCUMENTI.IDDOC = :pIDDOC ");
            sbSql.Append(" AND");
            sbSql.Append(" VENDITE.IDDOC = DOCUMENTI.IDDOC");
            sbSql.Append(" AND");
            sbSql.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO");
            sbSql.Append(" ORDER BY");
            sbSql.Append(" VENDITE.IDVEND");
            // The joins return one row per sale line. A document without sale lines returns no
            // rows at all, even though it exists.
            IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(sbSql.ToString(), new clsParameters(":pIDDOC", IdDoc));
            // IDSTATO belongs to the document, so it repeats on every row and the first row is
            // enough. With no rows, or a null state, Annullo keeps its previous value.
            if (!oRs.EOF && !oRs.Fields("idstato").IsNull)
            {
                Annullo = Int64.Parse(oRs.Fields("idstato").Value.ToString()) == 1;
            }
            while (!oRs.EOF)
            {
                // Numbers are parsed from their string form using the current culture's rules for
                // decimal.Parse.
                clsVenditaDiControllo o = new clsVenditaDiControllo(Int64.Parse(oRs.Fields("idvend").Value.ToString()),
                                                                    Int64.Parse(oRs.Fields("idarticolo").Value.ToString()),
                                                                    decimal.Parse(oRs.Fields("importo").Value.ToString()),
                                                                    decimal.Parse(oRs.Fields("importo_scontato").Value.ToString()),
                                                                    oRs.Fields("codice").Value.ToString(),
                                                                    oRs.Fields("descrizione").Value.ToString(),
                                                                    oRs.Fields("descrizione_estesa").Value.ToString());
                Vendite.Add(o);
                oRs.MoveNext();
            }
            oRs.Close();

            // First pass: each unmatched journal product line takes the first unmatched sale, in
            // IDVEND order, that CompareRigaGiornaleConRigaDocumento accepts. The counter i
            // records how many lines were paired here.
            int i = 0;
            foreach (clsRigaGiornale oRiga in ProdottiGiornale)
            {
                // Only unverified lines and unverified sales take part, so each sale ends up
                // paired with at most one line.
                if (!oRiga.Verificata)
                {
                    foreach (clsVenditaDiControllo oVendita in Vendite)
                    {
                        if (!oVendita.VenditaVerificata)
                        {
                            // The comparer sets the flags itself and returns nothing, so the
                            // outcome is read back from VenditaVerificata.
                            CompareRigaGiornaleConRigaDocumento(oRiga, oVendita);
                            if (oVendita.VenditaVerificata)
                            {
                                i++;
                                // Stops at the first accepted sale, because the comparer does not
                                // look at the line's flag and could otherwise pair the same line
                                // with a second sale.
                                break;
                            }
                        }
                    }
                }
            }
            // The fallback runs when some line stayed unpaired and also whenever the counts are
            // equal. Example: 3 journal lines and 3 sales, all paired, gives i = 3 and equal
            // counts, so it still runs, but every line is already verified and is skipped.
            if (i != ProdottiGiornale.Count || Vendite.Count == ProdottiGiornale.Count)
            {
                // With no sales there is nothing to compare against, so unpaired lines are left
                // for DocumentoIsOK to report.
                if (Vendite.Count > 0)
                {
                    //x vedere se e' una modifica nella descrizione fatta nella correzione VENDITE x scaricare 
                    //qto una riga non identificata e' uguale ad un altra di cui ha una diversa descrizione
                    
                    foreach (clsRigaGiornale oRiga in ProdottiGiornale)
                    {
                        if (!oRiga.Verificata)
                        {
                            // Receives the code or description chosen in the dialog. It stays
                            // empty unless the dialog returns OK.
                            string value = "";
                            // Trimmed at the end exactly as in the comparer, so the key stored
                            // below is the one the comparer looks up.
                            string strDescrGiornale = oRiga.DescProdotto.TrimEnd();

                            // Retried before asking the user, because a dialog answered for an
                            // earlier line in this loop may have added an alternative for this
                            // same journal text.
                            foreach (clsVenditaDiControllo oVendita in Vendite)
                            {
                                if (!oVendita.VenditaVerificata)
                                {
                                    CompareRigaGiornaleConRigaDocumento(oRiga, oVendita);
                                    if (oVendita.VenditaVerificata)
                                    {
                                        break;
                                    }
                                }
                            }

                            //se non era stata riconosciuta la riga giornale va' inserita nell'array delle descrizioni cambiate
                            //e si ripetono i vari controlli
                            if (!oRiga.Verificata && AskCompareRigaDoc)
                            {
                                // Any result other than OK leaves the line unpaired and the shared
                                // map untouched.
                                if (IdentificaArticolo(oRiga, ref value, this) == DialogResult.OK)
                                {
                                    // A new key is added to the shared map and also appended to
                                    // the descriptions file as key, CharDiv, value and CRLF. A
                                    // further value for an existing key is added only in memory.
                                    if (!clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr.ContainsKey(strDescrGiornale))
                                    {
                                        clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr.Add(strDescrGiornale, new List<string> { value });
                                        File.AppendAllText(clsImpostazioniCheckGiornaleDiFondo.FileDescrizioniModificate, strDescrGiornale + clsImpostazioniCheckGiornaleDiFondo.CharDiv + value + "\r\n");
                                    }
                                    else
                                    {
                                        if (!clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr[strDescrGiornale].Contains(value))
                                        {
                                            clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr[strDescrGiornale].Add(value);
                                        }
                                    }

                                    // Retries the line now that the chosen value is among its
                                    // alternatives. Once alternatives exist they replace the
                                    // journal text in the comparer, so the result depends entirely
                                    // on what the user chose.
                                    foreach (clsVenditaDiControllo oVendita in Vendite)
                                    {
                                        if (!oVendita.VenditaVerificata)
                                        {
                                            CompareRigaGiornaleConRigaDocumento(oRiga, oVendita);
                                            if (oVendita.VenditaVerificata)
                                            {
                                                break;
                                            }
                                        }
                                    }

                                }
                            }
                        }
                    }

                    //verifica altre righe
                    foreach (clsRigaGiornale oRiga in ProdottiGiornale)
                    {
                        // Final sweep over lines still unverified. It gives lines handled before a
                        // later dialog answer a chance to use the alternatives that answer added.
                        if (!oRiga.Verificata)
                        {
                            foreach (clsVenditaDiControllo oVendita in Vendite)
                            {
                                if (!oVendita.VenditaVerificata)
                                {
                                    CompareRigaGiornaleConRigaDocumento(oRiga, oVendita);
                                    if (oVendita.VenditaVerificata)
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // When this setting is off, PagamentiTransFiscali stays empty and every TRANS_FISCALI
            // pass below has nothing to match.
            if(clsImpostazioniCheckGiornaleDiFondo.lTransFiscali)
            {
                //Pagamenti da TRANS_FISCALI
                sbSql = new StringBuilder();
                sbSql.Append("SELECT ");
                sbSql.Append(" TRANS_FISCALI.IDMOD_PAG,");
                sbSql.Append(" MOD_PAG.DESCR AS MOD_PAG,");
                // Summed per mode, so several fiscal transactions with the same mode become a
                // single expected amount.
                sbSql.Append(" SUM(TRANS_FISCALI.IMPORTO_SCONTATO_PAG) AS IMPORTO");
                sbSql.Append(" FROM ");
                sbSql.Append(" TRANS_FISCALI, MOD_PAG");
                sbSql.Append(" WHERE");
                sbSql.Append(" TRANS_FISCALI.IDDOC = :pIDDOC");
                sbSql.Append(" AND");
                sbSql.Append(" TRANS_FISCALI.IDMOD_PAG = MOD_PAG.IDMOD_PAG");
                sbSql.Append(" GROUP BY");
                sbSql.Append(" TRANS_FISCALI.IDMOD_PAG,");
                sbSql.Append(" MOD_PAG.DESCR");

                oRs = (IRecordSet)Connection.ExecuteQuery(sbSql.ToString(), new clsParameters(":pIDDOC", IdDoc));
                while (!oRs.EOF)
                {
                    clsPagamentoDiControllo o = new clsPagamentoDiControllo();
                    // Trimmed and upper-cased. The journal side is normalised the same way in
                    // every comparison below, so case and padding do not matter.
                    o.Descr = oRs.Fields("mod_pag").Value.ToString().Trim().ToUpper();
                    o.IdModPag = Int64.Parse(oRs.Fields("idmod_pag").Value.ToString());
                    o.Importo = decimal.Parse(oRs.Fields("importo").Value.ToString());
                    PagamentiTransFiscali.Add(o);
                    oRs.MoveNext();
                }
                oRs.Close();
            }

            //Pagamenti da tabella SCADENZE e PAGAMENTI
            sbSql = new StringBuilder();
            sbSql.Append("SELECT");
            sbSql.Append(" PAGAMENTI.TIPO_PAGAMENTO,");
            sbSql.Append(" PAGAMENTI.IDMOD_PAG,");
            sbSql.Append(" MOD_PAG.DESCR AS MOD_PAG,");
            sbSql.Append(" SUM(PAGAMENTI.IMPORTO) AS IMPORTO");
            sbSql.Append(" FROM");
            sbSql.Append(" V_DOCUMENTI DOCUMENTI, V_SCADENZE SCADENZE, V_PAGAMENTI PAGAMENTI, MOD_PAG");
            sbSql.Append(" WHERE");
            sbSql.Append(" DOCUMENTI.IDDOC = :pIDDOC");
            sbSql.Append(" AND");
            sbSql.Append(" SCADENZE.IDSTATO = 0");//Esclude eventuali scadenze negative (IDSTATO = 1)
            sbSql.Append(" AND");
            sbSql.Append(" PAGAMENTI.IDSTATO = 1");//solo per PAGAMENTI
            sbSql.Append(" AND");
            sbSql.Append(" DOCUMENTI.IDDOC = SCADENZE.IDDOC");
            sbSql.Append(" AND");
            sbSql.Append(" SCADENZE.IDSCAD = PAGAMENTI.IDSCAD");
            sbSql.Append(" AND");
            sbSql.Append(" PAGAMENTI.IDMOD_PAG = MOD_PAG.IDMOD_PAG");
            sbSql.Append(" GROUP BY");
            sbSql.Append(" PAGAMENTI.TIPO_PAGAMENTO,");
            sbSql.Append(" PAGAMENTI.IDMOD_PAG,");
            sbSql.Append(" MOD_PAG.DESCR");

            // Grouping also by TIPO_PAGAMENTO can give two entries for one mode. Each entry is
            // then matched on its own.
            oRs = (IRecordSet)Connection.ExecuteQuery(sbSql.ToString(), new clsParameters(":pIDDOC", IdDoc));
            while (!oRs.EOF)
            {
                clsPagamentoDiControllo o = new clsPagamentoDiControllo();
                o.Descr = oRs.Fields("mod_pag").Value.ToString().Trim().ToUpper();
                o.IdModPag = Int64.Parse(oRs.Fields("idmod_pag").Value.ToString());
                o.Importo = decimal.Parse(oRs.Fields("importo").Value.ToString());
                Pagamenti.Add(o);
                oRs.MoveNext();
            }
            oRs.Close();

            //Verifica che ogni pagamento sul giornale sia presente nel database
            foreach (clsRigaGiornale oRiga in PagamentiGiornale)
            {
                // Exact pass: a journal line matches an unflagged payment of the same mode whose
                // amount equals Valore minus the line's own Resto. For example, 50.00 tendered
                // with 3.50 change matches 46.50. The two lists are checked independently, so one
                // journal line can be confirmed once against each.
                if (!oRiga.VerificataTrans)
                {
                    foreach (clsPagamentoDiControllo oPag in PagamentiTransFiscali)
                    {
                        if (
                            !oPag.PagamentoVerificato &&
                            oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr &&
                            oRiga.Valore - oRiga.Resto == oPag.Importo
                            )
                        {
                            oRiga.VerificataTrans = true;
                            oPag.PagamentoVerificato = true;
                            oPag.RigaGiornale = oRiga;
                        }
                    }
                }

                if (!oRiga.Verificata)
                {
                    foreach (clsPagamentoDiControllo oPag in Pagamenti)
                    {
                        if (
                            !oPag.PagamentoVerificato &&
                            oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr &&
                            oRiga.Valore - oRiga.Resto == oPag.Importo
                            )
                        {
                            oRiga.Verificata = true;
                            oPag.PagamentoVerificato = true;
                            oPag.RigaGiornale = oRiga;
                        }
                    }
                }
            }
            foreach (clsRigaGiornale oRiga in PagamentiGiornale)
            {
                // Tolerance pass for whatever the exact pass left: the same test, but within eps
                // on either side with both bounds inclusive. For example, a net 46.48 accepts an
                // unflagged payment of that mode anywhere from 46.43 to 46.53.
                if (!oRiga.VerificataTrans)
                {
                    foreach (clsPagamentoDiControllo oPag in PagamentiTransFiscali)
                    {
                        decimal eps = 0.05m;
                        if (
                            !oPag.PagamentoVerificato &&
                            oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr
                            )
                        {
                            if (
                                oRiga.Valore - oRiga.Resto <= oPag.Importo + eps &&
                                oRiga.Valore - oRiga.Resto >= oPag.Importo - eps
                                )
                            {
                                oRiga.VerificataTrans = true;
                                oPag.PagamentoVerificato = true;
                                oPag.RigaGiornale = oRiga;
                            }
                        }
                    }
                }

                // Same tolerance test against the grouped payments list, setting Verificata
                // instead of VerificataTrans.
                if (!oRiga.Verificata)
                {
                    foreach (clsPagamentoDiControllo oPag in Pagamenti)
                    {
                        decimal eps = 0.05m;
                        if (
                            !oPag.PagamentoVerificato &&
                            oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr
                            )
                        {
                            if (
                                oRiga.Valore - oRiga.Resto <= oPag.Importo + eps &&
                                oRiga.Valore - oRiga.Resto >= oPag.Importo - eps
                                )
                            {
                                oRiga.Verificata = true;
                                oPag.PagamentoVerificato = true;
                                oPag.RigaGiornale = oRiga;
                            }
                        }
                    }
                }
            }

            //Verifica i pagamenti del giornale per somma
            foreach (clsPagamentoDiControllo oPag in PagamentiTransFiscali)
            {
                // Per-mode pass: for each payment still unflagged, the journal amounts of that
                // mode are summed gross of change, including lines already paired earlier. The
                // payment is accepted if the sum equals it, or if the sum minus RestoGiornale is
                // within eps of it. Example: journal CONTANTI 20.00 and 10.00, RestoGiornale 2.00,
                // payment 28.00: 30.00 minus 2.00 is exactly 28.00, so the payment and both lines
                // are flagged.
                if (!oPag.PagamentoVerificato)
                {
                    decimal Valore = 0;
                    foreach (clsRigaGiornale oRiga in PagamentiGiornale)
                    {
                        if (oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr)
                        {
                            Valore += oRiga.Valore;
                        }
                    }

                    decimal eps = 0.05m;
                    if (oPag.Importo == Valore ||
                        (Valore - RestoGiornale >= oPag.Importo - eps &&
                        Valore - RestoGiornale <= oPag.Importo + eps))
                    {
                        oPag.PagamentoVerificato = true;
                        foreach (clsRigaGiornale oRiga in PagamentiGiornale)
                        {
                            if (oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr)
                            {
                                oRiga.VerificataTrans = true;
                                // Keeps a link set by an earlier pass; otherwise it links the
                                // first journal line of the mode.
                                if (oPag.RigaGiornale == null)
                                {
                                    oPag.RigaGiornale = oRiga;
                                }
                            }
                        }
                    }
                }
            }
            // Same per-mode pass for the grouped payments list, setting Verificata on the lines
            // instead of VerificataTrans.
            foreach (clsPagamentoDiControllo oPag in Pagamenti)
            {
                if (!oPag.PagamentoVerificato)
                {
                    decimal Valore = 0;
                    foreach (clsRigaGiornale oRiga in PagamentiGiornale)
                    {
                        if (oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr)
                        {
                            Valore += oRiga.Valore;
                        }
                    }

                    decimal eps = 0.05m;
                    if (oPag.Importo == Valore ||
                        (Valore - RestoGiornale >= oPag.Importo - eps &&
                        Valore - RestoGiornale <= oPag.Importo + eps))
                    {
                        oPag.PagamentoVerificato = true;
                        foreach (clsRigaGiornale oRiga in PagamentiGiornale)
                        {
                            if (oRiga.DescPagamento.Trim().ToUpper() == oPag.Descr)
                            {
                                oRiga.Verificata = true;
                                if (oPag.RigaGiornale == null)
                                {
                                    oPag.RigaGiornale = oRiga;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds a plain-text report with one string per output line. In order it lists the raw
        /// journal lines, the product lines with OK or ?? from their flags, the sales, the document
        /// discounts and total, the payment lines with both flags, the change, the two payment
        /// lists and any errors. It only reads state, so run Check and read DocumentoIsOK first to
        /// get a complete picture.
        /// </summary>
        public string[] GetDescrizioneDocumento()
        {
            string[] output = new string[0];
            List<string> outputList = new List<string>();
            foreach (clsRigaGiornale oRiga in Righe)
            {
                outputList.Add(oRiga.Line);
            }

            outputList.Add("Righe prodotto ed eventuali sconti su riga:");
            foreach (clsRigaGiornale oRiga in ProdottiGiornale)
            {
                // Each product line shows its status, description and value, followed by its
                // RigaRif line when it has one.
                outputList.Add((oRiga.Verificata ? "OK" : "??") + " " + oRiga.Line);
                outputList.Add("   prodotto: " + oRiga.DescProdotto);
                outputList.Add("   valore  : " + oRiga.Valore.ToString("#,##0.00"));
                if (oRiga.RigaRif != null)
                {
                    outputList.Add(oRiga.RigaRif.Line);
                }
            }

            outputList.Add("Righe vendite nel database:");
            foreach (clsVenditaDiControllo oVendita in Vendite)
            {
                // Descr is padded to 50 characters so the amounts line up. The discounted amount
                // is appended only when it differs, e.g. 10.00 scontato 8.50.
                outputList.Add((oVendita.VenditaVerificata ? "OK" : "??") + " " + oVendita.Codice + " " + oVendita.Descr.PadRight(50) + " " + oVendita.Importo.ToString("#,##0.00") + (oVendita.Importo == oVendita.ImportoScontato ? "" : " scontato " + oVendita.ImportoScontato.ToString("#,##0.00")));
            }

            outputList.Add("Righe Sconti documento:");
            foreach (clsRigaGiornale oRiga in ScontiDocumentoGiornale)
            {
                outputList.Add("   " + oRiga.Line);
            }
            outputList.Add("Totale identificato sul giornale " + TotaleDocumentoGiornale.ToString("#,##0.00"));

            foreach (clsRigaGiornale oRiga in PagamentiGiornale)
            {
                outputList.Add("   " + oRiga.Line);
                outputList.Add("   mod.pag.: " + oRiga.DescPagamento);
                outputList.Add("   valore  : " + oRiga.Valore.ToString("#,##0.00"));
                // Two status lines per payment line, because a journal line is matched separately
                // against the grouped payments and against TRANS_FISCALI.
                outputList.Add("pag       " + (oRiga.Verificata ? "OK" : "??"));
                outputList.Add("pag trans " + (oRiga.VerificataTrans ? "OK trans" : "??"));
            }
            outputList.Add("Resto identificato sul giornale " + RestoGiornale.ToString("#,##0.00"));

            outputList.Add("Pagamenti nel database:");
            foreach (clsPagamentoDiControllo oPagamento in Pagamenti)
            {
                outputList.Add((oPagamento.PagamentoVerificato ? "OK" : "??") + " " + oPagamento.Descr + " " + oPagamento.Importo.ToString("#,##0.00").PadLeft(15));
            }

            outputList.Add("Pagamenti nel database Transazioni:");
            foreach (clsPagamentoDiControllo oPagamento in PagamentiTransFiscali)
            {
                outputList.Add((oPagamento.PagamentoVerificato ? "OK" : "??") + " " + oPagamento.Descr + " " + oPagamento.Importo.ToString("#,##0.00").PadLeft(15));
            }

            // Errori is null only until Check or DocumentoIsOK has run for the first time.
            if (Errori != null && Errori.Count > 0)
            {
                outputList.Add("ERRORI:");
                foreach (Exception oe in Errori)
                {
                    outputList.Add(oe.Message);
                }
            }

            // Copies the list into an array of the same length, keeping the order.
            output = new string[outputList.Count];
            int i = 0;
            foreach (string o in outputList)
            {
                output[i] = o;
                i++;
            }
            return output;
        }

        /// <summary>
        /// Decides whether one journal product line and one sale describe the same item; if so, it
        /// marks both verified and links the sale to the line, and on a mismatch it changes
        /// nothing. Identity is tested first: the sale's Codice against the trimmed journal text,
        /// then either each stored alternative for that text or, if there are none, the text itself
        /// against Descr and DescrEstesa. The amount test uses only the sale and the line's
        /// RigaRif, never the line's own Valore.
        /// </summary>
        private void CompareRigaGiornaleConRigaDocumento(clsRigaGiornale oRiga, clsVenditaDiControllo oVendita)
        {
            string oDescGiornale = oRiga.DescProdotto.TrimEnd();

            // The code comparison is exact and case-sensitive, with only the end of the journal
            // side trimmed.
            bool lVerificato = ((oVendita.Codice == oDescGiornale));

            //se non le due desc sono uguali controlla se ci sono descr nuove

            //SE LA DESCRIZIONE NON e' COMPATIBILE PROSEGUE LA VERIFICA CON ALTRE DESCRIZIONI MEMORIZZATE NEL FILE DI CONFIGURAZIONE
            if (!lVerificato && clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr.ContainsKey(oDescGiornale))
            {
                // When alternatives exist they replace the journal text completely: the original
                // description is then compared only with Codice, never with Descr or DescrEstesa.
                foreach (string oDescGiornaleAggiuntiva in clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr[oRiga.DescProdotto.TrimEnd()])
                {
                    oDescGiornale = oDescGiornaleAggiuntiva;

                    // An alternative may be a code or a description, since the dialog lets the
                    // user store either. So each one is tried against Codice before the prefix
                    // tests.
                    lVerificato = (oVendita.Codice == oDescGiornale.TrimEnd());

                    if (!lVerificato)
                    {
                        // Prefix test: the shorter of the two trimmed strings must equal the start
                        // of the longer one. Example: journal ACQUA NAT against Descr ACQUA
                        // NATURALE 1L compares the first 9 characters and matches.
                        if (oVendita.Descr.TrimEnd().Length > oDescGiornale.TrimEnd().Length)
                        {
                            lVerificato = (oVendita.Descr.TrimEnd().Substring(0, oDescGiornale.TrimEnd().Length) == oDescGiornale.TrimEnd());
                        }
                        else if (oVendita.Descr.TrimEnd().Length < oDescGiornale.TrimEnd().Length)
                        {
                            lVerificato = (oVendita.Descr.TrimEnd() == oDescGiornale.TrimEnd().Substring(0, oVendita.Descr.TrimEnd().Length));
                        }
                        else
                        {
                            lVerificato = (oVendita.Descr.TrimEnd() == oDescGiornale.TrimEnd());
                        }
                    }

                    // If the short description fails, the extended description gets the same
                    // prefix test.
                    if (!lVerificato)
                    {
                        if (oVendita.DescrEstesa.TrimEnd().Length > oDescGiornale.TrimEnd().Length)
                        {
                            lVerificato = (oVendita.DescrEstesa.TrimEnd().Substring(0, oDescGiornale.TrimEnd().Length) == oDescGiornale.TrimEnd());
                        }
                        else if (oVendita.DescrEstesa.TrimEnd().Length < oDescGiornale.TrimEnd().Length)
                        {
                            lVerificato = (oVendita.DescrEstesa.TrimEnd() == oDescGiornale.TrimEnd().Substring(0, oVendita.DescrEstesa.TrimEnd().Length));
                        }
                        else
                        {
                            lVerificato = (oVendita.DescrEstesa.TrimEnd() == oDescGiornale.TrimEnd());
                        }
                    }
                    // Stops at the first alternative that matches; the ones after it are not
                    // tried.
                    if (lVerificato)
                    {
                        break;
                    }

                }
            }
            else
            {
                // Without stored alternatives, the trimmed journal text goes through the same
                // prefix tests, first against Descr and then against DescrEstesa.
                if (!lVerificato)
                {
                    if (oVendita.Descr.TrimEnd().Length > oDescGiornale.TrimEnd().Length)
                    {
                        lVerificato = (oVendita.Descr.TrimEnd().Substring(0, oDescGiornale.TrimEnd().Length) == oDescGiornale.TrimEnd());
                    }
                    else if (oVendita.Descr.TrimEnd().Length < oDescGiornale.TrimEnd().Length)
                    {
                        lVerificato = (oVendita.Descr.TrimEnd() == oDescGiornale.TrimEnd().Substring(0, oVendita.Descr.TrimEnd().Length));
                    }
                    else
                    {
                        lVerificato = (oVendita.Descr.TrimEnd() == oDescGiornale.TrimEnd());
                    }
                }

                if (!lVerificato)
                {
                    if (oVendita.DescrEstesa.TrimEnd().Length > oDescGiornale.TrimEnd().Length)
                    {
                        lVerificato = (oVendita.DescrEstesa.TrimEnd().Substring(0, oDescGiornale.TrimEnd().Length) == oDescGiornale.TrimEnd());
                    }
                    else if (oVendita.DescrEstesa.TrimEnd().Length < oDescGiornale.TrimEnd().Length)
                    {
                        lVerificato = (oVendita.DescrEstesa.TrimEnd() == oDescGiornale.TrimEnd().Substring(0, oVendita.DescrEstesa.TrimEnd().Length));
                    }
                    else
                    {
                        lVerificato = (oVendita.DescrEstesa.TrimEnd() == oDescGiornale.TrimEnd());
                    }
                }
            }

            // Amount test. A sale without a discount is accepted on identity alone. A discounted
            // sale needs the line's RigaRif to be a ScontoRiga whose Valore is exactly the
            // difference, e.g. Importo 10.00 minus RigaRif.Valore 1.50 equals ImportoScontato
            // 8.50; otherwise the pair stays unmatched and the caller moves on to the next sale.
            if (lVerificato)
            {
                if (oVendita.ImportoScontato != oVendita.Importo)
                {
                    if (
                        oRiga.RigaRif != null &&
                        oRiga.RigaRif.TipoRiga == DefTipoRiga.ScontoRiga &&
                        oVendita.Importo - oRiga.RigaRif.Valore == oVendita.ImportoScontato
                       )
                    {
                        oRiga.Verificata = true;
                        oVendita.VenditaVerificata = true;
                        oVendita.RigaGiornale = oRiga;
                    }
                }
                else
                {
                    oRiga.Verificata = true;
                    oVendita.VenditaVerificata = true;
                    oVendita.RigaGiornale = oRiga;
                }
            }

        }

        /// <summary>
        /// Turns the state left by Check into a verdict. Every failed rule makes the result false
        /// and adds an exception to a freshly created Errori, and all rules are evaluated, so
        /// Errori lists every failure; reading the property has this side effect each time. The
        /// payment rules look only at PagamentiTransFiscali and VerificataTrans, so the grouped
        /// payments list and the Verificata flag of payment lines do not affect the result.
        /// </summary>
        public bool DocumentoIsOK
        {
            get
            {
                this.Errori = new List<Exception>();
                // One builder is shared by all detail messages and never cleared. Each exception's
                // message therefore holds its own detail plus every detail appended before it.
                StringBuilder sbErroreDettaglio = new StringBuilder();

                bool lIsOk = true;

                // Cancellation must agree on both sides. Journal cancelled but database not, or
                // the reverse, is an error; both cancelled or neither passes.
                if (AnnulloGiornale)
                {
                    if (!Annullo)
                    {
                        lIsOk = false;
                        Errori.Add(new Exception("DOCUMENTO ANNULLATO SUL FISCALE E NON NEL DATABASE"));
                    }
                }
                else if (Annullo)
                {
                    lIsOk = false;
                    Errori.Add(new Exception("DOCUMENTO ANNULLATO NEL DATABASE E NON SUL FISCALE"));
                }

                foreach (clsVenditaDiControllo oVendita in Vendite)
                {
                    if (!oVendita.VenditaVerificata)
                    {
                        lIsOk = false;
                        sbErroreDettaglio.Append("\r\n---IDDOC---+--IDVEND--+----IMPORTO----+--PRODOTTO--");
                        sbErroreDettaglio.Append("\r\n " + this.IdDoc.ToString().Trim().PadLeft(10) + " " + oVendita.IdVend.ToString().Trim().PadLeft(10) + " " + oVendita.ImportoScontato.ToString("#,##0.00").Trim().PadLeft(15) + " " + oVendita.Descr);
                        Errori.Add(new Exception(sbErroreDettaglio.ToString()));
                    }
                }

                foreach (clsPagamentoDiControllo oPagamento in PagamentiTransFiscali)
                {
                    if (!oPagamento.PagamentoVerificato)
                    {
                        lIsOk = false;
                        sbErroreDettaglio.Append("\r\npagamento trans");
                        sbErroreDettaglio.Append("\r\n--IDDOC---+----IMPORTO----+--MODALITA--");
                        sbErroreDettaglio.Append("\r\n " + this.IdDoc.ToString().Trim().PadLeft(10) + " " + oPagamento.Importo.ToString("#,##0.00").Trim().PadLeft(15) + " " + oPagamento.Descr);
                        Errori.Add(new Exception(sbErroreDettaglio.ToString()));
                    }
                }

                foreach (clsRigaGiornale oRiga in ProdottiGiornale)
                {
                    if (!oRiga.Verificata)
                    {
                        lIsOk = false;
                        sbErroreDettaglio.Append("\r\nRIGA PRODOTTO GIORNALE NON TROVATA O IDENTIFICATA NEL DATABASE");
                        sbErroreDettaglio.Append("\r\n" + oRiga.Line);
                        Errori.Add(new Exception(sbErroreDettaglio.ToString()));
                    }
                }

                foreach (clsRigaGiornale oRiga in PagamentiGiornale)
                {
                    if (!oRiga.VerificataTrans)
                    {
                        lIsOk = false;
                        sbErroreDettaglio.Append("\r\nRIGA PAGAMENTO GIORNALE NON TROVATO NEL DATABASE");
                        sbErroreDettaglio.Append("\r\n " + oRiga.Line);
                        Errori.Add(new Exception(sbErroreDettaglio.ToString()));
                    }
                }

                // Counts are compared as well. Because the per-mode pass can confirm two journal
                // lines against one summed entry, a document with two CONTANTI lines and one
                // CONTANTI entry has every line confirmed yet still fails here, with 1 against 2.
                if (PagamentiTransFiscali.Count != PagamentiGiornale.Count)
                {
                    lIsOk = false;
                    Errori.Add(new Exception("PAGAMENTI GIORNALE DIVERSI DAL DATABASE"));
                }

                // Likewise, there must be exactly one sale per journal product line.
                if (Vendite.Count != ProdottiGiornale.Count)
                {
                    lIsOk = false;
                    Errori.Add(new Exception("RIGHE GIORNALE DIVERSE DAL DATABASE"));
                }
                return lIsOk;
            }
        }

        /// <summary>
        /// Reverse lookup from a journal line to the sale that Check linked to it, compared with
        /// Equals. It returns null when Vendite is null or when no sale was linked to that line.
        /// </summary>
        private clsVenditaDiControllo GetRigaVenditaPerRigaGiornale(clsRigaGiornale oRiga)
        {
            clsVenditaDiControllo oOutput = null;
            if (this.Vendite != null)
            {
                foreach (clsVenditaDiControllo oVenditaDaVerificare in this.Vendite)
                {
                    if (oVenditaDaVerificare.RigaGiornale != null && oVenditaDaVerificare.RigaGiornale.Equals(oRiga))
                    {
                        oOutput = oVenditaDaVerificare;
                        break;
                    }
                }
            }
            return oOutput;
        }

        #region Verifica su errori di configurazione/anagrafica

        /// <summary>
        /// Builds a modal dialog for one unmatched journal line and shows it. The left panel lists
        /// the document's journal lines with the target highlighted. The right panel offers the
        /// document's sales and the full article list; picking from either fills a code box and a
        /// description box, and two radio buttons choose which of the two to return. On OK the
        /// chosen text comes back in value through Form.Tag; otherwise value is left as passed. The
        /// handlers find controls by Name, so the names set here must stay in step with theirs.
        /// </summary>
        public static DialogResult IdentificaArticolo(clsRigaGiornale oRigaDaVerificare, ref string value, clsDocumentoGiornale oDoc)
        {
            Form oForm = new Form();
            oForm.AutoScaleMode = AutoScaleMode.None;
            oForm.ForeColor = Color.Black;
            oForm.BackColor = Color.WhiteSmoke;
            oForm.Size = new System.Drawing.Size(1024, 600);
            oForm.FormBorderStyle = FormBorderStyle.FixedDialog;
            oForm.StartPosition = FormStartPosition.CenterScreen;
            oForm.WindowState = FormWindowState.Normal;
            oForm.Font = new System.Drawing.Font("Courier New", 9.0f, FontStyle.Regular);
            // Keeps the cancel button at half the form width whenever the form is resized.
            oForm.SizeChanged += new EventHandler(oForm_SizeChanged);

            Label lblInfo = new Label();
            lblInfo.Text = "Riga articolo sul giornale di fondo non identificata";
            lblInfo.Dock = DockStyle.Top;
            lblInfo.AutoSize = false;
            lblInfo.TextAlign = ContentAlignment.MiddleCenter;
            oForm.Controls.Add(lblInfo);
            // Docked controls are laid out from the back of the z-order to the front. Bringing
            // each one to the front as it is added makes them claim edges in this order: the info
            // label on top, the buttons at the bottom, the journal panel on the left, the
            // splitter, and then the selection panel filling the rest.
            lblInfo.BringToFront();

            Panel pnlButtons = new Panel();
            pnlButtons.Name = "PanelButtons";
            pnlButtons.Height = 80;
            pnlButtons.Dock = DockStyle.Bottom;
            oForm.Controls.Add(pnlButtons);
            pnlButtons.BringToFront();

            pnlButtons.Height = 30;
            Button oButtonCanc = new Button();
            oButtonCanc.Name = "ButtonCANC";
            oButtonCanc.Text = "Annulla";
            oButtonCanc.Dock = DockStyle.Left;
            // Abort is returned on cancel. IdentificaArticolo acts only on OK, so cancelling and
            // closing the window look the same to the caller.
            oButtonCanc.DialogResult = DialogResult.Abort;
            oButtonCanc.Width = (pnlButtons.Width / 2);
            pnlButtons.Controls.Add(oButtonCanc);
            oButtonCanc.BringToFront();

            Button oButtonOk = new Button();
            oButtonOk.Text = "OK";
            oButtonOk.Dock = DockStyle.Fill;
            // The OK button carries no DialogResult: the click handler sets one only when a valid
            // choice exists, so a click without one leaves the dialog open.
            oButtonOk.Click += new EventHandler(oButtonOK_Click);
            pnlButtons.Controls.Add(oButtonOk);
            oButtonOk.BringToFront();

            /****************************************************************/
            Panel pnl = new Panel();
            pnl.BorderStyle = BorderStyle.Fixed3D;
            pnl.BackColor = Color.White;
            pnl.Dock = DockStyle.Left;
            // The left panel starts at half the form width, and the splitter lets the user move
            // the boundary.
            pnl.Width = oForm.Width / 2;
            pnl.AutoScroll = true;
            oForm.Controls.Add(pnl);
            pnl.BringToFront();

            Splitter oSplitter1 = new Splitter();
            oSplitter1.Dock = DockStyle.Left;

            oForm.Controls.Add(oSplitter1);
            oSplitter1.BringToFront();

            Size oSize = new Size(0, 0);
            Point oLoc = new Point(pnl.Padding.Left, pnl.Padding.Top);
            Label lbl = new Label();
            StringFormat oSf = new StringFormat();
            oSf.Alignment = StringAlignment.Near;
            oSf.LineAlignment = StringAlignment.Near;
            // The row size is measured once: the width of one "0" times 60, and its height plus 2.
            // Example: if "0" measures 8 by 14 pixels, each row label is 480 by 16 and rows are
            // placed 17 pixels apart.
            oSize = lbl.CreateGraphics().MeasureString("0", lbl.Font, pnl.Width - pnl.Padding.Horizontal, oSf).ToSize();
            oSize = new Size(oSize.Width * 60, (oSize.Height + 2));

            foreach (clsRigaGiornale oRigaDaStampare in oDoc.Righe)
            {
                lbl = new Label();
                lbl.Text = oRigaDaStampare.Line;
                lbl.TextAlign = ContentAlignment.MiddleLeft;
                lbl.AutoSize = false;
                lbl.Font = pnl.Font;
                lbl.Size = oSize;
                lbl.Location = oLoc;

                // The line being identified is shown red on light gray, other unmatched lines in
                // dark gray, and matched lines in the default colours.
                if (oRigaDaStampare.Equals(oRigaDaVerificare))
                {
                    lbl.ForeColor = Color.Red;
                    lbl.BackColor = Color.LightGray;
                }
                else if (!oRigaDaStampare.Verificata)
                {
                    lbl.ForeColor = Color.DarkGray;
                }

                pnl.Controls.Add(lbl);
                lbl.BringToFront();
                oLoc.Y = oLoc.Y + lbl.Height + 1;

                // A line's RigaRif is printed directly beneath it, so a discount stays next to its
                // product.
                if (oRigaDaStampare.RigaRif != null)
                {
                    lbl = new Label();
                    lbl.Text = oRigaDaStampare.RigaRif.Line;
                    lbl.TextAlign = ContentAlignment.MiddleLeft;
                    lbl.Size = oSize;
                    lbl.Location = oLoc;
                    pnl.Controls.Add(lbl);
                    lbl.BringToFront();
                    oLoc.Y = oLoc.Y + lbl.Height + 1;
                }
            }
            /****************************************************************/
            Panel pnlSelezioneRigaDoc = new Panel();
            pnlSelezioneRigaDoc.Name = "panelSelezione";
            pnlSelezioneRigaDoc.Dock = DockStyle.Fill;
            pnlSelezioneRigaDoc.BorderStyle = BorderStyle.Fixed3D;
            pnlSelezioneRigaDoc.BackColor = Color.White;
            oForm.Controls.Add(pnlSelezioneRigaDoc);
            pnlSelezioneRigaDoc.BringToFront();

            Label lblSeleziona = new Label();
            lblSeleziona.Text = "Selezionare la riga nel documento corrispondente:";
            lblSeleziona.TextAlign = ContentAlignment.MiddleLeft;
            lblSeleziona.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(lblSeleziona);
            lblSeleziona.BringToFront();

            ComboBox oCboRigheVendite = new ComboBox();
            oCboRigheVendite.DropDownStyle = ComboBoxStyle.DropDownList;
            oCboRigheVendite.Dock = DockStyle.Top;
            // Every sale of the document is offered, including those already verified. Each sale's
            // flag is passed along to its item.
            foreach (clsVenditaDiControllo oVendita in oDoc.Vendite)
            {
                clsArticoloGiornaleNonRiconosciuto oArt = null;

                oArt = new clsArticoloGiornaleNonRiconosciuto(oVendita.IdVend, oVendita.ImportoScontato, oVendita.Codice, oVendita.Descr, oVendita.VenditaVerificata);

                oCboRigheVendite.Items.Add(oArt);
            }
            pnlSelezioneRigaDoc.Controls.Add(oCboRigheVendite);
            oCboRigheVendite.BringToFront();
            oCboRigheVendite.SelectedValueChanged += new EventHandler(oComboSelezioneVendite_SelectedValueChanged);

            Label lblSelezionaArt = new Label();
            lblSelezionaArt.Text = "Oppure selezionare il prodotto corrispondente:";
            lblSelezionaArt.TextAlign = ContentAlignment.MiddleLeft;
            lblSelezionaArt.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(lblSelezionaArt);
            lblSelezionaArt.BringToFront();

            ComboBox oCboRighe = new ComboBox();
            oCboRighe.DropDownStyle = ComboBoxStyle.DropDownList;
            oCboRighe.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(oCboRighe);
            oCboRighe.BringToFront();
            oCboRighe.SelectedValueChanged += new EventHandler(oComboSelezioneArticoli_SelectedValueChanged);
            // The selection handler casts items to clsArticoloGiornaleNonRiconosciuto. With any
            // other item type the cast throws, and its empty catch leaves the text boxes
            // unchanged.
            oCboRighe.Items.AddRange(clsImpostazioniCheckGiornaleDiFondo.ListaCompletaArticoli);

            // Both radio buttons sit in the same panel, so they exclude each other and at most one
            // of code or description can be chosen.
            RadioButton chkCodice = new RadioButton();
            chkCodice.Text = "La riga giornale deve essere tradotta con il CODICE:";
            chkCodice.Name = "checkCodice";
            chkCodice.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(chkCodice);
            chkCodice.BringToFront();

            TextBox txtCodice = new TextBox();
            txtCodice.Name = "txtCodice";
            txtCodice.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(txtCodice);
            txtCodice.BringToFront();

            RadioButton chkDescrizione = new RadioButton();
            chkDescrizione.Text = "La riga giornale deve essere tradotta con la DESCRIZIONE:";
            chkDescrizione.Name = "checkDescrizione";
            chkDescrizione.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(chkDescrizione);
            chkDescrizione.BringToFront();

            TextBox txtDescrizione = new TextBox();
            txtDescrizione.Name = "txtDescrizione";
            txtDescrizione.Dock = DockStyle.Top;
            pnlSelezioneRigaDoc.Controls.Add(txtDescrizione);
            txtDescrizione.BringToFront();
            /****************************************************************/

            DialogResult oResult = oForm.ShowDialog();
            // The OK handler sets Tag together with DialogResult.OK, so Tag holds the chosen text
            // here.
            if (oResult == DialogResult.OK)
            {
                value = oForm.Tag.ToString();
            }

            return oResult;
        }
        /// <summary>
        /// Sets the cancel button to half of the form width minus its horizontal padding, finding
        /// it through the names PanelButtons and ButtonCANC.
        /// </summary>
        private static void oForm_SizeChanged(object sender, EventArgs e)
        {
            Form f = (Form)sender;
            foreach (Control c in f.Controls)
            {
                if (c.Name == "PanelButtons")
                {
                    foreach (Control c1 in c.Controls)
                    {
                        if (c1.Name == "ButtonCANC")
                        {
                            c1.Width = (f.Width - f.Padding.Horizontal) / 2;
                            break;
                        }
                    }
                    break;
                }
            }

        }
        /// <summary>
        /// Copies the Codice and Descrizione of the article chosen in the full-list combo into the
        /// two text boxes, which are found by name inside panelSelezione. A null selection clears
        /// both boxes. Any exception is swallowed and leaves the boxes as they were.
        /// </summary>
        private static void oComboSelezioneArticoli_SelectedValueChanged(object sender, EventArgs e)
        {
            try
            {
                ComboBox oCombo = (ComboBox)sender;
                Form oFormDocument = oCombo.FindForm();
                clsArticoloGiornaleNonRiconosciuto oArticolo = (clsArticoloGiornaleNonRiconosciuto)oCombo.SelectedItem;

                TextBox txtCodice = null;
                TextBox txtDescrizione = null;
                Panel oPanel = null;
                foreach (Control c in oFormDocument.Controls)
                {
                    if (c.Name == "panelSelezione")
                    {
                        oPanel = (Panel)c;
                        break;
                    }
                }
                if (oPanel != null)
                {
                    foreach (Control c in oPanel.Controls)
                    {
                        if (c.Name == "txtCodice")
                        {
                            txtCodice = (TextBox)c;
                        }
                        if (c.Name == "txtDescrizione")
                        {
                            txtDescrizione = (TextBox)c;
                        }
                    }
                }

                if (txtCodice != null)
                {
                    txtCodice.Text = (oArticolo != null ? oArticolo.Codice : "");
                }
                if (txtDescrizione != null)
                {
                    txtDescrizione.Text = (oArticolo != null ? oArticolo.Descrizione : "");
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// Accepts the dialog only if a radio button is checked and its text box holds non-blank
        /// text; the code option is tested first. The untrimmed text goes into Form.Tag for
        /// IdentificaArticolo to read, and setting DialogResult closes the modal form. Otherwise
        /// nothing happens and the dialog stays open.
        /// </summary>
        private static void oButtonOK_Click(object sender, EventArgs e)
        {
            Form oForm = ((Control)sender).FindForm();
            TextBox txtCodice = null;
            TextBox txtDescrizione = null;
            RadioButton checkCodice = null;
            RadioButton checkDescrizione = null;
            Panel oPanel = null;
            foreach (Control c in oForm.Controls)
            {
                if (c.Name == "panelSelezione")
                {
                    oPanel = (Panel)c;
                    break;
                }
            }
            if (oPanel != null)
            {
                foreach (Control c in oPanel.Controls)
                {
                    if (c.Name == "txtCodice")
                    {
                        txtCodice = (TextBox)c;
                    }
                    if (c.Name == "txtDescrizione")
                    {
                        txtDescrizione = (TextBox)c;
                    }
                    if (c.Name == "checkCodice")
                    {
                        checkCodice = (RadioButton)c;
                    }
                    if (c.Name == "checkDescrizione")
                    {
                        checkDescrizione = (RadioButton)c;
                    }
                }
            }
            if (txtCodice != null && checkCodice != null && txtCodice.Text.Trim() != "" && checkCodice.Checked)
            {
                oForm.Tag = txtCodice.Text;
                oForm.DialogResult = DialogResult.OK;
            }
            else if (txtDescrizione != null && checkDescrizione != null && txtDescrizione.Text.Trim() != "" && checkDescrizione.Checked)
            {
                oForm.Tag = txtDescrizione.Text;
                oForm.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Works like the article handler but for the combo of the document's own sales, so
        /// choosing a sale fills in its code and description.
        /// </summary>
        private static void oComboSelezioneVendite_SelectedValueChanged(object sender, EventArgs e)
        {
            try
            {
                ComboBox oCombo = (ComboBox)sender;
                Form oFormDocument = oCombo.FindForm();
                clsArticoloGiornaleNonRiconosciuto oArticolo = (clsArticoloGiornaleNonRiconosciuto)oCombo.SelectedItem;

                TextBox txtCodice = null;
                TextBox txtDescrizione = null;
                Panel oPanel = null;
                foreach (Control c in oFormDocument.Controls)
                {
                    if (c.Name == "panelSelezione")
                    {
                        oPanel = (Panel)c;
                        break;
                    }
                }
                if (oPanel != null)
                {
                    foreach (Control c in oPanel.Controls)
                    {
                        if (c.Name == "txtCodice")
                        {
                            txtCodice = (TextBox)c;
                        }
                        if (c.Name == "txtDescrizione")
                        {
                            txtDescrizione = (TextBox)c;
                        }
                    }
                }

                if (txtCodice != null)
                {
                    txtCodice.Text = (oArticolo != null ? oArticolo.Codice : "");
                }
                if (txtDescrizione != null)
                {
                    txtDescrizione.Text = (oArticolo != null ? oArticolo.Descrizione : "");
                }
            }
            catch
            {
            }
        }
        #endregion

    }
}
