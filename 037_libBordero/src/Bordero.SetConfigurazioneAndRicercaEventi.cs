/*
 * Saves a bordero configuration for one IdUxc in a single transaction, and searches calendar
 * events for the same IdUxc. SetConfigurazione clones its input and upserts three properties into
 * BORD_PROPRIETA. It then loads the quotas already stored for the IdUxc and deletes those missing
 * from the input from every quota table. For each input quota it updates or creates the BORD_QUOTE
 * row and rewrites that quota's detail rows, event types and entertainment row from scratch. On
 * success it commits and returns the configuration reread through GetConfigurazione; on any
 * exception it rolls back and returns null with the error in the out parameter. RicercaEventi
 * builds one query over the calendar, venue and package views, with optional title, venue-code and
 * date-range filters, and shapes each row according to the search type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Priradex.Data;
using System.Data;
using Newtonsoft.Json;

using System.Data.OleDb;


using iTextSharp.text.pdf;
using System.Runtime.Remoting.Metadata.W3cXsd2001;

namespace libBordero
{
    public partial class Bordero
    {
        /// <summary>
        /// A one-character string holding the NUL character, not an empty string.
        /// </summary>
        private static string EmptyChar = '\0'.ToString();
        /// <summary>
        /// Grouping separators plus exactly two decimals, so 1234.5 formats as 1,234.50 under the
        /// invariant culture; the separator characters follow the culture used to format.
        /// </summary>
        private static string FormatCurrencty = "#,##0.00";
        private static int BorderoFontSize = 10;

        /// <summary>
        /// Bundles a data table, a quotes table, a total and a key for one bordero item;
        /// NumeroPagine starts at 1 and Chiave at an empty string unless the three-argument
        /// constructor sets it.
        /// </summary>
        private class clsItemBordero
        {
            public DataTable Dati;
            public DataTable Quote;
            public decimal TotaleQuadroD;
            public string Chiave = "";
            public int NumeroPagine = 1;

            public clsItemBordero()
            {
            }

            public clsItemBordero(DataTable Dati, DataTable Quote, string Chiave)
            {
                this.Dati = Dati;
                this.Quote = Quote;
                this.Chiave = Chiave;
            }

            /// <summary>
            /// Reads B_TOT_CORRISPETTIVO_TITOLO from the first row of Dati only, because the loop
            /// breaks after one row; with no rows it returns 0. Dati must be set, and the column
            /// must hold a decimal, because the unboxing cast fails on DBNull or any other type.
            /// </summary>
            public decimal TotIVADaAssolvere
            {
                get
                {
                    decimal ret = 0;
                    foreach (DataRow row in Dati.Rows)
                    {
                        ret = (decimal)row["B_TOT_CORRISPETTIVO_TITOLO"];
                        break;
                    }
                    return ret;
                }
            }

            /// <summary>
            /// Same first-row rule as TotIVADaAssolvere, but reads B_TOT_CORRISPETTIVO_FIGURATIVO;
            /// it returns 0 when Dati has no rows.
            /// </summary>
            public decimal TotIVAPreAssolta
            {
                get
                {
                    decimal ret = 0;
                    foreach (DataRow row in Dati.Rows)
                    {
                        ret = (decimal)row["B_TOT_CORRISPETTIVO_FIGURATIVO"];
                        break;
                    }
                    return ret;
                }
            }
        }

        /// <summary>
        /// A filter pairs a type string with a list of value rows; RigheFiltro is created at
        /// construction, so it is non-null unless reassigned.
        /// </summary>
        public class clsFilterBordero
        {
            public string TipoFiltro = "";
            public List<object[]> RigheFiltro = new List<object[]>();

            public clsFilterBordero()
            {
            }

            public clsFilterBordero(string cTipoFiltro) : this()
            {
                TipoFiltro = cTipoFiltro;
            }

            /// <summary>
            /// Chains through the one-argument constructor, which already sets TipoFiltro, then
            /// adds the given array as the first filter row; the array itself is stored, so later
            /// changes to it show through.
            /// </summary>
            public clsFilterBordero(string cTipoFiltro, object[] values) : this(cTipoFiltro)
            {
                TipoFiltro = cTipoFiltro;
                RigheFiltro.Add(values);
            }
        }

        public partial class clsInfoDataSet
        {
            /// <summary>
            /// Carries a DataSet through a settable auto-property.
            /// </summary>
            public DataSet Dataset { get; set; }
        }

        /// <summary>
        /// Returns the stored configuration reread after commit, or null when any statement failed;
        /// oError is null on success and holds the caught exception otherwise. Every statement runs
        /// on Connection inside one transaction opened here.
        /// </summary>
        public static clsBordQuoteConfig SetConfigurazione(IConnection Connection, long IdUxc, clsBordQuoteConfig dataConfigToSave, out Exception oError)
        {
            clsBordQuoteConfig ret = null;
            bool bIsOk = false;

            //Effettua clonazione della variabile passata in ingresso
            clsBordQuoteConfig dataConfig = dataConfigToSave.Clone();

            // oError is cleared first so that a successful run always reports null.
            oError = null;
            // The transaction is opened before the try, so a failure here propagates to the caller
            // instead of being captured in oError.
            Connection.BeginTransaction();

            try
            {
                // The dictionary supplies the property keys to write; the values are recomputed by
                // the switch below.
                Dictionary<string, string> datiProprieta = new Dictionary<string, string>();
                datiProprieta.Add("TITOLO_UNICO", dataConfig.TitoloUnico ? "ABILITATO" : "DISABILITATO");
                datiProprieta.Add("BORDERO_PER_SPETTACOLO", dataConfig.BorderoPerSpettacolo ? "ABILITATO" : "DISABILITATO");
                datiProprieta.Add("ORA_INIZIO_SPETTACOLI", dataConfig.OraInizioEventi.ToString());

                foreach (KeyValuePair<string, string> entryDati in datiProprieta)
                {
                    string sKey = entryDati.Key;
                    string sValue = "";

                    // Maps each key to its stored text: booleans become ABILITATO or DISABILITATO,
                    // and the start hour uses its ToString form. A key not handled here would be
                    // written with an empty value.
                    switch (sKey) {
                        case "TITOLO_UNICO":
                            sValue = dataConfig.TitoloUnico ? "ABILITATO" : "DISABILITATO";
                            break;

                        case "BORDERO_PER_SPETTACOLO":
                            sValue = dataConfig.BorderoPerSpettacolo ? "ABILITATO" : "DISABILITATO";
                            break;

                        case "ORA_INIZIO_SPETTACOLI":
                            sValue = dataConfig.OraInizioEventi.ToString();
                            break;

                    }

                    StringBuilder sb = new StringBuilder("SELECT * FROM BORD_PROPRIETA WHERE IDUXC = :pIDUXC AND PROPRIETA = :pPROPRIETA");
                    clsParameters parametri = new clsParameters();
                    parametri.Add(":pIDUXC", IdUxc);
                    parametri.Add(":pPROPRIETA", sKey);
                    IRecordSet rs = (IRecordSet)Connection.ExecuteQuery(sb.ToString(), parametri);
                    // EOF on the first read means no row exists yet for this IdUxc and property,
                    // so the row is inserted.
                    if (rs.EOF) //INSERIMENTO
                    {
                        sb = new StringBuilder();
                        sb.Append("INSERT INTO BORD_PROPRIETA (IDUXC, PROPRIETA, VALORE) VALUES (:pIDUXC, :pPROPRIETA, :pVALORE)");
                        parametri = new clsParameters(":pIDUXC", IdUxc);
                        parametri.Add(":pIDUXC", IdUxc);
                        parametri.Add(":pPROPRIETA", sKey);
                        parametri.Add(":pVALORE", sValue);
                        Connection.ExecuteNonQuery(sb.ToString(), parametri, false);
                    }
                    else //AGGIORNAMENTO
                    {
                        // Writes only when the stored value is null or differs as text; for
                        // example, stored DISABILITATO with TitoloUnico true triggers an UPDATE,
                        // while an equal value skips the write.
                        if (rs.Fields("VALORE").IsNull || rs.Fields("VALORE").Value.ToString() != sValue)
                        {
                            sb = new StringBuilder();
                            sb.Append("UPDATE BORD_PROPRIETA SET VALORE = :pVALORE WHERE IDUXC = :pIDUXC AND PROPRIETA = :pPROPRIETA");
                            parametri.Add(":pIDUXC", IdUxc);
                            parametri.Add(":pPROPRIETA", sKey);
                            parametri.Add(":pVALORE", sValue);
                            Connection.ExecuteNonQuery(sb.ToString(), parametri, false);
                        }
                    }
                    // Each property's recordset is closed before the next key is queried.
                    rs.Close();
                }

                StringBuilder sql;
                clsParameters querypars;
                IRecordSet rsTabella, rsQueryTMP, rsTE;

                // Loads every quota of the IdUxc with its entertainment flag. The Oracle (+) outer
                // join keeps quotas that have no BORD_QUOTE_SPETINTRA row, and NVL turns their
                // missing flag into X. rsTabella is rewound with MoveFirst several times below, so
                // it must allow moving back to the start.
                sql = new StringBuilder();
                sql.Append("SELECT");
                sql.Append(" VR_BORD_QUOTE.IDQUOTA,");
                sql.Append(" VR_BORD_QUOTE.DESCRIZIONE,");
                sql.Append(" NVL(VR_BORD_QUOTE_SPETINTRA.SPETTACOLO_INTRATTENIMENTO, 'X') AS SPETTACOLO_INTRATTENIMENTO ");
                sql.Append(" FROM");
                sql.Append(" VR_BORD_QUOTE, VR_BORD_QUOTE_SPETINTRA");
                sql.Append(" WHERE");
                sql.Append(" VR_BORD_QUOTE.IDUXC = :pIDUXC");
                sql.Append(" AND");
                sql.Append(" VR_BORD_QUOTE.IDQUOTA = VR_BORD_QUOTE_SPETINTRA.IDQUOTA(+)");
                sql.Append(" ORDER BY ");
                sql.Append(" VR_BORD_QUOTE.IDQUOTA");

                querypars = new clsParameters(":pIDUXC", IdUxc);
                rsTabella = (IRecordSet)Connection.ExecuteQuery(sql.ToString(), querypars);

                sql = new StringBuilder();
                // EXISTS limits the DEM rows to quotas owned by this IdUxc without duplicating
                // rows the way a join on BORD_QUOTE could.
                sql.Append("SELECT * FROM BORD_QUOTE_DEM WHERE EXISTS (SELECT NULL FROM BORD_QUOTE WHERE IDUXC = :pIDUXC AND BORD_QUOTE.IDQUOTA = BORD_QUOTE_DEM.IDQUOTA) ORDER BY BORD_QUOTE_DEM.IDQUOTA");

                querypars = new clsParameters(":pIDUXC", IdUxc);
                rsQueryTMP = (IRecordSet)Connection.ExecuteQuery(sql.ToString(), querypars);

                sql = new StringBuilder();
                // Same EXISTS restriction for the other-quota rows, ordered by quota and then by
                // row number within the quota.
                sql.Append("SELECT * FROM BORD_QUOTE_ALTRO WHERE EXISTS (SELECT NULL FROM BORD_QUOTE WHERE IDUXC = :pIDUXC AND BORD_QUOTE.IDQUOTA = BORD_QUOTE_ALTRO.IDQUOTA) ORDER BY BORD_QUOTE_ALTRO.IDQUOTA, BORD_QUOTE_ALTRO.RIGA_QUOTA");

                querypars = new clsParameters(":pIDUXC", IdUxc);
                rsQueryTMP = (IRecordSet)Connection.ExecuteQuery(sql.ToString(), querypars);

                sql = new StringBuilder();
                // Event types of this IdUxc's quotas, joined to VR_TIPOEVENTO by code to carry the
                // type description; a type without a matching code is left out by the inner join.
                sql.Append("SELECT BORD_QUOTE_TE.IDQUOTA, BORD_QUOTE_TE.TIPO_EVENTO, VR_TIPOEVENTO.DESCRIZIONE FROM BORD_QUOTE_TE, VR_TIPOEVENTO WHERE EXISTS (SELECT NULL FROM BORD_QUOTE WHERE IDUXC = :pIDUXC AND BORD_QUOTE.IDQUOTA = BORD_QUOTE_TE.IDQUOTA) AND BORD_QUOTE_TE.TIPO_EVENTO = VR_TIPOEVENTO.CODICE ORDER BY BORD_QUOTE_TE.IDQUOTA, BORD_QUOTE_TE.IDQUOTA, BORD_QUOTE_TE.TIPO_EVENTO");

                querypars = new clsParameters(":pIDUXC", IdUxc);
                rsTE = (IRecordSet)Connection.ExecuteQuery(sql.ToString(), querypars);



                //ELIMINO LE QUOTE NON PRESENTI
                List<long> IDQuote = new List<long>();
                //LEGGO LE QUOTE ESISTENTI PER CAPIRE CHE QUOTE ELIMINARE [QUELLE ESISTENTI MA NON PASSATE IN INGRESSO]
                rsTabella.MoveFirst();
                // Collects the IDs of stored quotas that appear in neither input list. For
                // example, with stored quotas 5, 7 and 9, QuoteDEM holding 5 and AltreQuote
                // holding 9, IDQuote ends as [7].
                while (!rsTabella.EOF)
                {
                    long iIDQuota = long.Parse(rsTabella.Fields("IDQUOTA").Value.ToString());
                    bool bEsisteInInput = false;
                    // A null input list is treated as empty, so with both lists null every stored
                    // quota is marked for deletion.
                    if (dataConfig.QuoteDEM != null)
                    {
                        foreach (clsBordQuota el in dataConfig.QuoteDEM)
                        {
                            if (el.IdQuota == iIDQuota)
                            {
                                bEsisteInInput = true;
                                break;
                            }
                        }
                    }

                    if (!bEsisteInInput && dataConfig.AltreQuote != null)
                    {
                        foreach (clsBordQuota el in dataConfig.AltreQuote)
                        {
                            if (el.IdQuota == iIDQuota)
                            {
                                bEsisteInInput = true;
                                break;
                            }
                        }
                    }

                    if (!bEsisteInInput)
                    {
                        IDQuote.Add(iIDQuota);
                    }

                    rsTabella.MoveNext();
                }

                // Child tables come first and BORD_QUOTE last, so a quota's dependent rows are
                // removed before its parent row. The names are fixed literals, which is why
                // formatting them into the SQL text takes no user input.
                List<string> TabelleDELETE = new List<string>() {"BORD_QUOTE_TE", "BORD_QUOTE_SPETINTRA", "BORD_QUOTE_DEM", "BORD_QUOTE_ALTRO", "BORD_QUOTE" };

                // Each stale quota costs five DELETE statements; two stale quotas issue ten.
                foreach (long iIDQuota in IDQuote)
                {
                    foreach (string sTable in TabelleDELETE)
                    {
                        sql = new StringBuilder();
                        sql.Append(String.Format("DELETE FROM {0} WHERE IDQUOTA = :pIDQUOTA", sTable));

                        querypars = new clsParameters();
                        querypars.Add(":pIDQUOTA", iIDQuota);

                        Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                    }
                }

                // DEM quotas are written first and other quotas afterwards; both branches follow
                // the same update-or-create, then rewrite-children pattern.
                if (dataConfig.QuoteDEM != null)
                {
                    //INSERIAMO LE QUOTE
                    foreach (clsBordQuota el in dataConfig.QuoteDEM)
                    {
                        // A positive IdQuota marks a quota that already exists; zero or a negative
                        // value asks for a new one from the sequence.
                        if (el.IdQuota > 0)
                        {
                            //SE Esiste la modifico la DESC
                            rsTabella.MoveFirst();
                            // Scans all stored quotas for the matching ID and issues an UPDATE
                            // only when the description differs. If the ID is not among this
                            // IdUxc's quotas, no update happens, but the DEM rows below are still
                            // deleted and rewritten by IDQUOTA.
                            while (!rsTabella.EOF)
                            {
                                if (long.Parse(rsTabella.Fields("IDQUOTA").Value.ToString()) == el.IdQuota && rsTabella.Fields("DESCRIZIONE").Value.ToString() != el.Descr) //MODIFICA DELLA DESCRIZIONE
                                {
                                    sql = new StringBuilder();
                                    sql.Append("UPDATE BORD_QUOTE SET DESCRIZIONE = :pDESCRIZIONE WHERE IDQUOTA = :pIDQUOTA");
                                    querypars = new clsParameters();
                                    querypars.Add(":pIDQUOTA", el.IdQuota);
                                    querypars.Add(":pDESCRIZIONE", el.Descr);
                                    Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                                }

                                rsTabella.MoveNext();
                            }

                            //CANCELLO LE RIGHE DELL'ALTRO FONTE
                            sql = new StringBuilder();
                            // Removes all existing DEM rows of the quota so the loop below
                            // recreates them from the input; rows are replaced, never merged.
                            sql.Append("DELETE FROM BORD_QUOTE_DEM WHERE IDQUOTA = :pIDQUOTA");
                            querypars = new clsParameters(":pIDQUOTA", el.IdQuota);
                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }
                        else//ALTRIMENTI LA CREO
                        {
                            // Takes the next value of SEQ_QUOTE_BORD and writes it back into el,
                            // so the child inserts below and the reread configuration use the new
                            // ID.
                            IRecordSet rs = (IRecordSet)Connection.ExecuteQuery("SELECT SEQ_QUOTE_BORD.NEXTVAL AS IDQUOTA FROM DUAL");
                            el.IdQuota = long.Parse(rs.Fields("IDQUOTA").Value.ToString());
                            rs.Close();

                            //Inserisco la riga principale
                            sql = new StringBuilder();
                            querypars = new clsParameters();

                            // The parent BORD_QUOTE row must exist before its DEM, event-type and
                            // entertainment rows are inserted for the same IDQUOTA.
                            sql.Append("INSERT INTO BORD_QUOTE");
                            sql.Append(" (IDUXC, IDQUOTA, DESCRIZIONE)");
                            sql.Append(" VALUES");
                            sql.Append(" (:pIDUXC, :pIDQUOTA, :pDESCRIZIONE)");

                            querypars.Add(":pIDUXC", IdUxc);
                            querypars.Add(":pIDQUOTA", el.IdQuota);
                            querypars.Add(":pDESCRIZIONE", el.Descr);

                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }

                        // The VALUES list is built in pieces and must end with 13 entries matching
                        // the column list: 8 fixed placeholders, then DATA_ORA_EVENTO,
                        // DATA_EVENTO, TITOLO_EVENTO, CODICE_LOCALE and IDSALA, each either a
                        // placeholder or NULL.
                        foreach (clsBordQuotaRigaDEM el2 in el.RigheDEM)
                        {
                            //INSERISCO NUOVA RIGA 1 FONTE
                            sql = new StringBuilder();
                            querypars = new clsParameters();

                            sql.Append("INSERT INTO BORD_QUOTE_DEM ");
                            sql.Append(" (IDQUOTA, FLG_LORDO_NETTO, PERC_INCASSO, PERC_DEM, PERC_SUPPL_DEM, PERC_OMAGGI_DEM, VAL_MINIMO, FLG_P10SCONTO, DATA_ORA_EVENTO, DATA_EVENTO, TITOLO_EVENTO, CODICE_LOCALE, IDSALA)");
                            sql.Append(" VALUES");
                            sql.Append(" (:pIDQUOTA, :pFLG_LORDO_NETTO, :pPERC_INCASSO, :pPERC_DEM, :pPERC_SUPPL_DEM, :pPERC_OMAGGI_DEM, :pVAL_MINIMO, :pFLG_P10SCONTO,");


                            querypars.Add(":pIDQUOTA", el.IdQuota);
                            querypars.Add(":pFLG_LORDO_NETTO", el2.FlagLordoNetto);
                            querypars.Add(":pPERC_INCASSO", el2.PercentualeIncasso);
                            querypars.Add(":pPERC_DEM", el2.PercentualeDEM);
                            querypars.Add(":pPERC_SUPPL_DEM", el2.PercentualeSupplemento);
                            querypars.Add(":pPERC_OMAGGI_DEM", el2.PercentualeOmaggi);
                            querypars.Add(":pVAL_MINIMO", el2.ValoreMinimo);
                            // The boolean is stored as 1 or 0.
                            querypars.Add(":pFLG_P10SCONTO", (el2.FlagScontoP10 ? 1 : 0));

                            // The specific-event form applies only when the flag is set,
                            // DataOraEvento is not DateTime.MinValue, and both title and venue
                            // code are non-null and non-empty. It stores date-time, title and
                            // venue, with DATA_EVENTO NULL.
                            if (el2.FlagEventoSpecifico && el2.DataOraEvento != DateTime.MinValue && el2.TitoloEvento != null && el2.TitoloEvento != "" && el2.CodiceLocale != null && el2.CodiceLocale != "")
                            {
                                //Nuova Gestione
                                sql.Append(" :pDATA_ORA_EVENTO, NULL, :pTITOLO_EVENTO, :pCODICE_LOCALE,");

                                querypars.Add(":pDATA_ORA_EVENTO", el2.DataOraEvento);
                                querypars.Add(":pTITOLO_EVENTO", el2.TitoloEvento);
                                querypars.Add(":pCODICE_LOCALE", el2.CodiceLocale);
                            }
                            else
                            {
                                //Vecchia Gestione
                                sql.Append(" NULL,");

                                // Otherwise DATA_ORA_EVENTO is NULL, and each of date, title and
                                // venue code is stored only when its own flag is set and the value
                                // is present; for example, FlagDataEvento set with a title flag
                                // cleared gives date, NULL title and then the venue rule.
                                if (el2.FlagDataEvento && el2.DataEvento != DateTime.MinValue)
                                {
                                    querypars.Add(":pDATA_EVENTO", el2.DataEvento);
                                    sql.Append(" :pDATA_EVENTO, ");
                                }
                                else
                                {
                                    sql.Append(" NULL,");
                                }

                                if (el2.FlagTitoloEvento && el2.TitoloEvento != "")
                                {
                                    querypars.Add(":pTITOLO_EVENTO", el2.TitoloEvento);
                                    sql.Append(" :pTITOLO_EVENTO,");
                                }
                                else
                                {
                                    sql.Append(" NULL,");
                                }

                                if (el2.FlagCodiceLocale && el2.CodiceLocale != "")
                                {
                                    querypars.Add(":pCODICE_LOCALE", el2.CodiceLocale);
                                    sql.Append(" :pCODICE_LOCALE,");
                                }
                                else
                                {
                                    sql.Append(" NULL,");
                                }
                            }

                            // A positive IdSala is stored; zero or a negative value stores NULL
                            // and also closes the VALUES list.
                            if (el2.IdSala > 0)
                            {
                                sql.Append(" :pIDSALA)");
                            }
                            else
                            {
                                sql.Append(" NULL)");
                            }

                            if (el2.DataEvento != DateTime.MinValue)
                            {
                                querypars.Add(":pDATA_EVENTO", el2.DataEvento);
                            }

                            if (el2.DataOraEvento != DateTime.MinValue)
                            {
                                querypars.Add(":pDATA_ORA_EVENTO", el2.DataOraEvento);
                            }

                            // Bound under the same IdSala > 0 condition that chose the :pIDSALA
                            // placeholder above.
                            if (el2.IdSala > 0)
                            {
                                querypars.Add(":pIDSALA", el2.IdSala);
                            }

                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }

                        //ELIMINO I TIPO EVENTO SEL 1 FONTE
                        sql = new StringBuilder();
                        // Event types are replaced wholesale: all rows of the quota are deleted,
                        // then one row is inserted per entry of el.TipiEvento.
                        sql.Append("DELETE FROM BORD_QUOTE_TE WHERE IDQUOTA = :pIDQUOTA");
                        querypars = new clsParameters(":pIDQUOTA", el.IdQuota);
                        Connection.ExecuteNonQuery(sql.ToString(), querypars, false);

                        //INSERIMENTO DEI TIPI EVENTO 1 FONTE
                        foreach (clsBordQuotaTE el3 in el.TipiEvento)
                        {
                            sql = new StringBuilder();
                            sql.Append("INSERT INTO BORD_QUOTE_TE (IDQUOTA, TIPO_EVENTO) VALUES (:pIDQUOTA, :pTIPO_EVENTO)");
                            querypars = new clsParameters();

                            querypars.Add(":pIDQUOTA", el.IdQuota);
                            querypars.Add(":pTIPO_EVENTO", el3.TE);

                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }

                        sql = new StringBuilder();
                        // The entertainment row is deleted first and reinserted only when
                        // SpettIntra holds non-blank text; with no row, the quota query above
                        // reads it back as X through NVL.
                        sql.Append("DELETE FROM BORD_QUOTE_SPETINTRA WHERE IDQUOTA = :pIDQUOTA");
                        querypars = new clsParameters(":pIDQUOTA", el.IdQuota);
                        Connection.ExecuteNonQuery(sql.ToString(), querypars, false);

                        if (el.SpettIntra != null && !String.IsNullOrEmpty(el.SpettIntra) && !String.IsNullOrWhiteSpace(el.SpettIntra))
                        {
                            sql = new StringBuilder();
                            sql.Append("INSERT INTO BORD_QUOTE_SPETINTRA (IDQUOTA, SPETTACOLO_INTRATTENIMENTO) VALUES (:pIDQUOTA, :pSPETTACOLO_INTRATTENIMENTO)");
                            querypars = new clsParameters();

                            querypars.Add(":pIDQUOTA", el.IdQuota);
                            querypars.Add(":pSPETTACOLO_INTRATTENIMENTO", el.SpettIntra);
                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }
                    }
                }

                // Other quotas use the same rules as the DEM branch, but their detail rows go to
                // BORD_QUOTE_ALTRO.
                if (dataConfig.AltreQuote != null)
                {
                    //INSERIAMO LE QUOTE
                    foreach (clsBordQuota el in dataConfig.AltreQuote)
                    {
                        if (el.IdQuota > 0)
                        {
                            //SE Esiste la modifico la DESC
                            rsTabella.MoveFirst();
                            while (!rsTabella.EOF)
                            {
                                if (long.Parse(rsTabella.Fields("IDQUOTA").Value.ToString()) == el.IdQuota && rsTabella.Fields("DESCRIZIONE").Value.ToString() != el.Descr) //MODIFICA DELLA DESCRIZIONE
                                {
                                    sql = new StringBuilder();
                                    sql.Append("UPDATE BORD_QUOTE SET DESCRIZIONE = :pDESCRIZIONE WHERE IDQUOTA = :pIDQUOTA");
                                    querypars = new clsParameters();
                                    querypars.Add(":pIDQUOTA", el.IdQuota);
                                    querypars.Add(":pDESCRIZIONE", el.Descr);
                                    Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                                }

                                rsTabella.MoveNext();
                            }

                            //CANCELLO LE RIGHE DELL'ALTRO FONTE
                            sql = new StringBuilder();
                            // Clears every BORD_QUOTE_ALTRO row of the quota before the input rows
                            // are reinserted.
                            sql.Append("DELETE FROM BORD_QUOTE_ALTRO WHERE IDQUOTA = :pIDQUOTA");
                            querypars = new clsParameters(":pIDQUOTA", el.IdQuota);
                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }
                        else//ALTRIMENTI LA CREO
                        {
                            IRecordSet rs = (IRecordSet)Connection.ExecuteQuery("SELECT SEQ_QUOTE_BORD.NEXTVAL AS IDQUOTA FROM DUAL");
                            el.IdQuota = long.Parse(rs.Fields("IDQUOTA").Value.ToString());
                            rs.Close();

                            //Inserisco la riga principale
                            sql = new StringBuilder();
                            querypars = new clsParameters();

                            sql.Append("INSERT INTO BORD_QUOTE");
                            sql.Append(" (IDUXC, IDQUOTA, DESCRIZIONE)");
                            sql.Append(" VALUES");
                            sql.Append(" (:pIDUXC, :pIDQUOTA, :pDESCRIZIONE)");

                            querypars.Add(":pIDUXC", IdUxc);
                            querypars.Add(":pIDQUOTA", el.IdQuota);
                            querypars.Add(":pDESCRIZIONE", el.Descr);

                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }

                        // Each row fills 12 columns in order; optional values fall back to NULL,
                        // and the paired minimum, maximum or percentage values fall back to 0.
                        foreach (clsBordQuotaRiga el2 in el.Righe)
                        {
                            //INSERISCO NUOVA RIGA 1 FONTE
                            sql = new StringBuilder();
                            querypars = new clsParameters();

                            sql.Append("INSERT INTO BORD_QUOTE_ALTRO ");
                            sql.Append(" (" +
                                "  IDQUOTA," +
                                "   RIGA_QUOTA," +
                                "   TIPO_CALCOLO," +
                                "   GIORNI_SETTIMANA," +
                                "   NUMERO_EVENTO_PER_SALA," +
                                " CODICE_LOCALE," +
                                " CAMPO_CONFRONTO," +
                                " CAMPO_CONFRONTO_MIN," +
                                " CAMPO_CONFRONTO_MAX," +
                                " CAMPO_CALCOLO," +
                                " PERC_CAMPO_CALCOLO," +
                                " VALORE_FISSO)");
                            sql.Append(" VALUES");
                            sql.Append(" (:pIDQUOTA, :pRIGA_QUOTA, :pTIPO_CALCOLO");

                            querypars.Add(":pIDQUOTA", el.IdQuota);
                            querypars.Add(":pRIGA_QUOTA", el2.Riga);
                            querypars.Add(":pTIPO_CALCOLO", el2.TipoCalcolo);


                            // Null, empty or whitespace-only weekday text is stored as NULL.
                            if (!String.IsNullOrEmpty(el2.GiorniSettimana) && !String.IsNullOrWhiteSpace(el2.GiorniSettimana) && el2.GiorniSettimana != "")
                            {
                                sql.Append(", :pGIORNI_SETTIMANA");
                                querypars.Add(":pGIORNI_SETTIMANA", el2.GiorniSettimana);
                            }
                            else
                            {
                                sql.Append(", NULL");
                            }

                            // Zero is a stored value; only negative numbers become NULL.
                            if (el2.NumeroEventoPerSala >= 0)
                            {
                                sql.Append(", :pNUMERO_EVENTO_PER_SALA");
                                querypars.Add(":pNUMERO_EVENTO_PER_SALA", el2.NumeroEventoPerSala);
                            }
                            else
                            {
                                sql.Append(", NULL");
                            }

                            if (!String.IsNullOrEmpty(el2.CodiceLocale) && !String.IsNullOrWhiteSpace(el2.CodiceLocale) && el2.CodiceLocale != "")
                            {
                                sql.Append(", :pCODICE_LOCALE");
                                querypars.Add(":pCODICE_LOCALE", el2.CodiceLocale);
                            }
                            else
                            {
                                sql.Append(", NULL");
                            }

                            // Without a comparison field the name becomes NULL and both bounds
                            // become 0, so CampoConfrontoMIN and CampoConfrontoMAX are ignored.
                            if (!String.IsNullOrEmpty(el2.CampoConfronto) && !String.IsNullOrWhiteSpace(el2.CampoConfronto) && el2.CampoConfronto != "")
                            {
                                sql.Append(", :pCAMPO_CONFRONTO, :pCAMPO_CONFRONTO_MIN, :pCAMPO_CONFRONTO_MAX");
                                querypars.Add(":pCAMPO_CONFRONTO", el2.CampoConfronto);
                                querypars.Add(":pCAMPO_CONFRONTO_MIN", el2.CampoConfrontoMIN);
                                querypars.Add(":pCAMPO_CONFRONTO_MAX", el2.CampoConfrontoMAX);
                            }
                            else
                            {
                                sql.Append(", NULL, 0, 0");
                            }

                            // Without a calculation field the name becomes NULL and the percentage
                            // 0, ignoring Percentuale.
                            if (!String.IsNullOrEmpty(el2.CampoCalcolo) && !String.IsNullOrWhiteSpace(el2.CampoCalcolo) && el2.CampoCalcolo != "")
                            {
                                sql.Append(", :pCAMPO_CALCOLO, :pPERC_CAMPO_CALCOLO");
                                querypars.Add(":pCAMPO_CALCOLO", el2.CampoCalcolo);
                                querypars.Add(":pPERC_CAMPO_CALCOLO", el2.Percentuale);
                            }
                            else
                            {
                                sql.Append(", NULL, 0");
                            }

                            // VALORE_FISSO is always bound, closing the VALUES list as its twelfth
                            // entry.
                            sql.Append(", :pVALORE_FISSO)");
                            querypars.Add(":pVALORE_FISSO", el2.ValoreFisso);

                            Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                        }

                        //ELIMINO I TIPO EVENTO SEL 1 FONTE
                        sql = new StringBuilder();
                        sql.Append("DELETE FROM BORD_QUOTE_TE WHERE IDQUOTA = :pIDQUOTA");
                        querypars = new clsParameters(":pIDQUOTA", el.IdQuota);
                        Connection.ExecuteNonQuery(sql.ToString(), querypars, false);

                        //INSERIMENTO DEI TIPI EVENTO 2 FONTE
                        if (el.TipiEvento != null)
                        {
                            // A null TipiEvento leaves the quota with no event types, since the
                            // rows were already deleted above.
                            foreach (clsBordQuotaTE el3 in el.TipiEvento)
                            {
                                sql = new StringBuilder();
                                sql.Append("INSERT INTO BORD_QUOTE_TE (IDQUOTA, TIPO_EVENTO) VALUES (:pIDQUOTA, :pTIPO_EVENTO)");
                                querypars = new clsParameters();

                                querypars.Add(":pIDQUOTA", el.IdQuota);
                                querypars.Add(":pTIPO_EVENTO", el3.TE);

                                Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                            }
                        }

                        sql = new StringBuilder();
                        sql.Append("DELETE FROM BORD_QUOTE_SPETINTRA WHERE IDQUOTA = :pIDQUOTA");
                        querypars = new clsParameters(":pIDQUOTA", el.IdQuota);
                        Connection.ExecuteNonQuery(sql.ToString(), querypars, false);

                        // Unlike the DEM branch, the entertainment row is always reinserted here,
                        // with SpettIntra bound whatever its value.
                        sql = new StringBuilder();
                        sql.Append("INSERT INTO BORD_QUOTE_SPETINTRA (IDQUOTA, SPETTACOLO_INTRATTENIMENTO) VALUES (:pIDQUOTA, :pSPETTACOLO_INTRATTENIMENTO)");
                        querypars = new clsParameters();

                        querypars.Add(":pIDQUOTA", el.IdQuota);
                        querypars.Add(":pSPETTACOLO_INTRATTENIMENTO", el.SpettIntra);
                        Connection.ExecuteNonQuery(sql.ToString(), querypars, false);
                    }
                }

                // Reached only when every statement above completed without throwing.
                bIsOk = true;
            }
            catch (Exception ex)
            {
                // Any exception is captured rather than rethrown, so callers must check oError or
                // the null result.
                bIsOk = false;
                oError = ex;
            }

            // On success the transaction is committed before the reread, so GetConfigurazione sees
            // the saved state, including IDs taken from the sequence. On failure everything since
            // BeginTransaction is undone and ret stays null.
            if (bIsOk)
            {
                Connection.EndTransaction();
                ret = GetConfigurazione(Connection, IdUxc);
            }
            else {
                Connection.RollBack();
            }

            return ret;
        }

        /// <summary>
        /// Returns one entry per matching row. Any exception is swallowed, leaving the entries
        /// added before the failure, possibly none.
        /// </summary>
        public static List<clsSearchSingoloEvento> RicercaEventi(IConnection Connection, long IdUxc, clsSearchEvento Search)
        {
            List<clsSearchSingoloEvento> ret = new List<clsSearchSingoloEvento>();

            try
            {
                clsParameters queryPars = new clsParameters();
                queryPars.Add(":pIDUXC", IdUxc);
                if (Search.FlagTitolo)
                {
                    // The title becomes a LIKE pattern: it is trimmed, uppercased and its spaces
                    // turned into wildcards, so la traviata gives %LA%TRAVIATA%, which also
                    // matches LA NUOVA TRAVIATA.
                    queryPars.Add(":pTITOLO_EVENTO", "%" + Search.Titolo.Trim().ToUpper().Replace(" ", "%") + "%");
                }
                if (Search.FlagCodiceLocale)
                {
                    queryPars.Add(":pCODICE_LOCALE", Search.CodiceLocale);
                }
                if (Search.FlagDataEvento)
                {
                    // Both bounds are bound under the same FlagDataEvento; only the date part of
                    // each is used.
                    queryPars.Add(":pINIZIO_DATA_EVENTO", Search.InizioDataEvento.Date);
                }
                if (Search.FlagDataEvento)
                {
                    queryPars.Add(":pFINE_DATA_EVENTO", Search.FineDataEvento.Date);
                }

                StringBuilder sb = new StringBuilder();

                // RicercaEventoDem selects date-time, venue code and title per event.
                // RicercaTitoloDem selects distinct titles only, so repeated performances of one
                // title collapse into a single row.
                if (Search.TipoRicerca == "RicercaEventoDem")
                {
                    sb.Append(" SELECT ");
                    sb.Append(" VR_CALENDARIO.DATA_ORA,");
                    sb.Append(" VR_SALE.CODICE_LOCALE,");
                    sb.Append(" VR_PACCHETTO.DESCRIZIONE AS TITOLO_EVENTO");
                }
                else if (Search.TipoRicerca == "RicercaTitoloDem")
                {
                    sb.Append(" SELECT ");
                    sb.Append(" DISTINCT VR_PACCHETTO.DESCRIZIONE AS TITOLO_EVENTO");
                }

                sb.Append(" FROM");
                sb.Append(" VR_CALENDARIO, ");
                sb.Append(" VR_BORD_CF,");
                sb.Append(" VR_BORD_CL,");
                sb.Append(" VR_SALE,");
                sb.Append(" VR_PACCHETTO");
                sb.Append(" WHERE");
                // The IdUxc restricts the results through two views: the organizer must be listed
                // in VR_BORD_CF and the hall in VR_BORD_CL for that IdUxc.
                sb.Append(" VR_BORD_CF.IDUXC = :pIDUXC");
                sb.Append(" AND");
                sb.Append(" VR_BORD_CL.IDUXC = :pIDUXC");
                if (Search.FlagTitolo)
                {
                    // The stored title is compared trimmed and uppercased so that it matches the
                    // normalized pattern.
                    sb.Append(" AND UPPER(TRIM(VR_PACCHETTO.DESCRIZIONE)) LIKE :pTITOLO_EVENTO");
                }
                if (Search.FlagCodiceLocale)
                {
                    sb.Append(" AND VR_SALE.CODICE_LOCALE = :pCODICE_LOCALE");
                }
                if (Search.FlagDataEvento)
                {
                    // The lower bound starts at midnight of the start date.
                    sb.Append(" AND VR_CALENDARIO.DATA_ORA >= TRUNC(:pINIZIO_DATA_EVENTO)");
                }
                if (Search.FlagDataEvento)
                {
                    // The upper bound is exclusive at midnight after the end date, so the whole
                    // final day is included; start 1 March and end 3 March cover up to the last
                    // second of 3 March.
                    sb.Append(" AND VR_CALENDARIO.DATA_ORA < TRUNC(:pFINE_DATA_EVENTO) + 1");
                }
                sb.Append(" AND");
                sb.Append(" VR_CALENDARIO.ORGANIZZATORE = VR_BORD_CF.CF_ORGANIZZATORE");
                sb.Append(" AND");
                sb.Append(" VR_CALENDARIO.IDSALA = VR_SALE.IDSALA");
                sb.Append(" AND");
                sb.Append(" VR_SALE.IDSALA = VR_BORD_CL.IDSALA");
                sb.Append(" AND");
                // Only the package row with PROGR = 1 is joined, giving each calendar entry one
                // title.
                sb.Append(" VR_PACCHETTO.PROGR = 1");
                sb.Append(" AND");
                sb.Append(" VR_CALENDARIO.IDPACCHETTO = VR_PACCHETTO.IDPACCHETTO");


                // Events are ordered by day, then venue, then exact time; the title search is
                // ordered alphabetically.
                if (Search.TipoRicerca == "RicercaEventoDem")
                {
                    sb.Append(" ORDER BY");
                    sb.Append(" TRUNC(VR_CALENDARIO.DATA_ORA),");
                    sb.Append(" VR_SALE.CODICE_LOCALE,");
                    sb.Append(" VR_CALENDARIO.DATA_ORA");
                }
                else if (Search.TipoRicerca == "RicercaTitoloDem")
                {
                    sb.Append(" ORDER BY");
                    sb.Append(" VR_PACCHETTO.DESCRIZIONE");
                }
                
                IRecordSet rs = (IRecordSet)Connection.ExecuteQuery(sb.ToString(), queryPars);
                // Each row becomes one entry; for the title search CodiceLocale is empty and
                // DataOraEvento is DateTime.MinValue, marking both as absent.
                while (!rs.EOF)
                {
                    clsSearchSingoloEvento el = new clsSearchSingoloEvento();

                    if (Search.TipoRicerca == "RicercaEventoDem")
                    {
                        el.CodiceLocale = rs.Fields("CODICE_LOCALE").Value.ToString();
                        el.TitoloEvento = rs.Fields("TITOLO_EVENTO").Value.ToString();
                        // The cast requires DATA_ORA to be a non-null DateTime.
                        el.DataOraEvento = (DateTime)rs.Fields("DATA_ORA").Value;
                    }
                    else if (Search.TipoRicerca == "RicercaTitoloDem")
                    {
                        el.CodiceLocale = "";
                        el.TitoloEvento = rs.Fields("TITOLO_EVENTO").Value.ToString();
                        el.DataOraEvento = DateTime.MinValue;
                    }

                    ret.Add(el);

                    rs.MoveNext();
                }

                // Closed only when the loop completes; an exception during reading skips this call
                // and goes to the empty catch.
                rs.Close();

            }
            catch (Exception)
            {
            }

            // Callers cannot tell a failed search from one with no matches, since both can return
            // an empty list.
            return ret;
        }

    }
}
