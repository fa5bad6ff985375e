' Drives usrListaArticoli inside frmMainArticoli on a live connection: a full-text search, and a
' copied content either pasted from the right-click menu or dropped onto an article. Private
' members are reached by reflection: the loading worker and restart timer (both must be idle
' before items are read or a new load starts), the shared copy fields of the nested
' clsItemContenuto, and the handlers for right click and drop.
' CopiedContentOverwritesTheMatchingOne prepares the data, opens the window, loads category 9100
' and passes the item of article 9101 to a job that differs per test. It then checks that a single
' content remains and that it now holds the copied bytes.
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
        ' Both codes, under registries 0 and 1, contain the search text "XK-77". The item is
        ' matched with StartsWith because its text may carry more than the article name, and lemon
        ' 9104 has no code, so it must not appear.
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
            ' Waits for the start-up load to finish, and again after the search, so that the items
            ' read are the ones the search produced.
            TillMenu013.Attendi(Function() Not oLoad.IsBusy AndAlso Not oRestart.Enabled)
            oLista.LoadArticoli("XK-77", 0, True)
            TillMenu013.Attendi(Function() Not oLoad.IsBusy AndAlso Not oRestart.Enabled)
            Dim cItems = (From i As ListViewItem In Ui012.Find(Of ListView)(oLista, Function(l) l.Name = "ListViewArticoli").Items Select i.Text).ToList
            Assert.Contains(cItems, Function(c) c.StartsWith("ACQUA FRIZZANTE 50CL"))
            Assert.DoesNotContain("FETTA DI LIMONE", cItems)
        End Using
        ' This cleanup and the close run after Using and are not in Finally, so a failed assert
        ' leaves the two codes in place until the next run deletes them.
        oConn.ExecuteNonQuery("delete from DECODE_ARTICOLI where IDARTICOLO = 9101")
        oConn.Close()
    End Sub

    ''' <summary>Right click on an article with contents copied from another one, "Incolla", and No to deleting its existing
    ''' contents: the copied content overwrites the article's content of the same category, type and model.</summary>
    <Fact>
    Public Sub PastedContentOverwritesTheMatchingContent()
        ' SetValue with Nothing as target works only on shared fields, so a pending copy would
        ' outlive the test. The Finally block below resets it to an empty list and id 0.
        Dim tItem = GetType(usrListaArticoli).GetNestedType("clsItemContenuto", Reflection.BindingFlags.NonPublic)
        ' When a frmBoxMenu opens, its handler clicks the button tagged PASTE. Drive is given No
        ' as the answer for the question that follows.
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmBoxMenu", Function(m)
                               Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "PASTE".Equals(b.Tag)).PerformClick()
                               Return True
                           End Function}}
        CopiedContentOverwritesTheMatchingOne(
            Sub(oLista, lv, oItem, oCopia)
                tItem.GetField("ListContenutiToCopy").SetValue(Nothing, New List(Of ClassiArticoli.clsContenutoArticolo) From {oCopia})
                tItem.GetField("IdArticoloCopy").SetValue(Nothing, 9104L)
                Try
                    oItem.Selected = True
                    Application.DoEvents()
                    ' the list's own MouseClick, at the middle of the article's item
                    Dim e As New MouseEventArgs(MouseButtons.Right, 1, oItem.Bounds.X + oItem.Bounds.Width \ 2, oItem.Bounds.Y + oItem.Bounds.Height \ 2, 0)
                    Ui012.Drive(h, Sub() Ui012.Invoke(oLista, "CaptureIdArticoloMouseClickInternal", lv, e), DialogResult.No)
                Finally
                    tItem.GetField("ListContenutiToCopy").SetValue(Nothing, New List(Of ClassiArticoli.clsContenutoArticolo))
                    tItem.GetField("IdArticoloCopy").SetValue(Nothing, 0L)
                End Try
            End Sub)
    End Sub

    ''' <summary>The same copy as a content tile of the other article dropped on the article's item, and No to deleting its
    ''' existing contents: the dropped content overwrites the one of the same category, type and model.</summary>
    <Fact>
    Public Sub DroppedContentOverwritesTheMatchingContent()
        CopiedContentOverwritesTheMatchingOne(
            Sub(oLista, lv, oItem, oCopia)
                ' The tile is built from the nested type's constructor with the copy, and
                ' IdArticoloLinked records 9104 as the article it came from.
                Dim oTile As Object = Activator.CreateInstance(GetType(usrListaArticoli).GetNestedType("clsItemContenuto", Reflection.BindingFlags.NonPublic), oCopia)
                oTile.GetType.GetField("IdArticoloLinked").SetValue(oTile, 9104L)
                ' DragEventArgs carries screen coordinates, so the item's centre is turned into a
                ' screen point before the drop handler gets it.
                Dim p = lv.PointToScreen(New System.Drawing.Point(oItem.Bounds.X + oItem.Bounds.Width \ 2, oItem.Bounds.Y + oItem.Bounds.Height \ 2))
                Dim tmrBoxes = Ui012.AnswerBoxes(DialogResult.No)
                Try
                    Ui012.Invoke(oLista, "ListViewArticoli_DragDrop", lv, New DragEventArgs(New DataObject(oTile), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
                Finally
                    ' Stopping the timer returned by AnswerBoxes keeps it from answering boxes
                    ' opened by later tests.
                    tmrBoxes.Stop()
                End Try
            End Sub)
    End Sub

    ''' <summary>Article 9101 with its content 9721 ('VECCHIA', category 9722, type 9723) in the list of 012's main window;
    ''' job copies onto its item a content of article 9104 of the same kind ('NUOVA'), which must overwrite 9721.</summary>
    Private Shared Sub CopiedContentOverwritesTheMatchingOne(job As Action(Of usrListaArticoli, ListView, mdlBaseClasses.clsNodeListViewItem, ClassiArticoli.clsContenutoArticolo))
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' Clears and rebuilds content category 9722, type 9723 and content 9721 ('VECCHIA') of
        ' article 9101, with its category order row.
        For Each cSql In {"delete from CONTENUTI_ARTICOLI where IDARTICOLO = 9101", "delete from CONTENUTI_ARTCAT_ORDINE where IDARTICOLO = 9101",
                          "delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9722", "delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9723",
                          "insert into CATCONT_ARTICOLI (IDCAT_CONTENUTO, DESCR) values (9722, 'SCHEDE')",
                          "insert into TIPCONT_ARTICOLI (IDTIP_CONTENUTO, DESCR) values (9723, 'TESTO')",
                          "insert into CONTENUTI_ARTICOLI (IDCONTENUTO, IDARTICOLO, IDCAT_CONTENUTO, ORDINE, IDTIP_CONTENUTO, IDMODELLO, DATA_INS, CONTENT_TYPE, CONTENT) values (9721, 9101, 9722, 1, 9723, 0, SYSDATE, 'text/plain', 'VECCHIA')",
                          "insert into CONTENUTI_ARTCAT_ORDINE (IDARTICOLO, IDCAT_CONTENUTO, ORDINE_CATEGORIA) values (9101, 9722, 1)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' The copy has the same category, type and content type as content 9721 but different
        ' bytes. ASCII is used here and when the content is read back.
        Dim oCopia As New ClassiArticoli.clsContenutoArticolo(9104, 0, 1) With {
            .CategoriaContenuto = New ClassiArticoli.clsCategoriaContenutoArticolo(9722, "SCHEDE"),
            .TipoContenuto = New ClassiArticoli.clsTipoContenutoArticolo(9723, "TESTO"),
            .ContentType = New ClassiArticoli.clsContentTypeArticolo("text/plain", "", ""),
            .Contenuto = Text.Encoding.ASCII.GetBytes("NUOVA")}
        Using f As New frmMainArticoli(oConn)
            f.Show()
            Application.DoEvents()
            Dim oLista = Ui012.Find(Of usrListaArticoli)(f)
            Dim oLoad As System.ComponentModel.BackgroundWorker = Ui012.Field(oLista, "_BackgroundWorkerLoadArticoli")
            Dim oRestart As Timer = Ui012.Field(oLista, "_TimerRestartLoadArticoli")
            TillMenu013.Attendi(Function() Not oLoad.IsBusy AndAlso Not oRestart.Enabled)
            ' Selecting category 9100 before loading puts the fixture articles in the list, and
            ' First throws if 9101 is not among the items.
            oLista.IdCategoriaSelected = 9100
            oLista.LoadArticoli()
            TillMenu013.Attendi(Function() Not oLoad.IsBusy AndAlso Not oRestart.Enabled)
            Dim lv = Ui012.Find(Of ListView)(oLista, Function(l) l.Name = "ListViewArticoli")
            job(oLista, lv, lv.Items.Cast(Of mdlBaseClasses.clsNodeListViewItem).First(Function(i) i.Articolo.IdArticolo = 9101), oCopia)
        End Using
        ' A count of 1 means the copy replaced content 9721 instead of being added beside it, and
        ' reading 9721 returns the new bytes.
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from CONTENUTI_ARTICOLI where IDARTICOLO = 9101"))
        Assert.Equal("NUOVA", Text.Encoding.ASCII.GetString(ClassiArticoli.clsContenutoArticolo.LeggiContenuto(9721, oConn)))
        ' Runs only when the asserts pass, and ArticoloDiProva plus the deletes at the start make
        ' the next run independent of leftovers.
        For Each cSql In {"delete from CONTENUTI_ARTICOLI where IDARTICOLO = 9101", "delete from CONTENUTI_ARTCAT_ORDINE where IDARTICOLO = 9101",
                          "delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9722", "delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9723"}
            oConn.ExecuteNonQuery(cSql)
        Next
        oConn.Close()
    End Sub

End Class
