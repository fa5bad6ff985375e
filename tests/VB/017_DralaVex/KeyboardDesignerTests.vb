' Drives the keyboard editor against a live database. Seeded rows are cleared first. The form then
' runs inside Ui017.Dialogs: each dialog it raises is answered by the handler stored under that
' dialog's key, and each message box gets the given answer. Afterwards the rows the form wrote are
' read back with SQL. The first test builds a keyboard with three keys and checks the copy saved
' under a second name. The second test kills the form's own database session before opening a
' keyboard and checks that exactly one error message appears.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's keyboard editor (frmListaTastiere: usrListaTastiere and usrTastiera): a new keyboard, a free key,
''' a function key and an article key dropped from the article list, then saved under another name.</summary>
<Collection("DralaVex")>
Public Class KeyboardDesignerTests

    <Fact> Public Sub DesignKeysAndSaveAs()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' Node rows are deleted before their keyboards because they are found through the
        ' keyboards matched by the PROVA017 prefix. In the other order, the subquery could no
        ' longer reach them.
        For Each cSql In {"delete from NODI_TASTIERA where IDTASTIERA in (select IDTASTIERA from TASTIERE where DESCR like 'PROVA017%')",
                          "delete from TASTIERE where DESCR like 'PROVA017%'"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' Each frmBoxMenu dialog takes the next tag off this queue, so the menus must come in the
        ' order DOPPIO, NORMAL, FUNCTION. The empty-queue assert at the end proves all three
        ' appeared.
        Dim menus As New Queue(Of String)({"DOPPIO", "NORMAL", "FUNCTION"})
        ' Set by the function dialog handler to the tag of the chosen function, so the later query
        ' can turn it into an id.
        Dim cFunzione As String = ""
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmBoxMenu", Sub(f)
                               Dim cOpt = menus.Dequeue
                               Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) cOpt.Equals(b.Tag)).PerformClick()
                           End Sub},
            {"frmNewNodeManual", Sub(f)
                                     Ui012.Find(Of TextBox)(f).Text = "TASTO LIBERO"
                                     Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Text = "OK").PerformClick()
                                 End Sub},
            {"frmSelectFunzione", Sub(f)
                                      ' Takes the first button with a non-empty tag, so the test
                                      ' does not depend on which functions the dialog lists.
                                      Dim b = Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(x) x.Tag IsNot Nothing AndAlso x.Tag.ToString <> "")
                                      cFunzione = b.Tag.ToString
                                      b.PerformClick()
                                  End Sub},
            {"frmButtonNodeProperties", Sub(f) Ui017.Click(f, "btnOK")},
            {"frmSaveTastieraAs", Sub(f)
                                      ' The first save reuses the keyboard's own name and must be
                                      ' refused, giving the duplicate-description message. The
                                      ' second name is accepted and becomes the copy.
                                      Ui017.Click(f, "btnSaveAs")
                                      SettingsTests.Ctl(Of TextBox)(f, "txtSaveAs").Text = "PROVA017"
                                      Ui017.Click(f, "btnSAVE")
                                      SettingsTests.Ctl(Of TextBox)(f, "txtSaveAs").Text = "PROVA017 COPIA"
                                      Ui017.Click(f, "btnSAVE")
                                  End Sub}}
        Try
            ' DialogResult.No answers every message box. msgs collects their texts for the asserts
            ' after the block.
            Dim msgs = Ui017.Dialogs(DialogResult.No, h,
                Sub()
                    Using f As New DralaVex.frmListaTastiere(oConn)
                        f.Show()
                        Application.DoEvents()
                        Dim lista = Ui012.Find(Of DralaVex.usrListaTastiere)(f)
                        Ui017.Click(lista, "btnNew")
                        SettingsTests.Ctl(Of TextBox)(lista, "txtEditTastiera").Text = "PROVA017"
                        Ui017.Click(lista, "btnSave")
                        ' nId is kept to show later that the copy was stored under a different id.
                        ' TIPO = 0 limits the lookup to the kind of keyboard just created.
                        Dim nId = CLng(Db009.Scalar(oConn, "select IDTASTIERA from TASTIERE where DESCR = 'PROVA017' and TIPO = 0"))

                        Dim usr = Ui012.Find(Of DralaVex.usrTastiera)(f)
                        ' Each click opens a menu answered from the queue, and the free-key and
                        ' function dialogs then fill in the key.
                        Ui017.Click(usr, "btnNewButton")
                        Ui017.Click(usr, "btnNewButton")
                        Dim pnl = SettingsTests.Ctl(Of DralaVex.clsPanelTastiera)(usr, "pnlTastiera")
                        Dim oItem As New ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem(9101, "ACQUA FRIZZANTE") With {
                            .TypeOfItem = ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem.DefTypeOfItem.Articolo,
                            .Articolo = New ClassiArticolo.ClassiArticoli.clsArticolo(9101, oConn)}
                        ' DragEventArgs carries screen coordinates, so point 5,5 of the panel is
                        ' converted before the editor's CaptureDragDrop handler is called
                        ' directly.
                        Dim p = pnl.PointToScreen(New Drawing.Point(5, 5))
                        Ui012.Invoke(usr, "CaptureDragDrop", pnl, New DragEventArgs(New DataObject(oItem), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
                        ' Three button nodes: the two added with btnNewButton plus the dropped
                        ' article 9101.
                        Assert.Equal(3, pnl.Controls.OfType(Of ClassiArticolo.clsButtonNode).Count)

                        ' Saving opens frmSaveTastieraAs, whose handler produces both the
                        ' duplicate refusal and the saved copy.
                        Ui017.Click(usr, "btnSaveTastiera")
                        Dim nCopy = CLng(Db009.Scalar(oConn, "select IDTASTIERA from TASTIERE where DESCR = 'PROVA017 COPIA'"))
                        Assert.NotEqual(nId, nCopy)
                        Dim par As New clsParameters(":pID", nCopy)
                        Assert.Equal(1, CInt(Db009.Scalar(oConn, "select count(*) from NODI_TASTIERA where IDTASTIERA = :pID and DESCR = 'TASTO LIBERO'", par)))
                        Assert.Equal(1, CInt(Db009.Scalar(oConn, "select count(*) from NODI_TASTIERA where IDTASTIERA = :pID and IDARTICOLO = 9101", par)))
                        ' The function key is stored with the function's id in IDARTICOLO. The
                        ' extra IDARTICOLO > 0 makes the count 0 if GetIdFunzione gives zero or a
                        ' negative id.
                        Assert.Equal(1, CInt(Db009.Scalar(oConn, "select count(*) from NODI_TASTIERA where IDTASTIERA = :pID and IDARTICOLO = " & ClassiArticolo.clsCatalogoFunzioniEvBox.GetIdFunzione(cFunzione) & " and IDARTICOLO > 0",
                            par)))
                        f.Close()
                        ' Cleanup runs inside the block, so if an assert fails the rows stay until
                        ' the prefix deletes at the start of the next run.
                        oConn.ExecuteNonQuery("delete from NODI_TASTIERA where IDTASTIERA in (select IDTASTIERA from TASTIERE where DESCR like 'PROVA017%')")
                        oConn.ExecuteNonQuery("delete from TASTIERE where DESCR like 'PROVA017%'")
                    End Using
                End Sub)
            Assert.Equal(0, menus.Count)
            Assert.Contains(msgs, Function(m) m.StartsWith("Descrzione tastiera duplicata"))
            Assert.Contains(msgs, Function(m) m.StartsWith("Salvataggio di"))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The database drops the program's session before Apri: the keyboard can't be loaded, and opening it says so.</summary>
    <Fact> Public Sub KeyboardThatCannotBeLoadedReportsTheError()
        Dim oSeed = Db009.OpenChecked()
        ' Keyboard 9178 is reset through a separate seed connection. That connection outlives the
        ' form's session, so it can kill that session and still clean up.
        oSeed.ExecuteNonQuery("delete from TASTIERE where IDTASTIERA = 9178")
        oSeed.ExecuteNonQuery("insert into TASTIERE (IDTASTIERA, DESCR, TIPO) values (9178, 'PROVA017 APRI', 0)")
        ' The form gets its own connection, so killing it leaves oSeed working.
        Dim oConn = Db009.OpenChecked()
        Try
            Dim msgs = Ui017.Dialogs(DialogResult.OK, New Dictionary(Of String, Action(Of Form)),
                Sub()
                    Using f As New DralaVex.frmListaTastiere(oConn)
                        f.Show()
                        Application.DoEvents()
                        Dim lista = Ui012.Find(Of DralaVex.usrListaTastiere)(f)
                        ' The keyboard is chosen by setting IdTastiera directly rather than
                        ' through the list.
                        lista.IdTastiera = 9178
                        ' connection_id() is read on the form's connection and the kill is issued
                        ' from oSeed. From here on, queries the form runs on oConn fail.
                        oSeed.ExecuteNonQuery("kill " & Db009.Scalar(oConn, "select connection_id() from dual").ToString)
                        Ui017.Click(lista, "btnOpen")
                        f.Close()
                    End Using
                End Sub)
            ' The single message is the open error, answered with DialogResult.OK.
            Assert.Single(msgs)
            Assert.StartsWith("Errore durante l'apertura della tastiera", msgs(0))
        Finally
            oConn.Close()
            ' Runs in Finally through oSeed, so row 9178 is removed even when an assert fails.
            oSeed.ExecuteNonQuery("delete from TASTIERE where IDTASTIERA = 9178")
            oSeed.Close()
        End Try
    End Sub
End Class
