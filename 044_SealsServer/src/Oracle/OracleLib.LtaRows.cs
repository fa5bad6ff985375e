/*
 * Reads rows of the Oracle lta table into a caller-supplied cTicket. getLtaRow and getFullLtaRow
 * follow one pattern. Each builds a fixed select list, picks a WHERE clause and its bind parameter
 * from the RequestTypeFromLog value, and runs the query on the caller's CConnectionOracle, which
 * is neither opened nor closed here. A cursor loop then copies each row's columns into cTicket.
 * getFullLtaRow selects a wider column set and fills the matching extra ticket fields. Both report
 * through a bool result, with any exception's message copied into errorMessage.
 */
using log4net;
using SealsServer.Models;
using System;
using System.Linq;
using System.Text;
using log4net.Repository.Hierarchy;
using log4net.Appender;
using log4net.Layout;

namespace SealsServer.Oracle
{
    using clsParameters = Priradex.Data.clsParameters;
    using clsParameter = Priradex.Data.clsParameter;
    using CRecordSetOracle = Priradex.Data.oracle.CRecordSetOracle;

    /// <summary>
    /// Classe che accede al database oracle.
    /// </summary>
    public partial class OracleLib
    {
        /// <summary>
        /// Legge una riga LTA dal Db
        /// </summary>
        /// <param name="conn"></param>
        /// <param name="cTicket"></param>
        /// <param name="reqType"></param>
        /// <param name="errorMessage"></param>
        /// <param name="errorCode"></param>
        /// <returns></returns>
        public bool getLtaRow(Priradex.Data.oracle.CConnectionOracle conn,
                cTicket cTicket,
                RequestTypeFromLog reqType,
                long Log_Id,
                long Lta_Id,
                long idVend,
                string SIGILLO,
                string CARTA,
                int progressivo,
                ref string errorMessage, ref int errorCode)
        {
            // The select list ends with the bare word where, so exactly one condition must be
            // appended by the switch below. The last column, data_ora_ingresso_ca, has no trailing
            // comma; any column added after it needs a comma moved onto the previous line, or the
            // text before from becomes invalid SQL.
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
               .Append(" lta_id,")
               .Append(" log_id,")
               .Append(" lta_date,")
               .Append(" idvend,")
               .Append(" cf_titolare_ca,")
               .Append(" codice_sistema_ca,")
               .Append(" data_apertura_accessi,")
               .Append(" ora_apertura_accessi,")
               .Append(" data_ora_apertura_accessi,")
               .Append(" corrispettivo_lordo,")
               .Append(" codice_supp_identificativo,")
               .Append(" descr_supp_identificativo,")
               .Append(" identificativo_supp,")
               .Append(" identificativo_supp_alt,")
               .Append(" cognome_partecipante,")
               .Append(" nome_partecipante,")
               .Append(" data_nascita_partecipante,")
               .Append(" luogo_nascita_partecipante,")
               .Append(" data_inserimento_lta,")
               .Append(" ora_inserimento_lta,")
               .Append(" data_ora_inserimento_lta,")
               .Append(" stato_titolo,")
               .Append(" data_ingresso_ca,")
               .Append(" ora_ingresso_ca,")
               .Append(" data_ora_ingresso_ca")
               .Append(" from lta")
               .Append(" where")
               ;

            // Collects the bind values for the placeholders the switch appends. Parameter names
            // include the leading colon so they match the placeholder text in the SQL exactly.
            clsParameters clsParameters = new clsParameters();

            // Only the argument matching reqType is bound; the other id arguments are ignored. For
            // example, with LTA_ID and Lta_Id 42 the statement ends "from lta where lta_id =
            // :lta_id" with :lta_id bound to 42, whatever Log_Id, idVend, SIGILLO or CARTA hold.
            switch(reqType) {
                case RequestTypeFromLog.LOG_ID:
                    sb.Append(" log_id = :log_id");
                    clsParameters.Add(new clsParameter(":log_id", Log_Id));
                    break;
                case RequestTypeFromLog.LTA_ID:
                    sb.Append(" lta_id = :lta_id");
                    clsParameters.Add(new clsParameter(":lta_id", Lta_Id));
                    break;
                case RequestTypeFromLog.IDVEND:
                    sb.Append(" idvend = :idvend");
                    clsParameters.Add(new clsParameter(":idvend", idVend));
                    break;
                case RequestTypeFromLog.SIGILLO:
                    sb.Append(" sigillo = :sigillo");
                    clsParameters.Add(new clsParameter(":sigillo", SIGILLO));
                    break;
                // The two conditions are joined with and, so both must match. With CARTA "ABC" and
                // progressivo 7, the statement ends "where codice_carta_emissione = :codice_carta
                // and progressivo_titolo = :progressivo_titolo" with those two values bound.
                case RequestTypeFromLog.CARTA_PROGRESSIVO:
                    sb.Append(" codice_carta_emissione = :codice_carta");
                    sb.Append(" and");
                    sb.Append(" progressivo_titolo = :progressivo_titolo");
                    clsParameters.Add(new clsParameter(":codice_carta", CARTA));
                    clsParameters.Add(new clsParameter(":progressivo_titolo", progressivo));
                    break;
                case RequestTypeFromLog.TMP1:
                    sb.Append(" xxx = :xxx");
                    break;
                // Returns before any query runs. errorMessage and errorCode are left as the caller
                // passed them, so the only trace is the console line.
                default:
                    Console.WriteLine("The request type is unknown.");
                    return false;
            }

            // The SQL text holds only placeholders, never the lookup values themselves; those
            // travel in clsParameters.
            String sqlStatement = sb.ToString();

            try {
                // The cast assumes ExecuteQuery hands back the Oracle record set type. A failed
                // cast lands in the catch below like any other exception.
                CRecordSetOracle ds = (CRecordSetOracle) conn.ExecuteQuery(sqlStatement, clsParameters);

                // Every row overwrites the same cTicket fields. With several matching rows, the
                // ticket ends up holding the last row read, and rowCount tells the caller how many
                // there were. With no rows, nothing but the record set close happens and the
                // method still returns true.
                while (!ds.EOF) {
                    // rowCount is incremented, never reset here, so it adds to whatever count the
                    // caller's cTicket already held.
                    cTicket.rowCount++;
                    // Each field is converted through its string form. A value whose text is not a
                    // valid integer makes long.Parse throw FormatException. The catch then returns
                    // false, leaving cTicket filled only up to the failing column.
                    cTicket.LtaId                                                   = long.Parse(ds.Fields("lta_id").Value.ToString());
                    cTicket.LogId                                                   = long.Parse(ds.Fields("log_id").Value.ToString());
                    // DateTime.Parse reads the value's string form using the current culture's
                    // date rules. The text must be something that culture can parse back into a
                    // date.
                    cTicket.LtaDate                                                 = DateTime.Parse(ds.Fields("lta_date").Value.ToString());
                    cTicket.IdVend                                                  = long.Parse(ds.Fields("idvend").Value.ToString());
                    cTicket.CFTitolareCA                                            = ds.Fields("cf_titolare_ca").Value.ToString();
                    cTicket.CodiceSistemaCA                                         = ds.Fields("codice_sistema_ca").Value.ToString();
                    cTicket.DataAperturaAccessi                                     = ds.Fields("data_apertura_accessi").Value.ToString();
                    cTicket.OraAperturaAccessi                                      = ds.Fields("ora_apertura_accessi").Value.ToString();
                    cTicket.DataOraAperturaAccessi                                  = DateTime.Parse(ds.Fields("data_ora_apertura_accessi").Value.ToString());  
                    
                    // int.Parse accepts only whole-number text within the Int32 range. "1500"
                    // gives 1500, while text such as "15.00" or a value above 2147483647 throws
                    // and ends the method with false.
                    cTicket.CorrispettivoLordo                                      = int.Parse(ds.Fields("corrispettivo_lordo").Value.ToString());
                    
                    cTicket.datiSupportoIdentificazione.CodiceSupportoIdentificativo                = ds.Fields("codice_supp_identificativo").Value.ToString();
                    // From here on several columns go through DatabaseHelper conversions instead
                    // of a direct ToString. Their empty-value handling is whatever those helpers
                    // define, while the direct conversions above it stay as they are.
                    cTicket.datiSupportoIdentificazione.DescrizioneSupportoIdentificativo           = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("descr_supp_identificativo").Value);
                    cTicket.datiSupportoIdentificazione.IdentificativoSupporto                      = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("identificativo_supp").Value);
                    cTicket.datiSupportoIdentificazione.IdentificativoSupportoAlternativo           = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("identificativo_supp_alt").Value);
                    cTicket.datiIdentificativiPartecipante.Cognome                                  = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("cognome_partecipante").Value);
                    cTicket.datiIdentificativiPartecipante.Nome                                     = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("nome_partecipante").Value);
                    cTicket.datiIdentificativiPartecipante.DataNascita                              = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("data_nascita_partecipante").Value);
                    cTicket.datiIdentificativiPartecipante.LuogoNascita                             = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("luogo_nascita_partecipante").Value);
                    // I Dati di inserimento LTA
                    cTicket.DataInserimentoLTA                                      = ds.Fields("data_inserimento_lta").Value.ToString();
                    cTicket.OraInserimentoLTA                                       = ds.Fields("ora_inserimento_lta").Value.ToString();
                    cTicket.DataOraInserimentoLTA                                   = DateTime.Parse(ds.Fields("data_ora_inserimento_lta").Value.ToString());
                    // i dati dello stato del titolo
                    cTicket.StatoDelTitolo                                          = ds.Fields("stato_titolo").Value.ToString();
                    cTicket.DataIngressoControlloAccessi                            = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("data_ingresso_ca").Value);
                    cTicket.OraIngressoControlloAccessi                             = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("ora_ingresso_ca").Value);
                    // The date-time for this column goes through isNullDateTime, unlike the other
                    // date-times in this loop, which use DateTime.Parse directly.
                    cTicket.DataOraIngressoControlloAccessi                         = commonLib.Functions.DatabaseHelper.isNullDateTime(ds.Fields("data_ora_ingresso_ca").Value);

                    // Advances the cursor. Without it, EOF would never become true and the loop
                    // would not end.
                    ds.MoveNext();
                }
                
                // Close is reached only on the success path. If a conversion throws, control goes
                // straight to the catch.
                ds.Close();

                return true;
            }
            catch (Exception ex) {
                // Only the message text is passed back. errorCode is not assigned in this method
                // on any path.
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Same WHERE selection, parameter binding, cursor loop and error reporting as getLtaRow.
        /// It selects 50 columns instead of 25, adding columns such as codice_locale, data_evento,
        /// sigillo, posto, codice_abbonamento and data_annullamento, and fills the matching cTicket
        /// fields.
        /// </summary>
        public bool getFullLtaRow(Priradex.Data.oracle.CConnectionOracle conn,
                cTicket cTicket,
                RequestTypeFromLog reqType,
                long Log_Id,
                long Lta_Id,
                long idVend,
                string SIGILLO,
                string CARTA,
                int progressivo,
                ref string errorMessage, ref int errorCode)
        {
            // As in getLtaRow, the list ends in where and the last column has no trailing comma. A
            // column added here also needs a matching assignment in the loop below, or its value
            // is fetched but never stored.
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
               .Append(" lta_id,")
               .Append(" log_id,")
               .Append(" lta_date,")
               .Append(" idvend,")
               .Append(" cf_titolare_ca,")
               .Append(" codice_sistema_ca,")
               .Append(" codice_fiscale_organizzatore,")
               .Append(" codice_locale,")
               .Append(" data_evento,")
               .Append(" ora_evento,")
               .Append(" data_ora_evento,")
               .Append(" titolo_evento,")
               .Append(" tipo_evento,")
               .Append(" data_apertura_accessi,")
               .Append(" ora_apertura_accessi,")
               .Append(" data_ora_apertura_accessi,")
               .Append(" codice_sistema_emissione,")
               .Append(" codice_carta_emissione,")
               .Append(" progressivo_titolo,")
               .Append(" sigillo,")
               .Append(" data_emissione,")
               .Append(" ora_emissione,")
               .Append(" tipo_titolo,")
               .Append(" corrispettivo_lordo,")
               .Append(" ordine_di_posto,")
               .Append(" posto,")
               .Append(" cf_organizzatore_abbonamento,")
               .Append(" codice_abbonamento,")
               .Append(" num_prog_abbonamento,")
               .Append(" numero_eventi_abilitati,")
               .Append(" data_annullamento,")
               .Append(" ora_annullamento,")
               .Append(" codice_carta_annullamento,")
               .Append(" progressivo_titolo_ann,")
               .Append(" sigillo_annullamento,")
               .Append(" codice_supp_identificativo,")
               .Append(" descr_supp_identificativo,")
               .Append(" identificativo_supp,")
               .Append(" identificativo_supp_alt,")
               .Append(" cognome_partecipante,")
               .Append(" nome_partecipante,")
               .Append(" data_nascita_partecipante,")
               .Append(" luogo_nascita_partecipante,")
               .Append(" data_inserimento_lta,")
               .Append(" ora_inserimento_lta,")
               .Append(" data_ora_inserimento_lta,")
               .Append(" stato_titolo,")
               .Append(" data_ingresso_ca,")
               .Append(" ora_ingresso_ca,")
               .Append(" data_ora_ingresso_ca")
               .Append(" from lta")
               .Append(" where")
               ;

            clsParameters clsParameters = new clsParameters();

            // The cases mirror getLtaRow one for one. A lookup type added to one method must be
            // added to the other for both to accept it.
            switch(reqType) {
                case RequestTypeFromLog.LOG_ID:
                    sb.Append(" log_id = :log_id");
                    clsParameters.Add(new clsParameter(":log_id", Log_Id));
                    break;
                case RequestTypeFromLog.LTA_ID:
                    sb.Append(" lta_id = :lta_id");
                    clsParameters.Add(new clsParameter(":lta_id", Lta_Id));
                    break;
                case RequestTypeFromLog.IDVEND:
                    sb.Append(" idvend = :idvend");
                    clsParameters.Add(new clsParameter(":idvend", idVend));
                    break;
                case RequestTypeFromLog.SIGILLO:
                    sb.Append(" sigillo = :sigillo");
                    clsParameters.Add(new clsParameter(":sigillo", SIGILLO));
                    break;
                case RequestTypeFromLog.CARTA_PROGRESSIVO:
                    sb.Append(" codice_carta_emissione = :codice_carta");
                    sb.Append(" and");
                    sb.Append(" progressivo_titolo = :progressivo_titolo");
                    clsParameters.Add(new clsParameter(":codice_carta", CARTA));
                    clsParameters.Add(new clsParameter(":progressivo_titolo", progressivo));
                    break;
                case RequestTypeFromLog.TMP1:
                    sb.Append(" xxx = :xxx");
                    break;
                default:
                    Console.WriteLine("The request type is unknown.");
                    return false;
            }

            String sqlStatement = sb.ToString();

            try {
                // Errors from executing the statement and from reading its rows share the single
                // catch at the end.
                CRecordSetOracle ds = (CRecordSetOracle) conn.ExecuteQuery(sqlStatement, clsParameters);

                // As in getLtaRow, each row overwrites the ticket and rowCount counts the rows
                // read.
                while (!ds.EOF) {
                    cTicket.rowCount++;
                    cTicket.LtaId                                                   = long.Parse(ds.Fields("lta_id").Value.ToString());
                    cTicket.LogId                                                   = long.Parse(ds.Fields("log_id").Value.ToString());
                    cTicket.LtaDate                                                 = DateTime.Parse(ds.Fields("lta_date").Value.ToString());
                    cTicket.IdVend                                                  = long.Parse(ds.Fields("idvend").Value.ToString());
                    cTicket.CFTitolareCA                                            = ds.Fields("cf_titolare_ca").Value.ToString();
                    cTicket.CodiceSistemaCA                                         = ds.Fields("codice_sistema_ca").Value.ToString();
                    cTicket.CFOrganizzatore                                         = ds.Fields("codice_fiscale_organizzatore").Value.ToString();
                    cTicket.CodiceLocale                                            = ds.Fields("codice_locale").Value.ToString();
                    cTicket.DataEvento                                              = ds.Fields("data_evento").Value.ToString();
                    cTicket.OraEvento                                               = ds.Fields("ora_evento").Value.ToString();
                    cTicket.DataOraEvento                                           = DateTime.Parse(ds.Fields("data_ora_evento").Value.ToString());   
                    cTicket.TitoloEvento                                            = ds.Fields("titolo_evento").Value.ToString();
                    cTicket.TipoEvento                                              = ds.Fields("tipo_evento").Value.ToString();
                    cTicket.DataAperturaAccessi                                     = ds.Fields("data_apertura_accessi").Value.ToString();
                    cTicket.OraAperturaAccessi                                      = ds.Fields("ora_apertura_accessi").Value.ToString();
                    cTicket.DataOraAperturaAccessi                                  = DateTime.Parse(ds.Fields("data_ora_apertura_accessi").Value.ToString());  
                    cTicket.CodiceSistema                                           = ds.Fields("codice_sistema_emissione").Value.ToString();
                    cTicket.CodiceCarta                                             = ds.Fields("codice_carta_emissione").Value.ToString();
                    // progressivo_titolo is parsed with int.Parse. Its text must be a whole number
                    // within the Int32 range, the same type used for the progressivo lookup
                    // argument.
                    cTicket.NumProgTitolo                                           = int.Parse(ds.Fields("progressivo_titolo").Value.ToString());
                    cTicket.Sigillo                                                 = ds.Fields("sigillo").Value.ToString();
                    cTicket.DataEmissione                                           = ds.Fields("data_emissione").Value.ToString();
                    cTicket.OraEmissione                                            = ds.Fields("ora_emissione").Value.ToString();
                    cTicket.TipoTitolo                                              = ds.Fields("tipo_titolo").Value.ToString();
                    cTicket.CorrispettivoLordo                                      = int.Parse(ds.Fields("corrispettivo_lordo").Value.ToString());
                    cTicket.OrdineDiPosto                                           = ds.Fields("ordine_di_posto").Value.ToString();
                    cTicket.IdPosto                                                 = ds.Fields("posto").Value.ToString();

                    // The abbonamento and annullamento columns go through the DatabaseHelper
                    // conversions. The numeric ones use isNullToZeroInt32 instead of int.Parse.
                    cTicket.CodiceFiscaleOrganizzatore                              = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("cf_organizzatore_abbonamento").Value);
                    cTicket.CodiceAbbonamento                                       = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("codice_abbonamento").Value);
                    cTicket.NumeroProgressivoAbbonamento                            = commonLib.Functions.DatabaseHelper.isNullToZeroInt32(ds.Fields("num_prog_abbonamento").Value);
                    cTicket.NumeroEventiAbilitati                                   = commonLib.Functions.DatabaseHelper.isNullToZeroInt32(ds.Fields("numero_eventi_abilitati").Value);

                    // The cancellation group is read the same way as the subscription group above:
                    // strings through isNullString and the progressive number through
                    // isNullToZeroInt32.
                    cTicket.DataAnnullamento                                        = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("data_annullamento").Value);
                    cTicket.OraAnnullamento                                         = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("ora_annullamento").Value);
                    cTicket.CodiceCartaAnnullamento                                 = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("codice_carta_annullamento").Value);
                    cTicket.ProgressivoTitoloAnnullamento                           = commonLib.Functions.DatabaseHelper.isNullToZeroInt32(ds.Fields("progressivo_titolo_ann").Value);
                    cTicket.SigilloAnnullamento                                     = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("sigillo_annullamento").Value);

                    // codice_supp_identificativo uses a direct ToString, while the rest of this
                    // identification group goes through isNullString.
                    cTicket.datiSupportoIdentificazione.CodiceSupportoIdentificativo                = ds.Fields("codice_supp_identificativo").Value.ToString();
                    cTicket.datiSupportoIdentificazione.DescrizioneSupportoIdentificativo           = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("descr_supp_identificativo").Value);
                    cTicket.datiSupportoIdentificazione.IdentificativoSupporto                      = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("identificativo_supp").Value);
                    cTicket.datiSupportoIdentificazione.IdentificativoSupportoAlternativo           = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("identificativo_supp_alt").Value);
                    cTicket.datiIdentificativiPartecipante.Cognome                                  = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("cognome_partecipante").Value);
                    cTicket.datiIdentificativiPartecipante.Nome                                     = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("nome_partecipante").Value);
                    cTicket.datiIdentificativiPartecipante.DataNascita                              = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("data_nascita_partecipante").Value);
                    cTicket.datiIdentificativiPartecipante.LuogoNascita                             = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("luogo_nascita_partecipante").Value);
                    // dati di inserimento LTA
                    cTicket.DataInserimentoLTA                                      = ds.Fields("data_inserimento_lta").Value.ToString();
                    cTicket.OraInserimentoLTA                                       = ds.Fields("ora_inserimento_lta").Value.ToString();
                    // The insertion date-time is parsed with DateTime.Parse, so its text must be
                    // parseable in the current culture or the method returns false.
                    cTicket.DataOraInserimentoLTA                                   = DateTime.Parse(ds.Fields("data_ora_inserimento_lta").Value.ToString());

                    cTicket.StatoDelTitolo                                          = ds.Fields("stato_titolo").Value.ToString();
                    cTicket.DataIngressoControlloAccessi                            = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("data_ingresso_ca").Value);
                    cTicket.OraIngressoControlloAccessi                             = commonLib.Functions.DatabaseHelper.isNullString(ds.Fields("ora_ingresso_ca").Value);
                    cTicket.DataOraIngressoControlloAccessi                         = commonLib.Functions.DatabaseHelper.isNullDateTime(ds.Fields("data_ora_ingresso_ca").Value);

                    // Without this advance the EOF test never changes and the loop does not end.
                    ds.MoveNext();
                }
                
                // As in getLtaRow, this close runs only when every row converted without throwing.
                ds.Close();

                return true;
            }
            catch (Exception ex) {
                // The exception message is the only error detail returned. errorCode stays
                // unchanged.
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Executes the statement built below with one bound parameter and walks the returned
        /// record set to its end without reading any field. It returns true when execution and
        /// traversal raise nothing.
        /// </summary>
        public bool sstemplateSmartCards(Priradex.Data.oracle.CConnectionOracle conn,
                ref string errorMessage, ref int errorCode)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" and")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ")
               .Append(" ");

            String sqlStatement = sb.ToString();

            try {
                clsParameters clsParameters = new clsParameters(":", 1);
                clsParameters.Add(new clsParameter(":", 1));

                // The same cast to the Oracle record set type as in the two lookup methods. A
                // failure here is caught below.
                CRecordSetOracle ds = (CRecordSetOracle) conn.ExecuteQuery(sqlStatement, clsParameters);

                // The loop only advances the cursor, so the result is the traversal itself; no row
                // data leaves this method.
                while (!ds.EOF) {
                    ds.MoveNext();
                }
                
                // The record set is closed once the cursor reaches EOF. This line is reached only
                // when nothing above has thrown.
                ds.Close();

                return true;
            }
            catch (Exception ex) {
                // As in the other methods, only the message is passed back, and errorCode is not
                // assigned.
                errorMessage = ex.Message;
                return false;
            }
        }
    }
}
