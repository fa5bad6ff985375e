/*
 * Tests the generic import and export layer. The export tests write a two-article table with
 * clsExcelWriter as .xls or .csv and read the file back. The import tests build .xlsx workbooks
 * with NPOI, map their columns through a clsModello template and check the DataTable that
 * clsExcelReader fills. They drive the reader as Init, OpenFile, ReadFile, then Dispose, and read
 * Table last. Two tests run clsImportazione.SaveData against a live database after deleting rows
 * with fixed barcodes. Every test works on its own temp file and deletes it at the end.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Threading;
using ImportazioneGenerica;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using Xunit;

namespace Tests.ImportazioneGenerica
{
    public class ExcelImportExportTests
    {
        /// <summary>
        /// The "N" format gives 32 hex digits with no hyphens, so every call makes a distinct name
        /// and tests never share a file; the extension matches the format the caller writes.
        /// </summary>
        private static string TempFile(string ext) => Path.Combine(Path.GetTempPath(), "t036_" + Guid.NewGuid().ToString("N") + ext);

        /// <summary>
        /// Both codes have leading zeros and are string columns, so the export can be checked to
        /// keep "00123" as text and not 123; PREZZO is decimal so a numeric cell and its format can
        /// be checked.
        /// </summary>
        private static DataTable Articoli()
        {
            var t = new DataTable();
            t.Columns.Add("CODICE", typeof(string));
            t.Columns.Add("DESCR", typeof(string));
            t.Columns.Add("PREZZO", typeof(decimal));
            t.Rows.Add("00123", "Acqua", 1.5m);
            t.Rows.Add("00456", "Cola", 2.25m);
            return t;
        }

        /// <summary>The export writes a real .xls: headers (renamed where asked) in a bold first row, text kept as text, prices as numbers.</summary>
        [Fact]
        public void Export_WritesAnXlsWorkbook()
        {
            string file = TempFile(".xls");
            // The dictionary renames only DESCR to "Descrizione"; the test expects CODICE, which
            // is not in it, to keep its own name.
            var writer = new clsExcelWriter(Articoli(), file, null, new Dictionary<string, string> { { "DESCR", "Descrizione" } });
            Assert.True(writer.CreateXls(false, ""));

            using (var fs = File.OpenRead(file))
            {
                ISheet sheet = new HSSFWorkbook(fs).GetSheetAt(0);
                // Row 0 is the header and the data follow from row 1, so index 2 is the second
                // article ("00456", 2.25).
                IRow head = sheet.GetRow(0), row = sheet.GetRow(2);
                Assert.Equal("CODICE", head.GetCell(0).StringCellValue);
                Assert.Equal("Descrizione", head.GetCell(1).StringCellValue);
                // An HSSF style refers to its font by index, so the workbook is passed to resolve
                // it.
                Assert.True(head.GetCell(0).CellStyle.GetFont(sheet.Workbook).IsBold);
                Assert.Equal(CellType.String, row.GetCell(0).CellType);
                Assert.Equal("00456", row.GetCell(0).StringCellValue);
                Assert.Equal(2.25, row.GetCell(2).NumericCellValue);
                // The cell stores the raw 2.25, and the two-decimal thousands format only changes
                // how it shows.
                Assert.Equal("#,##0.00", row.GetCell(2).CellStyle.GetDataFormatString());
            }
            File.Delete(file);
        }

        [Fact]
        public void Export_WritesACsvFile()
        {
            // The expected CSV uses ';' and a decimal comma; 1.5m has one decimal place, so it
            // prints "1,5" and not "1,50".
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            string file = TempFile(".csv");
            // Here the writer takes only the table and path, and CreateCsv gets the same path
            // again.
            Assert.True(new clsExcelWriter(Articoli(), file).CreateCsv(false, file));
            Assert.Equal(new[] { "CODICE;DESCR;PREZZO", "00123;Acqua;1,5", "00456;Cola;2,25" }, File.ReadAllLines(file));
            File.Delete(file);
        }

        /// <summary>
        /// The import reads the template's columns from row 2 on, drops line breaks from a cell and stops at the first
        /// row whose mapped cells are all empty; a file that can't be opened is reported, not thrown.
        /// </summary>
        [Fact]
        public void Import_ReadsTheTemplateColumnsOfAWorkbook()
        {
            // The price read back as "1,5" at the end depends on this culture.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            string file = TempFile(".xlsx");
            var book = new XSSFWorkbook();
            ISheet sheet = book.CreateSheet("Articoli");
            // Header row, a description with a line break, a barcode stored as the number 8001, a
            // barcode "0042" kept as text, an all-empty row, then a row past the gap that must not
            // be read.
            object[][] rows = { new object[] { "Descrizione", "Barcode", "Prezzo" }, new object[] { "Acqua\nNaturale", 8001, 1.5 },
                                new object[] { "Cola", "0042", 2.0 }, new object[] { "", "", "" }, new object[] { "Oltre", 1, 1.0 } };
            for (int r = 0; r < rows.Length; r++)
            {
                IRow row = sheet.CreateRow(r);
                for (int c = 0; c < 3; c++)
                    if (rows[r][c] is string s) row.CreateCell(c).SetCellValue(s); else row.CreateCell(c).SetCellValue(Convert.ToDouble(rows[r][c]));
            }
            using (var fs = File.Create(file))
                book.Write(fs);

            // Colonna counts from 1: Colonna 1 reads sheet column 0, where "Acqua\nNaturale" sits.
            var modello = new clsModello();
            modello.Items.Add(new clsItemModello { CodiceInformazione = "ARTICOLO_DESCR", NomeInformazione = "Descrizione Articolo", Colonna = 1 });
            modello.Items.Add(new clsItemModello { CodiceInformazione = "ARTICOLO_BAR_CODE", NomeInformazione = "Bar Code Articolo", Colonna = 2, Chiave = true });
            modello.Items.Add(new clsItemModello { CodiceInformazione = "ARTICOLO_PREZZO_VEN", NomeInformazione = "Prezzo di Vendita", Colonna = 3 });
            // Colonna 0 leaves PERC_IVA unmapped, and the test expects no column at all for it in
            // the result.
            modello.Items.Add(new clsItemModello { CodiceInformazione = "PERC_IVA", NomeInformazione = "IVA", Colonna = 0 });

            var reader = new clsExcelReader(file, modello, null);
            Assert.True(reader.Init());
            Assert.True(reader.OpenFile(file));
            Assert.True(reader.ReadFile());
            reader.Dispose();

            // Table is read after Dispose; the rows are already in the DataTable by then.
            DataTable t = reader.Table;
            Assert.False(t.Columns.Contains("PERC_IVA"));
            // Rows 1 and 2 are read, row 3 is all empty and stops the read, so "Oltre" in row 4
            // never appears.
            Assert.Equal(2, t.Rows.Count);
            // The line break is removed without a space in its place: "Acqua\nNaturale" becomes
            // "AcquaNaturale".
            Assert.Equal("AcquaNaturale", t.Rows[0]["ARTICOLO_DESCR"]);
            // Every mapped value comes back as text: the numeric 8001 as "8001" with no decimals,
            // and 1.5 as "1,5" under the Italian culture.
            Assert.Equal("8001", t.Rows[0]["ARTICOLO_BAR_CODE"]);
            Assert.Equal("1,5", t.Rows[0]["ARTICOLO_PREZZO_VEN"]);
            Assert.Equal("0042", t.Rows[1]["ARTICOLO_BAR_CODE"]);
            // The Cola row, at sheet row index 2 and the second data row, carries "2" in
            // _NUMBER_ROW_.
            Assert.Equal("2", t.Rows[1]["_NUMBER_ROW_"]);

            // Init succeeds even for a missing path, and OpenFile then returns false instead of
            // throwing.
            var missing = new clsExcelReader(file + ".none", modello, null);
            Assert.True(missing.Init());
            Assert.False(missing.OpenFile(file + ".none"));
            missing.Dispose();
            File.Delete(file);
        }

        /// <summary>
        /// The article rows as a workbook under the headers category, description, VAT, barcode (the key) and sales
        /// price, read back through that template as the import form reads it.
        /// </summary>
        private static DataTable ReadSheet(params string[][] articoli)
        {
            // Each code serves as header text, template code and name; Colonna = c + 1 maps code c
            // to sheet column c, and only index 3, the barcode, is the key.
            string[] codici = { "CATEGORIA_DESCR", "ARTICOLO_DESCR", "PERC_IVA", "ARTICOLO_BAR_CODE", "ARTICOLO_PREZZO_VEN" };
            var modello = new clsModello();
            for (int c = 0; c < codici.Length; c++)
                modello.Items.Add(new clsItemModello { CodiceInformazione = codici[c], NomeInformazione = codici[c], Colonna = c + 1, Chiave = c == 3 });
            string file = TempFile(".xlsx");
            var book = new XSSFWorkbook();
            ISheet sheet = book.CreateSheet("Articoli");
            for (int c = 0; c < codici.Length; c++)
                (sheet.GetRow(0) ?? sheet.CreateRow(0)).CreateCell(c).SetCellValue(codici[c]);
            for (int r = 0; r < articoli.Length; r++)
                for (int c = 0; c < codici.Length; c++)
                    (sheet.GetRow(r + 1) ?? sheet.CreateRow(r + 1)).CreateCell(c).SetCellValue(articoli[r][c]);
            using (var fs = File.Create(file))
                book.Write(fs);
            var reader = new clsExcelReader(file, modello, null);
            // The && short-circuits, so a failing step skips the later ones and fails this single
            // assertion.
            Assert.True(reader.Init() && reader.OpenFile(file) && reader.ReadFile());
            reader.Dispose();
            // The file can go before returning because the rows are already held in reader.Table.
            File.Delete(file);
            return reader.Table;
        }

        /// <summary>Importing a new sales price for an article that has one open: the old one is closed, one price stays open.</summary>
        [Fact]
        public void Import_ANewSalesPriceClosesTheOpenOne()
        {
            // The prices "1,5" and "1,8" are written with a decimal comma.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            var conn = new Priradex.Data.oracle.CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            // LISTINO is cleared before LISTINI_ARTICOLI because its subquery looks IDLISTINO up
            // in LISTINI_ARTICOLI; the other order would find nothing to delete in LISTINO.
            foreach (string table in new[] { "LISTINO", "LISTINI_ARTICOLI" })
                conn.ExecuteNonQuery("delete from " + table + " where IDLISTINO in (select IDLISTINO from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where BAR_CODE = '5603901'))");
            // ARTICOLI goes last because both deletes above find their rows through it.
            conn.ExecuteNonQuery("delete from ARTICOLI where BAR_CODE = '5603901'");
            // The connection is set on the class itself, so SaveData and the counters read below
            // share static state across calls.
            clsImportazione.SetConnection(conn);
            // The same article is imported twice, first at 1,5 then at 1,8; on failure the
            // assertion shows GetErrorMessage.
            foreach (string prezzo in new[] { "1,5", "1,8" })
                Assert.True(clsImportazione.SaveData(ReadSheet(new[] { "BEVANDE", "ACQUA 56", "22", "5603901", prezzo })), clsImportazione.GetErrorMessage());
            // Read after the second import, the counter is expected to be 1.
            Assert.Equal(1, clsImportazione.CountListiniVenUpd);
            // A price row with a null FINE_IDPREZZO is an open one.
            DataTable open = conn.ExecuteQuery("select LISTINO.IMPORTO from LISTINO, LISTINI_ARTICOLI, ARTICOLI where LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO and LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO and ARTICOLI.BAR_CODE = '5603901' and LISTINO.FINE_IDPREZZO is null");
            Assert.Single(open.Rows);
            Assert.Equal(1.8m, Convert.ToDecimal(open.Rows[0]["IMPORTO"]));
            conn.Close();
        }

        /// <summary>
        /// An import that makes a new category and then fails on a later row (a VAT written "22%") is rolled back; the
        /// next import of that category makes it again and files the article under it.
        /// </summary>
        [Fact]
        public void Import_AfterARolledBackImportFilesTheArticleUnderAnExistingCategory()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            var conn = new Priradex.Data.oracle.CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            // Both barcodes are removed so the article rows are new on every run.
            conn.ExecuteNonQuery("delete from ARTICOLI where BAR_CODE in ('5603902', '5603903')");
            clsImportazione.SetConnection(conn);
            // "CAT " plus eight upper-case hex digits makes a category name no earlier run has
            // used.
            string categoria = "CAT " + Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper();

            // The first row is valid, but the "22%" VAT in the second makes the whole SaveData
            // return false.
            Assert.False(clsImportazione.SaveData(ReadSheet(new[] { categoria, "ACQUA 57", "22", "5603902", "1,5" }, new[] { categoria, "ACQUA 58", "22%", "5603903", "1,5" })));
            // The same first row imported alone has to succeed, and this run creates the category
            // again.
            Assert.True(clsImportazione.SaveData(ReadSheet(new[] { categoria, "ACQUA 57", "22", "5603902", "1,5" })), clsImportazione.GetErrorMessage());
            DataTable filed = conn.ExecuteQuery("select CATEGORIA_ARTICOLI.DESCR from ARTICOLI, CATEGORIA_ARTICOLI where ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA and ARTICOLI.BAR_CODE = '5603902'");
            // Assert.Single returns the one joined row, whose category description must be the
            // generated name.
            Assert.Equal(categoria, Assert.Single(filed.Select())["DESCR"]);
            conn.Close();
        }

        /// <summary>A template that maps the first column alone reads that cell of each row.</summary>
        [Fact]
        public void Import_ReadsATemplateOfTheFirstColumnAlone()
        {
            // The sheet has a single column: a header in row 0 and two descriptions under it.
            string file = TempFile(".xlsx");
            var book = new XSSFWorkbook();
            ISheet sheet = book.CreateSheet("Articoli");
            string[] rows = { "Descrizione", "Acqua", "Cola" };
            for (int r = 0; r < rows.Length; r++)
                sheet.CreateRow(r).CreateCell(0).SetCellValue(rows[r]);
            using (var fs = File.Create(file))
                book.Write(fs);

            var modello = new clsModello();
            // The only mapping is Colonna 1, the first column, and it is also the key.
            modello.Items.Add(new clsItemModello { CodiceInformazione = "ARTICOLO_DESCR", NomeInformazione = "Descrizione Articolo", Colonna = 1, Chiave = true });

            var reader = new clsExcelReader(file, modello, null);
            Assert.True(reader.Init());
            Assert.True(reader.OpenFile(file));
            Assert.True(reader.ReadFile());
            reader.Dispose();

            DataTable t = reader.Table;
            // The header row is skipped and both data rows are read.
            Assert.Equal(2, t.Rows.Count);
            Assert.Equal("Acqua", t.Rows[0]["ARTICOLO_DESCR"]);
            Assert.Equal("Cola", t.Rows[1]["ARTICOLO_DESCR"]);
            File.Delete(file);
        }
    }
}
