/*
 * Tests the bordero library on box-office DataSets built in memory. Each DataSet has a data table
 * with the full column list, a fee table and two filter tables, one of days and one of screens.
 * MultiBorderoStream must split such a set into one report per screen and day with sales, each
 * with its own rows and a PDF stream. GetBorderoPdfBytes must return a PDF. Fee configurations are
 * saved, read back and removed through a live connection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using libBordero;
using Priradex.Data;
using Xunit;

namespace Tests.Bordero
{
    public class BorderoTests
    {
        /// <summary>
        /// The names are split on single spaces; Dataset adds and fills them by name, so their
        /// order plays no part.
        /// </summary>
        static readonly string[] Columns = ("CHIAVE_BORDERO GIORNO_COMPETENZA CODICE_LOCALE DENOMINAZIONE_LOCALE TITOLO_IVA_PREASSOLTA B_TOT_NETTO_BORD B_TOT_CORRISPETTIVO_TITOLO " +
            "B_TOT_CORRISPETTIVO_FIGURATIVO DENOMINAZIONE_ORGANIZZATORE TITOLO_EVENTO DESCRIZIONE_TIPO_EVENTO TOT_QTA TOT_CORRISPETTIVO_TITOLO TOT_CORRISPETTIVO_FIGURATIVO " +
            "TIPO_EVENTO PRODUTTORE NOLEGGIO DEM_BORDERO CODICE_SISTEMA CODICE_FISCALE_ORGANIZZATORE B_TOT_NETTO_TITOLO B_TOT_NETTO_FIGURATIVO B_BASE_DEM TOT_NETTO_TITOLO " +
            "TOT_NETTO_FIGURATIVO TOT_IVA_TITOLO TOT_IVA_FIGURATIVA TIPO_CF_PI TIPO_BIGLIETTO SETTORE_OMAGGIO_RIF QTA_OMAGGI_ECCEDENTI_IVA QTA_EVENTI QTA_ANNULLATI PROVINCIA " +
            "OMAGGIO_ORDINE_DI_POSTO_RIF OMAGGIO_ORA_EVENTO_RIF NETTO_TITOLO NETTO_FIGURATIVO NAZIONE IVA_TITOLO IVA_OMAGGI_ECCEDENTI IVA_FIGURATIVA INIZIO_PRIMO_SPETTACOLO " +
            "FLAG_OMAGGIO FINE_SPETTACOLI DESC_SPETT_INTRATT DESCRIZIONE DENOMINAZIONE_TITOLARE CORRISPETTIVO_TITOLO CORRISPETTIVO_PREVENDITA CORRISPETTIVO_FIGURATIVO COMUNE " +
            "CODICE_FISCALE_TITOLARE CAPIENZA B_TOT_QTA B_TOT_NETTO_PREVENDITA B_TOT_IVA_TITOLO B_TOT_IVA_PREVENDITA B_TOT_IVA_FIGURATIVA B_TOT_CORRISPETTIVO_PREVENDITA " +
            "B_SUPPL_DEM B_QTA_ANNULLATI B_OMAGGI_DEM BASE_DEM_BORDERO").Split(' ');

        /// <summary>
        /// GIORNO_COMPETENZA is the only date; a name that starts with any listed prefix is decimal
        /// and the rest are strings. For example "QTA_EVENTI" is decimal through "QTA",
        /// "IVA_TITOLO" through "IVA_", and "TITOLO_IVA_PREASSOLTA" stays a string.
        /// </summary>
        static Type TypeOf(string column) => column == "GIORNO_COMPETENZA" ? typeof(DateTime)
            : new[] { "TOT_", "B_", "QTA", "NETTO", "IVA_", "CORRISPETTIVO", "CAPIENZA", "DEM_", "BASE_DEM" }.Any(column.StartsWith) ? typeof(decimal) : typeof(string);

        /// <summary>
        /// A box-office dataset: one report row per (screen, day) given, the day and screen filter
        /// tables, and a DEM fee row per report.
        /// </summary>
        static DataSet Dataset(params (string sala, DateTime giorno)[] rows)
        {
            var ds = new DataSet();
            // The data table gets every column, with its type from TypeOf.
            var dati = ds.Tables.Add("BORDERO_DATI");
            foreach (var c in Columns) dati.Columns.Add(c, TypeOf(c));
            var quote = ds.Tables.Add("BORDERO_QUOTE");
            quote.Columns.Add("CHIAVE_BORDERO"); quote.Columns.Add("DESCRIZIONE"); quote.Columns.Add("VALORE", typeof(decimal));
            var giorni = ds.Tables.Add("BORDERO_FILT_GIORNI");
            giorni.Columns.Add("GIORNO_COMPETENZA", typeof(DateTime));
            var sale = ds.Tables.Add("BORDERO_FILT_SALE");
            sale.Columns.Add("CODICE_LOCALE"); sale.Columns.Add("DENOMINAZIONE_LOCALE");
            foreach (var (sala, giorno) in rows)
            {
                var row = dati.NewRow();
                // Every cell gets a default by type (10 for decimals, the row's day for the date,
                // "X" for text), so no column is left DBNull; the lines below overwrite the key
                // fields.
                foreach (var c in Columns) row[c] = TypeOf(c) == typeof(decimal) ? 10m : TypeOf(c) == typeof(DateTime) ? (object)giorno : "X";
                // Screen plus day as yyyyMMdd, e.g. "S1" on 11 Jan 2030 gives "S120300111": one
                // key per screen and day, which also links the fee row.
                row["CHIAVE_BORDERO"] = sala + giorno.ToString("yyyyMMdd");
                row["GIORNO_COMPETENZA"] = giorno;
                row["CODICE_LOCALE"] = sala;
                row["DENOMINAZIONE_LOCALE"] = "Sala " + sala;
                dati.Rows.Add(row);
                // Each report gets one "DEM" fee of 2 under the same key.
                quote.Rows.Add(row["CHIAVE_BORDERO"], "DEM", 2m);
                // DataTable filter expressions take dates between # signs in month/day/year order;
                // the Select check adds each day to the filter table once.
                if (giorni.Select("GIORNO_COMPETENZA = #" + giorno.ToString("MM/dd/yyyy") + "#").Length == 0) giorni.Rows.Add(giorno);
                // Each screen goes into the filter once, with "Sala " plus its code as the name.
                if (sale.Select("CODICE_LOCALE = '" + sala + "'").Length == 0) sale.Rows.Add(sala, "Sala " + sala);
            }
            return ds;
        }

        /// <summary>
        /// One report per screen and day that has sales, each a PDF holding only its own rows.
        /// </summary>
        [Fact]
        public void ReportPerScreenAndDay()
        {
            DateTime d1 = new DateTime(2030, 1, 11), d2 = d1.AddDays(1);
            // S1 sells on both days and S2 only on the first, so three screen-day pairs have
            // sales; S2 on d2 has none.
            var ds = Dataset(("S1", d1), ("S1", d2), ("S2", d1));
            // The filters are given as a comma-separated list of filter table names.
            var reports = libBordero.Bordero.MultiBorderoStream("BORDERO_FILT_SALE,BORDERO_FILT_GIORNI", d1, d2, ds, "");
            // One report per pair with sales: 3, not the 4 that two screens times two days would
            // give.
            Assert.Equal(3, reports.Count);
            foreach (var report in reports)
            {
                var dati = report.Dataset.Tables["BORDERO_DATI"];
                Assert.Equal(1, dati.Rows.Count);
                // InfoFiltri is keyed by filter table name, e.g. "Luogo evento/Sala Sala S1" for
                // screen S1.
                Assert.Equal("Luogo evento/Sala Sala " + dati.Rows[0]["CODICE_LOCALE"], report.InfoFiltri["BORDERO_FILT_SALE"]);
                // A PDF file starts with the bytes "%PDF".
                Assert.Equal("%PDF", Encoding.ASCII.GetString(report.StreamPdf.ToArray(), 0, 4));
            }
            // without filters: one report of the whole period
            var all = libBordero.Bordero.MultiBorderoStream("", d1, d2, ds, "");
            Assert.Single(all);
            Assert.Equal(3, all[0].Dataset.Tables["BORDERO_DATI"].Rows.Count);
        }

        /// <summary>
        /// The report of one screen and day as PDF bytes: they end with the PDF's end marker.
        /// </summary>
        [Fact]
        public void ReportBytesEndWithThePdf()
        {
            // A dataset with a single screen and day.
            var pdf = libBordero.Bordero.GetBorderoPdfBytes(Dataset(("S1", new DateTime(2030, 1, 11))), "");
            // TrimEnd drops any line break written after the %%EOF marker.
            Assert.EndsWith("%%EOF", Encoding.ASCII.GetString(pdf).TrimEnd());
        }

        /// <summary>
        /// The fee rules of an IdUxc saved and read back on the fiscal schema: a new DEM share with
        /// one row, then its removal.
        /// </summary>
        [Fact]
        public void FeeRulesSavedAndRemoved()
        {
            // A fixed id, so the delete below clears whatever an earlier run left.
            const long idUxc = 9001;
            IConnection conn = libBordero.Bordero.GetConnection("wtic");
            // an IdUxc without settings has no configuration until one is saved
            conn.ExecuteNonQuery("DELETE FROM BORD_PROPRIETA WHERE IDUXC = " + idUxc, true);
            Assert.Null(libBordero.Bordero.GetConfigurazione(conn, idUxc));
            // Every list is set, even the ones left empty.
            var config = new libBordero.Bordero.clsBordQuoteConfig
            {
                TitoloUnico = true, QuoteDEM = new List<libBordero.Bordero.clsBordQuota>(), AltreQuote = new List<libBordero.Bordero.clsBordQuota>(),
                DescrCodiciLocali = new List<libBordero.Bordero.clsDescriptorField>(), DescrCampiBordero = new List<libBordero.Bordero.clsDescriptorField>(), DescrTipiEvento = new List<libBordero.Bordero.clsDescriptorField>(),
            };
            // One DEM share for event type "01" with a single row: 100% of takings, DEM 2.5%,
            // supplement 15%, complimentary tickets 20%.
            config.QuoteDEM.Add(new libBordero.Bordero.clsBordQuota
            {
                IsQuotaDEM = true, Descr = "DEM prova", SpettIntra = "S",
                TipiEvento = new List<libBordero.Bordero.clsBordQuotaTE> { new libBordero.Bordero.clsBordQuotaTE { TE = "01" } },
                Righe = new List<libBordero.Bordero.clsBordQuotaRiga>(),
                RigheDEM = new List<libBordero.Bordero.clsBordQuotaRigaDEM> { new libBordero.Bordero.clsBordQuotaRigaDEM { Riga = 1, FlagLordoNetto = "L", PercentualeIncasso = 100, PercentualeDEM = 2.5m, PercentualeSupplemento = 15, PercentualeOmaggi = 20 } },
            });
            // A failure comes back through the out parameter instead of as an exception, and the
            // assertion prints it.
            var saved = libBordero.Bordero.SetConfigurazione(conn, idUxc, config, out Exception error);
            Assert.True(error == null, error?.ToString());
            var quota = Assert.Single(saved.QuoteDEM);
            // The save gives the new share a positive IdQuota.
            Assert.True(quota.IdQuota > 0);
            Assert.Equal(2.5m, Assert.Single(quota.RigheDEM).PercentualeDEM);
            // Only TE "01" was set, yet the read-back fills its Descr with "Cinema".
            Assert.Equal("Cinema", Assert.Single(quota.TipiEvento).Descr);
            Assert.True(libBordero.Bordero.GetConfigurazione(conn, idUxc).TitoloUnico);

            // Saving the configuration again with no DEM shares removes the one saved above.
            saved.QuoteDEM.Clear();
            saved = libBordero.Bordero.SetConfigurazione(conn, idUxc, saved, out error);
            Assert.True(error == null, error?.ToString());
            // The shares may come back as null, so the ?? counts null as empty.
            Assert.Empty(saved.QuoteDEM ?? new List<libBordero.Bordero.clsBordQuota>());
            conn.Close();
        }
    }
}
