/*
 * Reads ticket data for one sale from the Oracle database, validates it, counts the lta rows
 * recorded for a seal, and writes log and sale records. The validation reads the fields that the
 * transaction query fills, sets the ticket's state code, and the cancellation mapping turns that
 * code into its cancelled counterpart. Every method clears errorMessage and errorCode, builds its
 * SQL with a StringBuilder, binds values as named parameters, and runs them through the connection
 * the caller passes in. Exceptions are caught and reported as a false return. errorCode is only
 * ever set to 0 in these methods.
 */
using System;
using System.Linq;
using System.Text;

using Priradex.Data;
using Priradex.Data.oracle;
using commonLib;
using commonLib.Functions;

using SealsServer.Models;
namespace SealsServer.Oracle
{
    public partial class OracleLib
    {
        /// <summary>
        /// Fills the ticket with the transaction row for idvend: transaction and session ids,
        /// transaction date, requesting application codes, the digital/traditional flag and the
        /// four identification-support fields. When no row matches, the loop never runs, the ticket
        /// keeps its previous values and the method still returns true. So a true result does not
        /// prove that the transaction was found.
        /// </summary>
        private bool GetDatiSupportoIndentificazioneLTA(CConnectionOracle conn, cTicket ticket, long idvend, ref string errorMessage, ref int errorCode)
        {
            // The outputs are cleared up front so a caller that reuses the same variables never
            // sees a message left over from an earlier call.
            errorMessage = "";
            errorCode = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("select")
                .Append(" idtransaction,")
                .Append(" idsessione,")
                .Append(" data_trans,")
                .Append(" app_code_category,")
                .Append(" app_code,")
                .Append(" digitale_tradizionale,")
                .Append(" codice_supporto_identificativo,")
                .Append(" descr_supporto_identificativo,")
                .Append(" identificativo_supporto,")
                .Append(" identificativo_supp_alt")
                .Append(" from")
                .Append(" transaction")
                .Append(" where")
                .Append(" idvend = :idvend");
            // The SQL text is fixed; only the bound :idvend value changes from call to call.
            String csp = sql.ToString();
            try
            {

                // idvend is passed as a bind parameter named to match :idvend in the SQL, not
                // pasted into the statement text.
                clsParameters p = new clsParameters(
                    ":idvend", idvend);

                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(csp, p);
                // Each row overwrites the same ticket fields. If idvend matched more than one
                // transaction row, only the values from the last row read remain.
                while (!rs.EOF)
                {
                    // Int32.Parse throws on empty or non-numeric text and on values outside the
                    // Int32 range. The catch below turns that into a false return, but ticket
                    // fields assigned before the failing line keep their new values.
                    ticket.IdTransaction = Int32.Parse(rs.Fields("idtransaction").Value.ToString());
                    ticket.IdSessione = Int32.Parse(rs.Fields("idsessione").Value.ToString());
                    // DateTime.Parse reads the text form of data_trans using the current culture's
                    // formats. The result therefore depends on how the provider renders the column
                    // as a string.
                    ticket.DataTransaction = DateTime.Parse(rs.Fields("data_trans").Value.ToString());
                    // The string columns pass through DatabaseHelper.isNullString before
                    // assignment.
                    ticket.CodificaApplicazioneRichiedenteEmissione = DatabaseHelper.isNullString(rs.Fields("app_code_category").Value.ToString());
                    ticket.CodiceRichiedenteEmissioneSigillo = DatabaseHelper.isNullString(rs.Fields("app_code").Value.ToString());
                    ticket.DigitaleTradizionale = DatabaseHelper.isNullString(rs.Fields("digitale_tradizionale").Value.ToString());
                    // ticket.datiSupportoIdentificazione must already exist. A null nested object
                    // throws here and ends in the false return with the exception text.
                    ticket.datiSupportoIdentificazione.CodiceSupportoIdentificativo = DatabaseHelper.isNullString(rs.Fields("codice_supporto_identificativo").Value.ToString());
                    ticket.datiSupportoIdentificazione.DescrizioneSupportoIdentificativo = DatabaseHelper.isNullString(rs.Fields("descr_supporto_identificativo").Value.ToString());
                    ticket.datiSupportoIdentificazione.IdentificativoSupporto = DatabaseHelper.isNullString(rs.Fields("identificativo_supporto").Value.ToString());
                    ticket.datiSupportoIdentificazione.IdentificativoSupportoAlternativo = DatabaseHelper.isNullString(rs.Fields("identificativo_supp_alt").Value.ToString());

                    // Advancing the cursor is what ends the loop once EOF is reached.
                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception e)
            {
                // The exception text becomes the error message while errorCode stays 0, so callers
                // can tell the failure only from the bool and the message.
                errorMessage = e.Message;
                return false;
            }

            return true;
        }
        /// <summary>
        /// Checks the two codes this step needs and, along the way, sets ticket.StatoDelTitolo from
        /// the identification-support code. Returns false with an Italian message on the first
        /// check that fails. The connection argument is not used by any statement in the body.
        /// </summary>
        private bool VerificaDatiLTA(CConnectionOracle conn, cTicket ticket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;


            try
            {
                // Exactly eight characters are required. For example, "AB12CD34" passes, while
                // "AB12" (4) and "ABCDEFGHI" (9) fail. A null value is not equal to "", so it
                // reaches .Length and throws; the catch turns that into false with the runtime's
                // message instead of the one below.
                if (ticket.CodiceRichiedenteEmissioneSigillo == "" || ticket.CodiceRichiedenteEmissioneSigillo.Length != 8)
                {
                    errorMessage = "CodiceRichiedenteEmissioneSigillo errato o di lunghezza errata.";
                    return false;
                }

                // The state is set before the empty-code check below, so even a call that then
                // fails leaves the ticket with "VD". Only the exact, case-sensitive code "BT"
                // gives "VT"; "bt", "" and null all give "VD".
                if (ticket.datiSupportoIdentificazione.CodiceSupportoIdentificativo == "BT")
                    ticket.StatoDelTitolo = "VT";
                else
                    ticket.StatoDelTitolo = "VD";

                // Only the empty string is rejected here. Any other non-BT code passes and keeps
                // the "VD" state chosen above.
                if (ticket.datiSupportoIdentificazione.CodiceSupportoIdentificativo == "")
                {
                    errorMessage = "CodiceSupportoIdentificativo non fornito.";
                    return false;
                }
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }

            // Reaching here means the requester code has eight characters and the support code is
            // not empty.
            return true;
        }
        /// <summary>
        /// Maps an issued state to its cancelled state: "VT" becomes "AT" and "VD" becomes "AD".
        /// Any other input, including null, matches no case and leaves StatoDelTitoloAnnullato
        /// exactly as the caller passed it, yet the method still returns true. Only the output
        /// value shows whether a mapping happened.
        /// </summary>
        private bool GetCodiceStatoTitoloAnnullatoLTA(CConnectionOracle conn, string StatoDelTitolo, ref string StatoDelTitoloAnnullato, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            try
            {
                // A switch on a null string selects no case and does not throw, so unknown or
                // missing states fall through silently.
                switch (StatoDelTitolo)
                {
                    case "VT":
                        StatoDelTitoloAnnullato = "AT";
                        break;
                    case "VD":
                        StatoDelTitoloAnnullato = "AD";
                        break;
                }
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }

            return true;
        }
        /// <summary>
        /// Counts the lta rows for a seal whose stato_titolo is "VT" or "VD", the two values that
        /// VerificaDatiLTA assigns. For example, a seal with rows in VT, VD and AT gives 2.
        /// </summary>
        private bool countRateiValidiTFInLTA(CConnectionOracle conn, string sigillo, ref int nCount, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            // nCount is zeroed before the query, so a failed call reports 0 together with false.
            nCount = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("select")
                .Append(" count(*) as nTicket")
                .Append(" from lta")
                .Append(" where")
                .Append(" sigillo = :sigillo")
                .Append(" and")
                .Append(" stato_titolo in ('VT', 'VD')");
            // The seal is the only bound value; the two accepted states are written into the SQL
            // text.
            String csp = sql.ToString();
            try
            {

                clsParameters p = new clsParameters(
                    ":sigillo", sigillo);

                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(csp, p);
                // count(*) without a group by always returns exactly one row, so the loop body
                // runs once. When nothing matches, that row holds 0 rather than the result set
                // being empty.
                while (!rs.EOF)
                {
                    // The count travels as text and is parsed back into an int. A count above
                    // Int32.MaxValue would throw and end in the false return.
                    nCount = Int32.Parse(rs.Fields("nTicket").Value.ToString());

                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }

            return true;
        }
        /// <summary>
        /// Uses the same pattern as countRateiValidiTFInLTA but counts every lta row carrying this
        /// seal, whatever its state. For example, rows in VT, AT and AD for one seal give 3 here
        /// against 1 from the filtered count.
        /// </summary>
        private bool countRateiTFInLTA(CConnectionOracle conn, string sigillo, ref int nCount, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            // As in the other counters, the output starts at 0 so a false result never carries a
            // stale count.
            nCount = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("select")
                .Append(" count(*) as nTicket")
                .Append(" from lta")
                .Append(" where")
                .Append(" sigillo = :sigillo");
            String csp = sql.ToString();
            try
            {

                clsParameters p = new clsParameters(
                    ":sigillo", sigillo);

                // The single-row count result makes the loop a one-pass read.
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(csp, p);
                while (!rs.EOF)
                {
                    nCount = Int32.Parse(rs.Fields("nTicket").Value.ToString());

                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Counts the lta rows for the seal in any of six states: VT, VD, ZT, ZD, MT and MD. The
        /// cancelled states AT and AD produced by GetCodiceStatoTitoloAnnullatoLTA are not in the
        /// list. So a seal whose only row is AT counts 0, while one row in VT and one in MD counts
        /// 2.
        /// </summary>
        private bool _checkRateoAnnullatoInLTA(CConnectionOracle conn, string sigillo, ref int nCount, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            nCount = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("select")
                .Append(" count(*) as nTicket")
                .Append(" from lta")
                .Append(" where")
                .Append(" sigillo = :sigillo")
                .Append(" and")
                .Append(" stato_titolo in ('VT', 'VD', 'ZT', 'ZD', 'MT', 'MD')");
            // As in the other counters, the state list is part of the SQL text and only :sigillo
            // is bound.
            String csp = sql.ToString();
            try
            {

                clsParameters p = new clsParameters(
                    ":sigillo", sigillo);

                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(csp, p);
                while (!rs.EOF)
                {
                    // Only one row comes back, so this assignment runs once and gives the final
                    // count.
                    nCount = Int32.Parse(rs.Fields("nTicket").Value.ToString());

                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }

            return true;
        }
        /// <summary>
        /// Inserts one LOGTRANS row that links the log text and the given emission date to the sale
        /// idvend. Returns true only when the driver reports at least one affected row.
        /// </summary>
        public bool LogDbWriter(CConnectionOracle conn, long idVend, DateTime data_emi, string log_data, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;

            StringBuilder sql = new StringBuilder();
            sql.Append(" insert into LOGTRANS")
               .Append(" (FILE_DATE, LOG_DATA, IDVEND)")
               .Append(" values")
               .Append(" (")
                 .Append(" :data_emi,")
                 .Append(" :log_data,")
                 .Append(" :idvend")
                 .Append(" )");

            String csp = sql.ToString();
            // Unlike the other methods here, exceptions are swallowed without copying their text.
            // A false result from this method therefore always comes with an empty errorMessage.
            try
            {
                // The first parameter goes into the constructor and the rest are appended with
                // Add, matching the three placeholders by name.
                clsParameters p = new clsParameters(
                    ":data_emi", data_emi);
                p.Add(new clsParameter(
                    ":log_data", log_data));
                p.Add(new clsParameter(
                    ":idvend", idVend));

                // A result of 0 does not return here. It falls through to the final false, again
                // without setting errorMessage.
                int e = conn.ExecuteNonQuery(csp, p, true);
                if (e > 0)
                    return true;
            }
            catch (Exception) { return false; }

            return false;
        }
        /// <summary>
        /// Writes a smart_vendite row for the ticket with the given tipo and status 0. When tipo is
        /// "A", it also marks the sale with tipo 'A' in vendite, or in storico_vendite if vendite
        /// has no row for that idvend. It returns false only if the first insert reports no rows or
        /// an exception occurs.
        /// </summary>
        public bool PrintDataWriter(CConnectionOracle conn, cTicket ticket, string tipo, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;

            StringBuilder sql = new StringBuilder();
            // serial_number is filled from the ticket's CodiceCarta and cpv from
            // CodiceRichiedenteEmissioneSigillo. The column names differ from the ticket property
            // names.
            sql.Append("insert into smart_vendite")
               .Append(" (IDVEND, CODICE_SISTEMA, SERIAL_NUMBER, SIGILLO, NUM_PROG, DATA_EMI, TIPO, CF, CPV, STATUS)")
               .Append(" values")
               .Append(" (")
               .Append(" :idvend,")
               .Append(" :codice_sistema,")
               .Append(" :serial_number,")
               .Append(" :sigillo,")
               .Append(" :num_prog,")
               .Append(" :data_emi,")
               .Append(" :tipo,")
               .Append(" :cf,")
               .Append(" :cpv,")
               .Append(" :status")
               .Append(" )");

            String csp = sql.ToString();
            try
            {
                clsParameters p = new clsParameters(
                    ":idvend", ticket.IdVend);
                p.Add(new clsParameter(
                    ":codice_sistema", ticket.CodiceSistema));
                p.Add(new clsParameter(
                    ":serial_number", ticket.CodiceCarta));
                p.Add(new clsParameter(
                    ":sigillo", ticket.Sigillo));
                p.Add(new clsParameter(
                    ":num_prog", ticket.NumProgTitolo));
                p.Add(new clsParameter(
                    ":data_emi", ticket.DataOraEmissioneAnnullamentoTitolo));
                p.Add(new clsParameter(
                    ":tipo", tipo));
                p.Add(new clsParameter(
                    ":cf", ticket.CFOrganizzatore));
                p.Add(new clsParameter(
                    ":cpv", ticket.CodiceRichiedenteEmissioneSigillo));
                // status is always written as 0 by this method.
                p.Add(new clsParameter(
                    ":status", 0));

                // A zero count from the insert returns false before any update runs.
                int e = conn.ExecuteNonQuery(csp, p, true);
                if (e == 0)
                    return false;

                // Equals is an ordinal, case-sensitive comparison, so only "A" triggers the
                // updates; "a" does not. A null tipo throws at this point, after the insert has
                // already run, and the method returns false with the exception message.
                if (tipo.Equals("A"))
                {
                    sql = new StringBuilder();
                    // The sale is marked in vendite first. Zero affected rows there means the
                    // idvend is not in that table, and storico_vendite is tried next.
                    sql.Append("update vendite")
                        .Append(" set")
                        .Append(" tipo = 'A'")
                        .Append(" where")
                        .Append(" idvend = :idvend")
                        ;
                    csp = sql.ToString();
                    p = new clsParameters(
                        ":idvend", ticket.IdVend);

                    e = conn.ExecuteNonQuery(csp, p, true);
                    if (e == 0)
                    {
                        sql = new StringBuilder();
                        sql.Append("update storico_vendite")
                            .Append(" set")
                            .Append(" tipo = 'A'")
                            .Append(" where")
                            .Append(" idvend = :idvend")
                            ;
                        csp = sql.ToString();
                        p = new clsParameters(
                            ":idvend", ticket.IdVend);

                        // The count from this second update is not checked. The method returns
                        // true even when neither table held the idvend.
                        e = conn.ExecuteNonQuery(csp, p, true);
                    }
                }
            }
            catch (Exception e)
            {
                // An exception from either update also lands here, after the smart_vendite row has
                // been inserted.
                errorMessage = e.Message;
                return false;
            }

            return true;
        }
        /// <summary>
        /// Inserts one LOG_TRANSAZIONI row that copies most ticket fields, including the
        /// participant and the buyer registration and transaction details. Stores the value
        /// returned by the insert call in cTicket.LogId and reports success only when that value is
        /// positive.
        /// </summary>
        public bool LogWriterV40(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;

            StringBuilder sql = new StringBuilder();
            // Each column has a placeholder of the same name in lowercase, listed in the same
            // order in the values clause.
            sql.Append(" insert into LOG_TRANSAZIONI")
               .Append(" (LOG_DATE, IDVEND, CODICE_FISCALE_ORGANIZZATORE, CODICE_FISCALE_TITOLARE, TITOLO_ABBONAMENTO, TITOLO_IVA_PREASSOLTA, SPETTACOLO_INTRATTENIMENTO, VALUTA, IMPONIBILE_INTRATTENIMENTI, ORDINE_DI_POSTO, POSTO, TIPO_TITOLO, ANNULLATO, PROGRESSIVO_ANNULLATI, DATA_ORA_EMISSIONE, DATA_EMISSIONE_ANNULLAMENTO, ORA_EMISSIONE_ANNULLAMENTO, PROGRESSIVO_TITOLO, CODICE_PUNTO_VENDITA, SIGILLO, CODICE_SISTEMA, CODICE_CARTA, PRESTAMPA, CODICE_LOCALE, DATA_ORA_EVENTO, DATA_EVENTO, TIPO_EVENTO, TITOLO_EVENTO, ORA_EVENTO, CAUSALE_OMAGGIO_RIDUZIONE, TIPO_TURNO, NUMERO_EVENTI_ABILITATI, DATA_SCADENZA_ABBONAMENTO, DATA_LIMITE_VALIDITA, CODICE_ABBONAMENTO, NUM_PROG_ABBONAMENTO, RATEO_EVENTO, IVA_RATEO, RATEO_IMPONIBILE_INTRA, CAUSALE_OMAGGIO_RIDUZIONE_OPEN, CORRISPETTIVO_TITOLO, CORRISPETTIVO_PREVENDITA, IVA_TITOLO, IVA_PREVENDITA, CORRISPETTIVO_FIGURATIVO, IVA_FIGURATIVA, CODICE_FISCALE_ABBONAMENTO, CODICE_BIGLIETTO_ABBONAMENTO, NUM_PROG_BIGLIETTO_ABBONAMENTO, CODICE_PRESTAZIONE1, IMPORTO_PRESTAZIONE1, CODICE_PRESTAZIONE2, IMPORTO_PRESTAZIONE2, CODICE_PRESTAZIONE3, IMPORTO_PRESTAZIONE3, CARTA_ORIGINALE_ANNULLATO, CAUSALE_ANNULLAMENTO, PARTECIPANTE_NOME, PARTECIPANTE_COGNOME, ACQREG_AUTENTICAZIONE, ACQREG_CODICEUNIVOCO_ACQ, ACQREG_INDIRIZZOIP_REG, ACQREG_DATAORA_REG, ACQTRAN_CODICEUNIVOCO_NUM_TRAN, ACQTRAN_CELLULARE_ACQ, ACQTRAN_EMAIL_ACQ, ACQTRAN_INDIRIZZO_IP_TRAN, ACQTRAN_DATAORAINIZIOCHECKOUT, ACQTRAN_DATAORAESECUZIONE_PAG, ACQTRAN_CRO, ACQTRAN_METODO_SPED_TITOLO, ACQTRAN_INDIRIZZO_SPED_TITOLO, DIGITALE_TRADIZIONALE, CAPIENZA_SETTORE)")
               .Append(" values")
               .Append(" (")
                 .Append(" :log_date,")
                 .Append(" :idvend,")
                 .Append(" :codice_fiscale_organizzatore,")
                 .Append(" :codice_fiscale_titolare,")
                 .Append(" :titolo_abbonamento,")
                 .Append(" :titolo_iva_preassolta,")
                 .Append(" :spettacolo_intrattenimento,")
                 .Append(" :valuta,")
                 .Append(" :imponibile_intrattenimenti,")
                 .Append(" :ordine_di_posto,")
                 .Append(" :posto,")
                 .Append(" :tipo_titolo,")
                 .Append(" :annullato,")
                 .Append(" :progressivo_annullati,")
                 .Append(" :data_ora_emissione,")
                 .Append(" :data_emissione_annullamento,")
                 .Append(" :ora_emissione_annullamento,")
                 .Append(" :progressivo_titolo,")
                 .Append(" :codice_punto_vendita,")
                 .Append(" :sigillo,")
                 .Append(" :codice_sistema,")
                 .Append(" :codice_carta,")
                 .Append(" :prestampa,")
                 .Append(" :codice_locale,")
                 .Append(" :data_ora_evento,")
                 .Append(" :data_evento,")
                 .Append(" :tipo_evento,")
                 .Append(" :titolo_evento,")
                 .Append(" :ora_evento,")
                 .Append(" :causale_omaggio_riduzione,")
                 .Append(" :tipo_turno,")
                 .Append(" :numero_eventi_abilitati,")
                 .Append(" :data_scadenza_abbonamento,")
                 .Append(" :data_limite_validita,")
                 .Append(" :codice_abbonamento,")
                 .Append(" :num_prog_abbonamento,")
                 .Append(" :rateo_evento,")
                 .Append(" :iva_rateo,")
                 .Append(" :rateo_imponibile_intra,")
                 .Append(" :causale_omaggio_riduzione_open,")
                 .Append(" :corrispettivo_titolo,")
                 .Append(" :corrispettivo_prevendita,")
                 .Append(" :iva_titolo,")
                 .Append(" :iva_prevendita,")
                 .Append(" :corrispettivo_figurativo,")
                 .Append(" :iva_figurativa,")
                 .Append(" :codice_fiscale_abbonamento,")
                 .Append(" :codice_biglietto_abbonamento,")
                 .Append(" :num_prog_biglietto_abbonamento,")
                 .Append(" :codice_prestazione1,")
                 .Append(" :importo_prestazione1,")
                 .Append(" :codice_prestazione2,")
                 .Append(" :importo_prestazione2,")
                 .Append(" :codice_prestazione3,")
                 .Append(" :importo_prestazione3,")
                 .Append(" :carta_originale_annullato,")
                 .Append(" :causale_annullamento,")
                 .Append(" :partecipante_nome,")
                 .Append(" :partecipante_cognome,")
                 .Append(" :acqreg_autenticazione,")
                 .Append(" :acqreg_codiceunivoco_acq,")
                 .Append(" :acqreg_indirizzoip_reg,")
                 .Append(" :acqreg_dataora_reg,")
                 .Append(" :acqtran_codiceunivoco_num_tran,")
                 .Append(" :acqtran_cellulare_acq,")
                 .Append(" :acqtran_email_acq,")
                 .Append(" :acqtran_indirizzo_ip_tran,")
                 .Append(" :acqtran_dataorainiziocheckout,")
                 .Append(" :acqtran_dataoraesecuzione_pag,")
                 .Append(" :acqtran_cro,")
                 .Append(" :acqtran_metodo_sped_titolo,")
                 .Append(" :acqtran_indirizzo_sped_titolo,")
                 .Append(" :digitale_tradizionale,")
                 .Append(" :capienza_settore")
                 .Append(" )");
            String csp = sql.ToString();
            try
            {
                // log_date and data_ora_emissione both take DataOraEmissioneAnnullamentoTitolo, so
                // the log date is the emission or cancellation time, not the time of writing.
                clsParameters p = new clsParameters(
                        ":log_date", cTicket.DataOraEmissioneAnnullamentoTitolo);
                p.Add(new clsParameter(
                    ":idvend", cTicket.IdVend));
                p.Add(new clsParameter(
                    ":codice_fiscale_organizzatore", cTicket.CFOrganizzatore));
                p.Add(new clsParameter(
                    ":codice_fiscale_titolare", cTicket.CFTitolare));
                p.Add(new clsParameter(
                    ":titolo_abbonamento", cTicket.TitoloAbbonamento));
                p.Add(new clsParameter(
                    ":titolo_iva_preassolta", cTicket.IvaPreassolta));
                p.Add(new clsParameter(
                    ":spettacolo_intrattenimento", cTicket.SpettacoloIntrattenimento));
                p.Add(new clsParameter(
                    ":valuta", cTicket.Valuta));
                // Most optional values go through DatabaseHelper.isNull. Identity and date values
                // such as idvend, sigillo, codice_sistema, codice_carta, the emission date and
                // time, the progressive number, digitale_tradizionale and capienza_settore are
                // bound as they are.
                p.Add(new clsParameter(
                    ":imponibile_intrattenimenti", DatabaseHelper.isNull(cTicket.ImponibilePerImpostaIntrattenimenti)));
                p.Add(new clsParameter(
                    ":ordine_di_posto", DatabaseHelper.isNull(cTicket.OrdineDiPosto)));
                p.Add(new clsParameter(
                    ":posto", DatabaseHelper.isNull(cTicket.IdPosto)));
                p.Add(new clsParameter(
                    ":tipo_titolo", DatabaseHelper.isNull(cTicket.TipoTitolo)));
                p.Add(new clsParameter(
                    ":annullato", DatabaseHelper.isNull(cTicket.AnnullamentoTitolo)));
                p.Add(new clsParameter(
                    ":progressivo_annullati", DatabaseHelper.isNull(cTicket.NumProgRifAnnullati)));
                p.Add(new clsParameter(
                    ":data_ora_emissione", cTicket.DataOraEmissioneAnnullamentoTitolo));
                p.Add(new clsParameter(
                    ":data_emissione_annullamento", cTicket.DataEmissione));
                p.Add(new clsParameter(
                    ":ora_emissione_annullamento", cTicket.OraEmissione));
                p.Add(new clsParameter(
                    ":progressivo_titolo", cTicket.NumProgTitolo));
                // codice_punto_vendita is filled from CodiceRichiedenteEmissioneSigillo, the
                // eight-character code that VerificaDatiLTA checks.
                p.Add(new clsParameter(
                    ":codice_punto_vendita", DatabaseHelper.isNull(cTicket.CodiceRichiedenteEmissioneSigillo)));
                p.Add(new clsParameter(
                    ":sigillo", cTicket.Sigillo));
                p.Add(new clsParameter(
                    ":codice_sistema", cTicket.CodiceSistema));
                p.Add(new clsParameter(
                    ":codice_carta", cTicket.CodiceCarta));
                p.Add(new clsParameter(
                    ":prestampa", DatabaseHelper.isNull(cTicket.Prestampa)));
                p.Add(new clsParameter(
                    ":codice_locale", DatabaseHelper.isNull(cTicket.CodiceLocale)));
                p.Add(new clsParameter(
                    ":data_ora_evento", DatabaseHelper.isNull(cTicket.DataOraEvento)));
                p.Add(new clsParameter(
                    ":data_evento", DatabaseHelper.isNull(cTicket.DataEvento)));
                p.Add(new clsParameter(
                    ":tipo_evento", DatabaseHelper.isNull(cTicket.TipoEvento)));
                p.Add(new clsParameter(
                    ":titolo_evento", DatabaseHelper.isNull(cTicket.TitoloEvento)));
                p.Add(new clsParameter(
                    ":ora_evento", DatabaseHelper.isNull(cTicket.OraEvento)));
                // This parameter and causale_omaggio_riduzione_open below both read
                // CausaleOmaggioRiduzioneAbbonamento, so the two columns always hold the same
                // value.
                p.Add(new clsParameter(
                    ":causale_omaggio_riduzione", DatabaseHelper.isNull(cTicket.CausaleOmaggioRiduzioneAbbonamento)));
                p.Add(new clsParameter(
                    ":tipo_turno", DatabaseHelper.isNull(cTicket.TipoTurno)));
                p.Add(new clsParameter(
                    ":numero_eventi_abilitati", DatabaseHelper.isNull(cTicket.NumeroEventiAbilitati)));
                p.Add(new clsParameter(
                    ":data_limite_validita", DatabaseHelper.isNull(cTicket.DataLimiteValidita)));
                p.Add(new clsParameter(
                    ":codice_abbonamento", DatabaseHelper.isNull(cTicket.CodiceAbbonamento)));
                p.Add(new clsParameter(
                    ":num_prog_abbonamento", DatabaseHelper.isNull(cTicket.NumeroProgressivoAbbonamento)));
                p.Add(new clsParameter(
                    ":rateo_evento", DatabaseHelper.isNull(cTicket.RateoPerEvento)));
                p.Add(new clsParameter(
                    ":iva_rateo", DatabaseHelper.isNull(cTicket.IVARelativaRateo)));
                p.Add(new clsParameter(
                    ":rateo_imponibile_intra", DatabaseHelper.isNull(cTicket.RateoPerImponibileIntrattenimenti)));
                p.Add(new clsParameter(
                    ":causale_omaggio_riduzione_open", DatabaseHelper.isNull(cTicket.CausaleOmaggioRiduzioneAbbonamento)));
                p.Add(new clsParameter(
                    ":data_scadenza_abbonamento", DatabaseHelper.isNull(cTicket.DataScadenzaAbbonamento)));
                p.Add(new clsParameter(
                    ":corrispettivo_titolo", DatabaseHelper.isNull(cTicket.CorrispettivoPerTitoloAbbonamento)));
                p.Add(new clsParameter(
                    ":corrispettivo_prevendita", DatabaseHelper.isNull(cTicket.CorrispettivoPrevendita)));
                p.Add(new clsParameter(
                    ":iva_titolo", DatabaseHelper.isNull(cTicket.IVARelativaImportoTitolo)));
                p.Add(new clsParameter(
                    ":iva_prevendita", DatabaseHelper.isNull(cTicket.IVARelativaPrevendita)));
                p.Add(new clsParameter(
                    ":corrispettivo_figurativo", DatabaseHelper.isNull(cTicket.CorrispettivoFigurativoTitoloAbbonamento)));
                p.Add(new clsParameter(
                    ":iva_figurativa", DatabaseHelper.isNull(cTicket.IVAFigurativa)));
                // codice_fiscale_abbonamento is taken from CodiceFiscaleOrganizzatore, and the two
                // ticket-number parameters that follow use the Figurativo properties.
                p.Add(new clsParameter(
                    ":codice_fiscale_abbonamento", DatabaseHelper.isNull(cTicket.CodiceFiscaleOrganizzatore)));
                p.Add(new clsParameter(
                    ":codice_biglietto_abbonamento", DatabaseHelper.isNull(cTicket.CodiceAbbonamentoFigurativo)));
                p.Add(new clsParameter(
                    ":num_prog_biglietto_abbonamento", DatabaseHelper.isNull(cTicket.NumeroProgressivoAbbonamentoFigurativo)));
                p.Add(new clsParameter(
                    ":codice_prestazione1", DatabaseHelper.isNull(cTicket.CodicePrestazione_1)));
                p.Add(new clsParameter(
                    ":importo_prestazione1", DatabaseHelper.isNull(cTicket.ImportoRelativo_1)));
                p.Add(new clsParameter(
                    ":codice_prestazione2", DatabaseHelper.isNull(cTicket.CodicePrestazione_2)));
                p.Add(new clsParameter(
                    ":importo_prestazione2", DatabaseHelper.isNull(cTicket.ImportoRelativo_2)));
                p.Add(new clsParameter(
                    ":codice_prestazione3", DatabaseHelper.isNull(cTicket.CodicePrestazione_3)));
                p.Add(new clsParameter(
                    ":importo_prestazione3", DatabaseHelper.isNull(cTicket.ImportoRelativo_3)));
                p.Add(new clsParameter(
                    ":carta_originale_annullato", DatabaseHelper.isNull(cTicket.CodiceCartaOriginaleAnnullato)));
                p.Add(new clsParameter(
                    ":causale_annullamento", DatabaseHelper.isNull(cTicket.CausaleAnnullamento)));
                // partecipante, acquirenteRegistrazione and acquirenteTransazione are dereferenced
                // directly. If any of them is null, the exception ends in the false return and
                // nothing is inserted.
                p.Add(new clsParameter(
                    ":partecipante_nome", DatabaseHelper.isNull(cTicket.partecipante.Nome)));
                p.Add(new clsParameter(
                    ":partecipante_cognome", DatabaseHelper.isNull(cTicket.partecipante.Cognome)));
                p.Add(new clsParameter(
                    ":acqreg_autenticazione", DatabaseHelper.isNull(cTicket.acquirenteRegistrazione.Autenticazione)));
                p.Add(new clsParameter(
                    ":acqreg_codiceunivoco_acq", DatabaseHelper.isNull(cTicket.acquirenteRegistrazione.CodiceUnivocoAcquirente)));
                p.Add(new clsParameter(
                    ":acqreg_indirizzoip_reg", DatabaseHelper.isNull(cTicket.acquirenteRegistrazione.IndirizzoIPRegistrazione)));
                p.Add(new clsParameter(
                    ":acqreg_dataora_reg", DatabaseHelper.isNull(cTicket.acquirenteRegistrazione.DataOraRegistrazione)));
                p.Add(new clsParameter(
                    ":acqtran_codiceunivoco_num_tran", DatabaseHelper.isNull(cTicket.acquirenteTransazione.CodiceUnivocoNumeroTransazione)));
                p.Add(new clsParameter(
                    ":acqtran_cellulare_acq", DatabaseHelper.isNull(cTicket.acquirenteTransazione.CellulareAcquirente)));
                p.Add(new clsParameter(
                    ":acqtran_email_acq", DatabaseHelper.isNull(cTicket.acquirenteTransazione.EmailAcquirente)));
                p.Add(new clsParameter(
                    ":acqtran_indirizzo_ip_tran", DatabaseHelper.isNull(cTicket.acquirenteTransazione.IndirizzoIPTransazione)));
                p.Add(new clsParameter(
                    ":acqtran_dataorainiziocheckout", DatabaseHelper.isNull(cTicket.acquirenteTransazione.DataOraInizioCheckout)));
                p.Add(new clsParameter(
                    ":acqtran_dataoraesecuzione_pag", DatabaseHelper.isNull(cTicket.acquirenteTransazione.DataOraEsecuzionePagamento)));
                p.Add(new clsParameter(
                    ":acqtran_cro", DatabaseHelper.isNull(cTicket.acquirenteTransazione.CRO)));
                p.Add(new clsParameter(
                    ":acqtran_metodo_sped_titolo", DatabaseHelper.isNull(cTicket.acquirenteTransazione.MetodoSpedizioneTitolo)));
                p.Add(new clsParameter(
                    ":acqtran_indirizzo_sped_titolo", DatabaseHelper.isNull(cTicket.acquirenteTransazione.IndirizzoSpedizioneTitolo)));
                p.Add(new clsParameter(
                    ":digitale_tradizionale", cTicket.DigitaleTradizionale));
                p.Add(new clsParameter(
                    ":capienza_settore", cTicket.CapienzaSettore));

                // This ExecuteNonQuery overload takes the column name "LOG_ID", and its result,
                // cast to long, becomes the ticket's LogId. A value of 0 or less counts as
                // failure, yet it is still stored in LogId.
                cTicket.LogId = (long)conn.ExecuteNonQuery(csp, "LOG_ID", p, true);
                if (cTicket.LogId > 0)
                    return true;


            }
            catch (Exception) 
            { 
                // errorMessage stays empty here too. Because the exception comes before the
                // assignment above, LogId keeps whatever value it held before the call.
                return false; 
            }

            return false;
        }
    }
}
