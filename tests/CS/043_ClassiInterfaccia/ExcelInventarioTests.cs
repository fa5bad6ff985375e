/*
 * Tests the inventory workbook plug-in end to end. It seeds one article, one document and one
 * inventory row under fixed ids. It then finds the single IClassInventarioPrint DLL in the test's
 * folder, creates it by class name, and calls Init and then Print while a timer closes every modal
 * dialog. Last it opens the .xls named in Result and checks its sheets, its title and one
 * article's quantity cells.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using ClassiArticolo.ClassiArticoli;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using Priradex.Data;
using Priradex.Data.oracle;
using Xunit;

namespace Tests.ClassiInterfacciaExcel
{
    /// <summary>
    /// The inventory workbook as 014 prints it: the plug-in is found among the program folder's DLLs through 009's
    /// InterfaceLocator and created by its bare class name, then writes Inventario&lt;id&gt;.xls next to itself.
    /// </summary>
    public class ExcelInventarioTests
    {
        /// <summary>
        /// The document, its inventory row and the article share one id, so one parameter serves
        /// every statement.
        /// </summary>
        const long IdDoc = 43001, IdArticolo = 43001;

        [Fact]
        public void TheInventoryIsWrittenAsAWorkbook()
        {
            var conn = new CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(conn); // 014's start
            var pars = new clsParameters(":pID", IdDoc);
            // Each string ends in "table where column", and " = :pID" completes it, e.g. "delete
            // from INVENTARIO where IDINVENTARIO = :pID"; the inventory row is deleted first, then
            // the document, then the article.
            foreach (string t in new[] { "INVENTARIO where IDINVENTARIO", "DOCUMENTI where IDDOC", "ARTICOLI where IDARTICOLO" })
                conn.ExecuteNonQuery("delete from " + t + " = :pID", pars, false);
            conn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, CODICE, BAR_CODE, DESCR, NOME, IDCATEGORIA, IDUDM, SCALA_UDM) values (:pID, 'T043', '0043001', 'Nachos', 'NACHOS', 0, 1, 0)", pars, false);
            conn.ExecuteNonQuery("insert into DOCUMENTI (IDDOC, IDTIP_DOC, DATA_INS) values (:pID, 20, SYSDATE)", pars, false);
            // The quantities inserted here, 10, 5, 12, 11 and -1, are the values the sheet check
            // at the end expects to find.
            conn.ExecuteNonQuery("insert into INVENTARIO (IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, COSTO_NETTO, COSTO_LORDO, QTA_INIZIALE, QTA_ENTRATA, QTA_ENTRATA_AUTO, QTA_ENTRATA_RESI, QTA_USCITA, QTA_DEPERITA, QTA_TRASFERITA, QTA_CONSUMATA, QTA_ATTESA, QTA_CONTATA, DIFFERENZA, " +
                "COSTO_NETTO_INIZIALE, COSTO_NETTO_ENTRATO, COSTO_NETTO_ENTRATO_AUTO, COSTO_NETTO_ENTRATO_RESI, COSTO_NETTO_USCITO, COSTO_NETTO_DEPERITO, COSTO_NETTO_TRASFERITO, COSTO_NETTO_CONSUMATO, COSTO_NETTO_ATTESO, COSTO_NETTO_CONTATO, COSTO_NETTO_DIFF, " +
                "COSTO_LORDO_INIZIALE, COSTO_LORDO_ENTRATO, COSTO_LORDO_ENTRATO_AUTO, COSTO_LORDO_ENTRATO_RESI, COSTO_LORDO_USCITO, COSTO_LORDO_DEPERITO, COSTO_LORDO_TRASFERITO, COSTO_LORDO_CONSUMATO, COSTO_LORDO_ATTESO, COSTO_LORDO_CONTATO, COSTO_LORDO_DIFF) " +
                "values (:pID, :pID, SYSDATE, 2, 2.44, 10, 5, 0, 0, 3, 0, 0, 3, 12, 11, -1, 20, 10, 0, 0, 6, 0, 0, 6, 24, 22, -2, 24.4, 12.2, 0, 0, 7.32, 0, 0, 7.32, 29.28, 26.84, -2.44)", pars, false);
            conn.ExecuteNonQuery("commit", false);

            // 014's PrintDocInventario
            string folder = Path.GetDirectoryName(typeof(ExcelInventarioTests).Assembly.Location);
            // The search covers only the folder holding the test assembly.
            var found = new ClassiArticolo.InterfaceLocator().Search(typeof(IClassInventarioPrint), folder, "*.DLL", "");
            // Each result is a VB Collection, which counts from 1, so c[1] is the path; Single
            // requires exactly one DLL to match.
            string plugIn = found.Cast<Microsoft.VisualBasic.Collection>().Select(c => (string)c[1]).Single();
            Assert.Equal("ClassiInterfacciaExcel.dll", Path.GetFileName(plugIn));
            // CreateInstance is given a name with no namespace, so it finds only a type declared
            // outside any namespace, and returns null if there is none.
            var print = (IClassInventarioPrint)Assembly.LoadFile(plugIn).CreateInstance("clsExcelInventario");
            Assert.Equal("clsExcelInventario", print.ChiaveDLL);
            // Init receives the connection and document before Print runs.
            print.Init(conn, IdDoc);

            // the user leaves the print dialog; any message box is noted and closed
            var messages = new List<string>();
            // A Windows Forms timer ticks on the UI thread, including inside a modal dialog's
            // message loop; Print blocks until its dialogs close, so this is what closes them.
            var tmr = new Timer { Interval = 100 };
            tmr.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(x => x.Visible && x.Modal).ToList())
                {
                    messages.Add(f.GetType().Name + ": " + f.Text);
                    // Setting DialogResult on a modal form closes it, here as Cancel.
                    f.DialogResult = DialogResult.Cancel;
                }
            };
            tmr.Start();
            print.Print();
            tmr.Stop();
            // The print dialog is expected to be the only dialog shown.
            Assert.Equal(new[] { "DialogForm: Print" }, messages);

            Assert.EndsWith("Inventario" + IdDoc + ".xls", print.Result);
            using (var fs = File.OpenRead(print.Result))
            {
                var book = new HSSFWorkbook(fs);
                ISheet qta = book.GetSheet("Qta");
                Assert.NotNull(book.GetSheet("Qta e Costi Netti"));
                Assert.StartsWith("Inventario Definitivo ", qta.GetRow(0).GetCell(0).StringCellValue);
                // GetRow returns null for an empty row, hence the ?.; the article is found by its
                // barcode in column 0.
                IRow row = Enumerable.Range(0, qta.LastRowNum + 1).Select(qta.GetRow).First(r => r?.GetCell(0)?.ToString() == "0043001");
                // DataFormatter gives the text a cell shows, so 10 reads as "10".
                var fmt = new DataFormatter();
                Assert.Equal("NACHOS", row.GetCell(1).StringCellValue.TrimEnd());
                // The quantity cells are read at columns 6, 7, 14, 15 and 16.
                Assert.Equal(new[] { "10", "5", "12", "11", "-1" }, new[] { 6, 7, 14, 15, 16 }.Select(c => fmt.FormatCellValue(row.GetCell(c))));
            }
            File.Delete(print.Result);
            conn.Close();
        }
    }
}
