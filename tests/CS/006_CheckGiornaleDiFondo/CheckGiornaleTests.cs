using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using CheckGiornaleDiFondo;
using Priradex.Data;
using Priradex.Data.oracle;
using Xunit;

namespace Tests.CheckGiornale
{
    /// <summary>
    /// The till's journal check (013's menu opens frmMainCheckGiornale(connection, workstation, day)): the day's
    /// journal in MEMORIA_FISCALE_POSTAZIONE is split into receipts, each compared with its document's sales and
    /// fiscal payments, and the documents that differ fill the grid.
    /// </summary>
    public class CheckGiornaleTests
    {
        const long IdPostazione = 9006;
        static readonly DateTime Giorno = new DateTime(2024, 12, 14);

        static string Row(string text, string amount) => text.PadRight(40 - amount.Length) + amount;
        static string Seal(int n) => "14-12-24 14:49".PadRight(31) + "SF." + n.ToString().PadLeft(6);

        [Fact]
        public void DayJournal_ListsOnlyTheDocumentsThatDifferFromTheDatabase()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            IConnection conn = new CConnectionOracle { ConnectionString = "user=evolution;password=x;data source=evolution" };
            Assert.True(conn.Open());
            string[] cleanup =
            {
                "DELETE FROM VENDITE WHERE IDDOC BETWEEN 60061 AND 60064", "DELETE FROM DOCUMENTI WHERE IDDOC BETWEEN 60061 AND 60064",
                "DELETE FROM TRANS_FISCALI WHERE IDDOC BETWEEN 60061 AND 60064", "DELETE FROM ARTICOLI WHERE IDARTICOLO IN (60061, 60062)",
                "DELETE FROM MEMORIA_FISCALE_POSTAZIONE WHERE IDPOSTAZIONE = 9006", "DELETE FROM POSTAZIONI WHERE IDPOSTAZIONE = 9006",
                "DELETE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_TRANS_FISCALI'"
            };
            foreach (string sql in cleanup) conn.ExecuteNonQuery(sql, true);
            string[] setup =
            {
                "INSERT INTO POSTAZIONI (IDPOSTAZIONE, DESCR) VALUES (9006, 'Cassa 006')",
                "INSERT INTO PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES ('FLG_TRANS_FISCALI', 'ABILITATO')",
                "INSERT INTO ARTICOLI (IDARTICOLO, CODICE, DESCR, NOME, IDCATEGORIA, IDUDM, SCALA_UDM) VALUES (60061, 'A6061', 'ACQUA NATURALE', 'ACQUA NATURALE 50CL', 0, 1, 0)",
                "INSERT INTO ARTICOLI (IDARTICOLO, CODICE, DESCR, NOME, IDCATEGORIA, IDUDM, SCALA_UDM) VALUES (60062, 'C6062', 'CAFFE', 'CAFFE ESPRESSO', 0, 1, 0)",
                // 60061 as printed; 60062 sold a coffee that the receipt lacks; 60063 voided on the printer only;
                // 60064's receipt was cut by the paper end and is not checked.
                "INSERT INTO DOCUMENTI (IDDOC, IDSTATO) SELECT 60061, 0 FROM DUAL UNION ALL SELECT 60062, 0 FROM DUAL UNION ALL SELECT 60063, 0 FROM DUAL UNION ALL SELECT 60064, 0 FROM DUAL",
                "INSERT INTO VENDITE (IDVEND, IDDOC, IDARTICOLO, IMPORTO, IMPORTO_SCONTATO) " +
                "SELECT 60611, 60061, 60061, 1.5, 1.5 FROM DUAL UNION ALL SELECT 60612, 60061, 60062, 1, 0.8 FROM DUAL UNION ALL " +
                "SELECT 60621, 60062, 60061, 1.5, 1.5 FROM DUAL UNION ALL SELECT 60622, 60062, 60062, 1, 1 FROM DUAL UNION ALL " +
                "SELECT 60631, 60063, 60061, 1.5, 1.5 FROM DUAL UNION ALL SELECT 60641, 60064, 60062, 9, 9 FROM DUAL",
                "INSERT INTO TRANS_FISCALI (IDDOC, IDMOD_PAG, IMPORTO_SCONTATO_PAG) " +
                "SELECT 60061, 1, 2.3 FROM DUAL UNION ALL SELECT 60062, 1, 2.5 FROM DUAL UNION ALL SELECT 60063, 1, 1.5 FROM DUAL"
            };
            foreach (string sql in setup) conn.ExecuteNonQuery(sql, true);

            string[] journal =
            {
                "Documento interno n. 60061", Row("ACQUA NATURALE", "1,50"), Row("CAFFE", "1,00"), Row("Sconto", "-0,20"),
                Row("TOTALE EURO", "2,30"), Row("CONTANTI", "5,00"), Row("RESTO", "2,70"), Seal(1),
                "Documento interno n. 60062", Row("ACQUA NATURALE", "1,50"), Row("TOTALE EURO", "1,50"), Row("CONTANTI", "1,50"), Seal(2),
                "Documento interno n. 60063", Row("ACQUA NATURALE", "1,50"), "ANNULLO", Row("TOTALE EURO", "1,50"), Row("CONTANTI", "1,50"), Seal(3),
                "Documento interno n. 60064", Row("CAFFE", "1,00"), "FINE   CARTA", Row("TOTALE EURO", "1,00"), Seal(4)
            };
            var parms = new clsParameters();
            parms.Add(":pGIORNO", Giorno.AddHours(23));
            parms.Add(":pLOG", Encoding.UTF8.GetBytes(string.Join("\r\n", journal)));
            conn.ExecuteNonQuery("INSERT INTO MEMORIA_FISCALE_POSTAZIONE (IDPOSTAZIONE, GIORNO, STATO, LOG) VALUES (9006, :pGIORNO, 0, :pLOG)", parms, true);

            try
            {
                var form = new frmMainCheckGiornale(conn, IdPostazione, Giorno);
                form.Show();
                var grid = (DataGridView)form.Controls.Find("dgvDocNonValidi", true)[0];
                Control noErrors = form.Controls.Find("FinalMessage", true)[0];
                bool started = false, running = true;
                for (DateTime until = DateTime.Now.AddSeconds(60); DateTime.Now < until && (running || !started);)
                {
                    Application.DoEvents();
                    Thread.Sleep(20);
                    running = Application.OpenForms.OfType<frmMonitorCheck>().Any();
                    started |= running;
                }
                Assert.False(noErrors.Visible);
                DataView rows = (DataView)grid.DataSource;
                Assert.Equal(new long[] { 60062, 60063 }, rows.Cast<DataRowView>().Select(r => (long)r["IDDOC"]).ToArray());
                string errors62 = string.Join("|", rows[0].Row.ItemArray.Skip(1));
                Assert.Contains("CAFFE", errors62);
                Assert.Contains("RIGHE GIORNALE DIVERSE DAL DATABASE", errors62);
                Assert.Contains("RIGA PAGAMENTO GIORNALE NON TROVATO NEL DATABASE", errors62);
                Assert.Equal("DOCUMENTO ANNULLATO SUL FISCALE E NON NEL DATABASE", rows[1]["ERRORE_1"]);
                form.Close();
            }
            finally
            {
                foreach (string sql in cleanup) conn.ExecuteNonQuery(sql, true);
                conn.Close();
            }
        }
    }
}
