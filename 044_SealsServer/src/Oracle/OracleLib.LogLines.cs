/*
 * Converts ticket data between three forms: a fixed-layout text line, a file on disk and a row of
 * the Oracle table log_transazioni. LogStringMaker reads cTicket properties and joins them, each
 * with a fixed width, into one string whose middle sections depend on the operation code.
 * LogWriter appends one such string as a new line to a .TXT file, and creates the directory first
 * if needed. getLogRow runs a parameterized select chosen by a RequestTypeFromLog value and copies
 * the columns into the same cTicket properties that LogStringMaker reads, so a loaded ticket can
 * be turned into a line and passed on to LogWriter.
 */
using commonLib.Functions;
using SealsServer.Models;
using SealsServer.Utility;
using System;
using System.Linq;
using System.Text;

namespace SealsServer.Oracle
{
    public partial class OracleLib
    {
        /// <summary>
        /// Function that create a TEXT for LOG on cTicket object.
        /// </summary>
        /// <param name="ticket"></param>
        /// <param name="operation_code"></param>
        /// <param name="logString"></param>
        /// <returns></returns>
        public bool LogStringMaker(cTicket ticket, Int32 operation_code, ref String logString,
                                   ref String errorMessage, ref Int32 errorCode)
        {
            // Both out values are cleared here and nothing later in the method sets them, so the
            // boolean return is the only sign of failure.
            errorMessage = "";
            errorCode = 0;
            try
            {
                // The line has four parts: a common head, an event or subscription section picked
                // by the first switch, a payment section picked by the second switch, and a common
                // tail. Each field gets a width from the second argument to Parser.filler. The
                // head widths add up to 164.
                StringBuilder sb = new StringBuilder();
                sb.Append(Parser.filler(ticket.CFOrganizzatore,16));
                sb.Append(Parser.filler(ticket.CFTitolare, 16));
                sb.Append(Parser.filler(ticket.TitoloAbbonamento, 1));
                sb.Append(Parser.filler(ticket.IvaPreassolta, 1));
                sb.Append(Parser.filler(ticket.SpettacoloIntrattenimento, 1));
                sb.Append(Parser.filler(ticket.Valuta, 1));
                sb.Append(Parser.filler(ticket.ImponibilePerImpostaIntrattenimenti, 9));
                sb.Append(Parser.filler(ticket.OrdineDiPosto, 2));
                sb.Append(Parser.filler(ticket.IdPosto, 6));
                sb.Append(Parser.filler(ticket.TipoTitolo, 2));
                sb.Append(Parser.filler(ticket.AnnullamentoTitolo, 1));
                sb.Append(Parser.filler(ticket.NumProgRifAnnullati, 8));
                sb.Append(Parser.filler(ticket.DataEmissione, 8));
                sb.Append(Parser.filler(ticket.OraEmissione, 4));
                sb.Append(Parser.filler(ticket.NumProgTitolo, 8));
                sb.Append(Parser.filler(ticket.CodiceRichiedenteEmissioneSigillo, 8));
                sb.Append(Parser.filler(ticket.Sigillo, 16));
                sb.Append(Parser.filler(ticket.CodiceSistema, 8));
                sb.Append(Parser.filler(ticket.CodiceCarta, 8));
                sb.Append(Parser.filler(ticket.Prestampa, 40));
                // C# rejects duplicate case labels, so the FConst values and the literal 101 are
                // distinct in each switch. Ticket, TEX, invoice and 101 codes get the event
                // section, with widths 13+8+2+40+4+30 = 97. Carnet and voucher codes get the
                // subscription section, with widths 1+4+8+8+8+9+9+9+30+11 = 97. Both sections have
                // the same total width, so the tail starts at the same position whichever section
                // was written.
                switch (operation_code)
                {
                    case FConst.TICKET_SALE:
                    case FConst.TICKET_REFOUND:
                    case FConst.TEX_SALE:
                    case FConst.TEX_REFOUND:
                    case FConst.INVOICE_SALE:
                    case FConst.INVOICE_REFOUND:
                    // The literal 101 is handled like TICKET_SALE in both switches, so it gets the
                    // event section here and the direct payment section below.
                    case 101:
                    case FConst.REQUEST_X_TICKETS:
                        sb.Append(Parser.filler(ticket.CodiceLocale, 13));
                        sb.Append(Parser.filler(ticket.DataEvento, 8));
                        sb.Append(Parser.filler(ticket.TipoEvento, 2));
                        sb.Append(Parser.filler(ticket.TitoloEvento, 40));
                        sb.Append(Parser.filler(ticket.OraEvento, 4));
                        sb.Append(Parser.filler(ticket.CausaleOmaggioRiduzioneTitolo, 30));
                        break;
                    // Carnet and voucher codes append the same ten fields with the same widths.
                    // The two kinds differ only in the second switch.
                    case FConst.CARNET_SALE:
                    case FConst.CARNET_REFOUND:
                        sb.Append(Parser.filler(ticket.TipoTurno, 1));
                        sb.Append(Parser.filler(ticket.NumeroEventiAbilitati, 4));
                        sb.Append(Parser.filler(ticket.DataLimiteValidita, 8));
                        sb.Append(Parser.filler(ticket.CodiceAbbonamento, 8));
                        sb.Append(Parser.filler(ticket.NumeroProgressivoAbbonamento, 8));
                        sb.Append(Parser.filler(ticket.RateoPerEvento, 9));
                        sb.Append(Parser.filler(ticket.IVARelativaRateo, 9));
                        sb.Append(Parser.filler(ticket.RateoPerImponibileIntrattenimenti, 9));
                        sb.Append(Parser.filler(ticket.CausaleOmaggioRiduzioneAbbonamento, 30));
                        sb.Append(Parser.filler(ticket.FillerAbbonamento, 11));
                        break;
                    case FConst.VOUCHER_SALE:
                    case FConst.VOUCHER_REFOUND:
                        sb.Append(Parser.filler(ticket.TipoTurno, 1));
                        sb.Append(Parser.filler(ticket.NumeroEventiAbilitati, 4));
                        sb.Append(Parser.filler(ticket.DataLimiteValidita, 8));
                        sb.Append(Parser.filler(ticket.CodiceAbbonamento, 8));
                        sb.Append(Parser.filler(ticket.NumeroProgressivoAbbonamento, 8));
                        sb.Append(Parser.filler(ticket.RateoPerEvento, 9));
                        sb.Append(Parser.filler(ticket.IVARelativaRateo, 9));
                        sb.Append(Parser.filler(ticket.RateoPerImponibileIntrattenimenti, 9));
                        sb.Append(Parser.filler(ticket.CausaleOmaggioRiduzioneAbbonamento, 30));
                        sb.Append(Parser.filler(ticket.FillerAbbonamento, 11));
                        break;
                }
                // The second switch picks the payment section independently of the first. Ticket,
                // 101, request and carnet codes get the direct amounts, with widths 9+8+9+8+16 =
                // 50. TEX, invoice and voucher codes get the figurative amounts, with widths
                // 9+9+16+8+8 = 50. So a TEX code combines the event section with figurative
                // amounts, and a carnet code combines the subscription section with direct
                // amounts.
                switch(operation_code)
                {
                    case FConst.TICKET_SALE:
                    case FConst.TICKET_REFOUND:
                    case 101:
                    case FConst.REQUEST_X_TICKETS:
                        sb.Append(Parser.filler(ticket.CorrispettivoPerTitoloAbbonamento, 9));
                        sb.Append(Parser.filler(ticket.CorrispettivoPrevendita, 8));
                        sb.Append(Parser.filler(ticket.IVARelativaImportoTitolo, 9));
                        sb.Append(Parser.filler(ticket.IVARelativaPrevendita, 8));
                        sb.Append(Parser.filler(ticket.FillerCorrispettivo, 16));
                        break;
                    // These codes took the event section in the first switch but take the
                    // figurative amounts here, so no single case group carries a code through both
                    // switches together.
                    case FConst.TEX_SALE:
                    case FConst.TEX_REFOUND:
                    case FConst.INVOICE_SALE:
                    case FConst.INVOICE_REFOUND:
                        sb.Append(Parser.filler(ticket.CorrispettivoFigurativoTitoloAbbonamento, 9));
                        sb.Append(Parser.filler(ticket.IVAFigurativa, 9));
                        sb.Append(Parser.filler(ticket.CodiceFiscaleOrganizzatore, 16));
                        sb.Append(Parser.filler(ticket.CodiceAbbonamentoFigurativo, 8));
                        sb.Append(Parser.filler(ticket.NumeroProgressivoAbbonamentoFigurativo, 8));
                        break;
                    case FConst.CARNET_SALE:
                    case FConst.CARNET_REFOUND:
                        sb.Append(Parser.filler(ticket.CorrispettivoPerTitoloAbbonamento, 9));
                        sb.Append(Parser.filler(ticket.CorrispettivoPrevendita, 8));
                        sb.Append(Parser.filler(ticket.IVARelativaImportoTitolo, 9));
                        sb.Append(Parser.filler(ticket.IVARelativaPrevendita, 8));
                        sb.Append(Parser.filler(ticket.FillerCorrispettivo, 16));
                        break;
                    // Voucher codes get the same five figurative fields as the TEX and invoice
                    // codes. This is the only place where the voucher and carnet layouts differ.
                    case FConst.VOUCHER_SALE:
                    case FConst.VOUCHER_REFOUND:
                        sb.Append(Parser.filler(ticket.CorrispettivoFigurativoTitoloAbbonamento, 9));
                        sb.Append(Parser.filler(ticket.IVAFigurativa, 9));
                        sb.Append(Parser.filler(ticket.CodiceFiscaleOrganizzatore, 16));
                        sb.Append(Parser.filler(ticket.CodiceAbbonamentoFigurativo, 8));
                        sb.Append(Parser.filler(ticket.NumeroProgressivoAbbonamentoFigurativo, 8));
                        break;
                }
                // The tail is written for every operation code and has widths 3+9+3+9+3+9+8+3 =
                // 47. That is three service code and amount pairs, then the original card code and
                // the cancellation reason.
                sb.Append(Parser.filler(ticket.CodicePrestazione_1, 3));
                sb.Append(Parser.filler(ticket.ImportoRelativo_1, 9));
                sb.Append(Parser.filler(ticket.CodicePrestazione_2, 3));
                sb.Append(Parser.filler(ticket.ImportoRelativo_2, 9));
                sb.Append(Parser.filler(ticket.CodicePrestazione_3, 3));
                sb.Append(Parser.filler(ticket.ImportoRelativo_3, 9));
                sb.Append(Parser.filler(ticket.CodiceCartaOriginaleAnnullato, 8));
                sb.Append(Parser.filler(ticket.CausaleAnnullamento, 3));
                // Adding the widths, a code matched by both switches gives 164+97+50+47 = 358
                // characters of declared width. A code matched by neither switch gives only the
                // head and tail, 164+47 = 211, and still returns true. logString is assigned only
                // here, so on failure the caller's string keeps its old value.
                logString = sb.ToString();
                return true;
            }
            catch(Exception)
            {
                // Any exception, including a null ticket reaching the first property access, is
                // swallowed here. errorMessage stays empty and errorCode stays 0.
                return false;
            }
        }


        /// <summary>
        /// Function that write a row on log.
        /// </summary>
        /// <param name="dirPath">The directory path string on which is present the log.</param>
        /// <param name="fPrefix">The file log prefix string to distinguish the logs</param>
        /// <param name="fName">The file log name string.</param>
        /// <param name="logLine">The log string.</param>
        /// <param name="errorMessage"></param>
        /// <param name="errorCode"></param>
        /// <returns></returns>
        public bool LogWriter(String dirPath, String fPrefix, String fName, String logLine, ref String errorMessage, ref Int32 errorCode)
        {
            // Both outputs are cleared first. On failure only errorMessage is set, and errorCode
            // remains 0 on both success and failure.
            errorMessage = "";
            errorCode = 0;
            try
            {
                // The name is directory, a backslash, prefix, name and the .TXT extension. For
                // example, dirPath "C:\logs", fPrefix "A" and fName "B" give "C:\logs\AB.TXT".
                // Prefix and name are joined with no separator.
                String l_logFileName = dirPath + @"\" + fPrefix + fName + ".TXT";
                // Directory.CreateDirectory also creates any missing parent folders, so a nested
                // path that does not exist yet is built in one call.
                if (!System.IO.Directory.Exists(dirPath))
                {
                    System.IO.Directory.CreateDirectory(dirPath);
                }
                // The true argument opens the file in append mode and creates it when missing.
                // Disposing the writer at the end of the using block flushes and closes the file
                // before the method returns, so each call adds exactly one line ended by the
                // platform newline.
                using (System.IO.StreamWriter LogFile = new System.IO.StreamWriter(l_logFileName, true))
                {
                    LogFile.WriteLine(logLine);
                }
            }
            catch (Exception e)
            {
                // Failures such as an invalid path, missing permission or a locked file surface
                // only through the exception message and a false return.
                errorMessage = e.Message;
                return false;
            }
            return true;
        }
        
        /// <summary>
        /// Function that get log row. The parameter desiderates a control switch to specify which kind of request
        /// we're going to do.
        /// </summary>
        /// <param name="conn">Connection object for Oracle.</param>
        /// <param name="cTicket">Ticket object cTicket</param>
        /// <param name="reqType">RequestType object</param>
        /// <param name="Log_Id">Value of Log_Id field into databese.</param>
        /// <param name="idVend">Value of idvend field into databese.</param>
        /// <param name="SIGILLO">Value of sigillo field into databese.</param>
        /// <param name="CARTA">Value of codice_carta field into databese.</param>
        /// <param name="progressivo">Value of progressivo_titolo field into databese.</param>
        /// <param name="errorMessage"></param>
        /// <param name="errorCode"></param>
        /// <returns></returns>
        public bool getLogRow(Priradex.Data.oracle.CConnectionOracle conn, cTicket cTicket,
                              RequestTypeFromLog reqType, Int64 Log_Id, Int64 idVend, String SIGILLO, String CARTA, Int32 progressivo,
                              ref String errorMessage, ref Int32 errorCode)
        {
            // The select lists the columns that the loop below reads, and the clause ends with "
            // where". Every branch of the switch must therefore append its condition starting with
            // a space. For example, LOG_ID produces "... from log_transazioni where log_id =
            // :log_id".
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
              .Append(" log_id,")
              .Append(" log_date,")
              .Append(" idvend,")
              .Append(" codice_fiscale_organizzatore,")
              .Append(" codice_fiscale_titolare,")
              .Append(" titolo_abbonamento,")
              .Append(" titolo_iva_preassolta,")
              .Append(" spettacolo_intrattenimento,")
              .Append(" valuta,")
              .Append(" imponibile_intrattenimenti,")
              .Append(" ordine_di_posto,")
              .Append(" posto,")
              .Append(" tipo_titolo,")
              .Append(" annullato,")
              .Append(" progressivo_annullati,")
              .Append(" data_ora_emissione,")
              .Append(" data_emissione_annullamento,")
              .Append(" ora_emissione_annullamento,")
              .Append(" progressivo_titolo,")
              .Append(" codice_punto_vendita,")
              .Append(" sigillo,")
              .Append(" codice_sistema,")
              .Append(" codice_carta,")
              .Append(" prestampa,")
              .Append(" codice_locale,")
              .Append(" data_ora_evento,")
              .Append(" data_evento,")
              .Append(" tipo_evento,")
              .Append(" titolo_evento,")
              .Append(" ora_evento,")
              .Append(" causale_omaggio_riduzione,")
              .Append(" tipo_turno,")
              .Append(" numero_eventi_abilitati,")
              .Append(" data_scadenza_abbonamento,")
              .Append(" data_limite_validita,")
              .Append(" codice_abbonamento,")
              .Append(" num_prog_abbonamento,")
              .Append(" rateo_evento,")
              .Append(" iva_rateo,")
              .Append(" rateo_imponibile_intra,")
              .Append(" causale_omaggio_riduzione_open,")
              .Append(" corrispettivo_titolo,")
              .Append(" corrispettivo_prevendita,")
              .Append(" iva_titolo,")
              .Append(" iva_prevendita,")
              .Append(" corrispettivo_figurativo,")
              .Append(" iva_figurativa,")
              .Append(" codice_fiscale_abbonamento,")
              .Append(" codice_biglietto_abbonamento,")
              .Append(" num_prog_biglietto_abbonamento,")
              .Append(" codice_prestazione1,")
              .Append(" importo_prestazione1,")
              .Append(" codice_prestazione2,")
              .Append(" importo_prestazione2,")
              .Append(" codice_prestazione3,")
              .Append(" importo_prestazione3,")
              .Append(" carta_originale_annullato,")
              .Append(" causale_annullamento,")
              .Append(" partecipante_nome,")
              .Append(" partecipante_cognome,")
              .Append(" acqreg_autenticazione,")
              .Append(" acqreg_codiceunivoco_acq,")
              .Append(" acqreg_indirizzoip_reg,")
              .Append(" acqreg_dataora_reg,")
              .Append(" acqtran_codiceunivoco_num_tran,")
              .Append(" acqtran_cellulare_acq,")
              .Append(" acqtran_email_acq,")
              .Append(" acqtran_indirizzo_ip_tran,")
              .Append(" acqtran_dataorainiziocheckout,")
              .Append(" acqtran_dataoraesecuzione_pag,")
              .Append(" acqtran_cro,")
              .Append(" acqtran_metodo_sped_titolo,")
              .Append(" acqtran_indirizzo_sped_titolo,")
              .Append(" digitale_tradizionale,")
              .Append(" capienza_settore")
              .Append(" from log_transazioni")
              .Append(" where");
            // Values go in as Oracle bind variables. The name passed to each clsParameter matches
            // the placeholder written into the SQL text in the same case.
            Priradex.Data.clsParameters pars = new Priradex.Data.clsParameters();
            // The request type decides both the condition text and which of the method's value
            // arguments is used. The others are ignored, so callers may pass anything for them.
            switch (reqType)
            {
                case RequestTypeFromLog.LOG_ID:
                    sb.Append(" log_id = :log_id");
                    pars.Add(new Priradex.Data.clsParameter(":log_id", Log_Id));
                    break;
                case RequestTypeFromLog.IDVEND:
                    sb.Append(" idvend = :idvend");
                    pars.Add(new Priradex.Data.clsParameter(":idvend", idVend));
                    break;
                case RequestTypeFromLog.SIGILLO:
                    sb.Append(" sigillo = :sigillo");
                    pars.Add(new Priradex.Data.clsParameter(":sigillo", SIGILLO));
                    break;
                // This is the only lookup on two columns. Both parameters are added, and the card
                // code and the ticket progressive must match together.
                case RequestTypeFromLog.CARTA_PROGRESSIVO:
                    sb.Append(" codice_carta = :codice_carta");
                    sb.Append(" and");
                    sb.Append(" progressivo_titolo = :progressivo_titolo");
                    pars.Add(new Priradex.Data.clsParameter(":codice_carta", CARTA));
                    pars.Add(new Priradex.Data.clsParameter(":progressivo_titolo", progressivo));
                    break;
                // In SQL a NULL in annullato satisfies neither <> 'A' nor = 'A'. A row with a NULL
                // there is returned by neither IDVEND_VENDUTO nor IDVEND_ANNULLATO, though plain
                // IDVEND still finds it.
                case RequestTypeFromLog.IDVEND_VENDUTO:
                    sb.Append(" annullato <> 'A'");
                    sb.Append(" and");
                    sb.Append(" idvend = :idvend");
                    pars.Add(new Priradex.Data.clsParameter(":idvend", idVend));
                    break;
                case RequestTypeFromLog.IDVEND_ANNULLATO:
                    sb.Append(" annullato = 'A'");
                    sb.Append(" and");
                    sb.Append(" idvend = :idvend");
                    pars.Add(new Priradex.Data.clsParameter(":idvend", idVend));
                    break;
                case RequestTypeFromLog.TMP1:
                    sb.Append(" xxx = :xxx");
                    break;
                // An unlisted request type ends the method here, before any database call. It
                // writes only to the console and leaves errorMessage as the caller passed it,
                // because this method never clears it.
                default:
                    Console.WriteLine("The request type is unknown.");
                    return false;
            }
            String l_queryString = sb.ToString();
            try
            {
                // The result of ExecuteQuery is cast to the Oracle record set type. A different
                // runtime type throws InvalidCastException, which the catch below turns into a
                // false return.
                Priradex.Data.oracle.CRecordSetOracle rs = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(l_queryString, pars);
                // Every matching row is copied into the same cTicket, so when several rows match,
                // the ticket ends up holding the last row read. rowCount records how many rows
                // there were.
                while (!rs.EOF)
                {
                    // rowCount is only incremented here, never reset, so the caller must zero it
                    // beforehand to read it as this query's match count. When it stays unchanged,
                    // no row matched.
                    cTicket.rowCount = cTicket.rowCount + 1;
                    // log_id, log_date, idvend, data_ora_emissione and progressivo_titolo are
                    // parsed directly, without the DatabaseHelper null helpers. A value that does
                    // not parse throws, and the whole call returns false through the catch.
                    cTicket.LogId = Int64.Parse(rs.Fields("log_id").Value.ToString());
                    cTicket.LogDate = DateTime.Parse(rs.Fields("log_date").Value.ToString());
                    cTicket.IdVend = Int64.Parse(rs.Fields("idvend").Value.ToString());
                    cTicket.CFOrganizzatore = rs.Fields("codice_fiscale_organizzatore").Value.ToString();
                    cTicket.CFTitolare = rs.Fields("codice_fiscale_titolare").Value.ToString();
                    cTicket.TitoloAbbonamento = rs.Fields("titolo_abbonamento").Value.ToString();
                    cTicket.IvaPreassolta = rs.Fields("titolo_iva_preassolta").Value.ToString();
                    cTicket.SpettacoloIntrattenimento = rs.Fields("spettacolo_intrattenimento").Value.ToString();
                    cTicket.Valuta = rs.Fields("valuta").Value.ToString();
                    // This column goes through DatabaseHelper.isNullRS and then Convert.ToInt32.
                    // Convert.ToInt32 throws on text that is not numeric or on a value beyond the
                    // Int32 range, which ends the read with false.
                    cTicket.ImponibilePerImpostaIntrattenimenti = Convert.ToInt32(DatabaseHelper.isNullRS(rs.Fields("imponibile_intrattenimenti").Value));
                    cTicket.OrdineDiPosto = DatabaseHelper.isNullString(rs.Fields("ordine_di_posto").Value);
                    cTicket.IdPosto = DatabaseHelper.isNullString(rs.Fields("posto").Value);
                    cTicket.TipoTitolo = DatabaseHelper.isNullString(rs.Fields("tipo_titolo").Value);
                    cTicket.AnnullamentoTitolo = DatabaseHelper.isNullString(rs.Fields("annullato").Value);
                    cTicket.NumProgRifAnnullati = DatabaseHelper.isNullToZeroInt32(rs.Fields("progressivo_annullati").Value);
                    cTicket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("data_ora_emissione").Value.ToString());
                    // The issue date and time are kept as text as read from the row.
                    // LogStringMaker later writes them with widths 8 and 4.
                    cTicket.DataEmissione = rs.Fields("data_emissione_annullamento").Value.ToString();
                    cTicket.OraEmissione = rs.Fields("ora_emissione_annullamento").Value.ToString();
                    cTicket.NumProgTitolo = Int32.Parse(rs.Fields("progressivo_titolo").Value.ToString());
                    cTicket.CodiceRichiedenteEmissioneSigillo = DatabaseHelper.isNullString(rs.Fields("codice_punto_vendita").Value);
                    cTicket.Sigillo = rs.Fields("sigillo").Value.ToString();
                    cTicket.CodiceSistema = rs.Fields("codice_sistema").Value.ToString();
                    cTicket.CodiceCarta = rs.Fields("codice_carta").Value.ToString();
                    cTicket.Prestampa = DatabaseHelper.isNullString(rs.Fields("prestampa").Value);
                    cTicket.CodiceLocale = DatabaseHelper.isNullString(rs.Fields("codice_locale").Value);
                    cTicket.DataOraEvento = DatabaseHelper.isNullDateTime(rs.Fields("data_ora_evento").Value);
                    cTicket.DataEvento = DatabaseHelper.isNullString(rs.Fields("data_evento").Value);
                    cTicket.TipoEvento = DatabaseHelper.isNullString(rs.Fields("tipo_evento").Value);
                    cTicket.TitoloEvento = DatabaseHelper.isNullString(rs.Fields("titolo_evento").Value);
                    cTicket.OraEvento = DatabaseHelper.isNullString(rs.Fields("ora_evento").Value);
                    cTicket.CausaleOmaggioRiduzioneTitolo = DatabaseHelper.isNullString(rs.Fields("causale_omaggio_riduzione").Value);
                    cTicket.TipoTurno = DatabaseHelper.isNullString(rs.Fields("tipo_turno").Value);
                    cTicket.NumeroEventiAbilitati = DatabaseHelper.isNullToZeroInt32(rs.Fields("numero_eventi_abilitati").Value);
                    cTicket.DataScadenzaAbbonamento = DatabaseHelper.isNullDateTime(rs.Fields("data_scadenza_abbonamento").Value);
                    // data_limite_validita is read as a string, while data_scadenza_abbonamento
                    // above is read as a DateTime. LogStringMaker uses only the string one, with
                    // width 8.
                    cTicket.DataLimiteValidita = DatabaseHelper.isNullString(rs.Fields("data_limite_validita").Value);
                    cTicket.CodiceAbbonamento = DatabaseHelper.isNullString(rs.Fields("codice_abbonamento").Value);
                    cTicket.NumeroProgressivoAbbonamento = DatabaseHelper.isNullToZeroInt32(rs.Fields("num_prog_abbonamento").Value);
                    cTicket.RateoPerEvento = DatabaseHelper.isNullToZeroInt32(rs.Fields("rateo_evento").Value);
                    cTicket.IVARelativaRateo = DatabaseHelper.isNullToZeroInt32(rs.Fields("iva_rateo").Value);
                    cTicket.RateoPerImponibileIntrattenimenti = DatabaseHelper.isNullToZeroInt32(rs.Fields("rateo_imponibile_intra").Value);
                    cTicket.CausaleOmaggioRiduzioneAbbonamento = DatabaseHelper.isNullString(rs.Fields("causale_omaggio_riduzione_open").Value);
                    cTicket.CorrispettivoPerTitoloAbbonamento = DatabaseHelper.isNullToZeroInt32(rs.Fields("corrispettivo_titolo").Value);
                    cTicket.CorrispettivoPrevendita = DatabaseHelper.isNullToZeroInt32(rs.Fields("corrispettivo_prevendita").Value);
                    cTicket.IVARelativaImportoTitolo = DatabaseHelper.isNullToZeroInt32(rs.Fields("iva_titolo").Value);
                    cTicket.IVARelativaPrevendita = DatabaseHelper.isNullToZeroInt32(rs.Fields("iva_prevendita").Value);
                    cTicket.CorrispettivoFigurativoTitoloAbbonamento = DatabaseHelper.isNullToZeroInt32(rs.Fields("corrispettivo_figurativo").Value);
                    cTicket.IVAFigurativa = DatabaseHelper.isNullToZeroInt32(rs.Fields("iva_figurativa").Value);
                    // Some column names differ from the property names. codice_fiscale_abbonamento
                    // fills CodiceFiscaleOrganizzatore, and codice_biglietto_abbonamento and
                    // num_prog_biglietto_abbonamento fill the figurative subscription fields.
                    cTicket.CodiceFiscaleOrganizzatore = DatabaseHelper.isNullString(rs.Fields("codice_fiscale_abbonamento").Value);
                    cTicket.CodiceAbbonamentoFigurativo = DatabaseHelper.isNullString(rs.Fields("codice_biglietto_abbonamento").Value);
                    cTicket.NumeroProgressivoAbbonamentoFigurativo = DatabaseHelper.isNullToZeroInt32(rs.Fields("num_prog_biglietto_abbonamento").Value);
                    cTicket.CodicePrestazione_1 = DatabaseHelper.isNullString(rs.Fields("codice_prestazione1").Value);
                    cTicket.ImportoRelativo_1 = DatabaseHelper.isNullToZeroInt32(rs.Fields("importo_prestazione1").Value);
                    cTicket.CodicePrestazione_2 = DatabaseHelper.isNullString(rs.Fields("codice_prestazione2").Value);
                    cTicket.ImportoRelativo_2 =DatabaseHelper.isNullToZeroInt32(rs.Fields("importo_prestazione2").Value);
                    cTicket.CodicePrestazione_3 = DatabaseHelper.isNullString(rs.Fields("codice_prestazione3").Value);
                    cTicket.ImportoRelativo_3 = DatabaseHelper.isNullToZeroInt32(rs.Fields("importo_prestazione3").Value);
                    cTicket.CodiceCartaOriginaleAnnullato = DatabaseHelper.isNullString(rs.Fields("carta_originale_annullato").Value);
                    cTicket.CausaleAnnullamento = DatabaseHelper.isNullString(rs.Fields("causale_annullamento").Value);
                    // These assignments reach into the partecipante, acquirenteRegistrazione and
                    // acquirenteTransazione objects. If one of them is null, a
                    // NullReferenceException is caught below and the method returns false.
                    cTicket.partecipante.Nome = DatabaseHelper.isNullString(rs.Fields("partecipante_nome").Value);
                    cTicket.partecipante.Cognome = DatabaseHelper.isNullString(rs.Fields("partecipante_cognome").Value);
                    cTicket.acquirenteRegistrazione.Autenticazione = DatabaseHelper.isNullString(rs.Fields("acqreg_autenticazione").Value);
                    cTicket.acquirenteRegistrazione.CodiceUnivocoAcquirente = DatabaseHelper.isNullString(rs.Fields("acqreg_codiceunivoco_acq").Value);
                    cTicket.acquirenteRegistrazione.IndirizzoIPRegistrazione = DatabaseHelper.isNullString(rs.Fields("acqreg_indirizzoip_reg").Value);
                    cTicket.acquirenteTransazione.CodiceUnivocoNumeroTransazione = DatabaseHelper.isNullString(rs.Fields("acqtran_codiceunivoco_num_tran").Value);
                    cTicket.acquirenteTransazione.CellulareAcquirente = DatabaseHelper.isNullString(rs.Fields("acqtran_cellulare_acq").Value);
                    cTicket.acquirenteTransazione.EmailAcquirente = DatabaseHelper.isNullString(rs.Fields("acqtran_email_acq").Value);
                    cTicket.acquirenteTransazione.IndirizzoIPTransazione = DatabaseHelper.isNullString(rs.Fields("acqtran_indirizzo_ip_tran").Value);
                    cTicket.acquirenteTransazione.CRO = DatabaseHelper.isNullString(rs.Fields("acqtran_cro").Value);
                    cTicket.acquirenteTransazione.MetodoSpedizioneTitolo = DatabaseHelper.isNullString(rs.Fields("acqtran_metodo_sped_titolo").Value);
                    cTicket.acquirenteTransazione.IndirizzoSpedizioneTitolo = DatabaseHelper.isNullString(rs.Fields("acqtran_indirizzo_sped_titolo").Value);
                    cTicket.DigitaleTradizionale = DatabaseHelper.isNullString(rs.Fields("digitale_tradizionale").Value);
                    cTicket.CapienzaSettore = DatabaseHelper.isNullToZeroInt32(rs.Fields("capienza_settore").Value);
                    // The loop advances to the next row until EOF. Leaving out MoveNext would keep
                    // rereading the first row forever.
                    rs.MoveNext();
                }
                // true is returned even when no row matched. In that case cTicket is unchanged
                // apart from rowCount not being incremented.
                rs.Close();
                return true;
            }
            catch (Exception e)
            {
                // Query, cast and parsing failures all end here with the exception message.
                // errorCode keeps the value the caller passed in.
                errorMessage = e.Message;
                return false;
            }
        }
    }
}
