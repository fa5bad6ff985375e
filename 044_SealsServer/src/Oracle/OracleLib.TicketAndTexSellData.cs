/*
 * Builds the data for a sale, a void or a subscription-card sale of one sale id. It reads Oracle
 * rows and fills a caller-supplied cTicket, using sibling helper methods of the partial OracleLib
 * class. Each public method returns true on success; otherwise it returns false and reports
 * through the errorMessage and errorCode refs, so callers must check the bool before using the
 * ticket. Both sale paths first count rows in v_smart_vendite for the id and refuse if any exist.
 * They then run one joined query, copy its fields and let helpers add currency, VAT, seat order,
 * complementary services and LTA data, in that order. The void path instead checks the ticket logs
 * through connWtic, reverts the sale and reloads its LTA row.
 */
using System;
using System.Linq;
using System.Text;
using Priradex.Data;
using Priradex.Data.oracle;
using SealsServer.Models;
using SealsServer.Utility;

namespace SealsServer.Oracle
{
    public partial class OracleLib
    {
        /// <summary>
        /// Fills ticket for a new sale of idvend. It returns false with errorCode -100 when
        /// v_smart_vendite already counts a row for the id, and -70 when the joined sale query
        /// finds nothing. Otherwise a false return carries whatever the failing helper set. Money
        /// fields are integer hundredths, because the query multiplies prices by 100.
        /// </summary>
        public bool getTicketSellData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage,
            ref int errorCode)
        {
            // Divisor returned by GetImpostaIntrattenimenti; it stays 0 on the "S" branch, where
            // it is never read.
            var ImpostaSugliIntrattenimenti = (double)0;
            var n = 0;
            errorMessage = "";
            errorCode = 0;
            var s = new StringBuilder();
            s.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");

            var sql = s.ToString();
            try
            {
                var oParam = new clsParameters(":idvend", idvend);
                var rst = (CRecordSetOracle) conn.ExecuteQuery(sql, oParam);

                // count(*) yields exactly one row, so the loop runs once and n keeps that count.
                while (!rst.EOF)
                {
                    n = int.Parse(rst.Fields("nticket").Value.ToString());
                    rst.MoveNext();
                }

                rst.Close();
            }
            catch (Exception ex)
            {
                // Failures of this first query are logged and returned through errorMessage, with
                // errorCode still 0.
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // Any existing row for idvend in v_smart_vendite means the sale is already recorded,
            // so a second sale is refused with -100.
            if (n > 0)
            {
                errorMessage = "Biglietto gia venduto";
                errorCode = -100;
                return false;
            }

            s = new StringBuilder();
            // Prices come back multiplied by 100, so 8.50 becomes 850 and int.Parse can read it.
            // supplemento picks dir_prev for tipo 'V', dir_internet for 'K' or 'I', dir_pren for
            // 'P', and dir_prev for anything else. Only calendar rows with modifica -1 or 0, the
            // package entry with progr 1 and tickets whose fine_validita is null or still in the
            // future are joined.
            s.Append(" select")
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
           .Append(" b.dir_prev*100 as dir_prev,")
           .Append(" b.dir_pren*100 as dir_pren,")
           .Append(" b.dir_internet*100 as dir_internet,")
           .Append(
                " decode(v.tipo, 'V', dir_prev*100, 'K', dir_internet*100, 'I', dir_internet*100, 'P', dir_pren*100, dir_prev*100) as supplemento")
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

            sql = s.ToString();

            try
            {
                var oParam = new clsParameters(":idvend", idvend);

                var rst = (CRecordSetOracle) conn.ExecuteQuery(sql, oParam);
                // An empty result means the id has no valid joined sale, for example because its
                // ticket type has expired or its calendar row is filtered out; this is reported as
                // -70.
                if (rst.EOF)
                {
                    rst.Close();
                    errorMessage = "No Ticket, from IdVend";
                    errorCode = -70;
                    return false;
                }

                // Each row overwrites the same ticket and reruns the per-row helpers, so if
                // several rows come back the last one wins.
                while (!rst.EOF)
                {
                    ticket.IdVend = idvend;
                    ticket.IdCalend = int.Parse(rst.Fields("idcalend").Value.ToString());
                    ticket.IdPosto = rst.Fields("idposto").Value.ToString();
                    ticket.TipoEvento = rst.Fields("te").Value.ToString();
                    ticket.SpettacoloIntrattenimento = rst.Fields("si").Value.ToString();

                    // Helpers return values through the setter lambda. A false return stops the
                    // method with the helper's message and code, and leaves ticket only partly
                    // filled.
                    if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode))
                        return false;

                    ticket.CFOrganizzatore = rst.Fields("organizzatore").Value.ToString();

                    // Sets an initial taxable amount; both sub-branches of the non-"S" case below
                    // overwrite it.
                    if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode))
                        return false;


                    // Fixed values for a plain sale: title kind "T", IvaPreassolta "N" (the card
                    // path uses "B"), a blank void flag and no referenced voided number.
                    ticket.TitoloAbbonamento = "T";

                    ticket.IvaPreassolta = "N";

                    ticket.AnnullamentoTitolo = " ";

                    ticket.NumProgRifAnnullati = 0;

                    // Emission time is the database sysdate read by the query, not the stored
                    // v.data_emi. The emission date, time and log-file date strings are all cut
                    // from this one value, so they always agree.
                    ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rst.Fields("DataEmi").Value.ToString());

                    ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");

                    ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");

                    // The event date and time strings are likewise cut from calendario's data_ora,
                    // in the same yyyyMMdd and HHmm formats.
                    ticket.DataOraEvento = DateTime.Parse(rst.Fields("DataOra").Value.ToString());

                    ticket.DataEvento = ticket.DataOraEvento.Value.ToString("yyyyMMdd");

                    ticket.OraEvento = ticket.DataOraEvento.Value.ToString("HHmm");



                    ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");


                    ticket.CodiceLocale = rst.Fields("codice_locale").Value.ToString();



                    // Keeps the raw odp value; "00" is resolved per seat further down.
                    ticket.OrdineDiPosto = rst.Fields("odp").Value.ToString();

                    ticket.TipoTitolo = rst.Fields("tipo_titolo").Value.ToString();

                    ticket.IdSala = int.Parse(rst.Fields("idsala").Value.ToString());

                    ticket.IdBiglietto = int.Parse(rst.Fields("idbiglietto").Value.ToString());

                    // Blank fixed-width fields: 30 spaces here, and 8 and 3 spaces for the void
                    // fields below.
                    ticket.CausaleOmaggioRiduzioneTitolo = new string (' ',30);

                    ticket.TitoloEvento = rst.Fields("titolofilm").Value.ToString();

                    // Looked up by sale id; a failure ends the sale like any other helper failure.
                    if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value,ticket.IdVend, ref errorMessage, ref errorCode))
                        return false;

                    // prezzo_lordo is already in hundredths. For a zero price, the non-"S" branch
                    // replaces it only for the calculation and then sets it back to 0.
                    ticket.CorrispettivoPerTitoloAbbonamento = int.Parse(rst.Fields("prezzo_lordo").Value.ToString());


                    // When si is "S", the ticket VAT comes straight from the row and the fee VAT
                    // is derived from GetIvaSupplemento's rate. For any other value, both VAT
                    // amounts are derived from the entertainment-tax divisor.
                    if (ticket.SpettacoloIntrattenimento.Equals("S"))
                    {
                        ticket.CorrispettivoPrevendita = int.Parse(rst.Fields("supplemento").Value.ToString());
                        ticket.IVARelativaImportoTitolo = int.Parse(rst.Fields("iva").Value.ToString());
                        if (!GetIvaSupplemento(conn, value => ticket.iva_supplemento = value, ticket.IdCalend, ref errorMessage, ref errorCode))
                        { // se non recupera iva supplemento accettiamo 0 come valore
                        }

                        // For event types other than "71", the fee VAT is split out of the gross
                        // fee. With a fee of 150 and a rate of 22: 150 - 150*100/122 = 27.05,
                        // rounded to 27. With type "71", IVARelativaPrevendita is not set here.
                        if (!ticket.TipoEvento.Equals("71"))
                            ticket.IVARelativaPrevendita =(int)Math.Round(ticket.CorrispettivoPrevendita -
                                                      ticket.CorrispettivoPrevendita * 100d / (ticket.iva_supplemento + 100));
                    }
                    else //caso DIVERSO DA "S"
                    {
                        ticket.IdBiglietto = int.Parse(rst.Fields("idbiglietto").Value.ToString());

                        double IvaIntrattenimento = 0;
                        // The event's VAT rate, used as a percentage below, is read by calendar
                        // id.
                        if (!getIvaIntrattenimento(conn, value => IvaIntrattenimento = value, ticket.IdCalend, ref errorMessage, ref errorCode))
                            return false;

                        // A VAT rate of 0 from the event falls back to the default rate for the
                        // event type, and the tax divisor below is computed with the rate used.
                        if (IvaIntrattenimento == 0)
                        {
                            if (!GetIvaDefault(conn, value => IvaIntrattenimento = value, ticket.TipoEvento, ref errorMessage, ref errorCode))
                                return false;
                        }

                        // The divisor depends on the event type and on the VAT rate chosen above,
                        // including the default fallback.
                        if (!GetImpostaIntrattenimenti(conn, value => ImpostaSugliIntrattenimenti = value, ticket.TipoEvento, IvaIntrattenimento, ref errorMessage, ref errorCode))
                            return false;

                        // A zero price marks a complimentary ticket. Its nominal amount comes from
                        // getImportoOmaggioIntrattenimento and drives the VAT split. Price and
                        // taxable amount are then set back to 0, so only the two VAT fields keep
                        // the result.
                        if (ticket.CorrispettivoPerTitoloAbbonamento == 0)
                        {
                            ticket.CorrispettivoPrevendita =
                                int.Parse(rst.Fields("supplemento").Value.ToString());


                            // clone supplemento preso dalla query iniziale
                            if (!getImportoOmaggioIntrattenimento(conn,
                                value => ticket.CorrispettivoPerTitoloAbbonamento = value, ticket.IdBiglietto,
                                ticket.TipoTitolo, ref errorMessage, ref errorCode))
                                return false;

                            double x = 0;
                            double y = 0;

                            // Math.Round uses banker's rounding, so 820.5 becomes 820. Example: an
                            // amount of 1000 and a divisor of 1.22 give x = round(819.67) = 820.
                            x = Math.Round(ticket.CorrispettivoPerTitoloAbbonamento / ImpostaSugliIntrattenimenti);
                            y = Math.Round(ticket.CorrispettivoPrevendita / ImpostaSugliIntrattenimenti);

                            // Both parts are already whole numbers, so the casts drop nothing.
                            // This sum is overwritten with 0 a few lines below.
                            ticket.ImponibilePerImpostaIntrattenimenti = (int)x + (int)y;

                            // With a rate of 22 and x = 820, the VAT is round(180.4) = 180; with y
                            // = 82, the fee VAT is round(18.04) = 18.
                            ticket.IVARelativaImportoTitolo =
                                (int)Math.Round(x * IvaIntrattenimento / 100);

                            ticket.IVARelativaPrevendita =
                                (int)Math.Round(y * IvaIntrattenimento / 100);


                            // Restores the zero price the ticket was read with, after its nominal
                            // amount has served the VAT calculation.
                            ticket.CorrispettivoPerTitoloAbbonamento = 0;
                            ticket.ImponibilePerImpostaIntrattenimenti = 0;
                        }
                        else
                        {
                            // Paying ticket: the same split as the complimentary case, but the
                            // price and taxable amount are kept.
                            ticket.CorrispettivoPrevendita = int.Parse(rst.Fields("supplemento").Value.ToString());


                            double x = 0;
                            double y = 0;
                            // Price 1000, fee 100, divisor 1.22 and rate 22 give x = 820 and y =
                            // 82, so taxable 902, ticket VAT 180 and fee VAT 18.
                            x = Math.Round(ticket.CorrispettivoPerTitoloAbbonamento / ImpostaSugliIntrattenimenti);
                            y = Math.Round(ticket.CorrispettivoPrevendita / ImpostaSugliIntrattenimenti);

                            ticket.ImponibilePerImpostaIntrattenimenti = (int)x + (int)y;
                            ticket.IVARelativaImportoTitolo = (int)Math.Round(x * IvaIntrattenimento / 100);
                            ticket.IVARelativaPrevendita = (int)Math.Round(y * IvaIntrattenimento / 100);
                        }
                    }

                    // After either branch, a zero price with a title type starting with "S" forces
                    // the ticket VAT to 0. An empty TipoTitolo makes Substring throw, and the
                    // outer catch turns that into false.
                    if (ticket.CorrispettivoPerTitoloAbbonamento == 0 && ticket.TipoTitolo.Substring(0, 1) == "S")
                        ticket.IVARelativaImportoTitolo = 0;


                    ticket.CodiceCartaOriginaleAnnullato = new string (' ', 8);

                    ticket.CausaleAnnullamento = new string (' ', 3);

                    // Starts from the hall's total seats; when the seat order has to be looked up,
                    // the sector capacity replaces it.
                    ticket.CapienzaSettore = int.Parse(rst.Fields("nposti").Value.ToString());

                    // se odp e' vuoto lo corregge come da documento IT17_1 SEALS-SPECIFICHE-TECNICHE_1.0.pdf cap 8.9.3.1
                    if (ticket.OrdineDiPosto.Equals("00"))
                    {
                        // Resolves the seat order from hall and seat, then the capacity for that
                        // order. Either lookup failing, or a capacity of 0, ends the sale with
                        // false.
                        if (!GetOrdineDiPosto(conn, value => ticket.OrdineDiPosto = value, ticket.IdSala, ticket.IdPosto, ref errorMessage, ref errorCode))
                            return false;

                        if (!GetCapienzaSettore(conn, value => ticket.CapienzaSettore = value, ticket.IdSala, ticket.OrdineDiPosto,
                            ref errorMessage, ref errorCode) || ticket.CapienzaSettore == 0)
                            return false;
                    }

                    // Complementary services are loaded into ticket by sale id on every row pass.
                    if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
                        return false;

                    rst.MoveNext();
                }

                // After the rows are read, the remaining steps run once, in this order: prestampa,
                // LTA defaults, access-opening data and identification-support data, then
                // VerificaDatiLTA last over the filled ticket.
                rst.Close();

                if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode))
                    return false;

                if (!ImpostaDatiLTA(conn, ticket, ref errorMessage, ref errorCode))
                    return false;

                if (!GetDatiAperturaAccessiLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
                    return false;

                if (!GetDatiSupportoIndentificazioneLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
                    return false;

                if (!VerificaDatiLTA(conn, ticket, ref errorMessage, ref errorCode))
                    return false;

                return true;
            }
            catch (Exception ex)
            {
                // Errors from the second stage are not logged, only returned through errorMessage;
                // errorCode keeps whatever was set before the throw.
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Prepares ticket for voiding sale idvend. It checks the v_smart_vendite count, requires a
        /// sold log row and no voided log row, reverts the sale and reloads its original LTA row.
        /// Each refusal returns false with errorMessage set when this code knows the reason.
        /// </summary>
        public bool getTicketVoidData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage,
            ref int errorCode)
        {
            var ImpostaSugliIntrattenimenti = (double)0;
            var n = 0;
            errorMessage = "";
            errorCode = 0;
            var s = new StringBuilder();
            s.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");

            var sql = s.ToString();
            try
            {
                var oParam = new clsParameters(":idvend", idvend);
                var rst = (CRecordSetOracle) conn.ExecuteQuery(sql, oParam);

                while (!rst.EOF)
                {
                    n = int.Parse(rst.Fields("nticket").Value.ToString());
                    rst.MoveNext();
                }

                rst.Close();
            }
            catch (Exception ex)
            {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // Unlike the sale checks, a count of 0 or 1 passes; only more than one row is refused,
            // with -100.
            if (n > 1)
            {
                errorMessage = "Biglietto gia annullato";
                errorCode = -100;
                return false;
            }

            try
            {
                // getLogRow uses connWtic, not conn, and fills ticket from the log of sold
                // records. A false return or zero rows refuses the void; the "not found" message
                // is set only for zero rows, otherwise the helper's message stands.
                if (!getLogRow(connWtic, ticket, RequestTypeFromLog.IDVEND_VENDUTO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode)
                    || ticket.rowCount == 0)
                {
                    if (ticket.rowCount == 0)
                    {
                        errorMessage = "Biglietto da annullare non trovato";
                    }
                    return false;
                }

                // A separate cTicket keeps the voided-record lookup from overwriting the sold data
                // just loaded. Any row found there means the ticket was voided before.
                var TicketAnnullatoLog = new cTicket();
                if (!getLogRow(connWtic, TicketAnnullatoLog, RequestTypeFromLog.IDVEND_ANNULLATO, 0, idvend, "", "", 0,
                        ref errorMessage, ref errorCode)
                    || TicketAnnullatoLog.rowCount > 0)
                {

                    if (TicketAnnullatoLog.rowCount > 0)
                    {
                        errorMessage = "Biglietto gia' annullato in precedenza";
                    }
                    return false;
                }

                // _revertVoidTicket works on the ticket loaded from the log; if it fails without a
                // message, a generic one is supplied.
                if (!_revertVoidTicket(conn, ticket, ref errorMessage, ref errorCode))
                {
                    if (String.IsNullOrEmpty(errorMessage))
                        errorMessage = "Impossibile fare il revert del biglietto da annullare";
                    return false;

                }

                // Prima di creare il titolo di annullamento devo comunque riottenere il LTA originale
                if (!getLtaRow(connWtic, ticket, RequestTypeFromLog.IDVEND, 0, 0,
                        ticket.IdVend, "", "", 0, ref errorMessage, ref errorCode))
                {
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Fills ticket for a sale made against a subscription card. It uses the same duplicate
        /// check and flow as getTicketSellData, but the row must also match smart_tessere on idtex
        /// and codiceAbbonamento. The card's figurative amounts take the place of the sale path's
        /// VAT calculation.
        /// </summary>
        public bool getTexSellData(CConnectionOracle conn, long idvend, long idtex, string codiceAbbonamento,
            cTicket ticket, ref string errorMessage, ref int errorCode)
        {

            var n = 0;
            errorMessage = "";
            errorCode = 0;
            var s = new StringBuilder();
            s.Append("select")
                .Append(" count(*) as nticket")
                .Append(" from v_smart_vendite")
                .Append(" where")
                .Append(" idvend = :idvend");

            var sql = s.ToString();
            try
            {
                var oParam = new clsParameters(":idvend", idvend);
                var rst = (CRecordSetOracle)conn.ExecuteQuery(sql, oParam);

                while (!rst.EOF)
                {
                    n = int.Parse(rst.Fields("nticket").Value.ToString());
                    rst.MoveNext();
                }

                rst.Close();
            }
            catch (Exception ex)
            {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // Same refusal as a plain sale: any counted row for idvend gives -100.
            if (n > 0)
            {
                errorMessage = "Biglietto gia venduto";
                errorCode = -100;
                return false;
            }

            s = new StringBuilder();
            // Same joins and filters as the plain sale query, plus smart_tessere, which is
            // restricted only by :idtex and :codice_abbonamento. rateo and iva_rateo are scaled by
            // 100 like the prices.
            s.Append(" select")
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
           .Append(" st.numero_eventi,")
           .Append(" st.rateo * 100 as rateo,")
           .Append(" st.iva_rateo * 100 as iva_rateo,")
           .Append(" st.cf_organizzatore,")
           .Append(" st.codice_abbonamento,")
           .Append(" st.num_prog_abb")
           .Append(" from vendite v, smart_tessere st, calendario c, pacchetto p, sale s, biglietto b, tipo_biglietto t")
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
           .Append(" v.idvend = :idvend")
           .Append(" and")
           .Append(" st.idtex = :idtex")
           .Append(" and")
           .Append(" st.codice_abbonamento = :codice_abbonamento");
            sql = s.ToString();

            try
            {
                // Three bind variables, matched by name to the placeholders in the query.
                var oParam = new clsParameters(":idvend", idvend);
                oParam.Add(new clsParameter(":idtex", idtex));
                oParam.Add(new clsParameter(":codice_abbonamento", codiceAbbonamento));
                var rst = (CRecordSetOracle)conn.ExecuteQuery(sql, oParam);
                // No row means the sale, card id and card code did not all match, reported as -70.
                if (rst.EOF)
                {
                    rst.Close();
                    errorMessage = "No Ticket, from IdVend, idTex, Codice Abbonamento, ";
                    errorCode = -70;
                    return false;
                }

                while (!rst.EOF)
                {
                    ticket.IdVend = idvend;
                    ticket.IdCalend = int.Parse(rst.Fields("idcalend").Value.ToString());
                    ticket.IdPosto = rst.Fields("idposto").Value.ToString();
                    ticket.TipoEvento = rst.Fields("te").Value.ToString();
                    ticket.SpettacoloIntrattenimento = rst.Fields("si").Value.ToString();
                    if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode))
                        return false;

                    ticket.CFOrganizzatore = rst.Fields("organizzatore").Value.ToString();

                    if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode))
                        return false;


                    ticket.TitoloAbbonamento = "T";

                    // IvaPreassolta is "B" here, where the plain sale uses "N".
                    ticket.IvaPreassolta = "B";

                    ticket.AnnullamentoTitolo = " ";

                    ticket.NumProgRifAnnullati = 0;

                    ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rst.Fields("DataEmi").Value.ToString());

                    ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");

                    ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");

                    ticket.DataOraEvento = DateTime.Parse(rst.Fields("DataOra").Value.ToString());

                    ticket.DataEvento = ticket.DataOraEvento.Value.ToString("yyyyMMdd");

                    ticket.OraEvento = ticket.DataOraEvento.Value.ToString("HHmm");



                    ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");


                    ticket.CodiceLocale = rst.Fields("codice_locale").Value.ToString();



                    ticket.OrdineDiPosto = rst.Fields("odp").Value.ToString();

                    ticket.TipoTitolo = rst.Fields("tipo_titolo").Value.ToString();

                    ticket.IdSala = int.Parse(rst.Fields("idsala").Value.ToString());

                    ticket.IdBiglietto = int.Parse(rst.Fields("idbiglietto").Value.ToString());

                    ticket.CausaleOmaggioRiduzioneTitolo = new string(' ', 30);

                    ticket.TitoloEvento = rst.Fields("titolofilm").Value.ToString();

                    if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value,
                        ticket.IdVend, ref errorMessage, ref errorCode))
                        return false;


                    // The number of enabled events and the figurative amount and VAT come from the
                    // card row; rateo and iva_rateo arrive in hundredths.
                    ticket.NumeroEventiAbilitati = int.Parse(rst.Fields("numero_eventi").Value.ToString());
                    ticket.CorrispettivoFigurativoTitoloAbbonamento = int.Parse(rst.Fields("rateo").Value.ToString());
                    ticket.IVAFigurativa = int.Parse(rst.Fields("iva_rateo").Value.ToString());


                    // A card sale carries no fee here, so the fee and its VAT are set to 0.
                    ticket.CorrispettivoPrevendita = 0;

                    ticket.IVARelativaPrevendita = 0;

                    // cf_organizzatore, codice_abbonamento and num_prog_abb come from the card
                    // row, separately from CFOrganizzatore, which was read from calendario above.
                    ticket.CodiceFiscaleOrganizzatore = rst.Fields("cf_organizzatore").Value.ToString();
                    ticket.CodiceAbbonamentoFigurativo = rst.Fields("codice_abbonamento").Value.ToString();
                    ticket.NumeroProgressivoAbbonamentoFigurativo = int.Parse(rst.Fields("num_prog_abb").Value.ToString());

                    ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);


                    ticket.CausaleAnnullamento = new string(' ', 3);

                    ticket.CapienzaSettore = int.Parse(rst.Fields("nposti").Value.ToString());

                    // Same "00" seat-order and capacity resolution as the plain sale path.
                    if (ticket.OrdineDiPosto.Equals("00"))
                    {
                        if (!GetOrdineDiPosto(conn, value => ticket.OrdineDiPosto = value, ticket.IdSala, ticket.IdPosto, ref errorMessage, ref errorCode))
                            return false;

                        if (!GetCapienzaSettore(conn, value => ticket.CapienzaSettore = value, ticket.IdSala, ticket.OrdineDiPosto,
                            ref errorMessage, ref errorCode) || ticket.CapienzaSettore == 0)
                            return false;
                    }

                    if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
                        return false;

                    rst.MoveNext();
                }

                // The post-loop steps run in the same order as in getTicketSellData, ending with
                // VerificaDatiLTA.
                rst.Close();

                if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage,
                    ref errorCode))
                    return false;

                if (!ImpostaDatiLTA(conn, ticket, ref errorMessage, ref errorCode))
                    return false;

                if (!GetDatiAperturaAccessiLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
                    return false;

                if (!GetDatiSupportoIndentificazioneLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
                    return false;

                if (!VerificaDatiLTA(conn, ticket, ref errorMessage, ref errorCode))
                    return false;

                return true;
            }
            catch (Exception ex)
            {
                // As in the sale path, exceptions in this stage are not logged, only returned
                // through errorMessage.
                errorMessage = ex.Message;
                return false;
            }
        }
    }
}
