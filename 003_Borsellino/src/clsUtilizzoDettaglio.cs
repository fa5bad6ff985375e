/*
 * Holds one card charge and moves it between three databases: the card database's B_UTILIZZI_DET
 * and B_UTILIZZI tables, a cinema sales database, and a second database of documents and payments.
 * A caller fills the object from an existing row through GetUtilizzoDettaglio. Or it fills it from
 * a source sale through LoadVenditaCinema or LoadPagamentoEvolution, sets the card and desk fields
 * itself, and calls SaveUtilizzoDettaglio within its own transaction. Saving adds the charge to
 * its use row, inserts the detail row and lowers the card balance. The static Get readers at the
 * end turn database nulls into defaults and are shared with clsRicarica.
 */
namespace Borsellino
{
    using System;
    using System.Collections;
    using Priradex.Data;

    /// <summary>
    /// One charge on a card (a row of B_UTILIZZI_DET): a cinema ticket (Operazione "T", TipoUso
    /// "B") or an Evolution receipt payment (Operazione "P", TipoUso "C"), inside the use
    /// (B_UTILIZZI) of one emission. Stato 1 is live, 0 reversed.
    /// </summary>
    public class clsUtilizzoDettaglio
    {
        /// <summary>
        /// Zero until SaveUtilizzoDettaglio takes the id returned by its insert, or until
        /// GetUtilizzoDettaglio sets it.
        /// </summary>
        public int IdOperazione = 0;
        /// <summary>
        /// Chosen by the caller. SaveUtilizzoDettaglio inserts B_UTILIZZI with this id rather than
        /// generating one, so all charges sharing the id add up in one use row.
        /// </summary>
        public int IdUtilizzo = 0;
        public string IdTessera = "";
        public int IdTipo = 0;
        public DateTime DataIns;
        public int IdNegozio = 0;
        /// <summary>
        /// Defaults to 0 here, but GetUtilizzoDettaglio reads a null STATO as 1, and
        /// SaveUtilizzoDettaglio writes whatever the caller set.
        /// </summary>
        public int Stato = 0;
        /// <summary>
        /// SaldoPrecedente and Saldo are stored as the caller sets them. The card's own balance is
        /// lowered in SQL by Valore, not set from Saldo.
        /// </summary>
        public decimal SaldoPrecedente = 0;
        /// <summary>
        /// The amount taken from the card. LoadVenditaCinema and LoadPagamentoEvolution do not set
        /// it; the caller does.
        /// </summary>
        public decimal Valore = 0;
        public decimal Saldo = 0;
        public string TipoUso = "";
        public string Operazione = "";
        public int IdCassa = 0;
        public int IdOperatore = 0;
        public string DescCassa = "";
        public string DescOperatore = "";
        /// <summary>
        /// Emission date of a ticket. For a payment, LoadPagamentoEvolution fills it with the
        /// payment date. DateTime.MinValue is saved as null.
        /// </summary>
        public DateTime DataEmi;
        public int IdStorno = 0;
        // Evolution receipt payment
        public int IdDoc = 0;
        public int IdTipDoc = 0;
        public string DescTipoDocumento = "";
        public int IdScad = 0;
        public int IdPag = 0;
        public decimal ImportoPagamento = 0;
        public decimal TotaleDocumentoEvolution = 0;
        public decimal PercScontoEvolution = 0;
        public decimal ValScontoEvolution = 0;
        public decimal TotaleDocumentoScontatoEvolution = 0;
        // Cinema ticket sale
        public int IdVend = 0;
        public string IdPosto = "";
        public string DescBiglietto = "";
        public string DescSala = "";
        public string Titolo = "";
        /// <summary>
        /// Show date and time. DateTime.MinValue is saved as null.
        /// </summary>
        public DateTime DataOra;
        public string SerialNumber = "";
        public string Sigillo = "";
        public int NumProg = 0;
        /// <summary>
        /// Filled only by LoadVenditaCinema, and not among the columns SaveUtilizzoDettaglio
        /// writes.
        /// </summary>
        public decimal TotaleVendita = 0;

        private IConnection Connection;

        private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        public clsUtilizzoDettaglio(IConnection Connection)
        {
            this.Connection = Connection;
        }

        /// <summary>
        /// Loads the charge with this operation id; null when it is missing or unreadable.
        /// </summary>
        public static clsUtilizzoDettaglio GetUtilizzoDettaglio(IConnection Connection, int IdOperazione)
        {
            clsUtilizzoDettaglio oDett = null;
            try
            {
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery("select * from B_UTILIZZI_DET where IDOPERAZIONE = :pIDOPERAZIONE", new clsParameters(":pIDOPERAZIONE", IdOperazione));
                if (!oRs.EOF)
                {
                    oDett = new clsUtilizzoDettaglio(Connection);
                    oDett.IdOperazione = IdOperazione;
                    oDett.IdUtilizzo = GetInt(oRs, "idutilizzo");
                    oDett.IdTessera = GetString(oRs, "idtessera");
                    oDett.IdTipo = GetInt(oRs, "idtipo");
                    oDett.DataIns = GetDate(oRs, "data_ins");
                    oDett.IdNegozio = GetInt(oRs, "idnegozio");
                    // A null STATO is read as live (1). Every other null goes through the Get
                    // readers to its default.
                    oDett.Stato = oRs.Fields("stato").IsNull ? 1 : GetInt(oRs, "stato");
                    oDett.SaldoPrecedente = GetDecimal(oRs, "saldo_precedente");
                    oDett.Valore = GetDecimal(oRs, "valore");
                    oDett.Saldo = GetDecimal(oRs, "saldo");
                    oDett.TipoUso = GetString(oRs, "tipo_uso");
                    oDett.Operazione = GetString(oRs, "operazione");
                    oDett.IdCassa = GetInt(oRs, "idcassa");
                    oDett.IdOperatore = GetInt(oRs, "idoperatore");
                    oDett.DescCassa = GetString(oRs, "desc_cassa");
                    oDett.DescOperatore = GetString(oRs, "desc_operatore");
                    oDett.DataEmi = GetDate(oRs, "data_emi");
                    oDett.IdStorno = GetInt(oRs, "idstorno");
                    oDett.IdDoc = GetInt(oRs, "iddoc");
                    oDett.IdTipDoc = GetInt(oRs, "idtip_doc");
                    oDett.DescTipoDocumento = GetString(oRs, "desc_tipo_documento");
                    oDett.IdScad = GetInt(oRs, "idscad");
                    oDett.IdPag = GetInt(oRs, "idpag");
                    oDett.ImportoPagamento = GetDecimal(oRs, "importo_pagamento");
                    // The detail row's IMPORTO_DOCUMENTO, PERC_SCONT, VAL_SCONTO and
                    // IMPORTO_DOCUMENTO_SCONTATO columns hold the document totals copied in at
                    // save time.
                    oDett.TotaleDocumentoEvolution = GetDecimal(oRs, "importo_documento");
                    oDett.PercScontoEvolution = GetDecimal(oRs, "perc_scont");
                    oDett.ValScontoEvolution = GetDecimal(oRs, "val_sconto");
                    oDett.TotaleDocumentoScontatoEvolution = GetDecimal(oRs, "importo_documento_scontato");
                    oDett.IdVend = GetInt(oRs, "idvend");
                    oDett.IdPosto = GetString(oRs, "idposto");
                    oDett.DescBiglietto = GetString(oRs, "desc_biglietto");
                    oDett.DescSala = GetString(oRs, "desc_sala");
                    oDett.Titolo = GetString(oRs, "titolo");
                    oDett.DataOra = GetDate(oRs, "data_ora");
                    oDett.SerialNumber = GetString(oRs, "serial_number");
                    oDett.Sigillo = GetString(oRs, "sigillo");
                    oDett.NumProg = GetInt(oRs, "num_prog");
                }
                oRs.Close();
            }
            catch (Exception ex)
            {
                log.Error("clsUtilizzoDettaglio.GetUtilizzoDettaglio " + IdOperazione.ToString(), ex);
                oDett = null;
            }
            return oDett;
        }

        /// <summary>
        /// Reads the cinema sale IdVend (ticket, hall, show, seat and its seal) into this charge;
        /// TotaleVendita is the ticket's price. False when the sale is not found.
        /// </summary>
        public bool LoadVenditaCinema(IConnection ConnectionCinema, int IdVend)
        {
            bool lResult = false;
            try
            {
                // BIGLIETTO is an inner join, so a sale whose ticket row is missing counts as not
                // found. Ticket type, calendar, hall, package and the smart-sale row with TIPO 'V'
                // are (+) outer joins, and their columns come back as "", 0 or DateTime.MinValue
                // when absent.
                string cSql = "select V.IDVEND, V.IDPOSTO, V.DATA_EMI, B.PREZZO_LORDO, T.DESCR as DESC_BIGLIETTO, S.DESCR as DESC_SALA, P.DESCRIZIONE as TITOLO, C.DATA_ORA, " +
                    " SV.SERIAL_NUMBER, SV.SIGILLO, SV.NUM_PROG " +
                    " from VENDITE V, BIGLIETTO B, TIPO_BIGLIETTO T, CALENDARIO C, SALE S, PACCHETTO P, SMART_VENDITE SV " +
                    " where V.IDVEND = :pIDVEND and B.IDBIGLIETTO = V.IDBIGLIETTO and T.IDTIPOBIGL(+) = B.IDTIPOBIGL and C.IDCALEND(+) = V.IDCALEND " +
                    " and S.IDSALA(+) = C.IDSALA and P.IDPACCHETTO(+) = C.IDPACCHETTO and SV.IDVEND(+) = V.IDVEND and SV.TIPO(+) = 'V'";
                IRecordSet oRs = (IRecordSet)ConnectionCinema.ExecuteQuery(cSql, new clsParameters(":pIDVEND", IdVend));
                if (!oRs.EOF)
                {
                    // Only the sale fields change; card, amount and state fields keep what the
                    // caller set.
                    this.IdVend = IdVend;
                    this.IdPosto = GetString(oRs, "idposto");
                    this.DataEmi = GetDate(oRs, "data_emi");
                    this.TotaleVendita = GetDecimal(oRs, "prezzo_lordo");
                    this.DescBiglietto = GetString(oRs, "desc_biglietto");
                    this.DescSala = GetString(oRs, "desc_sala");
                    this.Titolo = GetString(oRs, "titolo");
                    this.DataOra = GetDate(oRs, "data_ora");
                    this.SerialNumber = GetString(oRs, "serial_number");
                    this.Sigillo = GetString(oRs, "sigillo");
                    this.NumProg = GetInt(oRs, "num_prog");
                    lResult = true;
                }
                oRs.Close();
            }
            catch (Exception ex)
            {
                log.Error("clsUtilizzoDettaglio.LoadVenditaCinema " + IdVend.ToString(), ex);
                lResult = false;
            }
            return lResult;
        }

        /// <summary>
        /// Reads the Evolution payment IdPag (its amount, instalment, document and document type)
        /// into this charge. The document's totals are kept in TotaliDocumento by IdDoc, so the
        /// payments of one receipt read them once.
        /// </summary>
        public bool LoadPagamentoEvolution(IConnection ConnectionEvolution, int IdPag, ref SortedList TotaliDocumento)
        {
            bool lResult = false;
            try
            {
                // DOCUMENTI is an inner join, so a payment whose document row is missing is not
                // found. The document type is outer joined, and its description may come back
                // blank.
                string cSql = "select P.IDPAG, P.IDSCAD, P.IDDOC, P.IMPORTO, P.DATA_PAGAMENTO, D.IDTIP_DOC, T.DESCR as DESC_TIPO_DOCUMENTO " +
                    " from PAGAMENTI P, DOCUMENTI D, TIPO_DOCUMENTO T " +
                    " where P.IDPAG = :pIDPAG and D.IDDOC = P.IDDOC and T.IDTIP_DOC(+) = D.IDTIP_DOC";
                IRecordSet oRs = (IRecordSet)ConnectionEvolution.ExecuteQuery(cSql, new clsParameters(":pIDPAG", IdPag));
                if (!oRs.EOF)
                {
                    this.IdPag = IdPag;
                    this.IdScad = GetInt(oRs, "idscad");
                    this.IdDoc = GetInt(oRs, "iddoc");
                    this.ImportoPagamento = GetDecimal(oRs, "importo");
                    // The payment date goes into DataEmi, the same field a ticket uses for its
                    // emission date.
                    this.DataEmi = GetDate(oRs, "data_pagamento");
                    this.IdTipDoc = GetInt(oRs, "idtip_doc");
                    this.DescTipoDocumento = GetString(oRs, "desc_tipo_documento");
                    lResult = true;
                }
                oRs.Close();

                if (lResult)
                {
                    // The list is created here when the caller passes null, and because it is
                    // passed by ref it goes back for the next call to reuse.
                    if (TotaliDocumento == null)
                    {
                        TotaliDocumento = new SortedList();
                    }
                    // Keyed by the integer IdDoc. For example, with two payments of document 7,
                    // the first reads DOCUMENTI and stores the four totals. The second finds key 7
                    // and skips the query.
                    if (!TotaliDocumento.ContainsKey(this.IdDoc))
                    {
                        // Indexes 0 to 3 hold IMPORTO, PERC_SCONTO, VAL_SCONTO and
                        // IMPORTO_SCONTATO. When the document row is missing, the zeros are cached
                        // all the same.
                        decimal[] aTotali = new decimal[4];
                        oRs = (IRecordSet)ConnectionEvolution.ExecuteQuery("select IMPORTO, PERC_SCONTO, VAL_SCONTO, IMPORTO_SCONTATO from DOCUMENTI where IDDOC = :pIDDOC", new clsParameters(":pIDDOC", this.IdDoc));
                        if (!oRs.EOF)
                        {
                            aTotali[0] = GetDecimal(oRs, "importo");
                            aTotali[1] = GetDecimal(oRs, "perc_sconto");
                            aTotali[2] = GetDecimal(oRs, "val_sconto");
                            aTotali[3] = GetDecimal(oRs, "importo_scontato");
                        }
                        oRs.Close();
                        TotaliDocumento.Add(this.IdDoc, aTotali);
                    }
                    decimal[] aDoc = (decimal[])TotaliDocumento[this.IdDoc];
                    this.TotaleDocumentoEvolution = aDoc[0];
                    this.PercScontoEvolution = aDoc[1];
                    this.ValScontoEvolution = aDoc[2];
                    this.TotaleDocumentoScontatoEvolution = aDoc[3];
                }
            }
            catch (Exception ex)
            {
                log.Error("clsUtilizzoDettaglio.LoadPagamentoEvolution " + IdPag.ToString(), ex);
                lResult = false;
            }
            return lResult;
        }

        /// <summary>
        /// Writes the charge inside the caller's transaction: the use row (B_UTILIZZI, created on
        /// the first charge of the emission, then added to), the detail row (its IDOPERAZIONE comes
        /// back into IdOperazione) and the card's balance less Valore.
        /// </summary>
        public bool SaveUtilizzoDettaglio()
        {
            bool lResult = false;
            try
            {
                clsParameters oPar;
                // The use row is created on the first charge and added to on later ones, as
                // decided by ExistIdUtilizzo on this id.
                if (!clsUtilizzo.ExistIdUtilizzo(this.Connection, this.IdUtilizzo))
                {
                    oPar = new clsParameters();
                    oPar.Add(":pIDUTILIZZO", this.IdUtilizzo);
                    oPar.Add(":pIDTESSERA", this.IdTessera);
                    oPar.Add(":pIDTIPO", this.IdTipo);
                    oPar.Add(":pIDNEGOZIO", this.IdNegozio);
                    oPar.Add(":pSALDO_PRECEDENTE", this.SaldoPrecedente);
                    oPar.Add(":pVALORE", this.Valore);
                    oPar.Add(":pSALDO", this.Saldo);
                    oPar.Add(":pTIPO_USO", this.TipoUso);
                    oPar.Add(":pIDCASSA", this.IdCassa);
                    oPar.Add(":pIDOPERATORE", this.IdOperatore);
                    oPar.Add(":pDESC_CASSA", this.DescCassa);
                    oPar.Add(":pDESC_OPERATORE", this.DescOperatore);
                    // A new use row starts live, with this charge's value and the balances the
                    // caller set.
                    this.Connection.ExecuteNonQuery("insert into B_UTILIZZI (IDUTILIZZO, IDTESSERA, IDTIPO, IDNEGOZIO, STATO, SALDO_PRECEDENTE, VALORE, SALDO, TIPO_USO, IDCASSA, IDOPERATORE, DESC_CASSA, DESC_OPERATORE) " +
                        " values (:pIDUTILIZZO, :pIDTESSERA, :pIDTIPO, :pIDNEGOZIO, 1, :pSALDO_PRECEDENTE, :pVALORE, :pSALDO, :pTIPO_USO, :pIDCASSA, :pIDOPERATORE, :pDESC_CASSA, :pDESC_OPERATORE)", oPar, false);
                }
                else
                {
                    oPar = new clsParameters();
                    oPar.Add(":pVALORE", this.Valore);
                    oPar.Add(":pIDUTILIZZO", this.IdUtilizzo);
                    // Later charges raise VALORE and lower SALDO by the same amount and put STATO
                    // back to 1, leaving SALDO_PRECEDENTE as the first charge wrote it. For
                    // example, a first charge of 5 with the caller's Saldo 15 stores VALORE 5 and
                    // SALDO 15. A second charge of 3 then makes them 8 and 12.
                    this.Connection.ExecuteNonQuery("update B_UTILIZZI set STATO = 1, VALORE = VALORE + :pVALORE, SALDO = SALDO - :pVALORE where IDUTILIZZO = :pIDUTILIZZO", oPar, false);
                }

                oPar = new clsParameters();
                oPar.Add(":pIDUTILIZZO", this.IdUtilizzo);
                oPar.Add(":pIDTESSERA", this.IdTessera);
                oPar.Add(":pIDTIPO", this.IdTipo);
                oPar.Add(":pIDNEGOZIO", this.IdNegozio);
                oPar.Add(":pSTATO", this.Stato);
                oPar.Add(":pSALDO_PRECEDENTE", this.SaldoPrecedente);
                oPar.Add(":pVALORE", this.Valore);
                oPar.Add(":pSALDO", this.Saldo);
                oPar.Add(":pTIPO_USO", this.TipoUso);
                oPar.Add(":pOPERAZIONE", this.Operazione);
                oPar.Add(":pIDCASSA", this.IdCassa);
                oPar.Add(":pIDOPERATORE", this.IdOperatore);
                oPar.Add(":pDESC_CASSA", this.DescCassa);
                oPar.Add(":pDESC_OPERATORE", this.DescOperatore);
                // DateTime.MinValue, the unset value the Get readers also produce, goes in as null
                // rather than as a year-1 date.
                oPar.Add(":pDATA_EMI", this.DataEmi == DateTime.MinValue ? (object)DBNull.Value : this.DataEmi);
                oPar.Add(":pIDDOC", this.IdDoc);
                oPar.Add(":pIDTIP_DOC", this.IdTipDoc);
                oPar.Add(":pDESC_TIPO_DOCUMENTO", this.DescTipoDocumento);
                oPar.Add(":pIDSCAD", this.IdScad);
                oPar.Add(":pIDPAG", this.IdPag);
                oPar.Add(":pIMPORTO_PAGAMENTO", this.ImportoPagamento);
                oPar.Add(":pIMPORTO_DOCUMENTO", this.TotaleDocumentoEvolution);
                oPar.Add(":pPERC_SCONT", this.PercScontoEvolution);
                oPar.Add(":pVAL_SCONTO", this.ValScontoEvolution);
                oPar.Add(":pIMPORTO_DOCUMENTO_SCONTATO", this.TotaleDocumentoScontatoEvolution);
                oPar.Add(":pIDVEND", this.IdVend);
                oPar.Add(":pIDPOSTO", this.IdPosto);
                oPar.Add(":pDESC_BIGLIETTO", this.DescBiglietto);
                oPar.Add(":pDESC_SALA", this.DescSala);
                oPar.Add(":pTITOLO", this.Titolo);
                oPar.Add(":pDATA_ORA", this.DataOra == DateTime.MinValue ? (object)DBNull.Value : this.DataOra);
                oPar.Add(":pSERIAL_NUMBER", this.SerialNumber);
                oPar.Add(":pSIGILLO", this.Sigillo);
                oPar.Add(":pNUM_PROG", this.NumProg);
                // Same id handling as clsRicarica.Create: ExecuteNonQuery is given IDOPERAZIONE,
                // and its result, parsed as an int, becomes the new id.
                this.IdOperazione = int.Parse(this.Connection.ExecuteNonQuery(
                    "insert into B_UTILIZZI_DET (IDUTILIZZO, IDTESSERA, IDTIPO, IDNEGOZIO, STATO, SALDO_PRECEDENTE, VALORE, SALDO, TIPO_USO, OPERAZIONE, IDCASSA, IDOPERATORE, DESC_CASSA, DESC_OPERATORE, DATA_EMI, " +
                    " IDDOC, IDTIP_DOC, DESC_TIPO_DOCUMENTO, IDSCAD, IDPAG, IMPORTO_PAGAMENTO, IMPORTO_DOCUMENTO, PERC_SCONT, VAL_SCONTO, IMPORTO_DOCUMENTO_SCONTATO, " +
                    " IDVEND, IDPOSTO, DESC_BIGLIETTO, DESC_SALA, TITOLO, DATA_ORA, SERIAL_NUMBER, SIGILLO, NUM_PROG) values " +
                    " (:pIDUTILIZZO, :pIDTESSERA, :pIDTIPO, :pIDNEGOZIO, :pSTATO, :pSALDO_PRECEDENTE, :pVALORE, :pSALDO, :pTIPO_USO, :pOPERAZIONE, :pIDCASSA, :pIDOPERATORE, :pDESC_CASSA, :pDESC_OPERATORE, :pDATA_EMI, " +
                    " :pIDDOC, :pIDTIP_DOC, :pDESC_TIPO_DOCUMENTO, :pIDSCAD, :pIDPAG, :pIMPORTO_PAGAMENTO, :pIMPORTO_DOCUMENTO, :pPERC_SCONT, :pVAL_SCONTO, :pIMPORTO_DOCUMENTO_SCONTATO, " +
                    " :pIDVEND, :pIDPOSTO, :pDESC_BIGLIETTO, :pDESC_SALA, :pTITOLO, :pDATA_ORA, :pSERIAL_NUMBER, :pSIGILLO, :pNUM_PROG)", "IDOPERAZIONE", oPar, false).ToString());

                oPar = new clsParameters();
                oPar.Add(":pVALORE", this.Valore);
                oPar.Add(":pIDNEGOZIO", this.IdNegozio);
                oPar.Add(":pIDTESSERA", this.IdTessera);
                oPar.Add(":pIDTIPO", this.IdTipo);
                // The card balance is lowered by Valore in SQL, independent of the Saldo held
                // here. Success needs both an existing card row and a positive operation id.
                lResult = this.Connection.ExecuteNonQuery("update B_TESSERE set SALDO = SALDO - :pVALORE, DATA_AGG = SYSDATE, IDNEGOZIO_AGG = :pIDNEGOZIO where IDTESSERA = :pIDTESSERA and IDTIPO = :pIDTIPO", oPar, false) > 0
                    && this.IdOperazione > 0;
            }
            catch (Exception ex)
            {
                // A false return leaves any rows already written for the caller's transaction to
                // roll back.
                log.Error("clsUtilizzoDettaglio.SaveUtilizzoDettaglio", ex);
                lResult = false;
            }
            return lResult;
        }

        public override string ToString()
        {
            // A summary for logs; the sale and payment fields are left out.
            return "IdOperazione " + IdOperazione.ToString() + " IdUtilizzo " + IdUtilizzo.ToString() + " Operazione " + Operazione + " Valore " + Valore.ToString() + " Saldo " + Saldo.ToString() + " Stato " + Stato.ToString();
        }

        /// <summary>
        /// Shared null-safe readers: a null column becomes "", 0, 0m or DateTime.MinValue.
        /// Otherwise the value is converted through its text form.
        /// </summary>
        internal static string GetString(IRecordSet oRs, string Field)
        {
            return oRs.Fields(Field).IsNull ? "" : oRs.Fields(Field).Value.ToString();
        }

        internal static int GetInt(IRecordSet oRs, string Field)
        {
            // int.Parse of the text form, so a fractional value such as 2.5 throws a
            // FormatException, caught by the try blocks of the callers in these classes.
            return oRs.Fields(Field).IsNull ? 0 : int.Parse(oRs.Fields(Field).Value.ToString());
        }

        internal static decimal GetDecimal(IRecordSet oRs, string Field)
        {
            // decimal.Parse of the text form, which follows the current culture's number format.
            return oRs.Fields(Field).IsNull ? 0 : decimal.Parse(oRs.Fields(Field).Value.ToString());
        }

        internal static DateTime GetDate(IRecordSet oRs, string Field)
        {
            // Casts directly, so the column must hold a date value. MinValue marks a null and is
            // turned back into null on save.
            return oRs.Fields(Field).IsNull ? DateTime.MinValue : (DateTime)oRs.Fields(Field).Value;
        }
    }
}
