' Two end-to-end checks of the import module against the database. The first builds an .xls in
' memory with NPOI and maps its columns to information codes through a clsModello. It reads the
' file with clsExcelReader, saves the resulting table through clsImportazione, and then looks for
' the article's barcode and sale price. The second seeds a supplier, an article and a purchase
' price under fixed keys. It then drives the article list's import menu to export, answers the
' file dialogs from a queue of temporary paths, and reads both written files back. Each test
' deletes its own rows first, so it can run again over leftovers.
Imports System.Globalization
Imports System.Threading
Imports Priradex.Data
Imports System.Windows.Forms
Imports ImportazioneGenerica
Imports MelnoTia

''' <summary>
''' Import of articles from a workbook and export to one (036, which the manager's menu starts as New frmStart(conn),
''' handing its connection to clsImportazione): a row becomes an article with its barcode and sales price.
''' </summary>
<Collection("WinForms")>
Public Class ImportazioneTests

    <Fact>
    Public Sub AWorkbookRowBecomesAnArticleWithItsPrice()
        Dim oCulture = Thread.CurrentThread.CurrentCulture
        ' it-IT makes the comma in the workbook's "1,80" the decimal separator, and the stored 1.8
        ' checked below depends on that.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
        Dim oConn As IConnection = Db009.OpenChecked()
        ' The deletes run from LISTINO up to ARTICOLI because each one finds its rows through the
        ' tables deleted after it. In the reverse order, the LISTINO and LISTINI_ARTICOLI rows
        ' could no longer be reached.
        For Each cSql In {"delete from LISTINO where IDLISTINO in (select IDLISTINO from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where DESCR = 'ACQUA TONICA'))",
                          "delete from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where DESCR = 'ACQUA TONICA')",
                          "delete from ARTICOLI where DESCR = 'ACQUA TONICA'"}
            oConn.ExecuteNonQuery(cSql)
        Next
        clsImportazione.SetConnection(oConn)

        ' the supplier's workbook, one sheet: a header row, then the article
        Dim oBook As New NPOI.HSSF.UserModel.HSSFWorkbook()
        Dim oSheet = oBook.CreateSheet("Articoli")
        ' Every cell is written as text, the price included. PhysicalNumberOfRows grows by one for
        ' each created row, so the header lands on row 0 and the article on row 1.
        For Each oRiga In {({"Categoria", "Descrizione", "Barcode", "IVA", "Prezzo"}), ({"BEVANDE", "ACQUA TONICA", "8001234567893", "22", "1,80"})}
            Dim oRow = oSheet.CreateRow(oSheet.PhysicalNumberOfRows)
            For c = 0 To oRiga.Length - 1
                oRow.CreateCell(c).SetCellValue(oRiga(c))
            Next
        Next
        Dim cXls = IO.Path.Combine(IO.Path.GetTempPath(), "t012_import.xls")
        Using oFile = IO.File.Create(cXls)
            oBook.Write(oFile)
        End Using

        Dim oModello As New clsModello()
        ' Colonna runs from 1 to 5 over the cells written at indices 0 to 4, one item per header.
        ' The barcode item is the only one flagged Chiave.
        For Each oItem In {New clsItemModello With {.CodiceInformazione = "CATEGORIA_DESCR", .Colonna = 1},
                           New clsItemModello With {.CodiceInformazione = "ARTICOLO_DESCR", .Colonna = 2},
                           New clsItemModello With {.CodiceInformazione = "ARTICOLO_BAR_CODE", .Colonna = 3, .Chiave = True},
                           New clsItemModello With {.CodiceInformazione = "PERC_IVA", .Colonna = 4},
                           New clsItemModello With {.CodiceInformazione = "ARTICOLO_PREZZO_VEN", .Colonna = 5}}
            oModello.Items.Add(oItem)
        Next
        Dim oReader As New clsExcelReader(cXls, oModello, Nothing)
        ' AndAlso stops at the first step that returns False, so a file that fails to open is
        ' never read.
        Assert.True(oReader.Init() AndAlso oReader.OpenFile(cXls) AndAlso oReader.ReadFile())
        oReader.Dispose()
        ' When the save fails, the import's own error text becomes the assertion message.
        Assert.True(clsImportazione.SaveData(oReader.Table), clsImportazione.GetErrorMessage())
        ' IDTIPO_LISTINO 0 is the sale type, so this join reaches the article's sale price only.
        ' The expected string is the barcode and the amount joined by '|'.
        Assert.Equal("8001234567893|1.8", Db009.Scalar(oConn, "select A.BAR_CODE || '|' || L.IMPORTO from ARTICOLI A, LISTINI_ARTICOLI LA, LISTINO L " &
                                                       "where A.DESCR = 'ACQUA TONICA' and LA.IDARTICOLO = A.IDARTICOLO and LA.IDTIPO_LISTINO = 0 and L.IDLISTINO = LA.IDLISTINO"))

        IO.File.Delete(cXls)
        Thread.CurrentThread.CurrentCulture = oCulture
        oConn.Close()
    End Sub

    ''' <summary>Export (the import menu's "Esportazione", as the manager's "Importazione > Da file" opens it; no template):
    ''' the chosen .xls and .csv get the articles with a current cost, with their supplier.</summary>
    <Fact>
    Public Sub ExportWritesTheArticlesToXlsAndCsv()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' The purchase-price rows (IDTIPO_LISTINO 1) tie article 9184 to supplier 9182 with a
        ' start date and no end. This gives the export a current cost with FONTI ALPINE as its
        ' supplier.
        For Each cSql In {"delete from LISTINO where IDLISTINO = 9185", "delete from LISTINI_ARTICOLI where IDLISTINO = 9185", "delete from ARTICOLI where IDARTICOLO = 9184",
                          "delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9183", "delete from ANAGRAFICA where IDANAGRAFICA = 9182", "delete from CATEGORIA_ANAGRAFICA where IDCATEGORIA = 9181",
                          "insert into CATEGORIA_ANAGRAFICA (IDCATEGORIA, DESCR, TIPO_ANAGRAFICA, IDMODELLO) values (9181, 'BEVANDE', 'FO', 0)",
                          "insert into ANAGRAFICA (IDANAGRAFICA, DESCR, IDCATEGORIA, IDSTATO) values (9182, 'FONTI ALPINE', 9181, 1)",
                          "insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9183, 'ACQUE', 0, 0, 0)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9184, 'ACQUA LISCIA', 'ACQUA LISCIA 1L', 'ACQ1L', 1, 0, 9183, 0, 0, 0, 0, 0, 0)",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9185, 9184, 9182, 1, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9186, 9185, 0, 1, 0.61, 0.5, 0.11, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' The first file dialog dequeues the .xls path and the second dequeues the .csv path.
        ' cWritten keeps both, because the queue is empty by the time the form is done.
        Dim cFiles As New Queue(Of String)({IO.Path.Combine(IO.Path.GetTempPath, "t012_export.xls"), IO.Path.Combine(IO.Path.GetTempPath, "t012_export.csv")})
        Dim cWritten = cFiles.ToList
        ' Old output is deleted first, so the reads below see only this run's files.
        cWritten.ForEach(Sub(c) IO.File.Delete(c))
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportazioneMENU", Function(m)
                                        ' While a path is still queued, the menu is sent to
                                        ' Export; once both paths are handed out, it is sent to
                                        ' Exit, so a later showing of the menu closes it rather
                                        ' than exporting again.
                                        Ui012.Find(Of Button)(m, Function(b) b.Name = If(cFiles.Count > 0, "btnExport", "btnExit")).PerformClick()
                                        Return True
                                    End Function},
            {"DialogForm", Ui012.AnswerFileDialog(Function() cFiles.Dequeue())},
            {"MessageBoxForm", Function(b) ' "Utilizzare un modello ?", "Generazione terminata. Aprire il file ?": No
                                   b.DialogResult = DialogResult.No
                                   Return True
                               End Function}}
        Using f As New frmMainArticoli(oConn)
            Dim oLista = Ui012.Find(Of ClassiArticolo.usrListaArticoli)(f)
            ' as on screen before the user's click, the images that the list started loading have come in
            Dim oImages As System.ComponentModel.BackgroundWorker = Ui012.Field(oLista, "_BackgroundWorkerLoadImages")
            TillMenu013.Attendi(Function() Not oImages.IsBusy)
            Ui012.Drive(h, Sub() Ui012.Invoke(f, "CaptureImportazioneDaFileClicked", oLista), DialogResult.OK)
        End Using
        Using oFile = IO.File.OpenRead(cWritten(0))
            Dim oSheet = New NPOI.HSSF.UserModel.HSSFWorkbook(oFile).GetSheetAt(0)
            ' LastRowNum is zero-based, hence the +1. GetRow returns Nothing for rows never
            ' written, and the filter skips those before looking for the article's cell.
            Dim oRow = Enumerable.Range(0, oSheet.LastRowNum + 1).Select(Function(i) oSheet.GetRow(i)).First(Function(r) r IsNot Nothing AndAlso r.Cells.Any(Function(c) c.ToString = "ACQUA LISCIA"))
            Assert.Contains("FONTI ALPINE", oRow.Cells.Select(Function(c) c.ToString))
        End Using
        ' The .csv is checked line by line: at least one line must carry both the article and its
        ' supplier.
        Assert.Contains(IO.File.ReadAllLines(cWritten(1)), Function(l) l.Contains("ACQUA LISCIA") AndAlso l.Contains("FONTI ALPINE"))
        cWritten.ForEach(Sub(c) IO.File.Delete(c))
        oConn.ExecuteNonQuery("delete from LISTINO where IDLISTINO = 9185")
        oConn.ExecuteNonQuery("delete from LISTINI_ARTICOLI where IDLISTINO = 9185")
        oConn.ExecuteNonQuery("delete from ARTICOLI where IDARTICOLO = 9184")
        oConn.Close()
    End Sub

End Class
