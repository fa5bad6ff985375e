Imports System.Globalization
Imports System.Threading
Imports Priradex.Data
Imports ImportazioneGenerica

''' <summary>
''' Import of articles from a workbook (036, which the manager's menu starts as New frmStart(conn), handing its
''' connection to clsImportazione): a row becomes an article with its barcode and sales price.
''' </summary>
<Collection("WinForms")>
Public Class ImportazioneTests

    <Fact>
    Public Sub AWorkbookRowBecomesAnArticleWithItsPrice()
        Dim oCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
        Dim oConn As IConnection = Db009.OpenChecked()
        For Each cSql In {"delete from LISTINO where IDLISTINO in (select IDLISTINO from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where DESCR = 'ACQUA TONICA'))",
                          "delete from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where DESCR = 'ACQUA TONICA')",
                          "delete from ARTICOLI where DESCR = 'ACQUA TONICA'"}
            oConn.ExecuteNonQuery(cSql)
        Next
        clsImportazione.SetConnection(oConn)

        ' the supplier's workbook, one sheet: a header row, then the article
        Dim oBook As New NPOI.HSSF.UserModel.HSSFWorkbook()
        Dim oSheet = oBook.CreateSheet("Articoli")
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
        For Each oItem In {New clsItemModello With {.CodiceInformazione = "CATEGORIA_DESCR", .Colonna = 1},
                           New clsItemModello With {.CodiceInformazione = "ARTICOLO_DESCR", .Colonna = 2},
                           New clsItemModello With {.CodiceInformazione = "ARTICOLO_BAR_CODE", .Colonna = 3, .Chiave = True},
                           New clsItemModello With {.CodiceInformazione = "PERC_IVA", .Colonna = 4},
                           New clsItemModello With {.CodiceInformazione = "ARTICOLO_PREZZO_VEN", .Colonna = 5}}
            oModello.Items.Add(oItem)
        Next
        Dim oReader As New clsExcelReader(cXls, oModello, Nothing)
        Assert.True(oReader.Init() AndAlso oReader.OpenFile(cXls) AndAlso oReader.ReadFile())
        oReader.Dispose()
        Assert.True(clsImportazione.SaveData(oReader.Table), clsImportazione.GetErrorMessage())
        Assert.Equal("8001234567893|1.8", Db009.Scalar(oConn, "select A.BAR_CODE || '|' || L.IMPORTO from ARTICOLI A, LISTINI_ARTICOLI LA, LISTINO L " &
                                                       "where A.DESCR = 'ACQUA TONICA' and LA.IDARTICOLO = A.IDARTICOLO and LA.IDTIPO_LISTINO = 0 and L.IDLISTINO = LA.IDLISTINO"))

        IO.File.Delete(cXls)
        Thread.CurrentThread.CurrentCulture = oCulture
        oConn.Close()
    End Sub

End Class
