/*
 * Checks that clsUtility reads a clsBordQuoteConfig back from files. One test exports a config to
 * JSON and imports it again. The other reads a hand-written INI file through ImportFromFileINI.
 * Each test uses a uniquely named temp file and deletes it in finally.
 */
using System;
using System.Collections.Generic;
using System.IO;
using WinAppBordero;
using Xunit;
using static libBordero.Bordero;

namespace Tests.Bordero
{
    public class ConfigFileTests
    {
        /// <summary>
        /// The configuration exported to a JSON file is imported back whole; another extension is
        /// not read.
        /// </summary>
        [Fact]
        public void ExportAndImport()
        {
            // The config has a DEM quota with a nested row, so the round trip must restore nested
            // lists as well as the top-level OraInizioEventi.
            var config = new clsBordQuoteConfig
            {
                OraInizioEventi = 6,
                QuoteDEM = new List<clsBordQuota> { new clsBordQuota { IsQuotaDEM = true, Descr = "DEM", RigheDEM = new List<clsBordQuotaRigaDEM> { new clsBordQuotaRigaDEM { Riga = 1, PercentualeDEM = 2 } } } },
                AltreQuote = new List<clsBordQuota>(),
            };
            string file = Path.Combine(Path.GetTempPath(), "bordero-" + Guid.NewGuid().ToString("N") + ".json");
            try
            {
                Assert.True(clsUtility.ExportToFile(file, config, out Exception error));
                var read = clsUtility.ImportFromFile(file, out error);
                Assert.Null(error);
                Assert.Equal(6, read.OraInizioEventi);
                Assert.Equal(2, read.QuoteDEM[0].RigheDEM[0].PercentualeDEM);
                // Only the name changes, so this shows that the extension alone decides the
                // outcome: for .txt, ImportFromFile returns null and leaves error null.
                File.Move(file, file + ".txt");
                Assert.Null(clsUtility.ImportFromFile(file + ".txt", out error));
                Assert.Null(error);
            }
            finally
            {
                // File.Delete does not throw for a missing file, so both deletes are harmless
                // whichever of the two names exists at this point.
                File.Delete(file);
                File.Delete(file + ".txt");
            }
        }

        /// <summary>
        /// An INI file with the single national AGIS value and no DEM section keeps the national
        /// quota as one fixed row of that value.
        /// </summary>
        [Fact]
        public void IniSingleNationalAgisWithoutDem()
        {
            string file = Path.Combine(Path.GetTempPath(), "bordero-" + Guid.NewGuid().ToString("N") + ".ini");
            try
            {
                // Each INI line is a bracketed key followed directly by its value. No DEM key is
                // given.
                File.WriteAllLines(file, new[] { "[AGIS_PERCENTUALE_VALORE]FISSO", "[AGIS_NAZIONALE]0123456789012|3",
                    "[AGIS_NAZIONALE_UNICA]ABILITATO", "[AGIS_NAZIONALE_VALORE]7" });
                var read = clsUtility.ImportFromFileINI(file, out Exception error);
                Assert.Null(error);
                // The single national value of 7 from AGIS_NAZIONALE_VALORE must become the only
                // other quota, "Agis Naz.", with exactly one row whose ValoreFisso is 7.
                var naz = Assert.Single(read.AltreQuote);
                Assert.Equal("Agis Naz.", naz.Descr);
                Assert.Equal(7, Assert.Single(naz.Righe).ValoreFisso);
            }
            finally
            {
                File.Delete(file);
            }
        }
    }
}
