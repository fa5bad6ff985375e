/*
 * Checks how the fiscal-journal check classifies printed journal lines and how it loads stored
 * description-to-article mappings. The first test builds clsRigaGiornale objects from single text
 * lines and checks the kind, value, description or document number each one yields. It depends on
 * the Italian culture and on the shared static payment-mode table, so both are set first. The
 * second test writes the mappings file next to the executable, loads it over an Oracle connection
 * and reads the entry back.
 */
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using CheckGiornaleDiFondo;
using Priradex.Data.oracle;
using Xunit;

namespace Tests.CheckGiornale
{
    public class RigaGiornaleTests
    {
        /// <summary>
        /// The check reads the fiscal journal line by line; each printed line's kind and value
        /// decide how a receipt is matched against the documents.
        /// </summary>
        [Fact]
        public void JournalLines_AreClassifiedAsTheCheckReadsThem()
        {
            // Amounts are printed with a comma as the decimal separator, so "1,50" reads as 1.50
            // only under the it-IT culture.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            // ModPags is static and outlives a single test, so the entry is added only when it is
            // missing; with it, the CONTANTI line below is classified as a payment.
            if (!clsImpostazioniCheckGiornaleDiFondo.ModPags.ContainsKey("CONTANTI"))
                clsImpostazioniCheckGiornaleDiFondo.ModPags.Add("CONTANTI", 1);

            var doc = new clsRigaGiornale("Documento interno n. 123");
            Assert.Equal(DefTipoRiga.NumeroDocumento, doc.TipoRiga);
            Assert.Equal(123, doc.IdDoc);

            var product = new clsRigaGiornale("ACQUA NATURALE                      1,50");
            Assert.Equal(DefTipoRiga.Prodotto, product.TipoRiga);
            Assert.Equal("ACQUA NATURALE", product.DescProdotto);
            Assert.Equal(1.50m, product.Valore);

            // Without a percentage the discount is a line discount; "Sconto 10%" is a discount on
            // the whole document.
            Assert.Equal(DefTipoRiga.ScontoRiga, new clsRigaGiornale("Sconto                             -0,50").TipoRiga);
            Assert.Equal(DefTipoRiga.ScontoDocumento, new clsRigaGiornale("Sconto 10%                         -0,70").TipoRiga);
            Assert.Equal(7.50m, new clsRigaGiornale("TOTALE EURO                         7,50").Valore);

            var payment = new clsRigaGiornale("CONTANTI                           10,00");
            Assert.Equal(DefTipoRiga.Pagamento, payment.TipoRiga);
            Assert.Equal(10m, payment.Valore);
            Assert.Equal(DefTipoRiga.Resto, new clsRigaGiornale("RESTO                               2,50").TipoRiga);
            Assert.Equal(DefTipoRiga.SigilloFiscale, new clsRigaGiornale("14-12-24 14:49                 SF.     1").TipoRiga);
            Assert.Equal(DefTipoRiga.Annullo, new clsRigaGiornale("ANNULLO").TipoRiga);
            // an amount without decimals is no product
            Assert.Equal(DefTipoRiga.None, new clsRigaGiornale("MF 99000001").TipoRiga);
        }

        /// <summary>
        /// A journal description mapped to an article code in an earlier check is read back from
        /// the mappings file with that code.
        /// </summary>
        [Fact]
        public void StoredDescriptionMappings_AreReadBack()
        {
            string file = Path.Combine(Application.StartupPath, "DescrizioniModificate.txt");
            var conn = new CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            try
            {
                // One mapping per line: the journal description, the CharDiv separator, then the
                // article code.
                File.WriteAllText(file, "ACQUA NAT" + clsImpostazioniCheckGiornaleDiFondo.CharDiv + "ACQ001\r\n");
                clsImpostazioniCheckGiornaleDiFondo.InitDescrizioniModificate(conn);
                Assert.Equal(new[] { "ACQ001" }, clsImpostazioniCheckGiornaleDiFondo.ArticoliChangeDescr["ACQUA NAT"]);
            }
            finally
            {
                // Runs even when an assertion fails, so no mappings file is left behind and the
                // connection is closed.
                File.Delete(file);
                conn.Close();
            }
        }
    }
}
