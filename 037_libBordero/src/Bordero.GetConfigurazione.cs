/*
 * Builds the bordero configuration for one IdUxc from the database and returns it, or returns null
 * when the unit has no property rows. Property rows first set flags on top of defaults. Only when
 * a configuration exists are the quota headers and their DEM rows, other rows and event types
 * loaded. Each quota goes into QuoteDEM if it has at least one DEM row, and into AltreQuote
 * otherwise. Three code/description lookup lists are filled at the end, and any exception reaches
 * the caller unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Priradex.Data;

namespace libBordero
{
    public partial class Bordero
    {
        /// <summary>
        /// Property rows give TitoloUnico, BorderoPerSpettacolo and OraInizioEventi. The quota
        /// queries then build the two quota lists, and three lookup queries fill the descriptor
        /// lists.
        /// </summary>
        public static clsBordQuoteConfig GetConfigurazione( IConnection Connection, long IdUxc)
        {
            // Stays null when the property query returns no rows, and that null later skips every
            // quota and lookup query.
            clsBordQuoteConfig objRet = null;
            try
            {
                //leggo le configurazioni dell'organizzazione
                StringBuilder strQuery = new StringBuilder("SELECT * FROM BORD_PROPRIETA WHERE IDUXC = :pIDUXC AND PROPRIETA IS NOT NULL AND VALORE IS NOT NULL");
                // Each query gets a fresh clsParameters that binds the same :pIDUXC name to IdUxc.
                clsParameters dbParameters = new clsParameters(":pIDUXC", IdUxc);
                IRecordSet objRS = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString(), dbParameters);

                // With no valid property rows, nothing is created and the method ends up returning
                // null.
                if (!objRS.EOF)
                {
                    //istanzio l'oggetto per contenere i dati di configurazione
                    objRet = new clsBordQuoteConfig();

                    //default 
                    objRet.TitoloUnico = false;
                    objRet.BorderoPerSpettacolo = false;
                    // These defaults are set before the loop, so a property missing from the table
                    // keeps its default; for example, OraInizioEventi stays 6 unless an
                    // ORA_INIZIO_SPETTACOLI row parses.
                    objRet.OraInizioEventi = 6;
                    objRet.QuoteDEM = null;
                    objRet.AltreQuote = null;

                    while (!objRS.EOF)
                    {
                        //leggo la proprietà
                        string strProprieta = objRS.Fields("PROPRIETA").Value.ToString();

                        //leggo il valore
                        string strValore = objRS.Fields("VALORE").Value.ToString();

                        // Unknown property names fall through and are ignored. If a name appears
                        // twice, the later row overwrites the earlier one, and since the query has
                        // no ORDER BY, which row wins depends on the order the database returns.
                        switch (strProprieta)
                        {
                            case "TITOLO_UNICO":
                                // The value is trimmed and upper-cased, so " abilitato " turns the
                                // flag on; any other text leaves it false.
                                objRet.TitoloUnico = strValore.Trim().ToUpper() == "ABILITATO";
                                break;

                            case "BORDERO_PER_SPETTACOLO":
                                objRet.BorderoPerSpettacolo = strValore.Trim().ToUpper() == "ABILITATO";
                                break;

                            case "ORA_INIZIO_SPETTACOLI":
                                long iOra = 0;
                                // The number is not range-checked: "25" or "-1" is stored as is.
                                // Text that does not parse, such as "6:30", leaves the current
                                // value.
                                if (long.TryParse(strValore, out iOra))
                                {
                                    objRet.OraInizioEventi = iOra;
                                }
                                break;
                        }

                        objRS.MoveNext();
                    }
                }

                // The property record set is closed before any quota query runs.
                objRS.Close();

                //procedo con la lettura delle quote
                if (objRet != null)
                {
                    //query per leggere le quote per uxc
                    strQuery = new StringBuilder();
                    strQuery.Append("SELECT");
                    strQuery.Append(" VR_BORD_QUOTE.IDQUOTA,");
                    strQuery.Append(" VR_BORD_QUOTE.DESCRIZIONE,");
                    // The (+) outer join keeps quotas that have no SPETINTRA row, and NVL gives
                    // them 'X'. A quota with several SPETINTRA rows comes back once per row, and
                    // the loop below builds a separate clsBordQuota for each.
                    strQuery.Append(" NVL(VR_BORD_QUOTE_SPETINTRA.SPETTACOLO_INTRATTENIMENTO, 'X') AS SPETTACOLO_INTRATTENIMENTO "); //X = ANY
                    strQuery.Append(" FROM");
                    strQuery.Append(" VR_BORD_QUOTE, VR_BORD_QUOTE_SPETINTRA");
                    strQuery.Append(" WHERE");
                    strQuery.Append(" VR_BORD_QUOTE.IDUXC = :pIDUXC");
                    strQuery.Append(" AND");
                    strQuery.Append(" VR_BORD_QUOTE.IDQUOTA = VR_BORD_QUOTE_SPETINTRA.IDQUOTA(+)");
                    strQuery.Append(" ORDER BY ");
                    strQuery.Append(" VR_BORD_QUOTE.IDQUOTA");
                    dbParameters = new clsParameters(":pIDUXC", IdUxc);
                    IRecordSet objRSQuote = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString(), dbParameters);

                    //righe DEM
                    strQuery = new StringBuilder();
                    // EXISTS on BORD_QUOTE limits the DEM rows to quotas of this IdUxc. Rows are
                    // ordered by IDQUOTA, and that order decides the Riga numbers given below.
                    strQuery.Append("SELECT * FROM BORD_QUOTE_DEM WHERE EXISTS (SELECT NULL FROM BORD_QUOTE WHERE IDUXC = :pIDUXC AND BORD_QUOTE.IDQUOTA = BORD_QUOTE_DEM.IDQUOTA) ORDER BY BORD_QUOTE_DEM.IDQUOTA");
                    dbParameters = new clsParameters(":pIDUXC", IdUxc);
                    IRecordSet objRSRigheDEM = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString(), dbParameters);

                    //righe solo per quote DI DIRITTI E NON DEM
                    strQuery = new StringBuilder();
                    // Ordering by IDQUOTA and RIGA_QUOTA sets the order in which the rows are
                    // added to each quota's Righe.
                    strQuery.Append("SELECT * FROM BORD_QUOTE_ALTRO WHERE EXISTS (SELECT NULL FROM BORD_QUOTE WHERE IDUXC = :pIDUXC AND BORD_QUOTE.IDQUOTA = BORD_QUOTE_ALTRO.IDQUOTA) ORDER BY BORD_QUOTE_ALTRO.IDQUOTA, BORD_QUOTE_ALTRO.RIGA_QUOTA");
                    dbParameters = new clsParameters(":pIDUXC", IdUxc);
                    IRecordSet objRSRigheAltro = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString(), dbParameters);

                    //tipi evento
                    strQuery = new StringBuilder();
                    // The inner join with VR_TIPOEVENTO drops event types whose code has no match
                    // there.
                    strQuery.Append("SELECT BORD_QUOTE_TE.IDQUOTA, BORD_QUOTE_TE.TIPO_EVENTO, VR_TIPOEVENTO.DESCRIZIONE FROM BORD_QUOTE_TE, VR_TIPOEVENTO WHERE EXISTS (SELECT NULL FROM BORD_QUOTE WHERE IDUXC = :pIDUXC AND BORD_QUOTE.IDQUOTA = BORD_QUOTE_TE.IDQUOTA) AND BORD_QUOTE_TE.TIPO_EVENTO = VR_TIPOEVENTO.CODICE ORDER BY BORD_QUOTE_TE.IDQUOTA, BORD_QUOTE_TE.IDQUOTA, BORD_QUOTE_TE.TIPO_EVENTO");
                    dbParameters = new clsParameters(":pIDUXC", IdUxc);
                    IRecordSet objRSCTE = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString(), dbParameters);

                    //loop per le quote principali
                    while (!objRSQuote.EOF)
                    {
                        // For every quota, the three detail record sets are rewound and scanned in
                        // full, so the work grows with the number of quotas times the number of
                        // detail rows.
                        clsBordQuota objQuota = new clsBordQuota();

                        // long.Parse throws on a non-numeric IDQUOTA, and the exception leaves the
                        // method.
                        long iIdQuota = long.Parse(objRSQuote.Fields("IDQUOTA").Value.ToString());
                        objQuota.IdQuota = iIdQuota;
                        objQuota.Descr = objRSQuote.Fields("DESCRIZIONE").Value.ToString();
                        objQuota.SpettIntra = objRSQuote.Fields("SPETTACOLO_INTRATTENIMENTO").Value.ToString();
                        objQuota.Righe = new List<clsBordQuotaRiga>();
                        objQuota.RigheDEM = new List<clsBordQuotaRigaDEM>();
                        objQuota.TipiEvento = new List<clsBordQuotaTE>();

                        //loop per leggere i tipi evento per LA QUOTA
                        objRSCTE.MoveFirst();
                        // The MoveFirst above rewinds this shared record set, so each quota sees
                        // every event-type row and keeps only those whose IDQUOTA matches.
                        while (!objRSCTE.EOF)
                        {
                            long iIdQuotaCTE = long.Parse(objRSCTE.Fields("IDQUOTA").Value.ToString());
                            if (iIdQuotaCTE == objQuota.IdQuota)
                            {
                                clsBordQuotaTE objTE = new clsBordQuotaTE();
                                objTE.TE = objRSCTE.Fields("TIPO_EVENTO").Value.ToString();
                                objTE.Descr = objRSCTE.Fields("DESCRIZIONE").Value.ToString();

                                objQuota.TipiEvento.Add(objTE);
                            }

                            objRSCTE.MoveNext();
                        }

                        //se Quota DEM, loop per leggere le righe DEM per LA QUOTA
                        objRSRigheDEM.MoveFirst();
                        while (!objRSRigheDEM.EOF)
                        {
                            // IsQuotaDEM is set by the first matching row. That flag later decides
                            // which list the quota joins and whether its other rows are read at
                            // all.
                            long iIdQuotaRiga = long.Parse(objRSRigheDEM.Fields("IDQUOTA").Value.ToString());
                            if (iIdQuotaRiga == objQuota.IdQuota)
                            {
                                //ho almeno una riga DEM per questa quota, aggiorno il flag
                                objQuota.IsQuotaDEM = true;

                                if (objQuota.RigheDEM == null)
                                {
                                    objQuota.RigheDEM = new List<clsBordQuotaRigaDEM>();
                                }

                                //aggiungo la riga
                                clsBordQuotaRigaDEM objRiga = new clsBordQuotaRigaDEM();

                                // Riga is the row's 1-based position among this quota's DEM rows,
                                // not a stored column; the third matching row gets 3.
                                objRiga.Riga = objQuota.RigheDEM.Count + 1;
                                objRiga.FlagLordoNetto = !objRSRigheDEM.Fields("FLG_LORDO_NETTO").IsNull ? objRSRigheDEM.Fields("FLG_LORDO_NETTO").Value.ToString() : "N";
                                // Each nullable column falls back to a fixed value: "N" for the
                                // gross/net flag, 100, 2, 15 and 20 for the four percentages, and
                                // 0 for the minimum value.
                                objRiga.PercentualeIncasso = !objRSRigheDEM.Fields("PERC_INCASSO").IsNull ? decimal.Parse(objRSRigheDEM.Fields("PERC_INCASSO").Value.ToString()) : 100;
                                objRiga.PercentualeDEM = !objRSRigheDEM.Fields("PERC_DEM").IsNull ? decimal.Parse(objRSRigheDEM.Fields("PERC_DEM").Value.ToString()) : 2;
                                objRiga.PercentualeSupplemento = !objRSRigheDEM.Fields("PERC_SUPPL_DEM").IsNull ? decimal.Parse(objRSRigheDEM.Fields("PERC_SUPPL_DEM").Value.ToString()) : 15;
                                objRiga.PercentualeOmaggi = !objRSRigheDEM.Fields("PERC_OMAGGI_DEM").IsNull ? decimal.Parse(objRSRigheDEM.Fields("PERC_OMAGGI_DEM").Value.ToString()) : 20;
                                objRiga.ValoreMinimo = !objRSRigheDEM.Fields("VAL_MINIMO").IsNull ? decimal.Parse(objRSRigheDEM.Fields("VAL_MINIMO").Value.ToString()) : 0;
                                // The flag is true only when the stored number is exactly 1; any
                                // other number, or a null, gives false.
                                objRiga.FlagScontoP10 = !objRSRigheDEM.Fields("FLG_P10SCONTO").IsNull ? long.Parse(objRSRigheDEM.Fields("FLG_P10SCONTO").Value.ToString()) == 1 : false;

                                // The time part is dropped here. DateTime.MinValue marks a missing
                                // date, and that is what FlagDataEvento tests.
                                objRiga.DataEvento = !objRSRigheDEM.Fields("DATA_EVENTO").IsNull ? ((DateTime)objRSRigheDEM.Fields("DATA_EVENTO").Value).Date : DateTime.MinValue;
                                objRiga.DataOraEvento = !objRSRigheDEM.Fields("DATA_ORA_EVENTO").IsNull ? (DateTime)objRSRigheDEM.Fields("DATA_ORA_EVENTO").Value : DateTime.MinValue;
                                objRiga.TitoloEvento = !objRSRigheDEM.Fields("TITOLO_EVENTO").IsNull ? objRSRigheDEM.Fields("TITOLO_EVENTO").Value.ToString() : "";
                                objRiga.CodiceLocale = !objRSRigheDEM.Fields("CODICE_LOCALE").IsNull ? objRSRigheDEM.Fields("CODICE_LOCALE").Value.ToString() : "";
                                objRiga.IdSala = !objRSRigheDEM.Fields("IDSALA").IsNull ? long.Parse(objRSRigheDEM.Fields("IDSALA").Value.ToString()) : 0;
                                // Each single flag only records whether its value is present: an
                                // empty locale code gives false.
                                objRiga.FlagCodiceLocale = objRiga.CodiceLocale != "";
                                objRiga.FlagTitoloEvento = objRiga.TitoloEvento != "";
                                objRiga.FlagDataEvento = objRiga.DataEvento != DateTime.MinValue;

                                // A row is a specific event only when date-time, title and locale
                                // code are all present. With a date-time and title "X" but no
                                // locale code, it is not specific, and FlagTitoloEvento stays
                                // true.
                                objRiga.FlagEventoSpecifico = objRiga.DataOraEvento != DateTime.MinValue && objRiga.TitoloEvento != "" && objRiga.CodiceLocale != "";

                                //imposto per evitare possibili errori
                                if (objRiga.FlagEventoSpecifico)
                                {
                                    // For a specific event only the flags are cleared; the stored
                                    // values, such as DataEvento, are kept.
                                    objRiga.FlagCodiceLocale = false;
                                    objRiga.FlagTitoloEvento = false;
                                    objRiga.FlagDataEvento = false;
                                }

                                objQuota.RigheDEM.Add(objRiga);

                            }

                            objRSRigheDEM.MoveNext();
                        }

                        //se quota DEM, aggiungo l'oggetto alle quote DEM
                        if (objQuota.IsQuotaDEM)
                        {
                            // A DEM quota never reads its BORD_QUOTE_ALTRO rows, so its Righe
                            // stays empty. QuoteDEM is created only on the first DEM quota and
                            // stays null if there is none.
                            if (objRet.QuoteDEM == null)
                            {
                                objRet.QuoteDEM = new List<clsBordQuota>();
                            }

                            //aggiungo la quota alle quote DEM
                            objRet.QuoteDEM.Add(objQuota);
                        }
                        else
                        {
                            //loop per leggere le altre righe per LA QUOTA
                            objRSRigheAltro.MoveFirst();
                            // Only quotas with no DEM rows reach this scan of the other rows.
                            while (!objRSRigheAltro.EOF)
                            {
                                long iIdQuotaRiga = long.Parse(objRSRigheAltro.Fields("IDQUOTA").Value.ToString());
                                if (iIdQuotaRiga == objQuota.IdQuota)
                                {
                                    clsBordQuotaRiga objRiga = new clsBordQuotaRiga();
                                    // Unlike the DEM rows, Riga here comes from the RIGA_QUOTA
                                    // column.
                                    objRiga.Riga = long.Parse(objRSRigheAltro.Fields("RIGA_QUOTA").Value.ToString());
                                    objRiga.CodiceLocale = !objRSRigheAltro.Fields("CODICE_LOCALE").IsNull ? objRSRigheAltro.Fields("CODICE_LOCALE").Value.ToString() : "";
                                    // A missing GIORNI_SETTIMANA gets a fixed eight-character
                                    // default; the other missing values become empty strings or 0.
                                    objRiga.GiorniSettimana = !objRSRigheAltro.Fields("GIORNI_SETTIMANA").IsNull ? objRSRigheAltro.Fields("GIORNI_SETTIMANA").Value.ToString() : "11111110";
                                    objRiga.NumeroEventoPerSala = !objRSRigheAltro.Fields("NUMERO_EVENTO_PER_SALA").IsNull ? long.Parse(objRSRigheAltro.Fields("NUMERO_EVENTO_PER_SALA").Value.ToString()) : 0;

                                    objRiga.CampoConfronto = !objRSRigheAltro.Fields("CAMPO_CONFRONTO").IsNull ? objRSRigheAltro.Fields("CAMPO_CONFRONTO").Value.ToString() : "";
                                    objRiga.CampoConfrontoMIN = !objRSRigheAltro.Fields("CAMPO_CONFRONTO_MIN").IsNull ? decimal.Parse(objRSRigheAltro.Fields("CAMPO_CONFRONTO_MIN").Value.ToString()) : 0;
                                    objRiga.CampoConfrontoMAX = !objRSRigheAltro.Fields("CAMPO_CONFRONTO_MAX").IsNull ? decimal.Parse(objRSRigheAltro.Fields("CAMPO_CONFRONTO_MAX").Value.ToString()) : 0;
                                    objRiga.CampoCalcolo = !objRSRigheAltro.Fields("CAMPO_CALCOLO").IsNull ? objRSRigheAltro.Fields("CAMPO_CALCOLO").Value.ToString() : "";
                                    objRiga.TipoCalcolo = !objRSRigheAltro.Fields("TIPO_CALCOLO").IsNull ? objRSRigheAltro.Fields("TIPO_CALCOLO").Value.ToString() : "";
                                    // Both amounts start at 0, and only the one that matches
                                    // TipoCalcolo is filled in from the database.
                                    objRiga.Percentuale = 0;
                                    objRiga.ValoreFisso = 0;

                                    // The test is case-sensitive. A row whose TipoCalcolo is
                                    // neither "P" nor "F", including an empty one from a null, is
                                    // read and then discarded.
                                    if (objRiga.TipoCalcolo == "P")
                                    {
                                        if (objQuota.Righe == null)
                                        {
                                            objQuota.Righe = new List<clsBordQuotaRiga>();
                                        }

                                        objRiga.Percentuale = !objRSRigheAltro.Fields("PERC_CAMPO_CALCOLO").IsNull ? decimal.Parse(objRSRigheAltro.Fields("PERC_CAMPO_CALCOLO").Value.ToString()) : 0;
                                        objQuota.Righe.Add(objRiga);

                                    }
                                    else if (objRiga.TipoCalcolo == "F")
                                    {
                                        if (objQuota.Righe == null)
                                        {
                                            objQuota.Righe = new List<clsBordQuotaRiga>();
                                        }

                                        objRiga.ValoreFisso = !objRSRigheAltro.Fields("VALORE_FISSO").IsNull ? decimal.Parse(objRSRigheAltro.Fields("VALORE_FISSO").Value.ToString()) : 0;
                                        objQuota.Righe.Add(objRiga);
                                    }

                                }

                                objRSRigheAltro.MoveNext();
                            }


                            // A non-DEM quota is added even when none of its rows were kept.
                            // AltreQuote stays null only when every quota is DEM or there are no
                            // quotas at all.
                            if (objRet.AltreQuote == null)
                            {
                                objRet.AltreQuote = new List<clsBordQuota>();
                            }

                            //aggiungo la quota ai diritti
                            objRet.AltreQuote.Add(objQuota);
                        }

                        objRSQuote.MoveNext();
                    }

                    objRSRigheDEM.Close();
                    objRSRigheAltro.Close();
                    objRSQuote.Close();

                    //creo la lista dei codici locali
                    IRecordSet objRSLocali = null;
                    // Once a configuration exists, these three lists are always created, so
                    // callers get empty lists rather than null when a lookup returns no rows.
                    objRet.DescrCodiciLocali = new List<clsDescriptorField>();
                    objRet.DescrCampiBordero = new List<clsDescriptorField>();
                    objRet.DescrTipiEvento = new List<clsDescriptorField>();


                    //codici locali
                    strQuery = new StringBuilder();
                    // DESCR_SALA and ALIAS are joined with a space, and TRIM removes the extra
                    // space when either part is missing.
                    strQuery.Append("SELECT CODICE_LOCALE AS CODICE, TRIM(NVL(DESCR_SALA,'')|| ' ' || NVL(ALIAS,'')) AS DESCRIZIONE FROM VR_BORD_CL WHERE IDUXC = :pIDUXC");
                    dbParameters = new clsParameters(":pIDUXC", IdUxc);
                    objRSLocali = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString(), dbParameters);

                    // Keys are added in query order with no duplicate check, and the query has no
                    // ORDER BY.
                    while (!objRSLocali.EOF)
                    {
                        clsDescriptorField objDF = new clsDescriptorField();
                        objDF.Key = objRSLocali.Fields("CODICE").Value.ToString();
                        objDF.Value = objRSLocali.Fields("DESCRIZIONE").Value.ToString();

                        objRet.DescrCodiciLocali.Add(objDF);

                        objRSLocali.MoveNext();
                    }

                    // objRSLocali is closed before the variable is reused for the next lookup
                    // query.
                    objRSLocali.Close();

                    //campi
                    strQuery = new StringBuilder();
                    // This query takes no parameter, so the field list is the same for every
                    // IdUxc.
                    strQuery.Append("SELECT NOME_CAMPO AS CODICE, DESCRIZIONE FROM VR_TIPI_TOTALI_BORDERO");
                    objRSLocali = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString());

                    while (!objRSLocali.EOF)
                    {
                        clsDescriptorField objDF = new clsDescriptorField();
                        objDF.Key = objRSLocali.Fields("CODICE").Value.ToString();
                        objDF.Value = objRSLocali.Fields("DESCRIZIONE").Value.ToString();

                        objRet.DescrCampiBordero.Add(objDF);

                        objRSLocali.MoveNext();
                    }

                    objRSLocali.Close();

                    //tipi evento
                    strQuery = new StringBuilder();
                    strQuery.Append("SELECT CODICE, DESCRIZIONE FROM VR_TIPOEVENTO");
                    // The event-type lookup is not filtered by IdUxc either, so it lists every
                    // code in VR_TIPOEVENTO, not only the ones linked to this unit's quotas.
                    objRSLocali = (IRecordSet)Connection.ExecuteQuery(strQuery.ToString());

                    while (!objRSLocali.EOF)
                    {
                        clsDescriptorField objDF = new clsDescriptorField();
                        objDF.Key = objRSLocali.Fields("CODICE").Value.ToString();
                        objDF.Value = objRSLocali.Fields("DESCRIZIONE").Value.ToString();

                        objRet.DescrTipiEvento.Add(objDF);

                        objRSLocali.MoveNext();
                    }

                    objRSLocali.Close();

                }
            }
            catch (Exception )
            {
                // The bare throw keeps the original stack trace for the caller.
                throw;
            }

            // Any exception is passed on to the caller, so no partly built configuration is returned.
            return objRet;
        }
    }
}
