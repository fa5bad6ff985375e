/*
 * Builds the cTicket data needed to seal a sale or a void of two kinds of title: a tex-linked
 * ticket (TitoloAbbonamento "T") and a carnet (TitoloAbbonamento "A"). It uses the Oracle
 * connection passed in, plus the connWtic connection for log and LTA rows. Each method first
 * counts rows for the idvend in a sales view or table to reject a repeated operation. It then
 * either reads the sale details into the ticket and fills derived fields through lookup helpers,
 * or checks the sale and void log rows and reverts the void. Helpers receive setter lambdas or the
 * ticket itself and report through the same ref errorMessage and errorCode, and a false return
 * stops the chain at the first failing step with the ticket partly filled.
 */
using Newtonsoft.Json;
using System;
using System.Text;
using SealsServer.Models;
using SealsServer.Utility;
using Priradex.Data;
using Priradex.Data.oracle;


namespace SealsServer.Oracle
{
    public partial class OracleLib
    {
        /// <summary>
        /// Fills ticket for selling a tex-linked ticket. It refuses an idvend already in
        /// v_smart_vendite, then reads the sale joined with calendar, package, hall, ticket type
        /// and the tex row selected by idtex and codiceAbbonamento. It then completes seat,
        /// complementary services, preprint and LTA data. It returns true only when every step
        /// succeeds; errorCode is -100 for a repeated sale and -70 for an empty detail query,
        /// otherwise whatever the failing helper set.
        /// </summary>
        public bool getTexReSellData(CConnectionOracle conn, Int64 idvend, Int64 idtex, string codiceAbbonamento, cTicket ticket, ref string errorMessage, ref int errorCode)
        {
            // Count of existing sale rows for idvend; it stays 0 if the count query yields no row.
            int n = 0;
            // Reset so that a successful call ends with an empty message and code 0, even if the
            // caller passed leftover values.
            errorMessage = "";
            errorCode = 0;

            StringBuilder queryString = new StringBuilder();
            queryString.Append("select")
            .Append(" count(*) as nticket")
            .Append(" from v_smart_vendite")
            .Append(" where")
            .Append(" idvend = :idvend")
            ;

            string stringaQuery = queryString.ToString();
            try
            {
                // idvend is bound as the :idvend parameter rather than placed into the SQL text.
                clsParameters parameters = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(stringaQuery, parameters);

                // count(*) produces one row, so the loop reads it once; if more rows came, the
                // last one would win.
                while (!rs.EOF)
                {
                    n = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception ex)
            {
                // Query failures are logged and returned with errorCode still 0, which separates
                // them from the -100 and -70 rule failures.
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // Any row at all, even a single one, means this idvend was already sold, so the sale
            // is refused with -100.
            if (n > 0)
            {
                errorMessage = "Biglietto gia venduto";
                errorCode = -100;
                return false;
            }

            queryString = new StringBuilder();
            queryString.Append(" select")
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

            .Append(" from v_vendite v, v_smart_tessere st, calendario c, pacchetto p, sale s, biglietto b, tipo_biglietto t")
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
            .Append(" st.codice_abbonamento = :codice_abbonamento")
            ;
            stringaQuery = queryString.ToString();

            try
            {
                clsParameters parameters = new clsParameters(":idvend", idvend);
                parameters.Add(new clsParameter(":idtex", idtex));
                parameters.Add(new clsParameter(":codice_abbonamento", codiceAbbonamento));
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(stringaQuery, parameters);
                // No joined row means -70 before the ticket is touched. This covers a wrong idtex
                // or code, a ticket type whose fine_validita has passed, or a calendar row with
                // modifica outside -1..0.
                if (rs.EOF)
                {
                    rs.Close();
                    errorMessage = "No Ticket, from IdVend, idTex, Codice Abbonamento, ";
                    errorCode = -70;
                    return false;
                }

                // Each row overwrites the same ticket fields and repeats the helper calls, so with
                // several rows the values of the last one remain.
                while (!rs.EOF)
                {
                    ticket.IdVend = idvend;
                    ticket.IdCalend = Int32.Parse(rs.Fields("idcalend").Value.ToString());
                    ticket.IdPosto = rs.Fields("idposto").Value.ToString();
                    ticket.TipoEvento = rs.Fields("te").Value.ToString();
                    ticket.SpettacoloIntrattenimento = rs.Fields("si").Value.ToString();
                    // The helper hands its result to the lambda, which stores it on the ticket; a
                    // false return propagates with the helper's message and code.
                    if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode)) return false;
                    ticket.CFOrganizzatore = rs.Fields("organizzatore").Value.ToString();
                    if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode)) return false;

                    // Fixed markers for this title kind: "T", IVA flag "B", a single blank for not
                    // cancelled, and no referenced cancelled number.
                    ticket.TitoloAbbonamento = "T";
                    ticket.IvaPreassolta = "B";
                    ticket.AnnullamentoTitolo = " ";
                    ticket.NumProgRifAnnullati = 0;
                    // DataEmi is the database sysdate at query time rather than the stored
                    // data_emi, so emission date, emission time and LogFileDate describe when this
                    // data is prepared. DateTime.Parse reads the provider's text with the current
                    // culture.
                    ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("DataEmi").Value.ToString());
                    // "yyyyMMdd" gives eight digits and "HHmm" a four-digit 24-hour time; for
                    // example, 09:05 becomes "0905".
                    ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
                    ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");

                    // DataOraEvento is nullable, hence .Value when the event date and time strings
                    // are built from it.
                    ticket.DataOraEvento = DateTime.Parse(rs.Fields("DataOra").Value.ToString());
                    ticket.DataEvento = ticket.DataOraEvento.Value.ToString("yyyyMMdd");
                    ticket.OraEvento = ticket.DataOraEvento.Value.ToString("HHmm");
                    ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");

                    ticket.CodiceLocale = rs.Fields("codice_locale").Value.ToString();
                    ticket.OrdineDiPosto = rs.Fields("odp").Value.ToString();
                    ticket.TipoTitolo = rs.Fields("tipo_titolo").Value.ToString();
                    ticket.IdSala = Int32.Parse(rs.Fields("idsala").Value.ToString());
                    ticket.IdBiglietto = Int32.Parse(rs.Fields("idbiglietto").Value.ToString());

                    // Blank-filled to fixed widths: 30 characters here, and 8 and 3 for the
                    // cancellation fields below.
                    ticket.CausaleOmaggioRiduzioneTitolo = new string(' ', 30);
                    ticket.TitoloEvento = rs.Fields("titolofilm").Value.ToString();

                    // Looked up per sale by IdVend, which was set at the top of the loop.
                    if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                    ticket.NumeroEventiAbilitati = Int32.Parse(rs.Fields("numero_eventi").Value.ToString());

                    // The query multiplied rateo and iva_rateo by 100, so these values are in
                    // hundredths; a rateo of 12.50 arrives as 1250. Int32.Parse accepts only whole
                    // numbers, so a value with a fractional part throws, and the outer catch
                    // returns its message.
                    ticket.CorrispettivoFigurativoTitoloAbbonamento = Int32.Parse(rs.Fields("rateo").Value.ToString());
                    ticket.IVAFigurativa = Int32.Parse(rs.Fields("iva_rateo").Value.ToString());

                    // The tex path sets both presale amounts to zero instead of reading them.
                    ticket.CorrispettivoPrevendita = 0;
                    ticket.IVARelativaPrevendita = 0;
                    ticket.CodiceFiscaleOrganizzatore = rs.Fields("cf_organizzatore").Value.ToString();
                    ticket.CodiceAbbonamentoFigurativo = rs.Fields("codice_abbonamento").Value.ToString();
                    ticket.NumeroProgressivoAbbonamentoFigurativo = Int32.Parse(rs.Fields("num_prog_abb").Value.ToString());

                    ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);
                    ticket.CausaleAnnullamento = new string(' ', 3);

                    // The hall's nposti is the default capacity; it is replaced only in the "00"
                    // case below.
                    ticket.CapienzaSettore = Int32.Parse(rs.Fields("nposti").Value.ToString());
                    // An order of seat "00" on the hall row is resolved from the seat. First the
                    // order is looked up for IdSala and IdPosto, then the capacity of that sector,
                    // which must come back nonzero or the method returns false.
                    if (ticket.OrdineDiPosto.Equals("00")) {
                        if (!GetOrdineDiPosto(conn, value => ticket.OrdineDiPosto = value, ticket.IdSala, ticket.IdPosto, ref errorMessage, ref errorCode)) return false;
                        if (!GetCapienzaSettore(conn, value => ticket.CapienzaSettore = value, ticket.IdSala, ticket.OrdineDiPosto, ref errorMessage, ref errorCode) || ticket.CapienzaSettore == 0) return false;
                    }

                    // Receives the ticket itself, so the helper may set several fields at once.
                    if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                    rs.MoveNext();
                }
                rs.Close();

                // Runs once after the loop, on the IdVend of the sale.
                if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                // The LTA order matters: base LTA data is set first, then access-opening and
                // identification-support data for the sale are added, and VerificaDatiLTA checks
                // the combined result last.
                if (!ImpostaDatiLTA(conn, ticket, ref errorMessage, ref errorCode)) return false;
                if (!GetDatiAperturaAccessiLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                if (!GetDatiSupportoIndentificazioneLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                if (!VerificaDatiLTA(conn, ticket, ref errorMessage, ref errorCode)) return false;

                return true;
            }
            catch (Exception ex)
            {
                // Failures here, including Int32.Parse and DateTime.Parse errors, return the
                // exception message. errorCode keeps whatever value was last set, which is 0 if no
                // helper changed it.
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Prepares ticket for voiding a tex-linked ticket. It checks the sale count, loads the
        /// original sale's log row into ticket and confirms that no void log row exists. It then
        /// reverts the void through _revertVoidTicket and finally loads the LTA row for the sale.
        /// </summary>
        public bool getTexVoidData(CConnectionOracle conn, Int64 idvend, Int64 idtex, string codiceAbbonamento, cTicket ticket, ref string errorMessage, ref int errorCode)
        {
            int n = 0;
            errorMessage = "";
            errorCode = 0;

            StringBuilder queryString = new StringBuilder();
            queryString.Append("select")
            .Append(" count(*) as nticket")
            .Append(" from v_smart_vendite")
            .Append(" where")
            .Append(" idvend = :idvend")
            ;
            
            string stringaQuery = queryString.ToString();
            try
            {
                clsParameters parameters = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(stringaQuery, parameters);

                while (!rs.EOF)
                {
                    n = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception ex)
            {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // A single row is accepted here; only two or more are taken as an earlier void and
            // refused with -100. The sell methods refuse already at one row.
            if (n > 1) {
                errorMessage = "Biglietto gia annullato";
                errorCode = -100;
                return false;
            }

            try
            {
                // The sale log row fills ticket and sets rowCount. When getLogRow itself fails,
                // its own message is kept. When it succeeds with zero rows, the not-found message
                // is set, and errorCode stays as getLogRow left it.
                if (!getLogRow(connWtic, ticket, RequestTypeFromLog.IDVEND_VENDUTO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || ticket.rowCount == 0)
                {
                    if (ticket.rowCount == 0)
                    {
                        errorMessage = "Biglietto da annullare non trovato";
                    }
                    return false;
                }

                // A separate scratch ticket receives the void lookup, so the sale data already
                // loaded into ticket is not overwritten.
                cTicket t = new cTicket();
                // The rule is inverted here: any void row found (rowCount above 0) means the title
                // was voided before.
                if (!getLogRow(connWtic, t, RequestTypeFromLog.IDVEND_ANNULLATO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || t.rowCount > 0)
                {
                    if (t.rowCount > 0)
                    {
                        errorMessage = "Biglietto gia' annullato in precedenza";
                    }
                    return false;
                }

                // A fallback message is set only when the helper failed without writing one.
                if (!_revertVoidTicket(conn, ticket, ref errorMessage, ref errorCode))
                {
                    if (String.IsNullOrEmpty(errorMessage)) errorMessage = "Impossibile fare il revert del biglietto da annullare";
                    return false;
                }

                // Loads the LTA row by ticket.IdVend as it stands after the log lookup.
                if (!getLtaRow(connWtic, ticket, RequestTypeFromLog.IDVEND, 0, 0, ticket.IdVend, "", "", 0, ref errorMessage, ref errorCode))
                {
                    return false;
                }

                return true;
            }
            catch (System.Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Fills ticket for selling a carnet. It refuses an idvend already present in
        /// smart_vendite, reads the smart_tessere row for it, and fills amounts, validity and
        /// progressive numbers. When the row carries an entertainment rateo, it recomputes the
        /// entertainment taxable base and IVA. It then adds complementary services and preprint
        /// data; unlike the tex sale, no LTA data is set or checked.
        /// </summary>
        public bool getCarnetSellData(CConnectionOracle conn, Int64 idvend, cTicket ticket, ref string errorMessage, ref int errorCode)
        {
            int n = 0;
            errorMessage = "";
            errorCode = 0;

            StringBuilder queryString = new StringBuilder();
            queryString.Append("select")
            .Append(" count(*) as nticket")
            .Append(" from smart_vendite")
            .Append(" where")
            .Append(" idvend = :idvend")
            ;

            string stringaQuery = queryString.ToString();
            try
            {
                clsParameters parameters = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(stringaQuery, parameters);

                while (!rs.EOF)
                {
                    n = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception ex)
            {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // The carnet sale check counts the smart_vendite table, and any row refuses the sale
            // with -100.
            if (n > 0)
            {
                errorMessage = "Abbonamento gia venduto";
                errorCode = -100;
                return false;
            }

            queryString = new StringBuilder();
            queryString.Append(" select")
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
            .Append(" from smart_tessere st")
            .Append(" where")
            .Append(" st.idvend = :idvend")
            ;

            stringaQuery = queryString.ToString();

            try
            {
                clsParameters parameters = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(stringaQuery, parameters);
                // No smart_tessere row for the idvend ends the call with -70.
                if (rs.EOF)
                {
                    rs.Close();
                    errorMessage = "No Ticket Abbonamento, from IdVend ";
                    errorCode = -70;
                    return false;
                }

                while (!rs.EOF)
                {
                    ticket.IdVend = idvend;
                    // The value from this lookup is replaced by "I" below when an entertainment
                    // rateo is present.
                    if (!GetSpettacoloIntrattenimento(conn, value => ticket.SpettacoloIntrattenimento = value, ref errorMessage, ref errorCode)) return false;
                    if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode)) return false;
                    // This base is overwritten below when RateoPerImponibileIntrattenimenti is
                    // positive.
                    if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode)) return false;

                    ticket.TitoloAbbonamento = "A";
                    // Unlike the tex path, the IVA flag comes from the row's tipo_iva column.
                    ticket.IvaPreassolta = rs.Fields("tipo_iva").Value.ToString();
                    ticket.IdPosto = "";
                    ticket.AnnullamentoTitolo = " ";
                    ticket.NumProgRifAnnullati = 0;
                    ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("DataEmi").Value.ToString());
                    ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
                    ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");

                    ticket.TipoTurno = rs.Fields("tipo_turno").Value.ToString();
                    ticket.NumeroEventiAbilitati = Int32.Parse(rs.Fields("numero_eventi").Value.ToString());
                    // The validita column is read twice: as a DateTime for the expiry, and as the
                    // eight-digit "yyyymmdd" string for the validity limit.
                    ticket.DataScadenzaAbbonamento = DateTime.Parse(rs.Fields("scadenza_abbonamento").Value.ToString());
                    ticket.DataLimiteValidita = rs.Fields("validita").Value.ToString();
                    ticket.CodiceAbbonamento = rs.Fields("codice_abbonamento").Value.ToString();
                    ticket.CFOrganizzatore = rs.Fields("cf_organizzatore").Value.ToString();
                    ticket.NumeroProgressivoAbbonamento = Int32.Parse(rs.Fields("num_prog_abb").Value.ToString());
                    // These amounts were multiplied by 100 in the query and arrive in hundredths,
                    // as on the tex path.
                    ticket.RateoPerEvento = Int32.Parse(rs.Fields("rateo").Value.ToString());
                    ticket.IVARelativaRateo = Int32.Parse(rs.Fields("iva_rateo").Value.ToString());
                    ticket.RateoPerImponibileIntrattenimenti = Int32.Parse(rs.Fields("rateo_imp_intr").Value.ToString());
                    ticket.CausaleOmaggioRiduzioneAbbonamento = rs.Fields("causale_or").Value.ToString();
                    // An 11-space filler keeps the field at its fixed width; IdPosto and
                    // OrdineDiPosto are set empty on this path.
                    ticket.FillerAbbonamento = new string(' ', 11);
                    ticket.OrdineDiPosto = "";
                    ticket.TipoTitolo = rs.Fields("tipo_titolo").Value.ToString();
                    ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");

                    if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                    // Amounts are in hundredths; the two IVA values are replaced below in the
                    // entertainment case.
                    ticket.CorrispettivoPerTitoloAbbonamento = Int32.Parse(rs.Fields("corrispettivotitolo").Value.ToString());
                    ticket.CorrispettivoPrevendita = Int32.Parse(rs.Fields("corrispettivoprevendita").Value.ToString());
                    ticket.IVARelativaImportoTitolo = Int32.Parse(rs.Fields("ivatitolo").Value.ToString());
                    ticket.IVARelativaPrevendita = Int32.Parse(rs.Fields("ivaprevendita").Value.ToString());

                    // Entertainment case: it forces "I", looks up the event type by IdVend (cast
                    // to int) and the IVA rate, then splits the title and presale amounts into
                    // taxable bases by dividing by the tax factor.
                    if (ticket.RateoPerImponibileIntrattenimenti > 0)
                    {
                        ticket.SpettacoloIntrattenimento = "I";
                        if (!getTipoEventoAbbonamento(conn, value => ticket.TipoEvento = value, (int)ticket.IdVend, ref errorMessage, ref errorCode)) return false;
                        double IvaIntrattenimento = 0;
                        if (!getIvaIntrattenimento(conn, value => IvaIntrattenimento = value, ticket.IdCalend, ref errorMessage, ref errorCode)) return false;

                        // A zero IVA rate takes the event type's default before
                        // GetImpostaIntrattenimenti, so the tax factor and the two IVA amounts
                        // computed below use the same rate.
                        if (IvaIntrattenimento == 0)
                        {
                            if (!GetIvaDefault(conn, value => IvaIntrattenimento = value, ticket.TipoEvento, ref errorMessage, ref errorCode)) return false;
                        }
                        double ImpostaSugliIntrattenimenti = 0;
                        if (!GetImpostaIntrattenimenti(conn, value => ImpostaSugliIntrattenimenti = value, ticket.TipoEvento, IvaIntrattenimento, ref errorMessage, ref errorCode)) return false;

                        double rateoImpIntrattenimenti = 0;
                        double prevenditaImpIntrattenimenti = 0;

                        // Trace with a factor of 1.22 and a rate of 22: a title amount of 1220
                        // gives a base of 1000 and IVA round(1000*22/100) = 220. A presale of 122
                        // gives 100 and 22, and ImponibilePerImpostaIntrattenimenti becomes 1100.
                        // Math.Round rounds halves to even, so 12.5 becomes 12.
                        rateoImpIntrattenimenti = Math.Round((double)ticket.CorrispettivoPerTitoloAbbonamento / ImpostaSugliIntrattenimenti);
                        prevenditaImpIntrattenimenti = Math.Round((double)ticket.CorrispettivoPrevendita / ImpostaSugliIntrattenimenti);

                        ticket.ImponibilePerImpostaIntrattenimenti = (int)rateoImpIntrattenimenti + (int)prevenditaImpIntrattenimenti;
                        ticket.IVARelativaImportoTitolo = (int)Math.Round((double)rateoImpIntrattenimenti * IvaIntrattenimento / 100);
                        ticket.IVARelativaPrevendita = (int)Math.Round((double)prevenditaImpIntrattenimenti * IvaIntrattenimento / 100);
                    }
                    // Applied last, so a zero-price title whose TipoTitolo starts with "S" ends
                    // with IVA 0 whatever ivatitolo held. An empty TipoTitolo makes Substring
                    // throw, and the catch returns that message.
                    if (ticket.CorrispettivoPerTitoloAbbonamento == 0 && ticket.TipoTitolo.Substring(0, 1) == "S") ticket.IVARelativaImportoTitolo = 0;

                    ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);
                    ticket.CausaleAnnullamento = new string(' ', 3);

                    if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                    rs.MoveNext();
                }
                rs.Close();

                // Read once for the sale after all rows are processed.
                if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode)) return false;

                return true;
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Prepares ticket for voiding a carnet. It runs the same count and log checks as the tex
        /// void and, for TipoTurno "F", checks the event rateo rows in LTA before calling
        /// _revertVoidTicket. No LTA row is loaded afterwards.
        /// </summary>
        public bool getCarnetVoidData(CConnectionOracle conn, Int64 idvend, cTicket ticket, ref string errorMessage, ref int errorCode)
        {
            int n = 0;
            errorMessage = "";
            errorCode = 0;

            // This void check counts the v_smart_vendite view, while the carnet sale counts the
            // smart_vendite table.
            StringBuilder queryString = new StringBuilder();
            queryString.Append("select")
            .Append(" count(*) as nticket")
            .Append(" from v_smart_vendite")
            .Append(" where")
            .Append(" idvend = :idvend")
            ;

            string stringaQuery = queryString.ToString();
            try
            {
                clsParameters parameters = new clsParameters(":idvend", idvend);
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(stringaQuery, parameters);

                while (!rs.EOF)
                {
                    n = int.Parse(rs.Fields("nticket").Value.ToString());
                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception ex)
            {
                Logger.Error("EXCP: ", ex);
                errorMessage = ex.Message;
                return false;
            }

            // As in the tex void, a single row is accepted and two or more are refused as already
            // voided.
            if (n > 1)
            {
                errorMessage = "Abbonamento gia annullato";
                errorCode = -100;
                return false;
            }

            try
            {
                // Loads the sale log row into ticket; the TipoTurno, Sigillo and
                // NumeroEventiAbilitati checked below are read from ticket after this call.
                if (!getLogRow(connWtic, ticket, RequestTypeFromLog.IDVEND_VENDUTO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode)  || ticket.rowCount == 0)
                {
                    if (ticket.rowCount == 0)
                    {
                        errorMessage = "Abbonamento da annullare non trovato";
                    }
                    return false;
                }

                // Scratch ticket as in the tex void; any void row found refuses the request.
                cTicket t = new cTicket();
                if (!getLogRow(connWtic, t, RequestTypeFromLog.IDVEND_ANNULLATO, 0, idvend, "", "", 0, ref errorMessage, ref errorCode) || t.rowCount > 0)
                {
                    if (t.rowCount > 0)
                    {
                        errorMessage = "Abbonamento gia' annullato in precedenza";
                    }

                    return false;
                }

                // For TipoTurno "F", the carnet's own seal becomes the parent seal, and its rateo
                // rows in LTA are counted by that seal.
                if (ticket.TipoTurno == "F")
                {
                    ticket.SigilloPadreAbbonamentoTF = ticket.Sigillo;

                    int num = 0;

                    // The helper writes its count into num through the ref parameter.
                    if(!countRateiValidiTFInLTA(connWtic, ticket.Sigillo, ref num, ref errorMessage, ref errorCode))
                    {
                        return false;
                    }

                    // If the count of valid rateo rows equals the enabled events, the void
                    // proceeds. Otherwise all rateo rows for the seal are counted, and any at all
                    // refuses the void. With 5 events enabled, 5 valid rows pass, while 3 valid
                    // rows pass only when the second count returns 0.
                    if (num != ticket.NumeroEventiAbilitati)
                    {
                        // Reset before the second count, since num is passed by ref.
                        num = 0;
                        if(!countRateiTFInLTA(connWtic, ticket.Sigillo, ref num, ref errorMessage, ref errorCode))
                        {
                            return false;
                        }

                        if(num != 0)
                        {
                            // errorCode here keeps whatever value the count helpers left.
                            errorMessage = "Non tutti i ratei dell'abbonamento TF sono annullabili.";
                            return false;
                        }
                    }
                }

                // Same revert and fallback message as in the tex void.
                if (!_revertVoidTicket(conn, ticket, ref errorMessage, ref errorCode))
                {
                    if (String.IsNullOrEmpty(errorMessage)) errorMessage = "Impossibile fare il revert del biglietto da annullare";
                    return false;
                }
            }
            catch (System.Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }

            // Reached only after every check and the revert have succeeded.
            return true;
        }
    }
}
