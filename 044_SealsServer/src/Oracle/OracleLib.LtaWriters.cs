/*
 * Stores ticket records in an Oracle LTA table and later records their cancellation, all through
 * the `CConnectionOracle` the caller passes in. Each method follows the same pattern: it resets
 * `errorMessage` and `errorCode`, builds one parameterized SQL statement, binds values taken from
 * a `cTicket`, and runs it. It returns true only when the call's result is above zero, and turns
 * any exception into false with the exception text in `errorMessage`. `LTAWriter` and
 * `LTAWriterJX` store what the connection call returns in `cTicket.LtaId`, and
 * `LTAUpdaterAnnullamento` uses that field as its row key, so one of the writers (or other code
 * setting `LtaId`) must run before it. The `TF` methods key on `SigilloPadreAbbonamentoTF` instead
 * and can touch many rows.
 */
using commonLib.Functions;
using Newtonsoft.Json;
using SealsServer.Models;
using System;
using System.Text;
using Priradex.Data;
using Priradex.Data.oracle;

namespace SealsServer.Oracle
{
    public partial class OracleLib
    {
        #region LTA

        /// <summary>
        /// Inserts one row into LTA from the ticket's fields unless `TipoTitolo` starts with "J".
        /// In that case it returns true at once without touching the database or `cTicket.LtaId`.
        /// For example, `TipoTitolo` "J1" returns true with nothing written, while "I1" goes on to
        /// the insert. It returns true only when the value the connection call returns, stored as
        /// `LtaId`, is above zero.
        /// </summary>
        public bool LTAWriter(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            // This test runs before the try block, so `TipoTitolo` must not be null: an exception
            // here reaches the caller instead of becoming `errorMessage`. On this early return
            // `errorMessage` and `errorCode` also keep whatever values the caller passed in,
            // because the resets below have not run yet.
            if (cTicket.TipoTitolo.StartsWith("J")) return true;
            // The outputs are cleared up front so that a successful insert, or a false result
            // without an exception, leaves an empty message and a zero code.
            errorMessage = "";
            errorCode = 0;
            StringBuilder sql = new StringBuilder();
            // The column list and the values list are matched by position, so a column added,
            // removed or moved must change both lists at the same place. `LTA_ID` does not appear
            // here; it is named separately in the `ExecuteNonQuery` call below. The three
            // insertion-time columns are filled from the database clock, not from the ticket. A
            // row inserted at 14:05:09 gets `ORA_INSERIMENTO_LTA` '140509' (HH24 gives a 24-hour
            // hour), a yyyymmdd text date, and the full `sysdate` value.
            sql.Append(" insert into LTA")
                .Append(" (LOG_ID, LTA_DATE, IDVEND, CF_TITOLARE_CA, CODICE_SISTEMA_CA, CODICE_FISCALE_ORGANIZZATORE, CODICE_LOCALE, DATA_EVENTO, ORA_EVENTO, DATA_ORA_EVENTO, TITOLO_EVENTO, TIPO_EVENTO, DATA_APERTURA_ACCESSI, ORA_APERTURA_ACCESSI, DATA_ORA_APERTURA_ACCESSI, CODICE_SISTEMA_EMISSIONE, CODICE_CARTA_EMISSIONE, PROGRESSIVO_TITOLO, SIGILLO, DATA_EMISSIONE, ORA_EMISSIONE, DATA_ORA_EMISSIONE, TIPO_TITOLO, CORRISPETTIVO_LORDO, ORDINE_DI_POSTO, POSTO, CF_ORGANIZZATORE_ABBONAMENTO, CODICE_ABBONAMENTO, NUM_PROG_ABBONAMENTO, NUMERO_EVENTI_ABILITATI, DATA_ANNULLAMENTO, ORA_ANNULLAMENTO, DATA_ORA_ANNULLAMENTO, CODICE_CARTA_ANNULLAMENTO, PROGRESSIVO_TITOLO_ANN, SIGILLO_ANNULLAMENTO, CODICE_SUPP_IDENTIFICATIVO, DESCR_SUPP_IDENTIFICATIVO, IDENTIFICATIVO_SUPP, IDENTIFICATIVO_SUPP_ALT, COGNOME_PARTECIPANTE, NOME_PARTECIPANTE, DATA_NASCITA_PARTECIPANTE, LUOGO_NASCITA_PARTECIPANTE, DATA_INSERIMENTO_LTA, ORA_INSERIMENTO_LTA, DATA_ORA_INSERIMENTO_LTA,STATO_TITOLO, DATA_INGRESSO_CA, ORA_INGRESSO_CA, DATA_ORA_INGRESSO_CA, CAPIENZA_SETTORE, TF, IDCALEND, IDSALA, IDBIGLIETTO)")
                .Append(" values")
                .Append(" (")
                .Append(" :log_id,")
                .Append(" :lta_date,")
                .Append(" :idvend,")
                .Append(" :cf_titolare_ca,")
                .Append(" :codice_sistema_ca,")
                .Append(" :codice_fiscale_organizzatore,")
                .Append(" :codice_locale,")
                .Append(" :data_evento,")
                .Append(" :ora_evento,")
                .Append(" :data_ora_evento,")
                .Append(" :titolo_evento,")
                .Append(" :tipo_evento,")
                .Append(" :data_apertura_accessi,")
                .Append(" :ora_apertura_accessi,")
                .Append(" :data_ora_apertura_accessi,")
                .Append(" :codice_sistema_emissione,")
                .Append(" :codice_carta_emissione,")
                .Append(" :progressivo_titolo,")
                .Append(" :sigillo,")
                .Append(" :data_emissione,")
                .Append(" :ora_emissione,")
                .Append(" :data_ora_emissione,")
                .Append(" :tipo_titolo,")
                .Append(" :corrispettivo_lordo,")
                .Append(" :ordine_di_posto,")
                .Append(" :posto,")
                .Append(" :cf_organizzatore_abbonamento,")
                .Append(" :codice_abbonamento,")
                .Append(" :num_prog_abbonamento,")
                .Append(" :numero_eventi_abilitati,")
                .Append(" :data_annullamento,")
                .Append(" :ora_annullamento,")
                .Append(" :data_ora_annullamento,")
                .Append(" :codice_carta_annullamento,")
                .Append(" :progressivo_titolo_ann,")
                .Append(" :sigillo_annullamento,")
                .Append(" :codice_supp_identificativo,")
                .Append(" :descr_supp_identificativo,")
                .Append(" :identificativo_supp,")
                .Append(" :identificativo_supp_alt,")
                .Append(" :cognome_partecipante,")
                .Append(" :nome_partecipante,")
                .Append(" :data_nascita_partecipante,")
                .Append(" :luogo_nascita_partecipante,")
                .Append(" to_char(sysdate, 'yyyymmdd'),")
                .Append(" to_char(sysdate, 'HH24miss'),")
                .Append(" sysdate,")
                .Append(" :stato_titolo,")
                .Append(" :data_ingresso_ca,")
                .Append(" :ora_ingresso_ca,")
                .Append(" :data_ora_ingresso_ca,")
                .Append(" :capienza_settore,")
                .Append(" :tf,")
                .Append(" :idcalend,")
                .Append(" :idsala,")
                .Append(" :idbiglietto")
                .Append(" )");
            string v_sql = sql.ToString();
            try
            {
                // Each parameter name repeats its placeholder, colon included, and the first one
                // goes to the `clsParameters` constructor rather than to `Add`. Fields from here
                // down to `:posto` are bound as they stand. The cancellation, season-ticket,
                // support, participant and access-entry fields further down are passed through
                // `DatabaseHelper.isNull` first.
                clsParameters parameters = new clsParameters(":log_id", cTicket.LogId);
                parameters.Add(new clsParameter(":lta_date", cTicket.LogDate));
                parameters.Add(new clsParameter(":idvend", cTicket.IdVend));
                parameters.Add(new clsParameter(":cf_titolare_ca", cTicket.CFTitolareCA));
                parameters.Add(new clsParameter(":codice_sistema_ca", cTicket.CodiceSistemaCA));
                parameters.Add(new clsParameter(":codice_fiscale_organizzatore", cTicket.CFOrganizzatore));
                parameters.Add(new clsParameter(":codice_locale", cTicket.CodiceLocale));
                parameters.Add(new clsParameter(":data_evento", cTicket.DataEvento));
                parameters.Add(new clsParameter(":ora_evento", cTicket.OraEvento));
                parameters.Add(new clsParameter(":data_ora_evento", cTicket.DataOraEvento));
                parameters.Add(new clsParameter(":titolo_evento", cTicket.TitoloEvento));
                parameters.Add(new clsParameter(":tipo_evento", cTicket.TipoEvento));
                parameters.Add(new clsParameter(":data_apertura_accessi", cTicket.DataAperturaAccessi));
                parameters.Add(new clsParameter(":ora_apertura_accessi", cTicket.OraAperturaAccessi));
                parameters.Add(new clsParameter(":data_ora_apertura_accessi", cTicket.DataOraAperturaAccessi));
                // The property names differ from the column names in several places. Here
                // `CodiceSistema` and `CodiceCarta` fill the emission columns, and a few lines
                // below `DataOraEmissioneAnnullamentoTitolo` fills `data_ora_emissione`.
                parameters.Add(new clsParameter(":codice_sistema_emissione", cTicket.CodiceSistema));
                parameters.Add(new clsParameter(":codice_carta_emissione", cTicket.CodiceCarta));
                parameters.Add(new clsParameter(":progressivo_titolo", cTicket.NumProgTitolo));
                parameters.Add(new clsParameter(":sigillo", cTicket.Sigillo));
                parameters.Add(new clsParameter(":data_emissione", cTicket.DataEmissione));
                parameters.Add(new clsParameter(":ora_emissione", cTicket.OraEmissione));
                parameters.Add(new clsParameter(":data_ora_emissione", cTicket.DataOraEmissioneAnnullamentoTitolo));
                parameters.Add(new clsParameter(":tipo_titolo", cTicket.TipoTitolo));
                parameters.Add(new clsParameter(":corrispettivo_lordo", cTicket.CorrispettivoLordo));
                parameters.Add(new clsParameter(":ordine_di_posto", cTicket.OrdineDiPosto));
                parameters.Add(new clsParameter(":posto", cTicket.IdPosto));
                // This uses `CodiceFiscaleOrganizzatore`, a different property from
                // `CFOrganizzatore`, which fills `:codice_fiscale_organizzatore` above. Keep the
                // two apart when editing either binding.
                parameters.Add(new clsParameter(":cf_organizzatore_abbonamento", DatabaseHelper.isNull(cTicket.CodiceFiscaleOrganizzatore)));
                parameters.Add(new clsParameter(":codice_abbonamento", DatabaseHelper.isNull(cTicket.CodiceAbbonamentoFigurativo)));
                // The `(object)` casts make the compiler pick the `isNull` overload that takes
                // `object` for these properties. Removing a cast could bind to a different
                // overload or fail to compile.
                parameters.Add(new clsParameter(":num_prog_abbonamento", DatabaseHelper.isNull((object)cTicket.NumeroProgressivoAbbonamentoFigurativo)));
                parameters.Add(new clsParameter(":numero_eventi_abilitati", DatabaseHelper.isNull((object)cTicket.NumeroEventiAbilitati)));
                parameters.Add(new clsParameter(":data_annullamento", DatabaseHelper.isNull(cTicket.DataAnnullamento)));
                parameters.Add(new clsParameter(":ora_annullamento", DatabaseHelper.isNull(cTicket.OraAnnullamento)));
                parameters.Add(new clsParameter(":data_ora_annullamento", DatabaseHelper.isNull((object)cTicket.DataOraAnnullamento)));
                parameters.Add(new clsParameter(":codice_carta_annullamento", DatabaseHelper.isNull(cTicket.CodiceCartaAnnullamento)));
                parameters.Add(new clsParameter(":progressivo_titolo_ann", DatabaseHelper.isNull((object)cTicket.ProgressivoTitoloAnnullamento)));
                parameters.Add(new clsParameter(":sigillo_annullamento", DatabaseHelper.isNull(cTicket.SigilloAnnullamento)));
                // `datiSupportoIdentificazione` must be non-null. Otherwise reading its members
                // throws inside the try, and the method returns false with the exception text.
                parameters.Add(new clsParameter(":codice_supp_identificativo", DatabaseHelper.isNull(cTicket.datiSupportoIdentificazione.CodiceSupportoIdentificativo)));
                parameters.Add(new clsParameter(":descr_supp_identificativo", DatabaseHelper.isNull(cTicket.datiSupportoIdentificazione.DescrizioneSupportoIdentificativo)));
                // `Sigillo` is bound a second time here, so `IDENTIFICATIVO_SUPP` receives the
                // same value as `SIGILLO`, wrapped by `isNull`.
                parameters.Add(new clsParameter(":identificativo_supp", DatabaseHelper.isNull(cTicket.Sigillo)));
                parameters.Add(new clsParameter(":identificativo_supp_alt", DatabaseHelper.isNull(cTicket.datiSupportoIdentificazione.IdentificativoSupportoAlternativo)));
                // `datiIdentificativiPartecipante` must be non-null as well, or the method returns
                // false through the catch block.
                parameters.Add(new clsParameter(":cognome_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.Cognome)));
                parameters.Add(new clsParameter(":nome_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.Nome)));
                parameters.Add(new clsParameter(":data_nascita_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.DataNascita)));
                parameters.Add(new clsParameter(":luogo_nascita_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.LuogoNascita)));
                // The insert stores `StatoDelTitolo`. `LTAUpdaterAnnullamento` later overwrites
                // this column with `StatoDelTitoloAnnullato`.
                parameters.Add(new clsParameter(":stato_titolo", cTicket.StatoDelTitolo));
                parameters.Add(new clsParameter(":data_ingresso_ca", DatabaseHelper.isNull(cTicket.DataIngressoControlloAccessi)));
                parameters.Add(new clsParameter(":ora_ingresso_ca", DatabaseHelper.isNull(cTicket.OraIngressoControlloAccessi)));
                parameters.Add(new clsParameter(":data_ora_ingresso_ca", DatabaseHelper.isNull((object)cTicket.DataOraIngressoControlloAccessi)));
                parameters.Add(new clsParameter(":capienza_settore", cTicket.CapienzaSettore));
                parameters.Add(new clsParameter(":tf", cTicket.TF));
                parameters.Add(new clsParameter(":idcalend", cTicket.IdCalend));
                parameters.Add(new clsParameter(":idsala", cTicket.IdSala));
                parameters.Add(new clsParameter(":idbiglietto", cTicket.IdBiglietto));
                // This overload also receives the column name `LTA_ID`, and its result is cast to
                // `long` and kept in `cTicket.LtaId`. `LTAUpdaterAnnullamento` later uses that
                // value as its row key. A result of zero or below falls through to the final
                // return false.
                cTicket.LtaId = (long)conn.ExecuteNonQuery(v_sql, "LTA_ID", parameters, true);
                if (cTicket.LtaId > 0) return true;
            }
            catch (Exception ex)
            {
                // Only the message is reported; `errorCode` stays 0 on this path, so callers have
                // to rely on the bool and `errorMessage`.
                errorMessage = ex.Message;
                return false;
            }
            // This is reached when the insert ran without an exception but the returned value was
            // not positive; `errorMessage` is then empty.
            return false;
        }
        /// <summary>
        /// This method matches `LTAWriter` except that it targets `LTA_JX` and has no "J" prefix
        /// test, so it inserts every ticket whatever its `TipoTitolo`. It also overwrites
        /// `cTicket.LtaId` with its call's result, while the update methods below act on LTA only.
        /// </summary>
        public bool LTAWriterJX(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            StringBuilder sql = new StringBuilder();
            // This column list and the parameter list below mirror `LTAWriter` entry for entry. A
            // change to either insert has to be repeated in the other, or the two tables' rows
            // will hold different fields.
            sql.Append(" insert into LTA_JX")
                .Append(" (LOG_ID, LTA_DATE, IDVEND, CF_TITOLARE_CA, CODICE_SISTEMA_CA, CODICE_FISCALE_ORGANIZZATORE, CODICE_LOCALE, DATA_EVENTO, ORA_EVENTO, DATA_ORA_EVENTO, TITOLO_EVENTO, TIPO_EVENTO, DATA_APERTURA_ACCESSI, ORA_APERTURA_ACCESSI, DATA_ORA_APERTURA_ACCESSI, CODICE_SISTEMA_EMISSIONE, CODICE_CARTA_EMISSIONE, PROGRESSIVO_TITOLO, SIGILLO, DATA_EMISSIONE, ORA_EMISSIONE, DATA_ORA_EMISSIONE, TIPO_TITOLO, CORRISPETTIVO_LORDO, ORDINE_DI_POSTO, POSTO, CF_ORGANIZZATORE_ABBONAMENTO, CODICE_ABBONAMENTO, NUM_PROG_ABBONAMENTO, NUMERO_EVENTI_ABILITATI, DATA_ANNULLAMENTO, ORA_ANNULLAMENTO, DATA_ORA_ANNULLAMENTO, CODICE_CARTA_ANNULLAMENTO, PROGRESSIVO_TITOLO_ANN, SIGILLO_ANNULLAMENTO, CODICE_SUPP_IDENTIFICATIVO, DESCR_SUPP_IDENTIFICATIVO, IDENTIFICATIVO_SUPP, IDENTIFICATIVO_SUPP_ALT, COGNOME_PARTECIPANTE, NOME_PARTECIPANTE, DATA_NASCITA_PARTECIPANTE, LUOGO_NASCITA_PARTECIPANTE, DATA_INSERIMENTO_LTA, ORA_INSERIMENTO_LTA, DATA_ORA_INSERIMENTO_LTA,STATO_TITOLO, DATA_INGRESSO_CA, ORA_INGRESSO_CA, DATA_ORA_INGRESSO_CA, CAPIENZA_SETTORE, TF, IDCALEND, IDSALA, IDBIGLIETTO)")
                .Append(" values")
                .Append(" (")
                .Append(" :log_id,")
                .Append(" :lta_date,")
                .Append(" :idvend,")
                .Append(" :cf_titolare_ca,")
                .Append(" :codice_sistema_ca,")
                .Append(" :codice_fiscale_organizzatore,")
                .Append(" :codice_locale,")
                .Append(" :data_evento,")
                .Append(" :ora_evento,")
                .Append(" :data_ora_evento,")
                .Append(" :titolo_evento,")
                .Append(" :tipo_evento,")
                .Append(" :data_apertura_accessi,")
                .Append(" :ora_apertura_accessi,")
                .Append(" :data_ora_apertura_accessi,")
                .Append(" :codice_sistema_emissione,")
                .Append(" :codice_carta_emissione,")
                .Append(" :progressivo_titolo,")
                .Append(" :sigillo,")
                .Append(" :data_emissione,")
                .Append(" :ora_emissione,")
                .Append(" :data_ora_emissione,")
                .Append(" :tipo_titolo,")
                .Append(" :corrispettivo_lordo,")
                .Append(" :ordine_di_posto,")
                .Append(" :posto,")
                .Append(" :cf_organizzatore_abbonamento,")
                .Append(" :codice_abbonamento,")
                .Append(" :num_prog_abbonamento,")
                .Append(" :numero_eventi_abilitati,")
                .Append(" :data_annullamento,")
                .Append(" :ora_annullamento,")
                .Append(" :data_ora_annullamento,")
                .Append(" :codice_carta_annullamento,")
                .Append(" :progressivo_titolo_ann,")
                .Append(" :sigillo_annullamento,")
                .Append(" :codice_supp_identificativo,")
                .Append(" :descr_supp_identificativo,")
                .Append(" :identificativo_supp,")
                .Append(" :identificativo_supp_alt,")
                .Append(" :cognome_partecipante,")
                .Append(" :nome_partecipante,")
                .Append(" :data_nascita_partecipante,")
                .Append(" :luogo_nascita_partecipante,")
                .Append(" to_char(sysdate, 'yyyymmdd'),")
                .Append(" to_char(sysdate, 'HH24miss'),")
                .Append(" sysdate,")
                .Append(" :stato_titolo,")
                .Append(" :data_ingresso_ca,")
                .Append(" :ora_ingresso_ca,")
                .Append(" :data_ora_ingresso_ca,")
                .Append(" :capienza_settore,")
                .Append(" :tf,")
                .Append(" :idcalend,")
                .Append(" :idsala,")
                .Append(" :idbiglietto")
                .Append(" )");
            string v_sql = sql.ToString();
            try
            {
                // The bindings are the same as in `LTAWriter`, including `Sigillo` feeding both
                // `:sigillo` and `:identificativo_supp` and the non-null requirement on the two
                // nested ticket objects.
                clsParameters parameters = new clsParameters(":log_id", cTicket.LogId);
                parameters.Add(new clsParameter(":lta_date", cTicket.LogDate));
                parameters.Add(new clsParameter(":idvend", cTicket.IdVend));
                parameters.Add(new clsParameter(":cf_titolare_ca", cTicket.CFTitolareCA));
                parameters.Add(new clsParameter(":codice_sistema_ca", cTicket.CodiceSistemaCA));
                parameters.Add(new clsParameter(":codice_fiscale_organizzatore", cTicket.CFOrganizzatore));
                parameters.Add(new clsParameter(":codice_locale", cTicket.CodiceLocale));
                parameters.Add(new clsParameter(":data_evento", cTicket.DataEvento));
                parameters.Add(new clsParameter(":ora_evento", cTicket.OraEvento));
                parameters.Add(new clsParameter(":data_ora_evento", cTicket.DataOraEvento));
                parameters.Add(new clsParameter(":titolo_evento", cTicket.TitoloEvento));
                parameters.Add(new clsParameter(":tipo_evento", cTicket.TipoEvento));
                parameters.Add(new clsParameter(":data_apertura_accessi", cTicket.DataAperturaAccessi));
                parameters.Add(new clsParameter(":ora_apertura_accessi", cTicket.OraAperturaAccessi));
                parameters.Add(new clsParameter(":data_ora_apertura_accessi", cTicket.DataOraAperturaAccessi));
                parameters.Add(new clsParameter(":codice_sistema_emissione", cTicket.CodiceSistema));
                parameters.Add(new clsParameter(":codice_carta_emissione", cTicket.CodiceCarta));
                parameters.Add(new clsParameter(":progressivo_titolo", cTicket.NumProgTitolo));
                parameters.Add(new clsParameter(":sigillo", cTicket.Sigillo));
                parameters.Add(new clsParameter(":data_emissione", cTicket.DataEmissione));
                parameters.Add(new clsParameter(":ora_emissione", cTicket.OraEmissione));
                parameters.Add(new clsParameter(":data_ora_emissione", cTicket.DataOraEmissioneAnnullamentoTitolo));
                parameters.Add(new clsParameter(":tipo_titolo", cTicket.TipoTitolo));
                parameters.Add(new clsParameter(":corrispettivo_lordo", cTicket.CorrispettivoLordo));
                parameters.Add(new clsParameter(":ordine_di_posto", cTicket.OrdineDiPosto));
                parameters.Add(new clsParameter(":posto", cTicket.IdPosto));
                parameters.Add(new clsParameter(":cf_organizzatore_abbonamento", DatabaseHelper.isNull(cTicket.CodiceFiscaleOrganizzatore)));
                parameters.Add(new clsParameter(":codice_abbonamento", DatabaseHelper.isNull(cTicket.CodiceAbbonamentoFigurativo)));
                parameters.Add(new clsParameter(":num_prog_abbonamento", DatabaseHelper.isNull((object)cTicket.NumeroProgressivoAbbonamentoFigurativo)));
                parameters.Add(new clsParameter(":numero_eventi_abilitati", DatabaseHelper.isNull((object)cTicket.NumeroEventiAbilitati)));
                parameters.Add(new clsParameter(":data_annullamento", DatabaseHelper.isNull(cTicket.DataAnnullamento)));
                parameters.Add(new clsParameter(":ora_annullamento", DatabaseHelper.isNull(cTicket.OraAnnullamento)));
                parameters.Add(new clsParameter(":data_ora_annullamento", DatabaseHelper.isNull((object)cTicket.DataOraAnnullamento)));
                parameters.Add(new clsParameter(":codice_carta_annullamento", DatabaseHelper.isNull(cTicket.CodiceCartaAnnullamento)));
                parameters.Add(new clsParameter(":progressivo_titolo_ann", DatabaseHelper.isNull((object)cTicket.ProgressivoTitoloAnnullamento)));
                parameters.Add(new clsParameter(":sigillo_annullamento", DatabaseHelper.isNull(cTicket.SigilloAnnullamento)));
                parameters.Add(new clsParameter(":codice_supp_identificativo", DatabaseHelper.isNull(cTicket.datiSupportoIdentificazione.CodiceSupportoIdentificativo)));
                parameters.Add(new clsParameter(":descr_supp_identificativo", DatabaseHelper.isNull(cTicket.datiSupportoIdentificazione.DescrizioneSupportoIdentificativo)));
                parameters.Add(new clsParameter(":identificativo_supp", DatabaseHelper.isNull(cTicket.Sigillo)));
                parameters.Add(new clsParameter(":identificativo_supp_alt", DatabaseHelper.isNull(cTicket.datiSupportoIdentificazione.IdentificativoSupportoAlternativo)));
                parameters.Add(new clsParameter(":cognome_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.Cognome)));
                parameters.Add(new clsParameter(":nome_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.Nome)));
                parameters.Add(new clsParameter(":data_nascita_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.DataNascita)));
                parameters.Add(new clsParameter(":luogo_nascita_partecipante", DatabaseHelper.isNull(cTicket.datiIdentificativiPartecipante.LuogoNascita)));
                parameters.Add(new clsParameter(":stato_titolo", cTicket.StatoDelTitolo));
                parameters.Add(new clsParameter(":data_ingresso_ca", DatabaseHelper.isNull(cTicket.DataIngressoControlloAccessi)));
                parameters.Add(new clsParameter(":ora_ingresso_ca", DatabaseHelper.isNull(cTicket.OraIngressoControlloAccessi)));
                parameters.Add(new clsParameter(":data_ora_ingresso_ca", DatabaseHelper.isNull((object)cTicket.DataOraIngressoControlloAccessi)));
                parameters.Add(new clsParameter(":capienza_settore", cTicket.CapienzaSettore));
                parameters.Add(new clsParameter(":tf", cTicket.TF));
                parameters.Add(new clsParameter(":idcalend", cTicket.IdCalend));
                parameters.Add(new clsParameter(":idsala", cTicket.IdSala));
                parameters.Add(new clsParameter(":idbiglietto", cTicket.IdBiglietto));
                // As in `LTAWriter`, the value is cast to `long`, stored in `LtaId`, and must be
                // above zero for a true result.
                cTicket.LtaId = (long)conn.ExecuteNonQuery(v_sql, "LTA_ID", parameters, true);
                if (cTicket.LtaId > 0) return true;
            }
            catch (Exception ex)
            {
                // The exception text is returned and `errorCode` stays 0.
                errorMessage = ex.Message;
                return false;
            }
            // This is reached when no exception occurred but the returned value was zero or below.
            return false;
        }
        /// <summary>
        /// Writes cancellation details into the one LTA row whose `lta_id` equals `cTicket.LtaId`,
        /// and sets its status to `StatoDelTitoloAnnullato`. Unlike the inserts, these values are
        /// bound directly without `DatabaseHelper.isNull`. The method returns true only when the
        /// update reports a positive result. If `LtaId` matches no row, the result is false with an
        /// empty message. One example is a "J" ticket that `LTAWriter` skipped, so `LtaId` was
        /// never assigned there.
        /// </summary>
        public bool LTAUpdaterAnnullamento(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("update LTA")
                .Append(" set")
                .Append(" data_annullamento = :data_annullamento,")
                .Append(" ora_annullamento = :ora_annullamento,")
                .Append(" data_ora_annullamento = :data_ora_annullamento,")
                .Append(" codice_carta_annullamento = :codice_carta_annullamento,")
                .Append(" progressivo_titolo_ann = :progressivo_titolo_ann,")
                .Append(" sigillo_annullamento = :sigillo_annullamento,")
                .Append(" stato_titolo = :stato_titolo")
                .Append(" where")
                .Append(" lta_id = :lta_id")
                ;
            string v_sql = sql.ToString();
            try
            {
                // The key parameter comes first through the constructor; the order of the later
                // `Add` calls does not have to follow the `SET` clause, since binding is by name
                // in the text.
                clsParameters parameters = new clsParameters(":lta_id", cTicket.LtaId);
                parameters.Add(new clsParameter(":data_annullamento", cTicket.DataAnnullamento));
                parameters.Add(new clsParameter(":ora_annullamento", cTicket.OraAnnullamento));
                parameters.Add(new clsParameter(":data_ora_annullamento", cTicket.DataOraAnnullamento));
                parameters.Add(new clsParameter(":codice_carta_annullamento", cTicket.CodiceCartaAnnullamento));
                parameters.Add(new clsParameter(":progressivo_titolo_ann", cTicket.ProgressivoTitoloAnnullamento));
                parameters.Add(new clsParameter(":sigillo_annullamento", cTicket.SigilloAnnullamento));
                // The status comes from `StatoDelTitoloAnnullato`, not from `StatoDelTitolo`, so
                // the caller must fill that property before calling.
                parameters.Add(new clsParameter(":stato_titolo", cTicket.StatoDelTitoloAnnullato));
                // This overload takes no key-column name and returns an int, which is compared
                // with zero to decide the result.
                int result = conn.ExecuteNonQuery(v_sql, parameters, true);
                if (result > 0) return true;
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            return false;
        }
        /// <summary>
        /// Cancels every LTA row whose `sigillo` equals `cTicket.SigilloPadreAbbonamentoTF`, so one
        /// call can update several rows. Each row's new status is worked out in the database from
        /// its current status rather than passed in. It returns true when the result is above zero,
        /// and false with an empty message when no row carries that sigillo.
        /// </summary>
        public bool LTAUpdaterAnnullamentoTF(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("update LTA")
                .Append(" set")
                .Append(" data_annullamento = :data_annullamento,")
                .Append(" ora_annullamento = :ora_annullamento,")
                .Append(" data_ora_annullamento = :data_ora_annullamento,")
                .Append(" codice_carta_annullamento = :codice_carta_annullamento,")
                .Append(" progressivo_titolo_ann = :progressivo_titolo_ann,")
                .Append(" sigillo_annullamento = :sigillo_annullamento,")
                .Append(" stato_titolo = decode(stato_titolo, 'VT', 'AT', 'VD', 'AD', '')")
                .Append(" where")
                .Append(" sigillo = :sigillo")
                ;
            string v_sql = sql.ToString();
            try
            {
                // No `:stato_titolo` parameter is bound because the `SET` clause computes the
                // status itself; adding one without a matching placeholder would leave an extra
                // binding.
                clsParameters parameters = new clsParameters(":sigillo", cTicket.SigilloPadreAbbonamentoTF);
                parameters.Add(new clsParameter(":data_annullamento", cTicket.DataAnnullamento));
                parameters.Add(new clsParameter(":ora_annullamento", cTicket.OraAnnullamento));
                parameters.Add(new clsParameter(":data_ora_annullamento", cTicket.DataOraAnnullamento));
                parameters.Add(new clsParameter(":codice_carta_annullamento", cTicket.CodiceCartaAnnullamento));
                parameters.Add(new clsParameter(":progressivo_titolo_ann", cTicket.ProgressivoTitoloAnnullamento));
                parameters.Add(new clsParameter(":sigillo_annullamento", cTicket.SigilloAnnullamento));
                // A positive result, meaning at least one row matched the parent sigillo, gives
                // true.
                int result = conn.ExecuteNonQuery(v_sql, parameters, true);
                if (result > 0) return true;
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            return false;
        }
        /// <summary>
        /// Sets `tipo` to 'A' on every row of `CINEMA.vendite` whose `idvend` appears on any LTA
        /// row carrying the parent sigillo `SigilloPadreAbbonamentoTF`. The inner `lta` is not
        /// schema-qualified, so Oracle resolves it in the session's schema, while `vendite` is
        /// fixed to `CINEMA`. Neither `LTAUpdaterAnnullamentoTF` nor this method changes `sigillo`,
        /// so the two select the same LTA rows whichever runs first.
        /// </summary>
        public bool UpdateAnnullamentoTFVendite(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            StringBuilder sql = new StringBuilder();
            sql.Append("update CINEMA.vendite")
                .Append(" set")
                .Append(" tipo = 'A'")
                .Append(" where")
                .Append(" idvend in ")
                .Append(" (")
                .Append(" select idvend from lta")
                .Append(" where")
                .Append(" sigillo = :sigillo")
                .Append(" )")
                ;
            string v_sql = sql.ToString();
            try
            {
                // The only binding is the sigillo used by the subquery, and the constant 'A' is
                // written into the SQL text.
                clsParameters parameters = new clsParameters(":sigillo", cTicket.SigilloPadreAbbonamentoTF);
                // The result is false, with an empty message, when no sales row matched, for
                // example when no LTA row holds that sigillo or its `idvend` values have no rows
                // in `CINEMA.vendite`.
                int result = conn.ExecuteNonQuery(v_sql, parameters, true);
                if (result > 0) return true;
            }
            catch (Exception ex)
            {
                // Errors such as a missing table or no rights on the `CINEMA` schema surface here
                // as the exception text, with `errorCode` left at 0.
                errorMessage = ex.Message;
                return false;
            }
            return false;
        }
        public bool LTAUpdaterAbbonamento(CConnectionOracle conn, cTicket cTicket, ref string errorMessage, ref int errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            return true;
        }
        #endregion

    }
}
