Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports MelnoTia

''' <summary>The article and category list (usrListaArticoli) as 012's main window hosts it.</summary>
<Collection("WinForms")>
Public Class ListaArticoliTests

    ''' <summary>Full-text search of the list: an article with two external codes that match the text is found.</summary>
    <Fact>
    Public Sub FullSearchFindsAnArticleWithTwoMatchingExternalCodes()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from DECODE_ARTICOLI where IDARTICOLO = 9101",
                          "insert into DECODE_ARTICOLI (IDARTICOLO, IDANAGRAFICA, COD_EXTERN) values (9101, 0, 'XK-771')",
                          "insert into DECODE_ARTICOLI (IDARTICOLO, IDANAGRAFICA, COD_EXTERN) values (9101, 1, 'XK-772')"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Using f As New frmMainArticoli(oConn)
            f.Show()
            Application.DoEvents()
            Dim oLista = Ui012.Find(Of usrListaArticoli)(f)
            Dim oLoad As System.ComponentModel.BackgroundWorker = Ui012.Field(oLista, "_BackgroundWorkerLoadArticoli")
            Dim oRestart As Timer = Ui012.Field(oLista, "_TimerRestartLoadArticoli")
            TillMenu013.Attendi(Function() Not oLoad.IsBusy AndAlso Not oRestart.Enabled)
            oLista.LoadArticoli("XK-77", 0, True)
            TillMenu013.Attendi(Function() Not oLoad.IsBusy AndAlso Not oRestart.Enabled)
            Dim cItems = (From i As ListViewItem In Ui012.Find(Of ListView)(oLista, Function(l) l.Name = "ListViewArticoli").Items Select i.Text).ToList
            Assert.Contains(cItems, Function(c) c.StartsWith("ACQUA FRIZZANTE 50CL"))
            Assert.DoesNotContain("FETTA DI LIMONE", cItems)
        End Using
        oConn.ExecuteNonQuery("delete from DECODE_ARTICOLI where IDARTICOLO = 9101")
        oConn.Close()
    End Sub

End Class
