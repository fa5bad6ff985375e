/*
 * Builds the cTicket data for four operations on one sale id: selling or voiding a subscription,
 * and selling or voiding a single ticket. Each method first counts the rows already present for
 * the id in v_smart_vendite. It refuses a sale when any row exists and a void when more than one
 * exists. The sell paths read the sale from Oracle through conn, fill the ticket, and chain helper
 * lookups that write back through setter lambdas. The void paths reload the logged sale through
 * connWtic, refuse a second void and pass the ticket to _revertVoidTicket. All four return false
 * with errorMessage set on failure, and catch exceptions into it.
 */
using Newtonsoft.Json;
using SealsServer.Models;
using SealsServer.Utility;
using System;
using System.Linq;
using System.Text;
using Priradex.Data;
using Priradex.Data.oracle;

namespace SealsServer.Oracle {
    public partial class OracleLib {




        /// <summary>
        /// Fills ticket for the sale of a subscription, reading it from smart_tessere by idvend.
        /// Returns false with code -100 when a sale is already logged for the id, and -70 when
        /// smart_tessere has no row. When a chained helper fails, it returns false with that
        /// helper's message. An exception returns false with its message, and errorCode keeps
        /// whatever value it had reached.
        /// </summary>
        public bool getVoucherSellData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage, ref int errorCode) {
            int nticket = 0;
            // Both outputs are reset first, so a caller that reuses its variables starts from an
            // empty message and code 0.
            errorMessage = "";
            errorCode = 0;
            StringBuilder sb = new StringBuilder();
            // A count(*) query yields exactly one row, so the loop below reads nticket once.
            sb.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");
            string sqlStr = sb.ToString();

            clsParameters pars = new clsParameters();
            try {
                // The id is bound as a parameter, not concatenated into the SQL text.
                pars = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, pars);
                while (!rs.EOF) {
                    nticket = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            } catch (Exception ex) {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }
            // Any logged row means this subscription was already sold, so the sale is refused
            // before smart_tessere is queried.
            if (nticket > 0) {
                errorMessage = "Abbonamento gia venduto";
                errorCode = -100;
                return false;
            }
            sb = new StringBuilder();
            // Amount columns are scaled by 100 in SQL so the int.Parse calls below read whole
            // cents: 12.50 becomes 1250. A value still holding a fraction after scaling, such as
            // 12.505, would make int.Parse throw and end in the catch. The emission time comes
            // from sysdate, the database clock at query time, not from data_emi.
            sb.Append(" select")
                .Append(" st.idvend,")
                .Append(" st.idtex,")
                .Append(" st.tipo_turno,")
                .Append(" st.numero_eventi,")
                .Append(" st.validita as scadenza_abbonamento,")
                .Append(" to_char(st.validita, 'yyyymmdd') as validita,")
                .Append(" st.codice_abbonamento,")
                .Append(" st.cf_organizzatore,")
                .Append(" st.num_prog_abb,")
                .Append(" st.rateo*100 as rateo,")
                .Append(" st.iva_rateo*100 as iva_rateo,")
                .Append(" st.rateo_imp_intr*100 as rateo_imp_intr,")
                .Append(" st.causale_or,")
                .Append(" st.corrispettivotitolo*100 as corrispettivotitolo,")
                .Append(" st.corrispettivoprevendita*100 as corrispettivoprevendita,")
                .Append(" st.ivatitolo*100 as ivatitolo,")
                .Append(" st.ivaprevendita*100 as ivaprevendita,")
                .Append(" st.tipo_titolo,")
                .Append(" sysdate as DataEmi,")
                .Append(" to_char(st.data_emi, 'yyyymmdd') as data_emi,")
                .Append(" to_char(st.data_emi, 'hh24mi') as ora_emi,")
                .Append(" st.tipo_iva,")
                .Append(" to_char(sysdate, 'YYYY_MM_DD') as logfiledate")
                //Nuovi dati Abbonamento in Vendita
                .Append(" from smart_tessere st")
                .Append(" where")
                .Append(" st.idvend = :idvend");
            sqlStr = sb.ToString();

            try {
                clsParameters pars2 = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, pars2);
                // An empty result means there is no subscription for this id, reported as -70.
                if (rs.EOF) {
                    rs.Close();
                    errorMessage = "No Ticket Abbonamento, from IdVend ";
                    errorCode = -70;
                    return false;
                }

                // Each row writes into the same ticket, so if several rows come back, the last
                // row's values remain. The helper lookups run once per row.
                while (!rs.EOF) {
                    ticket.IdVend = idvend;
                    // Each helper sets its value through the lambda. A false result returns at
                    // once and keeps the message and code the helper set.
                    if (!GetSpettacoloIntrattenimento(conn, value => ticket.SpettacoloIntrattenimento = value, ref errorMessage, ref errorCode)) return false;
                    if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode)) return false;
                    if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode)) return false;
                    // "A" marks a subscription; the single-ticket path uses "T".
                    ticket.TitoloAbbonamento = "A";
                    ticket.IvaPreassolta = rs.Fields("tipo_iva").Value.ToString();
                    ticket.IdPosto = "";
                    ticket.AnnullamentoTitolo = " ";
                    ticket.NumProgRifAnnullati = 0;
                    // Date, time and log file date below all come from this one parsed instant, so
                    // they always agree. yyyyMMdd gives eight digits and HHmm gives four in
                    // 24-hour form.
                    ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("DataEmi").Value.ToString());
                    ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
                    ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
                    ticket.TipoTurno = rs.Fields("tipo_turno").Value.ToString();
                    ticket.NumeroEventiAbilitati = int.Parse(rs.Fields("numero_eventi").Value.ToString());
                    // The same column is kept twice: parsed as a DateTime here, and as the
                    // yyyymmdd text produced in SQL for DataLimiteValidita.
                    ticket.DataScadenzaAbbonamento = DateTime.Parse(rs.Fields("scadenza_abbonamento").Value.ToString());
                    ticket.DataLimiteValidita = rs.Fields("validita").Value.ToString();
                    ticket.CodiceAbbonamento = rs.Fields("codice_abbonamento").Value.ToString();
                    ticket.CFOrganizzatore = rs.Fields("cf_organizzatore").Value.ToString();
                    ticket.NumeroProgressivoAbbonamento = int.Parse(rs.Fields("num_prog_abb").Value.ToString());
                    ticket.RateoPerEvento = int.Parse(rs.Fields("rateo").Value.ToString());
                    ticket.IVARelativaRateo = int.Parse(rs.Fields("iva_rateo").Value.ToString());
                    ticket.RateoPerImponibileIntrattenimenti = int.Parse(rs.Fields("rateo_imp_intr").Value.ToString());
                    ticket.CausaleOmaggioRiduzioneAbbonamento = rs.Fields("causale_or").Value.ToString();
                    // Fixed-width fields that carry no data are filled with spaces of the required
                    // length.
                    ticket.FillerAbbonamento = new string(' ', 11);
                    ticket.OrdineDiPosto = "";
                    ticket.TipoTitolo = rs.Fields("tipo_titolo").Value.ToString();
                    ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
                    // This needs IdVend, which was already set on the ticket at the top of the
                    // loop.
                    if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                    // The actual amounts are zeroed. The price and VAT read from smart_tessere go
                    // only into the figurative fields below.
                    ticket.CorrispettivoPerTitoloAbbonamento = 0;
                    ticket.CorrispettivoPrevendita = 0;
                    ticket.IVARelativaImportoTitolo = 0;
                    ticket.IVARelativaPrevendita = 0;
                    ticket.CorrispettivoFigurativoTitoloAbbonamento = int.Parse(rs.Fields("corrispettivotitolo").Value.ToString());
                    ticket.IVAFigurativa = int.Parse(rs.Fields("ivatitolo").Value.ToString());
                    ticket.CodiceFiscaleOrganizzatore = rs.Fields("cf_organizzatore").Value.ToString();
                    ticket.CodiceAbbonamentoFigurativo = rs.Fields("codice_abbonamento").Value.ToString();
                    ticket.NumeroProgressivoAbbonamentoFigurativo = int.Parse(rs.Fields("num_prog_abb").Value.ToString());
                    // A positive entertainment rate overrides the SpettacoloIntrattenimento value
                    // set by GetSpettacoloIntrattenimento. It then derives the entertainment
                    // taxable base and VAT from the event type.
                    if (ticket.RateoPerImponibileIntrattenimenti > 0) //NB: vuol dire che true anche il Campo Imponibile Preassolta
                    {
                        ticket.SpettacoloIntrattenimento = "I";
                        if (!getTipoEventoAbbonamento(conn, value => ticket.TipoEvento = value, (int)ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                        double IvaIntrattenimento = 0;
                        if (!getIvaIntrattenimento(conn, value => IvaIntrattenimento = value, ticket.IdCalend, ref errorMessage, ref errorCode)) return false;
                        // A zero rate is replaced by the event-type default before
                        // GetImpostaIntrattenimenti, so the tax factor and the VAT use one rate.
                        if (IvaIntrattenimento == 0) {
                            if (!GetIvaDefault(conn, value => IvaIntrattenimento = value, ticket.TipoEvento, ref errorMessage, ref errorCode)) return false;
                        }
                        // The tax factor depends on the event type and on the final VAT rate, so
                        // it is fetched only after the zero-rate fallback has run.
                        double ImpostaSugliIntrattenimenti = 0;
                        if (!GetImpostaIntrattenimenti(conn, value => ImpostaSugliIntrattenimenti = value, ticket.TipoEvento, IvaIntrattenimento, ref errorMessage, ref errorCode)) return false;
                        double tmp = 0;
                        // Taxable base is the amount divided by the tax factor, rounded; VAT is
                        // that base times the rate over 100, rounded again.
                        tmp = Math.Round((double)ticket.CorrispettivoPerTitoloAbbonamento / ImpostaSugliIntrattenimenti);
                        ticket.ImponibilePerImpostaIntrattenimenti = (int)tmp;
                        ticket.IVARelativaImportoTitolo = (int)Math.Round(tmp * IvaIntrattenimento / 100);
                    }
                    // With no figurative amount and a title type starting with "S", the figurative
                    // VAT is forced to zero. An empty TipoTitolo makes Substring throw, and the
                    // catch turns that into a false result.
                    if (ticket.CorrispettivoFigurativoTitoloAbbonamento == 0 && ticket.TipoTitolo.Substring(0, 1) == "S") ticket.IVAFigurativa = 0;
                    // A sale refers to no original card and has no cancellation reason, so these
                    // fields are spaces of fixed width.
                    ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);
                    ticket.CausaleAnnullamento = new string(' ', 3);
                    // Complementary services are attached to the ticket for every row read.
                    if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                    rs.MoveNext();
                }
                rs.Close();
                // The preprint value is fetched once, after the record set is closed.
                if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                return true;
            } catch (Exception ex) {
                // Unlike the count query's handler, this catch does not log the exception.
                errorMessage = ex.Message;
                return false;
            }
        }


        /// <summary>
        /// Prepares ticket for voiding a sold subscription. It reloads the original sale from the
        /// log, refuses a repeat void, checks that the rates of an F-shift subscription can all be
        /// voided, then asks _revertVoidTicket to turn the sale data into a void.
        /// </summary>
        public bool getVoucherVoidData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage, ref int errorCode) {

            int nticket = 0;
            errorMessage = "";
            errorCode = 0;
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");
            string sqlStr = sb.ToString();

            clsParameters pars = new clsParameters();
            try {
                pars = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, pars);
                while (!rs.EOF) {
                    nticket = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            } catch (Exception ex) {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }
            // Here one logged row passes, since it is the sale being voided. More than one row is
            // reported as an earlier void.
            if (nticket > 1) {
                errorMessage = "Abbonamento gia annullato";
                errorCode = -100;
                return false;
            }

            try {
                // Voglio recuperare la LTA di quando è stato emesso l'ABB
                if (!getLogRow(connWtic, ticket, RequestTypeFromLog.IDVEND_VENDUTO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || ticket.rowCount == 0) {
                    if (ticket.rowCount == 0) {
                        errorMessage = "Abbonamento da annullare non trovato";
                    }
                    return false;
                }
                // Devo controllare se quell'abbonamento non è gia stato annullato
                cTicket annullamento = new cTicket();
                // Any logged void row for the id refuses the request, even when the count check
                // above passed.
                if (!getLogRow(connWtic, annullamento, RequestTypeFromLog.IDVEND_ANNULLATO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || annullamento.rowCount > 0) {
                    if (annullamento.rowCount > 0) {
                        errorMessage = "Abbonamento gia' annullato in precedenza";
                    }
                    return false;
                }
                // For shift type F, TipoTurno, Sigillo and NumeroEventiAbilitati are read from the
                // ticket as the sale lookup left them. The void passes in two cases. The first is
                // when the valid rates in the LTA equal the enabled events: with 10 enabled and 10
                // valid, it passes. Otherwise, for example with 7 valid, a second count of all TF
                // rates must be 0 for it to pass.
                if (ticket.TipoTurno == "F") {
                    // Introdotto per discriminare l'emissione di più abbonamenti nello stesso giorno
                    ticket.SigilloPadreAbbonamentoTF = ticket.Sigillo;
                    int count = 0;
                    if (!countRateiValidiTFInLTA(connWtic, ticket.Sigillo, ref count, ref errorMessage, ref errorCode)) {
                        return false;
                    }

                    if (count != ticket.NumeroEventiAbilitati) {
                        // count is a ref output, so it is reset before the second helper writes
                        // into it.
                        count = 0;
                        if (!countRateiTFInLTA(connWtic, ticket.Sigillo, ref count, ref errorMessage, ref errorCode)) {
                            return false;
                        }
                        if (count != 0) {
                            errorMessage = "Non tutti i ratei dell'abbonamento TF sono annullabili.";
                            return false;
                        }
                    }
                }

                // The revert is the last step. If the helper gave no message, a generic one is
                // supplied so a false result always carries text.
                if (!_revertVoidTicket(conn, ticket, ref errorMessage, ref errorCode)) {
                    if (string.IsNullOrEmpty(errorMessage)) errorMessage = "Impossibile fare il revert del biglietto da annullare";
                    return false;
                }
                return true;

            } catch (Exception ex) {
                errorMessage = ex.Message;
                return false;
            }
        }


        /// <summary>
        /// Fills ticket for the sale of a single ticket by joining the sale to its calendar entry,
        /// package, hall, ticket price and ticket type. After the rows are read, it runs the
        /// preprint and LTA helpers in a fixed order. It returns -100 for an id already sold and
        /// -70 when the join finds nothing.
        /// </summary>
        public bool getInvoiceSellData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage, ref int errorCode) {

            // Check Ticket
            int nticket = 0;
            errorMessage = "";
            errorCode = 0;
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");
            string sqlStr = sb.ToString();

            clsParameters pars = new clsParameters();
            try {
                pars = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, pars);
                while (!rs.EOF) {
                    nticket = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            } catch (Exception ex) {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }
            // Any logged row refuses the sale before the join query runs.
            if (nticket > 0) {
                errorMessage = "Biglietto gia venduto";
                errorCode = -100;
                return false;
            }
            // The join keeps only calendar entries with modifica between -1 and 0, the package
            // part with progr = 1, and ticket prices whose fine_validita is after now or null. iva
            // is rounded to two decimals before scaling so int.Parse receives a whole number:
            // 2.275 becomes 2.28 and then 228. prezzo_lordo is scaled without rounding, and
            // supplemento is always 0.
            sb = new StringBuilder();
            // Cerco nelle vendite, in calendario
            sb.Append(" select")
                .Append(" v.idvend,")
                .Append(" v.idcalend,")
                .Append(" v.tipo,")
                .Append(" v.idposto,")
                .Append(" v.prevenduto,")
                .Append(" v.valuta,")
                .Append(" sysdate as DataEmi,")
                .Append(" c.data_ora as DataOra,")
                .Append(" to_char(v.data_emi, 'yyyymmdd') as data_emi,")
                .Append(" to_char(v.data_emi, 'hh24mi') as ora_emi,")
                .Append(" to_char(c.data_ora, 'yyyymmdd') as data_evento,")
                .Append(" to_char(c.data_ora, 'hh24mi') as ora_evento,")
                .Append(" to_char(sysdate, 'YYYY_MM_DD') as logfiledate,")
                .Append(" c.te,")
                .Append(" c.si,")
                .Append(" c.organizzatore,")
                .Append(" p.descrizione as TitoloFilm,")
                .Append(" s.codice_locale,")
                .Append(" s.odp,")
                .Append(" s.idsala,")
                .Append(" s.nposti,")
                .Append(" t.tipo_titolo,")
                .Append(" b.idbiglietto,")
                .Append(" b.prezzo_lordo*100 as prezzo_lordo,")
                .Append(" round(b.iva, 2)*100 as iva,")
                .Append(" 0 as supplemento")
                .Append(" from vendite v, calendario c, pacchetto p, sale s, biglietto b, tipo_biglietto t")
                .Append(" where")
                .Append(" v.idcalend = c. idcalend")
                .Append(" and")
                .Append(" c.modifica between -1 and 0")
                .Append(" and")
                .Append(" c.idpacchetto = p.idpacchetto")
                .Append(" and")
                .Append(" p.progr = 1")
                .Append(" and")
                .Append(" c.idsala = s.idsala")
                .Append(" and")
                .Append(" v.idbiglietto = b.idbiglietto")
                .Append(" and")
                .Append(" b.idtipobigl = t.idtipobigl")
                .Append(" and")
                .Append(" (b.fine_validita >  sysdate or fine_validita is null)")
                .Append(" and")
                .Append(" v.idvend = :idvend");
            sqlStr = sb.ToString();

            try {
                clsParameters pars2 = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, pars2);
                // No joined row means no sellable ticket for this id, reported as -70.
                if (rs.EOF) {
                    rs.Close();
                    errorMessage = "No Ticket, from IdVend";
                    errorCode = -70;
                    return false;
                }

                // As in the subscription path, every row overwrites the same ticket fields, and
                // the helper lookups repeat per row.
                while (!rs.EOF) {
                    ticket.IdVend = idvend;
                    // IdCalend is stored here because the entertainment VAT lookup below reads it
                    // from the ticket.
                    ticket.IdCalend = int.Parse(rs.Fields("idcalend").Value.ToString());
                    ticket.IdPosto = rs.Fields("idposto").Value.ToString();
                    ticket.TipoEvento = rs.Fields("te").Value.ToString();
                    ticket.SpettacoloIntrattenimento = rs.Fields("si").Value.ToString();
                    if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode)) return false;
                    ticket.CFOrganizzatore = rs.Fields("organizzatore").Value.ToString();
                    if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode)) return false;
                    ticket.TitoloAbbonamento = "T";
                    // Single tickets always use "F" here, while the subscription path reads
                    // tipo_iva from the database.
                    ticket.IvaPreassolta = "F";
                    ticket.AnnullamentoTitolo = " ";
                    ticket.NumProgRifAnnullati = 0;
                    ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("DataEmi").Value.ToString());
                    ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
                    ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
                    // The event date and time come from the calendar's data_ora, not from the
                    // sale.
                    ticket.DataOraEvento = DateTime.Parse(rs.Fields("DataOra").Value.ToString());
                    ticket.DataEvento = ticket.DataOraEvento.Value.ToString("yyyyMMdd");
                    ticket.OraEvento = ticket.DataOraEvento.Value.ToString("HHmm");
                    ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
                    ticket.CodiceLocale = rs.Fields("codice_locale").Value.ToString();
                    ticket.OrdineDiPosto = rs.Fields("odp").Value.ToString();
                    ticket.TipoTitolo = rs.Fields("tipo_titolo").Value.ToString();
                    ticket.IdSala = int.Parse(rs.Fields("idsala").Value.ToString());
                    ticket.IdBiglietto = int.Parse(rs.Fields("idbiglietto").Value.ToString());
                    // The reduction or complimentary reason is left as 30 spaces for single
                    // tickets.
                    ticket.CausaleOmaggioRiduzioneTitolo = new string(' ', 30);
                    ticket.TitoloEvento = rs.Fields("titolofilm").Value.ToString();
                    if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                    ticket.CorrispettivoPerTitoloAbbonamento = 0;
                    ticket.CorrispettivoPrevendita = 0;
                    ticket.IVARelativaImportoTitolo = 0;
                    ticket.IVARelativaPrevendita = 0;

                    // The gross price and VAT, in cents, go into the figurative fields, and the
                    // actual amounts above stay 0.
                    ticket.CorrispettivoFigurativoTitoloAbbonamento = int.Parse(rs.Fields("prezzo_lordo").Value.ToString());
                    ticket.IVAFigurativa = int.Parse(rs.Fields("iva").Value.ToString());
                    // The subscription reference fields are blank or zero, because a single ticket
                    // belongs to no subscription.
                    ticket.CodiceFiscaleOrganizzatore = "";
                    ticket.CodiceAbbonamentoFigurativo = "";
                    ticket.NumeroProgressivoAbbonamentoFigurativo = 0;

                    // Show tickets keep the price and VAT read from the join. Entertainment
                    // tickets recompute the figurative VAT from the taxable base.
                    if (ticket.SpettacoloIntrattenimento.Equals("S")) {
                        // Spettacolo
                    } else {
                        // Intrattenimento
                        ticket.IdBiglietto = int.Parse(rs.Fields("idbiglietto").Value.ToString());
                        double IvaIntrattenimento = 0;
                        if (!getIvaIntrattenimento(conn, value => IvaIntrattenimento = value, ticket.IdCalend, ref errorMessage, ref errorCode)) return false;
                        // Same order as in the subscription path: a zero rate takes the default
                        // first, and the tax factor and the VAT below use that rate.
                        if (IvaIntrattenimento == 0) {
                            if (!GetIvaDefault(conn, value => IvaIntrattenimento = value, ticket.TipoEvento, ref errorMessage, ref errorCode)) return false;
                        }
                        double ImpostaSugliIntrattenimenti = 0;
                        // The tax factor is fetched after the fallback, so both the factor and the
                        // VAT below use the same final rate.
                        if (!GetImpostaIntrattenimenti(conn, value => ImpostaSugliIntrattenimenti = value, ticket.TipoEvento, IvaIntrattenimento, ref errorMessage, ref errorCode)) return false;
                        // A zero price is treated as complimentary. The amount is looked up by
                        // ticket id and title type, then the base and figurative VAT are derived
                        // from it. Afterwards both the actual amount and the computed base are set
                        // back to 0, so only IVAFigurativa keeps a derived value.
                        if (ticket.CorrispettivoFigurativoTitoloAbbonamento == 0) {
                            if (!getImportoOmaggioIntrattenimento(conn, value => ticket.CorrispettivoFigurativoTitoloAbbonamento = value, ticket.IdBiglietto, ticket.TipoTitolo, ref errorMessage, ref errorCode)) return false;

                            double tmp = 0;
                            tmp = Math.Round((double)ticket.CorrispettivoFigurativoTitoloAbbonamento / ImpostaSugliIntrattenimenti);
                            ticket.ImponibilePerImpostaIntrattenimenti = (int)tmp;
                            ticket.IVAFigurativa = (int)Math.Round(tmp * IvaIntrattenimento / 100);
                            ticket.CorrispettivoPerTitoloAbbonamento = 0;
                            ticket.ImponibilePerImpostaIntrattenimenti = 0;
                        } else {
                            double tmp = 0;
                            // Example with a price of 1220 cents, a factor of 1.22 and a rate of
                            // 22: the base is round(1220 / 1.22) = 1000, and the VAT is round(1000
                            // * 22 / 100) = 220.
                            tmp = Math.Round((double)ticket.CorrispettivoFigurativoTitoloAbbonamento / ImpostaSugliIntrattenimenti);
                            ticket.ImponibilePerImpostaIntrattenimenti = (int)tmp;
                            ticket.IVAFigurativa = (int)Math.Round(tmp * IvaIntrattenimento / 100);
                        }
                    }
                    // The same zero-VAT rule as in the subscription path: an empty TipoTitolo
                    // throws and ends in the catch.
                    if (ticket.CorrispettivoFigurativoTitoloAbbonamento == 0 && ticket.TipoTitolo.Substring(0, 1) == "S") ticket.IVAFigurativa = 0;
                    ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);
                    ticket.CausaleAnnullamento = new string(' ', 3);
                    // The hall's seat count is the default capacity. It is replaced only when the
                    // seat order is looked up below.
                    ticket.CapienzaSettore = int.Parse(rs.Fields("nposti").Value.ToString());
                    // An order of "00" triggers a lookup of the order by hall and seat, and then
                    // of that sector's capacity. A capacity of 0 returns false even when the
                    // helper succeeded, leaving whatever message was set.
                    if (ticket.OrdineDiPosto.Equals("00")) {
                        if (!GetOrdineDiPosto(conn, value => ticket.OrdineDiPosto = value, ticket.IdSala, ticket.IdPosto, ref errorMessage, ref errorCode)) return false;
                        if (!GetCapienzaSettore(conn, value => ticket.CapienzaSettore = value, ticket.IdSala, ticket.OrdineDiPosto, ref errorMessage, ref errorCode) || ticket.CapienzaSettore == 0) return false;
                    }
                    // Complementary services are attached for each row read.
                    if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                    rs.MoveNext();
                }
                rs.Close();
                // These steps run once, after the record set is closed. VerificaDatiLTA comes
                // last, so it checks the data the three earlier LTA helpers have just written into
                // the ticket.
                if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                if (!ImpostaDatiLTA(conn, ticket, ref errorMessage, ref errorCode)) return false;
                if (!GetDatiAperturaAccessiLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                if (!GetDatiSupportoIndentificazioneLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                if (!VerificaDatiLTA(conn, ticket, ref errorMessage, ref errorCode)) return false;
                return true;
            } catch (Exception ex) {
                errorMessage = ex.Message;
                return false;
            }
        }


        /// <summary>
        /// Prepares ticket for voiding a sold single ticket. It reloads the logged sale, refuses a
        /// repeat void, reverts the ticket, then reloads the LTA row for the ticket's IdVend.
        /// Unlike the subscription path, it performs no rate check.
        /// </summary>
        public bool getInvoiceVoidData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage, ref int errorCode) {

            double ImpostaSugliIntrattenimenti = 0;
            int nticket = 0;
            errorMessage = "";
            errorCode = 0;
            StringBuilder sb = new StringBuilder();
            sb.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");
            string sqlStr = sb.ToString();

            clsParameters pars = new clsParameters();
            try {
                pars = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, pars);
                while (!rs.EOF) {
                    nticket = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            } catch (Exception ex) {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }
            // One logged row is the sale itself; more than one is reported as an earlier void.
            if (nticket > 1) {
                errorMessage = "Biglietto gia annullato";
                errorCode = -100;
                return false;
            }

            try {
                // Voglio recuperare la LTA di quando è stato emesso il Biglietto
                //NB: Serve per estrarre il Turno
                if (!getLogRow(connWtic, ticket, RequestTypeFromLog.IDVEND_VENDUTO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || ticket.rowCount == 0) {
                    if (ticket.rowCount == 0) {
                        errorMessage = "Biglietto da annullare non trovato";
                    }
                    return false;
                }
                // Devo controllare se quel biglietto non è gia stato annullato
                cTicket annullamento = new cTicket();
                // Any logged void row refuses the request.
                if (!getLogRow(connWtic, annullamento, RequestTypeFromLog.IDVEND_ANNULLATO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || annullamento.rowCount > 0) {
                    if (annullamento.rowCount > 0) {
                        errorMessage = "Biglietto gia' annullato in precedenza";
                    }
                    return false;
                }

                // If the helper gave no message, a generic one is supplied.
                if (!_revertVoidTicket(conn, ticket, ref errorMessage, ref errorCode)) {
                    if (string.IsNullOrEmpty(errorMessage)) errorMessage = "Impossibile fare il revert del biglietto da annullare";
                    return false;
                }
                // The LTA row is read by the IdVend the ticket holds after the revert. A failure
                // returns false with the helper's message.
                if (!getLtaRow(connWtic, ticket, RequestTypeFromLog.IDVEND, 0, 0, ticket.IdVend, "", "", 0, ref errorMessage, ref errorCode)) {
                    return false;
                }
                return true;

            } catch (Exception ex) {
                errorMessage = ex.Message;
                return false;
            }
        }
    }
}
