/*
 * Exercises the PDF writers: a saved invoice through clsPrintDocBase, a DataGridView through
 * clsPrintDataGridView, DataTables through clsPrintTable, free-layout rows through clsPrintItems,
 * and the A4 or landscape dialog. Each print goes to a unique temporary file, which PdfText
 * reopens with iTextSharp, returns as raw page-content text and deletes. The asserts then look for
 * PDF text operators such as "(...)Tj" and image draws " Do". The document test first writes
 * article, price list and logo rows to the Oracle database; the other tests need no database.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using ClassiArticolo.ClassiArticoli;
using iTextSharp.text.pdf;
using libPrintDocuments;
using Priradex.Data;
using Xunit;

namespace Tests.PrintDocuments
{
    /// <summary>029's jobs: a 009 document, a grid and a table written to PDF files that are read back.</summary>
    public class PrintDocumentsTests
    {
        /// <summary>The text the pages of a PDF show (the strings of its content streams, Helvetica's plain encoding); the file is deleted.</summary>
        static string PdfText(string file, out iTextSharp.text.Rectangle firstPage)
        {
            var reader = new PdfReader(file);
            // The rotated size lets a landscape page report a width greater than its height.
            firstPage = reader.GetPageSizeWithRotation(1);
            var text = new StringBuilder();
            for (int page = 1; page <= reader.NumberOfPages; page++)
                text.Append(Encoding.GetEncoding(1252).GetString(reader.GetPageContent(page)));
            reader.Close();
            // Because the file is deleted here, callers never clean up and can reuse the same path
            // for the next print.
            File.Delete(file);
            return text.ToString();
        }

        /// <summary>
        /// The "N" format writes the Guid as 32 hex digits with no hyphens, so repeated runs get
        /// distinct file names.
        /// </summary>
        static string TempPdf(string prefix) => Path.Combine(Path.GetTempPath(), prefix + Guid.NewGuid().ToString("N") + ".pdf");

        static IConnection Open()
        {
            var conn = new Priradex.Data.oracle.CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(conn);
            return conn;
        }

        [Fact]
        public void DocumentToPdfShowsNumberRowsAndTotal()
        {
            var conn = Open();
            // Rows with these ids left by an earlier run are removed first, so the inserts below
            // start from the same data each time.
            foreach (var sql in new[] { "delete from LISTINO where IDLISTINO = 29102", "delete from LISTINI_ARTICOLI where IDARTICOLO = 29101", "delete from ARTICOLI where IDARTICOLO = 29101" })
                conn.ExecuteNonQuery(sql);
            conn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (29101, 'CAFFE MACINATO', 'CAFFE MACINATO 250G', 'CAF250', 1, 0, 0, 0, 0, 0, 0, 0, 0)");
            conn.ExecuteNonQuery("insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (29102, 29101, 0, 0, 0, 'EUR')");
            // The price 3.66 is made of a 3.00 taxable amount plus 0.66 tax.
            conn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (29103, 29102, 0, 1, 3.66, 3, 0.66, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))");

            var doc = new clsDocumento(conn);
            doc.TipoDocumento = new clsTipoDocumento((long)clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, conn);
            doc.Mittente = new clsAnagrafica(1, conn);
            doc.Destinatario = new clsAnagrafica(2, conn);
            doc.DestinatarioMerce = doc.Destinatario;
            doc.Valuta = clsValuta.GetValutaDefault(conn);
            // A quantity of 3 at the 3.66 price gives the printed total asserted below: 3 × 3.66 =
            // 10.98.
            doc.AddRiga(new clsArticolo(29101, conn), 3, 0);
            Assert.True(doc.SaveDocumento());

            // the logo of the document type (a 2x2 PNG)
            var logo = new System.IO.MemoryStream();
            // A blank 2x2 bitmap saved as PNG bytes becomes the document type's logo, and drawing
            // it is what the " Do" assert looks for.
            new System.Drawing.Bitmap(2, 2).Save(logo, System.Drawing.Imaging.ImageFormat.Png);
            conn.ExecuteNonQuery("delete from IMMAGINI_TIPO_DOCUMENTO where IDTIP_DOC = 2");
            conn.ExecuteNonQuery("insert into IMMAGINI_TIPO_DOCUMENTO (IDTIP_DOC, IMMAGINE) values (2, :pIMG)", new clsParameters(":pIMG", logo.ToArray()));

            string file = TempPdf("DOC");
            // The document is reloaded by its id, so the print works from the stored rows and not
            // from the object built above.
            new clsPrintDocBase(new clsDocumento(doc.IdDoc, conn)).PrintToFile(file, "", "", true);
            string text = PdfText(file, out _);
            Assert.Contains("(" + doc.IdDoc + ")Tj", text);
            Assert.Contains("(CAFFE MACINATO 250G)Tj", text);
            // The expected total is formatted with the current culture's group and decimal
            // separators.
            Assert.Contains("(" + 10.98m.ToString("#,##0.00") + ")Tj", text);
            Assert.Contains(" Do", text);

            // a schedule entry with no payment list ahead of the last one: the last one's payment is still the balance
            var printed = new clsDocumento(doc.IdDoc, conn);
            // The first schedule has no payment list at all; the print must still reach the last
            // schedule's payment and label it Saldo.
            var first = new clsScadenza(0, conn) { Pagamenti = null };
            var last = new clsScadenza(0, conn);
            last.Pagamenti.Add(new clsPagamento(new clsModPag(1, "CONTANTI", "C"), "C", DateTime.Today, 10.98m));
            printed.Scadenze = new Microsoft.VisualBasic.Collection { first, last };
            file = TempPdf("DOC");
            new clsPrintDocBase(printed).PrintToFile(file, "", "", true);
            Assert.Contains("(Saldo)Tj", PdfText(file, out _));
            // PdfText deleted the previous file, so the same path is free again; the receipt
            // layout must show Saldo as well.
            new clsPrintDocBase(printed).PrintToFile_ModelloScontrino(file, "", "", true);
            Assert.Contains("(Saldo)Tj", PdfText(file, out _));
            // The logo row is removed again once both prints have been checked.
            conn.ExecuteNonQuery("delete from IMMAGINI_TIPO_DOCUMENTO where IDTIP_DOC = 2");
            conn.Close();
        }

        [Fact]
        public void GridToPdfOnALandscapePage()
        {
            var grid = new DataGridView();
            grid.Columns.Add("CODICE", "Codice");
            grid.Columns.Add("DESCR", "Descrizione");
            // Without this the grid keeps an empty new-row line at the bottom, which would count
            // as a third row.
            grid.AllowUserToAddRows = false;
            grid.Rows.Add("ACQ50", "ACQUA FRIZZANTE");
            grid.Rows.Add("LIM", "FETTA DI LIMONE");
            var print = new clsPrintDataGridView(grid, "Lista Prodotti");
            // Values in the CODICE column are printed as CODE128 barcode images, hence the " Do"
            // assert below.
            print.ListBarCodeField.Add("CODICE", "CODE128");

            string file = TempPdf("GRID");
            print.PrintToFile(file, true, true);
            string text = PdfText(file, out var page);
            Assert.True(page.Width > page.Height);
            foreach (var s in new[] { "Lista Prodotti", "Descrizione", "ACQUA FRIZZANTE", "FETTA DI LIMONE" })
                Assert.Contains("(" + s + ")Tj", text);
            Assert.Contains(" Do", text);   // the codes as barcode pictures
        }

        [Fact]
        public void TablesToPdf()
        {
            var sale = new DataTable("SALE");
            sale.Columns.Add("SALA"); sale.Columns.Add("POSTI", typeof(int));
            sale.Rows.Add("SALA ROSSA", 120);
            var listini = new DataTable("LISTINI");
            listini.Columns.Add("LISTINO");
            listini.Rows.Add("LISTINO BAR");

            string file = TempPdf("TAB");
            new clsPrintTable(new System.Collections.Generic.List<DataTable> { sale, listini }, "Riepilogo").PrintToFile(file);
            string text = PdfText(file, out var page);
            // Unlike the grid print, the table print comes out on a portrait page.
            Assert.True(page.Height > page.Width);
            foreach (var s in new[] { "Riepilogo", "SALA ROSSA", "120", "LISTINO BAR" })
                Assert.Contains("(" + s + ")Tj", text);
        }

        /// <summary>A table whose last row does not fit on the first page: that row opens page 2.</summary>
        [Fact]
        public void TableLastRowOnANewPage()
        {
            var articoli = new DataTable("ARTICOLI");
            articoli.Columns.Add("ARTICOLO");
            // Forty-six one-line rows; the 46th is the row that has to move to page 2.
            for (int i = 1; i <= 46; i++) articoli.Rows.Add("RIGA " + i);

            string file = TempPdf("TAB");
            new clsPrintTable(articoli, "Articoli").PrintToFile(file);
            var reader = new PdfReader(file);
            // Only the last page's content is read, then the test checks that there are exactly
            // two pages and that RIGA 46 is on the second.
            string page2 = Encoding.GetEncoding(1252).GetString(reader.GetPageContent(reader.NumberOfPages));
            Assert.Equal(2, reader.NumberOfPages);
            reader.Close();
            File.Delete(file);
            Assert.Contains("(RIGA 46)Tj", page2);
        }

        /// <summary>A free layout row with a bordered text box 400 points wide (as 012 prints a sector): the box is drawn 400 wide.</summary>
        [Fact]
        public void ItemsRowKeepsTheBoxWidth()
        {
            var row = new clsPrintAtomRow();
            // A COMMAND item of size 0,0 carries a setting, here BORDER set to TRUE, for the text
            // box that follows it.
            row.AddItem(new clsPrintAtomItem(new System.Drawing.Size(0, 0), "COMMAND", "TRUE", "BORDER", 0, System.Drawing.FontStyle.Regular));
            row.AddItem(new clsPrintAtomItem(new System.Drawing.Size(400, 60), "MAGAZZINO A", 14, System.Drawing.FontStyle.Bold));
            var print = new clsPrintItems();
            print.Pages.Add(1, new clsPrintAtomPage());
            print.Pages[1].Rows.Add(1, row);

            string file = TempPdf("ITEMS");
            print.PrintToFile(file, false);
            string text = PdfText(file, out _);
            Assert.Contains("(MAGAZZINO A)Tj", text);
            // The PDF "re" operator draws a rectangle from x, y, width and height: x is 10, y is
            // any value, width 400 and height 60 or -60, so the border keeps the item's 400-point
            // width.
            Assert.Matches(@"\b10 [\d.]+ 400 -?60 re", text);
        }

        /// <summary>A row of settings only (font size and border, no box) ahead of a text row: the document is written with the text.</summary>
        [Fact]
        public void ItemsRowOfCommandsOnly()
        {
            var settings = new clsPrintAtomRow();
            // This row holds only the FONTSIZE 14 and BORDER FALSE settings and no box; the print
            // must still write the next row's text.
            settings.AddItem(new clsPrintAtomItem(new System.Drawing.Size(0, 0), "COMMAND", "14", "FONTSIZE", 0, System.Drawing.FontStyle.Regular));
            settings.AddItem(new clsPrintAtomItem(new System.Drawing.Size(0, 0), "COMMAND", "FALSE", "BORDER", 0, System.Drawing.FontStyle.Regular));
            var row = new clsPrintAtomRow();
            row.AddItem(new clsPrintAtomItem(new System.Drawing.Size(400, 60), "MAGAZZINO B", 14, System.Drawing.FontStyle.Bold));
            var print = new clsPrintItems();
            print.Pages.Add(1, new clsPrintAtomPage());
            print.Pages[1].Rows.Add(1, settings);
            print.Pages[1].Rows.Add(2, row);

            string file = TempPdf("ITEMS");
            print.PrintToFile(file, false);
            Assert.Contains("(MAGAZZINO B)Tj", PdfText(file, out _));
        }

        /// <summary>A sector layout to a file that can't be written (its folder is missing): the failure reaches the caller.</summary>
        [Fact]
        public void ItemsToAFileThatCantBeWrittenFails()
        {
            var row = new clsPrintAtomRow();
            row.AddItem(new clsPrintAtomItem(new System.Drawing.Size(400, 60), "MAGAZZINO C", 14, System.Drawing.FontStyle.Bold));
            var print = new clsPrintItems();
            print.Pages.Add(1, new clsPrintAtomPage());
            print.Pages[1].Rows.Add(1, row);

            // The path puts the file inside a folder named like a fresh temporary PDF, which is
            // never created, so writing the file fails.
            Assert.ThrowsAny<Exception>(() => print.PrintToFile(Path.Combine(TempPdf("MISSING"), "ITEMS.pdf"), false));
        }

        /// <summary>The A4 / landscape dialog: true only for the landscape button.</summary>
        [Theory]
        [InlineData("A4 Landscape", true)]
        [InlineData("A4", false)]
        public void A4OrLandscapeChoice(string button, bool landscape)
        {
            // Polls every 200 ms for the open form titled "Formato" and clicks the requested
            // button on it; ticks that come before the form appears return without doing anything.
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                var menu = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Formato");
                if (menu == null) return;
                // Stopping before the click keeps a later tick from clicking a second time.
                timer.Stop();
                menu.Controls.OfType<Button>().First(b => b.Text == button).PerformClick();
            };
            timer.Start();
            // The result is read only after the timer's click has answered the dialog.
            Assert.Equal(landscape, clsPrintPdfA4orLandscape.MenuA4orLandScape());
            timer.Dispose();
        }
    }
}
