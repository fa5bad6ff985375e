' Adds, edits, deletes and renames article categories for this list control. It writes them to the
' categoria_articoli table and to side tables for images, order printers, external codes and other
' settings. The toolbar handlers first check edit permission, then take the target category from
' whichever of the tree view or list view has focus. New and edited categories go through the
' frmNewCategoria dialog, and the main row is written inside a transaction that
' CheckLivelloCategoria can roll back when the hierarchy grows too deep. The side tables are
' written afterwards with their own commits, and LoadCategorie then reloads the categories shown.
Imports Priradex.Data
Imports System.IO
Imports ClassiInterfaccia

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns False only when the value F_LIVELLO_CATEGORIA gives for the category has reached the
    ''' limit from GetMaxLivelloCategoria. Callers run it inside an open transaction, so it sees
    ''' rows they have not yet committed.
    ''' </summary>
    Private Function CheckLivelloCategoria(ByVal Connection As IConnection, ByVal IdCategoria As Long) As Boolean
        Dim bRet As Boolean = True
        Try
            Dim oMaxLivello As Object = GetMaxLivelloCategoria()
            ' A limit of zero or less turns the check off, and the function returns True without
            ' querying.
            If oMaxLivello > 0 Then
                Dim oRs As IRecordSet
                oRs = Connection.ExecuteQuery("SELECT F_LIVELLO_CATEGORIA(:pIDCATEGORIA) AS LIVELLO FROM DUAL",
                                              New Priradex.Data.clsParameters(":pIDCATEGORIA", IdCategoria))
                Dim val As Long = 0
                If Not oRs.EOF AndAlso Not oRs.Fields("LIVELLO").IsNull Then
                    If Long.TryParse(oRs.Fields("LIVELLO").Value.ToString, val) Then
                        ' With a limit of 3, a LIVELLO of 2 passes and a LIVELLO of 3 fails,
                        ' because 3 > 3 - 1.
                        If val > oMaxLivello - 1 Then
                            bRet = False
                        End If
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception

        End Try
        ' The result stays True when the query returns no row, a null or a non-numeric value, or
        ' when an exception is caught.
        Return bRet
    End Function

    Private Sub NuovaCategoria()
        Dim oCat As ClassiArticoli.clsCategoriaArticolo
        Dim oCatParent As ClassiArticoli.clsCategoriaArticolo
        Dim s As String
        Dim bOK As Boolean = False
        Dim oMsgOption As New Collection
        Dim sResultOption As String
        Dim iCountOpt As Integer
        Dim viId As Long = 0

        oCat = Nothing
        oCatParent = Nothing

        ' Only the focused view supplies the starting category. If neither view has focus, or
        ' nothing is selected, oCat stays Nothing and the menu offers only root, pick-a-category
        ' and cancel.
        If Me.TreeViewCategorie.Focused Then
            If Not Me.TreeViewCategorie.SelectedNode Is Nothing Then
                oCat = New ClassiArticoli.clsCategoriaArticolo(DirectCast(Me.TreeViewCategorie.SelectedNode, clsNodeTreeViewItem).Categoria.IdCategoria, Connection)
            End If
        ElseIf Me.ListViewCategorie.Focused Then
            If Me.ListViewCategorie.SelectedItems.Count > 0 Then
                oCat = New ClassiArticoli.clsCategoriaArticolo(DirectCast(Me.ListViewCategorie.SelectedItems.Item(0), clsNodeListViewItem).Categoria.IdCategoria, Connection)
            End If
        End If

        ' Options are numbered in the order they are added. With a selected category that has a
        ' parent, the numbers run root 1, selected 2, parent 3, request 4, cancel 5. With no
        ' selection they run root 1, request 2, cancel 3.
        iCountOpt = 0
        iCountOpt += 1
        oMsgOption.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Categoria principale", "PARENT_CATEGORIA_ROOT", iCountOpt))
        If Not oCat Is Nothing Then
            iCountOpt += 1
            oMsgOption.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Sottocategoria di " & oCat.Descr, "PARENT_CATEGORIA_SELECTED", iCountOpt))
            If Not oCat.CategoriaPadre Is Nothing Then
                oCatParent = oCat.CategoriaPadre
                iCountOpt += 1
                oMsgOption.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Sottocategoria di " & oCatParent.Descr, "PARENT_CATEGORIA_PARENT", iCountOpt))
            End If
        End If
        iCountOpt += 1
        oMsgOption.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Sottocategoria di una categoria a scelta", "PARENT_CATEGORIA_REQUEST", iCountOpt))

        iCountOpt += 1
        oMsgOption.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Annulla", "CANCEL", iCountOpt))
        ' Returns the key string of the chosen option, which the Select Case below matches.
        sResultOption = BoxMsgBox.MessageMenuFreeResult("Selezione categoria superiore",
                                                        "Indicare se questa nuova categoria è principale o come sottocategoria",
                                                        oMsgOption,
                                                        True)



        ' Any key not listed, including CANCEL, leaves bOK False, and no dialog opens.
        Select Case sResultOption
            Case "PARENT_CATEGORIA_SELECTED"
                viId = oCat.IdCategoria
                bOK = True

            Case "PARENT_CATEGORIA_PARENT"
                viId = oCatParent.IdCategoria
                bOK = True

            Case "PARENT_CATEGORIA_REQUEST"
                ' A negative id from GetNewIdcategoria means no parent was chosen, and the
                ' creation stops.
                viId = GetNewIdcategoria(Nothing, False)
                bOK = (viId >= 0)

            Case "PARENT_CATEGORIA_ROOT"
                viId = 0
                bOK = True

            Case "CANCEL"
                bOK = False
        End Select

        If bOK Then
            ' The second argument is the proposed parent id, where 0 means root. The third is 0
            ' for a new category, while the edit handler passes 0 and the existing id instead.
            Dim o As New ClassiArticolo.frmNewCategoria(Me.Connection, viId, 0)
            ' A pending drag-and-drop picture prefills the description and image. It is then
            ' cleared so the next new category does not reuse it.
            If Me.PictureBoxDragDrop IsNot Nothing Then
                ' The description is cut to 30 characters: a 45-character description keeps only
                ' its first 30.
                If Me.PictureBoxDragDrop.Description.Length > 30 Then
                    o.txtDESCR.Text = Me.PictureBoxDragDrop.Description.Substring(0, 30)
                Else
                    o.txtDESCR.Text = Me.PictureBoxDragDrop.Description
                End If
                o.pctCategoria.Image = Me.PictureBoxDragDrop.Image
                Me.PictureBoxDragDrop = Nothing
            End If
            bOK = (o.ShowDialog() = Windows.Forms.DialogResult.OK)
            If bOK Then
                Try
                    s = ""
                    Dim IdNewCategoria As Long = 0

                    s = "insert into categoria_articoli "
                    s &= " (descr,"
                    s &= "  idcategoria_padre)"
                    s &= " values ("
                    s &= " '" & o.CategoriaCreated.Descr.Replace("'", "''") & "',"
                    ' A parent id of 0 in idcategoria_padre marks a root category.
                    If o.CategoriaCreated.CategoriaPadre Is Nothing Then
                        s &= "0)"
                    Else
                        s &= o.CategoriaCreated.CategoriaPadre.IdCategoria.ToString & ")"
                    End If
                    ' The insert and the level check share this transaction, so a category that
                    ' ends up too deep is undone by the rollback below.
                    Connection.BeginTransaction()
                    Try
                        ' The call returns the generated IDCATEGORIA value. Zero or less is
                        ' treated as a failed insert.
                        IdNewCategoria = Convert.ToInt64(Connection.ExecuteNonQuery(s, "IDCATEGORIA"))
                        If IdNewCategoria > 0 Then
                            bOK = CheckLivelloCategoria(Connection, IdNewCategoria)
                            If Not bOK Then
                                IdNewCategoria = 0
                                BoxMsgBox.MessageExclamation(String.Format("Attenzione superato il livello massimo di {0} delle categorie articoli.",
                                                           GetMaxLivelloCategoria().ToString))
                            End If
                        Else
                            bOK = False
                        End If
                    Catch ex As Exception
                        IdNewCategoria = 0
                        bOK = False
                    End Try
                    ' Commits only when the insert produced an id and the level check passed;
                    ' every other path rolls back.
                    If IdNewCategoria > 0 And bOK Then
                        Connection.EndTransaction()
                    Else
                        Connection.RollBack()
                    End If


                    ' Everything from here runs after the transaction has ended, and each write
                    ' commits on its own. If one of them throws, the outer Catch sets bOK False,
                    ' but the category row and any earlier writes stay.
                    If IdNewCategoria > 0 Then
                        bOK = True
                        ' Clearing the image row first keeps at most one image per category.
                        s = "delete from immagine_categoria_articoli where idcategoria = " & IdNewCategoria.ToString
                        Connection.ExecuteNonQuery(s, False)

                        If Not o.CategoriaCreated.Image Is Nothing Then
                            ' An empty row is inserted and committed first, so that SaveStream has
                            ' a row matching the idcategoria filter to write the image into.
                            s = "insert into immagine_categoria_articoli (idcategoria, immagine) values ( " & IdNewCategoria.ToString & ", null)"
                            Connection.ExecuteNonQuery(s, False)
                            Connection.ExecuteNonQuery("commit", False)

                            Try
                                Dim ImgStream As New MemoryStream
                                ' New categories store their image as BMP, while the edit handler
                                ' stores JPEG.
                                o.CategoriaCreated.Image.Save(ImgStream, System.Drawing.Imaging.ImageFormat.Bmp)
                                Connection.SaveStream("immagine_categoria_articoli", "immagine", "idcategoria = " & IdNewCategoria.ToString, ImgStream)
                            Catch ex As Exception

                            End Try
                        End If


                        ' Printer assignment is handled only when the dialog has the printer combo
                        ' enabled.
                        If o.cmbStampanteOrdini.Enabled Then
                            s = "select * from stampanti_categoria where idcategoria = " & IdNewCategoria.ToString
                            Dim oRs As IRecordSet
                            oRs = Connection.ExecuteQuery(s)
                            If Not oRs.EOF Then
                                ' SelectedIndex 0 means no printer. An existing assignment is then
                                ' deleted, and none is inserted when there was none.
                                If o.cmbStampanteOrdini.SelectedIndex > 0 Then
                                    s = "update stampanti_categoria set idprint = " & CType(o.cmbStampanteOrdini.SelectedItem, frmNewCategoria.clsItemStampanteOrdine).IdPrint.ToString & " where idcategoria = " & IdNewCategoria.ToString
                                    Connection.ExecuteNonQuery(s, False)
                                Else
                                    s = "delete from stampanti_categoria where idcategoria = " & IdNewCategoria.ToString
                                    Connection.ExecuteNonQuery(s, False)
                                End If
                                Connection.ExecuteNonQuery("commit", False)
                            Else
                                If o.cmbStampanteOrdini.SelectedIndex > 0 Then
                                    s = "insert into stampanti_categoria (idprint, idcategoria) values(" & CType(o.cmbStampanteOrdini.SelectedItem, frmNewCategoria.clsItemStampanteOrdine).IdPrint.ToString & "," & IdNewCategoria.ToString & ")"
                                    Connection.ExecuteNonQuery(s, False)
                                    Connection.ExecuteNonQuery("commit", False)
                                End If
                            End If
                            oRs.Close()
                        End If


                        ' The statistic code is taken from the Id of the selected combo item and
                        ' written straight into the SQL.
                        s =
                            "update CATEGORIA_ARTICOLI set IDSTATISTICO = " & DirectCast(o.cmbCodiceStatistico.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id & " where IDCATEGORIA = " &
                            IdNewCategoria.ToString
                        Connection.ExecuteNonQuery(s, False)
                        Connection.ExecuteNonQuery("COMMIT", False)

                        s =
                            "update CATEGORIA_ARTICOLI set RIEPILOGO_ENABLED = " & IIf(o.chkCATEGORIA_RIEPILOGO.Checked, "1", "0") & " where IDCATEGORIA = " &
                            IdNewCategoria.ToString()
                        Connection.ExecuteNonQuery(s, False)
                        Connection.ExecuteNonQuery("COMMIT", False)

                        ' The model is written only when one is selected. A failure here is caught
                        ' locally, so the later writes still run.
                        If o.cmbModello.SelectedItem IsNot Nothing Then
                            Try
                                s = "update CATEGORIA_ARTICOLI set IDMODELLO_ARTICOLO = " & DirectCast(o.cmbModello.SelectedItem,
                                                                                                  ClassiInterfaccia.clsItemComboStandard).Id.ToString() & " where IDCATEGORIA = " & IdNewCategoria.ToString()
                                Connection.ExecuteNonQuery(s, False)
                                Connection.ExecuteNonQuery("COMMIT", False)
                            Catch ex As Exception

                            End Try
                        End If

                        ' The external code is replaced as a whole: the old row is always deleted,
                        ' and a new one is inserted only when the text box is not empty.
                        s = "delete from decode_categoria_articoli where idcategoria = " & IdNewCategoria.ToString
                        Connection.ExecuteNonQuery(s, False)
                        Connection.ExecuteNonQuery("COMMIT", False)
                        If o.txtCodExtern.Text <> "" Then
                            s = "insert into decode_categoria_articoli (idcategoria, cod_extern) values(" & IdNewCategoria.ToString & ",'" & o.txtCodExtern.Text.Replace("'", "''") & "')"
                            Connection.ExecuteNonQuery(s, False)
                            Connection.ExecuteNonQuery("COMMIT", False)
                        End If
                    End If

                Catch ex As Exception
                    bOK = False
                End Try
            Else

                ' Closing the dialog without OK clears the selected category id.
                Me.IdCategoriaSelected = 0

            End If
        End If
        ' The reload runs whatever the outcome, including a cancel from the menu.
        LoadCategorie()

    End Sub

    Private Sub ToolStripButtonCAT_Add_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonCAT_Add.Click
        If IsEditArticoliEnabled() Then
            NuovaCategoria()
        End If
    End Sub

    Private Sub ToolStripButtonIMPORT_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonIMPORT.Click
        ' Import needs either the edit permission or the import permission, whereas add, edit and
        ' delete need the edit permission.
        If IsEditArticoliEnabled() OrElse IsImportArticoliEnabled() Then
            ImportaCategorie()
        End If

    End Sub

    ''' <summary>
    ''' The edit handler hands this interface to frmNewCategoria, so the dialog can reach the
    ''' variant editing it provides.
    ''' </summary>
    Public Property InterfaceEditVariantiCategoria() As IEditVariantiCategoria
        Get
            Return oIEditVariantiCategoria
        End Get
        Set(ByVal value As IEditVariantiCategoria)
            oIEditVariantiCategoria = value
        End Set
    End Property

    Private Sub ToolStripButtonCAT_Edit_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonCAT_Edit.Click
        Dim s As String
        Dim IdCategoria As Long
        Dim bOK As Boolean

        IdCategoria = 0
        If IsEditArticoliEnabled() Then
            ' Same focus rule as for creation. With no usable selection IdCategoria stays 0, and
            ' the dialog is not opened.
            If Me.TreeViewCategorie.Focused Then
                If Not Me.TreeViewCategorie.SelectedNode Is Nothing Then
                    IdCategoria = DirectCast(Me.TreeViewCategorie.SelectedNode, clsNodeTreeViewItem).Categoria.IdCategoria
                End If
            ElseIf Me.ListViewCategorie.Focused Then
                If Me.ListViewCategorie.SelectedItems.Count > 0 Then
                    IdCategoria = DirectCast(Me.ListViewCategorie.SelectedItems.Item(0), clsNodeListViewItem).Categoria.IdCategoria
                End If
            End If

            If IdCategoria > 0 Then
                ' Parent 0 together with a non-zero id opens the dialog on the existing category.
                Dim o As New ClassiArticolo.frmNewCategoria(Connection, 0, IdCategoria)
                o.InterfaceEditVariantiCategoria = InterfaceEditVariantiCategoria
                bOK = (o.ShowDialog() = Windows.Forms.DialogResult.OK)
                If bOK Then
                    Connection.BeginTransaction()
                    s = ""
                    s = "update categoria_articoli set "
                    s &= " descr = '" & o.CategoriaCreated.Descr.Replace("'", "''") & "',"
                    ' The parent id comes from the category built by the dialog, which may have
                    ' moved it under a new parent.
                    s &= " idcategoria_padre = " & o.CategoriaCreated.CategoriaPadre.IdCategoria.ToString
                    s &= " where"
                    s &= " idcategoria = " & IdCategoria.ToString
                    Connection.ExecuteNonQuery(s, False)
                    ' The level is checked after the update, so the category's new position is
                    ' what gets measured. The rollback restores the old description and parent.
                    If Not CheckLivelloCategoria(Connection, IdCategoria) Then
                        Connection.RollBack()
                        BoxMsgBox.MessageExclamation(String.Format("Attenzione superato il livello massimo di {0} delle categorie articoli.",
                                                         GetMaxLivelloCategoria().ToString))
                    Else
                        Connection.EndTransaction()

                        ' The image is replaced in the same way as on creation, but this time
                        ' saved as JPEG.
                        s = "delete from immagine_categoria_articoli where idcategoria = " & IdCategoria.ToString
                        Connection.ExecuteNonQuery(s, False)

                        If Not o.CategoriaCreated.Image Is Nothing Then
                            s = "insert into immagine_categoria_articoli (idcategoria, immagine) values ( " & IdCategoria.ToString & ", null)"
                            Connection.ExecuteNonQuery(s, False)
                            Connection.ExecuteNonQuery("commit", False)

                            Dim ImgStream As New MemoryStream
                            o.CategoriaCreated.Image.Save(ImgStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                            Connection.SaveStream("immagine_categoria_articoli", "immagine", "idcategoria = " & IdCategoria.ToString, ImgStream)
                        End If
                    End If

                    LoadCategorie()
                End If
            End If
        End If
    End Sub

    Private Sub ToolStripButtonCAT_Delete_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonCAT_Delete.Click
        If IsEditArticoliEnabled() Then
            If Me.TreeViewCategorie.Focused Then
                If Not Me.TreeViewCategorie.SelectedNode Is Nothing Then
                    ' The list is reloaded only when DeleteCategoria reports success.
                    If DeleteCategoria(DirectCast(Me.TreeViewCategorie.SelectedNode, clsNodeTreeViewItem).Categoria.IdCategoria) Then
                        LoadCategorie()
                    End If
                End If
            ElseIf Me.ListViewCategorie.Focused Then
                If Me.ListViewCategorie.SelectedItems.Count > 0 Then
                    If DeleteCategoria(DirectCast(Me.ListViewCategorie.SelectedItems.Item(0), clsNodeListViewItem).Categoria.IdCategoria) Then
                        LoadCategorie()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ToolStripButtonCAT_Move_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonCAT_Move.Click

    End Sub

    ''' <summary>
    ''' Renames a category and commits, returning False with a message when the name is taken by
    ''' another category, when the id is not found, or when no row was updated.
    ''' </summary>
    Private Function RenameCategoria(ByVal IdCategoria As Long, ByVal NewDescr As String) As Boolean
        Dim bOk As Boolean = True
        Dim s As String = ""
        Dim oRs As IRecordSet

        Try
            s = "select * from categoria_articoli "
            s &= " where "
            s &= " idcategoria <> " & IdCategoria.ToString
            s &= " and"
            ' The comparison ignores case and surrounding spaces, so renaming to " pane " clashes
            ' with an existing "PANE" in another category. The stored text keeps its original
            ' spacing.
            s &= " upper(trim(descr)) = '" & NewDescr.Replace("'", "''").ToUpper.Trim & "'"

            oRs = Connection.ExecuteQuery(s)
            bOk = oRs.EOF
            oRs.Close()
            If bOk Then
                s = "select * from categoria_articoli "
                s &= " where "
                s &= " idcategoria = " & IdCategoria.ToString

                oRs = Connection.ExecuteQuery(s)
                ' A second query confirms that the category still exists before it is updated.
                bOk = Not oRs.EOF
                oRs.Close()

                If bOk Then
                    s = "update categoria_articoli set descr = '" & NewDescr.Replace("'", "''") & "' where idcategoria = " & IdCategoria.ToString
                    ' Success requires at least one affected row; otherwise the change is rolled
                    ' back and an error is shown.
                    bOk = (Connection.ExecuteNonQuery(s, False) > 0)
                    If bOk Then
                        Connection.ExecuteQuery("commit")
                    Else
                        Connection.ExecuteQuery("rollback")
                        BoxMsgBox.Message("Errore durante l'aggiornamento.", MsgBoxStyle.Critical)
                    End If
                Else
                    BoxMsgBox.Message("Errore. Impossibile trovare la categoria da rinominare.", MsgBoxStyle.Critical)
                End If
            Else
                BoxMsgBox.Message("Descrizione categoria duplicata.", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            ' An exception rolls back and returns False without showing a message.
            Connection.ExecuteQuery("rollback")
            bOk = False
        End Try


        Return bOk
    End Function

    Private Function MoveCategoriaSelectParent(ByVal IdCategoria As Long) As Long

    End Function

    Private Function MoveCategoria(ByVal IdCategoria As Long, ByVal NewIdParentCategoria As Long) As Boolean
        Return True
    End Function


End Class
