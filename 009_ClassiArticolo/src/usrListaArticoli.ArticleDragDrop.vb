' Handles drops onto the article list and keeps the list's image keys in step with what is saved
' in the database. Another part of this control also edits category names, imports categories from
' a second Oracle database and reads a configured category depth limit. In the drop handler, the
' branch taken depends on the type of the dragged data. Saved article images, copied web contents
' and imported categories are written to the database before any on-screen state is updated.
' Errors are mostly absorbed by empty Catch blocks, so a failed step simply leaves the UI as it
' was.
Imports Priradex.Data
Imports System.Data
Imports Priradex.Data.sqlclient
Imports System.IO
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The branches are tested in a fixed order: a dragged picture box, files from the shell, an
    ''' article node from the list itself, and a web content item. Only the first matching format is
    ''' handled, even when the data object carries several.
    ''' </summary>
    Private Sub ListViewArticoli_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListViewArticoli.DragDrop
        If e.Data.GetDataPresent(GetType(clsPictureBoxToDrag)) Then
            Dim oNode As mdlBaseClasses.clsNodeListViewItem
            ' GetItemInDrag resolves the list item under the drop point. When the drop lands on
            ' empty space it returns Nothing, which selects the folder branch further down.
            oNode = GetItemInDrag(ListViewArticoli, e)
            If oNode IsNot Nothing AndAlso oNode.Articolo IsNot Nothing Then
                Try
                    Dim oPB As clsPictureBoxToDrag = DirectCast(e.Data.GetData(GetType(clsPictureBoxToDrag)), clsPictureBoxToDrag)
                    If oPB IsNot Nothing Then
                        Dim oImage As Image = oPB.Image
                        ' The state letter is "N" for an enabled article and "A" for a disabled
                        ' one. It becomes the prefix of the image key, so article 42 when enabled
                        ' is keyed "NI42".
                        Dim oState As String = CStr(IIf(oNode.Articolo.Enable, "N", "A"))
                        If oImage IsNot Nothing Then
                            oNode.Articolo.Image = oImage
                            ' The image lists and the node key are touched only after the database
                            ' save reports success. A failed save leaves the list showing the old
                            ' picture, even though Articolo.Image has already been replaced in
                            ' memory.
                            If clsArticolo.SaveImageArticoloStatic(Connection, oNode.Articolo.IdArticolo, oNode.Articolo.Image) Then
                                ' An ImageList cannot hold two entries with the same key, so an
                                ' existing entry is removed and added back. The large list is used
                                ' as the test for both lists, which assumes both always hold the
                                ' same keys.
                                If ImageListArticoli.Images.ContainsKey(oState & "I" & oNode.Articolo.IdArticolo.ToString) Then
                                    ImageListArticoli.Images.RemoveByKey(oState & "I" & oNode.Articolo.IdArticolo.ToString)
                                    ImageListArticoli.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImage)
                                    ImageListArticoliSmall.Images.RemoveByKey(oState & "I" & oNode.Articolo.IdArticolo.ToString)
                                    ImageListArticoliSmall.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImage)
                                Else
                                    ImageListArticoli.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImage)
                                    ImageListArticoliSmall.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImage)
                                End If
                                ' Setting ImageKey again makes the item redraw with the newly
                                ' added bitmap.
                                oNode.ImageKey = oState & "I" & oNode.Articolo.IdArticolo.ToString
                                ' The keyboard layout update runs only when the article is used in
                                ' a layout and the user answers Yes. CheckArticolo is evaluated
                                ' first, so the question is never shown for unused articles.
                                If clsTastiera.CheckArticolo(oCon, oNode.Articolo.IdArticolo) AndAlso BoxMsgBox.Message("Aggiornare anche le immagini dei layouts di tastiera ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    clsTastiera.SaveImageArticolo(oCon, oNode.Articolo.IdArticolo, oNode.Articolo.Image)
                                End If
                                ' When the article is published on the web, the refresh button
                                ' switches to image and text, showing that a web update is
                                ' pending.
                                If clsTastiera.CheckArticoloWEB(oCon, oNode.Articolo.IdArticolo) Then
                                    btnAggiornaWeb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            ElseIf oNode Is Nothing Then
                'è un drag di una pictureBox senza articolo quindi è una cartella nella quale posso copiare la foto
                Try
                    Dim oPB As clsPictureBoxToDrag = DirectCast(e.Data.GetData(GetType(clsPictureBoxToDrag)), clsPictureBoxToDrag)
                    If oPB IsNot Nothing Then
                        ' Records the dragged picture and resets the selected article id to 0; the
                        ' effect of both assignments lies in their property setters.
                        PictureBoxDragDrop = oPB
                        IdArticoloSelected = 0
                    End If
                Catch ex As Exception

                End Try
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim oImage As Image
                Dim bOK As Boolean = False
                Dim bValidImages As Boolean = False
                Dim arrayFile() As String
                ' With autoconvert set to True, the shell file list arrives as an array of full
                ' paths.
                arrayFile = CType(e.Data.GetData(DataFormats.FileDrop, True), String())
                ' The pending picture list is emptied on every file drop, so earlier drops that
                ' were never consumed are discarded.
                PicturesListToDrag.Clear()
                ' One file dropped onto an article becomes that article's image directly. One file
                ' dropped on empty space, or several files dropped anywhere, are collected as
                ' loose pictures instead.
                If arrayFile.Length = 1 Then
                    Dim oNode As mdlBaseClasses.clsNodeListViewItem
                    oNode = GetItemInDrag(ListViewArticoli, e)
                    If oNode IsNot Nothing AndAlso oNode.Articolo IsNot Nothing Then
                        Try
                            ' Image.FromFile throws for a file that is not a readable image, which
                            ' lands in the Catch below. The file also stays locked for as long as
                            ' the Image object is alive.
                            Dim oImg As Image = Image.FromFile(arrayFile(0))
                            Dim oState As String = CStr(IIf(oNode.Articolo.Enable, "N", "A"))
                            If oImg IsNot Nothing Then
                                oNode.Articolo.Image = oImg
                                bOK = True
                                If clsArticolo.SaveImageArticoloStatic(Connection, oNode.Articolo.IdArticolo, oNode.Articolo.Image) Then
                                    If ImageListArticoli.Images.ContainsKey(oState & "I" & oNode.Articolo.IdArticolo.ToString) Then
                                        ImageListArticoli.Images.RemoveByKey(oState & "I" & oNode.Articolo.IdArticolo.ToString)
                                        ImageListArticoli.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImg)
                                        ImageListArticoliSmall.Images.RemoveByKey(oState & "I" & oNode.Articolo.IdArticolo.ToString)
                                        ImageListArticoliSmall.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImg)
                                    Else
                                        ImageListArticoli.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImg)
                                        ImageListArticoliSmall.Images.Add(oState & "I" & oNode.Articolo.IdArticolo.ToString, oImg)
                                    End If
                                    oNode.ImageKey = oState & "I" & oNode.Articolo.IdArticolo.ToString
                                    If clsTastiera.CheckArticolo(oCon, oNode.Articolo.IdArticolo) AndAlso BoxMsgBox.Message("Aggiornare anche le immagini dei layouts di tastiera ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        clsTastiera.SaveImageArticolo(oCon, oNode.Articolo.IdArticolo, oNode.Articolo.Image)
                                    End If
                                    If clsTastiera.CheckArticoloWEB(oCon, oNode.Articolo.IdArticolo) Then
                                        btnAggiornaWeb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            'SKIP IL FILE NON E' UNA IMAGE VALIDA
                        End Try
                    Else
                        ' The single file fell outside any article, so it is handled like a
                        ' multi-file drop.
                        bValidImages = True
                    End If
                ElseIf arrayFile.Length > 1 Then
                    bValidImages = True
                End If
                If bValidImages Then
                    ' Each file is tried independently. Files that fail to load are skipped, and
                    ' the rest are still collected.
                    For Each sFile As String In arrayFile
                        Dim bHasImage As Boolean = False
                        Dim oFI As New IO.FileInfo(sFile)
                        Try
                            Dim oImg As Image = Image.FromFile(oFI.FullName)
                            If oImg IsNot Nothing Then
                                bHasImage = True
                                Dim oPB As New clsPictureBoxToDrag

                                oPB.Description = oFI.Name
                                ' Strips a three-letter extension from the caption: "foto.jpg"
                                ' becomes "foto". "foto.jpeg" stays whole, because its last four
                                ' characters do not begin with a dot.
                                If oPB.Description.Contains(".") AndAlso oPB.Description.Substring(oPB.Description.Length - 4).StartsWith(".") Then
                                    oPB.Description = oPB.Description.Substring(0, oPB.Description.Length - 4)
                                End If
                                oPB.Image = oImg
                                If oPB IsNot Nothing Then
                                    PicturesListToDrag.Add(oPicturesListToDrag.Count.ToString, oPB)
                                End If
                            End If
                        Catch ex As Exception
                            'skip
                        End Try
                    Next
                    ' The selected article is reset only if at least one file produced a usable
                    ' picture.
                    If PicturesListToDrag.Count > 0 Then
                        IdArticoloSelected = 0
                    End If
                End If
            Catch ex As Exception

            End Try
        ElseIf e.Data.GetDataPresent(GetType(mdlBaseClasses.clsNodeListViewItem)) Then
            ' An article dragged within the list is a duplication request. The copy itself is not
            ' made here; the handler only records IdArticoloToCopy.
            e.Effect = DragDropEffects.Copy
            'Copia di articolo
            Try
                Dim oNode As mdlBaseClasses.clsNodeListViewItem
                oNode = DirectCast(e.Data.GetData(GetType(mdlBaseClasses.clsNodeListViewItem)), mdlBaseClasses.clsNodeListViewItem)

                If oNode.Articolo IsNot Nothing Then
                    ' Duplication is offered only while the list is in article-editing mode, and
                    ' only after the user confirms.
                    If EditingArticoli Then
                        If BoxMsgBox.Message("Duplicare l'articolo ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            IdArticoloToCopy = oNode.Articolo.IdArticolo
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try


        ElseIf e.Data.GetDataPresent(GetType(clsItemContenuto)) Then
            ' Copies web contents onto the article under the drop point. The progress bar starts
            ' at 0 of 0 and is sized once the number of items to copy is known.
            e.Effect = DragDropEffects.Copy
            Dim pb1 As New ClassiInterfaccia.frmProgressBar
            pb1.MaxValue = 0
            pb1.Value = 0
            Try
                Dim oNode As mdlBaseClasses.clsNodeListViewItem
                oNode = GetItemInDrag(ListViewArticoli, e)
                If oNode.Articolo IsNot Nothing Then
                    Dim idArticoloLinkedElement As Object = 0
                    Dim contentSelected As Long = 0
                    ' After this loop, idArticoloLinkedElement holds the linked article of the
                    ' last control in the panel. contentSelected counts how many controls are
                    ' ticked.
                    For Each ctl As clsItemContenuto In FlowLayoutPanelContentWeb.Controls
                        idArticoloLinkedElement = ctl.IdArticoloLinked
                        If ctl.Selezionato Then
                            contentSelected += 1
                        End If
                    Next
                    ' If the panel reports no linked article, the source article is taken from the
                    ' dragged item itself.
                    If idArticoloLinkedElement = 0 Then idArticoloLinkedElement = DirectCast(e.Data.GetData(GetType(clsItemContenuto)), clsItemContenuto).IdArticoloLinked
                    ' Copying happens only when a source article is known and differs from the
                    ' drop target. Dropping contents back onto their own article does nothing.
                    If CBool(idArticoloLinkedElement > 0 AndAlso oNode.Articolo.IdArticolo <> idArticoloLinkedElement) Then
                        Dim oldContentArticoloLinked = clsContenutoArticolo.LoadContenutiArticolo(oNode.Articolo.IdArticolo, Connection)
                        ' The delete question is asked only when the target already has contents.
                        ' Answering No keeps the existing contents and overwrites those that match
                        ' a copied one.
                        Dim DeleteOldContent As Boolean = (oldContentArticoloLinked.Count > 0 AndAlso BoxMsgBox.MessageQuestion("Eliminare i contenuti esistenti di" & vbNewLine _
                                                                                                                        & oNode.Articolo.Descr & " ?" & vbNewLine _
                                                                                                                        & "(Rispondendo di NO verranno aggiunti i nuovi e sovrascritti quelli esistenti)", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                        pb1.Show()
                        ' If any panel items are ticked, all ticked items are copied and the
                        ' dragged item is ignored. If none are ticked, only the dragged item is
                        ' copied.
                        If contentSelected > 0 Then
                            pb1.MaxValue = contentSelected
                            Dim firsTime As Boolean = True
                            For Each ctl As clsItemContenuto In FlowLayoutPanelContentWeb.Controls
                                If ctl.Selezionato Then
                                    ' Old contents are deleted only once, just before the first
                                    ' ticked item is written, so items copied earlier in the same
                                    ' loop are not wiped.
                                    If firsTime Then
                                        firsTime = False
                                        If DeleteOldContent Then
                                            clsContenutoArticolo.EliminaContenutiArticolo(oNode.Articolo.IdArticolo, Connection)
                                        End If
                                    End If
                                    pb1.Value += 1
                                    Dim contenutoElement = ctl
                                    If contenutoElement.Contenuto IsNot Nothing Then

                                        If contenutoElement.ListaContenuti IsNot Nothing AndAlso contenutoElement.ListaContenuti.Count > 0 Then
                                            ' The running counter starts at 1 and is passed as the
                                            ' third constructor argument of each copy. A list of
                                            ' three contents therefore gets 1, 2 and 3.
                                            Dim i As Object = 1
                                            For Each ct As clsContenutoArticolo In contenutoElement.ListaContenuti
                                                ' The content body is fetched from the database only
                                                ' when it is not already loaded on the source
                                                ' object.
                                                If ct.Contenuto Is Nothing OrElse ct.Contenuto.Length = 0 Then
                                                    ct.Contenuto = clsContenutoArticolo.LeggiContenuto(ct.IdContenuto, Connection)
                                                End If
                                                Dim C As New clsContenutoArticolo(oNode.Articolo.IdArticolo, ct, CLng(i))
                                                If Not DeleteOldContent Then
                                                    ' A copy matches an existing content when category,
                                                    ' type and model id are all equal. The copy then
                                                    ' takes over that content's IdContenuto, so the save
                                                    ' overwrites it instead of adding a row.
                                                    For Each noldC In oldContentArticoloLinked
                                                        If noldC.CategoriaContenuto.IdCategoriaContenuto = ct.CategoriaContenuto.IdCategoriaContenuto AndAlso _
                                                        noldC.TipoContenuto.IdTipoContenuto = ct.TipoContenuto.IdTipoContenuto AndAlso _
                                                        noldC.IdModello = ct.IdModello Then
                                                            C.IdContenuto = noldC.IdContenuto
                                                            ' The matched entry is removed so it cannot be
                                                            ' claimed by a second copy. Exit For stops the loop
                                                            ' right away, so the changed list is never
                                                            ' enumerated further.
                                                            oldContentArticoloLinked.Remove(noldC)
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                ' Each content is saved under the target article id
                                                ' as soon as it is built. A failure midway leaves
                                                ' the earlier contents already written.
                                                clsContenutoArticolo.SaveContenutoArticolo(C.IdArticolo, C, Connection)
                                                i += 1
                                            Next
                                            ' Categories are reordered after each group of saves,
                                            ' so the target ends with a consistent category order.
                                            clsContenutoArticolo.ReorderCategorie(oNode.Articolo.IdArticolo, Connection)
                                        ElseIf contenutoElement.Contenuto IsNot Nothing Then
                                            Dim ct As clsContenutoArticolo = contenutoElement.Contenuto
                                            If ct.Contenuto Is Nothing OrElse ct.Contenuto.Length = 0 Then
                                                ct.Contenuto = clsContenutoArticolo.LeggiContenuto(ct.IdContenuto, Connection)
                                            End If
                                            Dim C As New clsContenutoArticolo(oNode.Articolo.IdArticolo, ct, 1)
                                            If Not DeleteOldContent Then
                                                For Each noldC In oldContentArticoloLinked
                                                    If noldC.CategoriaContenuto.IdCategoriaContenuto = ct.CategoriaContenuto.IdCategoriaContenuto AndAlso _
                                                    noldC.TipoContenuto.IdTipoContenuto = ct.TipoContenuto.IdTipoContenuto AndAlso _
                                                    noldC.IdModello = ct.IdModello Then
                                                        C.IdContenuto = noldC.IdContenuto
                                                        oldContentArticoloLinked.Remove(noldC)
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            clsContenutoArticolo.SaveContenutoArticolo(C.IdArticolo, C, Connection)
                                            clsContenutoArticolo.ReorderCategorie(oNode.Articolo.IdArticolo, Connection)
                                        End If
                                    End If
                                End If

                            Next
                            ' Ticks are cleared only after all copies have been written, so an
                            ' exception before this point leaves the selection in place.
                            For Each ctl As clsItemContenuto In FlowLayoutPanelContentWeb.Controls
                                If ctl.Selezionato Then ctl.Selezionato = False
                            Next
                        Else
                            ' With nothing ticked, the dragged control supplies the contents. Here
                            ' the progress bar is sized from its own list.
                            Dim ctl As clsItemContenuto = DirectCast(e.Data.GetData(GetType(clsItemContenuto)), clsItemContenuto)
                            If ctl.Contenuto IsNot Nothing Then
                                If ctl.ListaContenuti IsNot Nothing AndAlso ctl.ListaContenuti.Count > 0 Then
                                    pb1.MaxValue = ctl.ListaContenuti.Count
                                    If DeleteOldContent Then clsContenutoArticolo.EliminaContenutiArticolo(oNode.Articolo.IdArticolo, Connection)
                                    Dim i As Object = 1
                                    For Each ct As clsContenutoArticolo In ctl.ListaContenuti
                                        pb1.Value += 1
                                        If ct.Contenuto Is Nothing OrElse ct.Contenuto.Length = 0 Then
                                            ct.Contenuto = clsContenutoArticolo.LeggiContenuto(ct.IdContenuto, Connection)
                                        End If
                                        Dim C As New clsContenutoArticolo(oNode.Articolo.IdArticolo, ct, CLng(i))
                                        If Not DeleteOldContent Then
                                            For Each noldC In oldContentArticoloLinked
                                                If noldC.CategoriaContenuto.IdCategoriaContenuto = ct.CategoriaContenuto.IdCategoriaContenuto AndAlso _
                                                noldC.TipoContenuto.IdTipoContenuto = ct.TipoContenuto.IdTipoContenuto AndAlso _
                                                noldC.IdModello = ct.IdModello Then
                                                    C.IdContenuto = noldC.IdContenuto
                                                    oldContentArticoloLinked.Remove(noldC)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        clsContenutoArticolo.SaveContenutoArticolo(C.IdArticolo, C, Connection)
                                        i += 1
                                    Next
                                    clsContenutoArticolo.ReorderCategorie(oNode.Articolo.IdArticolo, Connection)
                                Else
                                    ' A single content counts as one step and is shown as complete
                                    ' straight away.
                                    pb1.MaxValue = 1
                                    pb1.Value = 1
                                    If ctl.Contenuto IsNot Nothing Then
                                        Dim ct As clsContenutoArticolo = ctl.Contenuto
                                        If ct.Contenuto Is Nothing OrElse ct.Contenuto.Length = 0 Then
                                            ct.Contenuto = clsContenutoArticolo.LeggiContenuto(ct.IdContenuto, Connection)
                                        End If
                                        Dim C As New clsContenutoArticolo(oNode.Articolo.IdArticolo, ct, 1)
                                        ' In this branch the delete happens after the copy has
                                        ' been built but before anything is saved. The copy
                                        ' therefore still receives a fresh id.
                                        If DeleteOldContent Then clsContenutoArticolo.EliminaContenutiArticolo(oNode.Articolo.IdArticolo, Connection)
                                        If Not DeleteOldContent Then
                                            For Each noldC In oldContentArticoloLinked
                                                If noldC.CategoriaContenuto.IdCategoriaContenuto = ct.CategoriaContenuto.IdCategoriaContenuto AndAlso _
                                                noldC.TipoContenuto.IdTipoContenuto = ct.TipoContenuto.IdTipoContenuto AndAlso _
                                                noldC.IdModello = ct.IdModello Then
                                                    C.IdContenuto = noldC.IdContenuto
                                                    oldContentArticoloLinked.Remove(noldC)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        clsContenutoArticolo.SaveContenutoArticolo(C.IdArticolo, C, Connection)
                                        clsContenutoArticolo.ReorderCategorie(oNode.Articolo.IdArticolo, Connection)
                                    End If
                                End If
                            End If

                        End If

                        ' The pending-web-update flag is shown whenever the target is published on
                        ' the web, including when no content was copied.
                        If clsTastiera.CheckArticoloWEB(oCon, oNode.Articolo.IdArticolo) Then
                            btnAggiornaWeb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                        End If
                    End If

                End If

            Catch ex As Exception
                BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try

            ' Reached on success and after any exception shown above, so the progress window is
            ' always closed and released.
            pb1.Close()
            pb1.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' The category is reloaded by the id of the selected tree node. Its description is updated
    ''' only if RenameCategoria reports success.
    ''' </summary>
    Private Sub TreeViewCategorie_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeViewCategorie.AfterLabelEdit
        If TreeViewCategorie.SelectedNode IsNot Nothing Then
            Try
                Dim oCat As New clsCategoriaArticolo(CType(TreeViewCategorie.SelectedNode, mdlBaseClasses.clsNodeTreeViewItem).Categoria.IdCategoria, Connection)
                If RenameCategoria(oCat.IdCategoria, e.Label) Then
                    oCat.Descr = e.Label
                Else
                    ' Cancelling the edit makes the tree node go back to its previous label.
                    e.CancelEdit = True

                End If
            Catch ex As Exception
                BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                e.CancelEdit = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the tree handler, applied to the first selected item of the category list.
    ''' </summary>
    Private Sub ListViewCategorie_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListViewCategorie.AfterLabelEdit
        If ListViewCategorie.SelectedItems.Count > 0 Then
            Try
                Dim oCat As New clsCategoriaArticolo(CType(ListViewCategorie.SelectedItems(0), mdlBaseClasses.clsNodeListViewItem).Categoria.IdCategoria, Connection)
                If RenameCategoria(oCat.IdCategoria, e.Label) Then
                    oCat.Descr = e.Label
                Else
                    e.CancelEdit = True

                End If
            Catch ex As Exception
                BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                e.CancelEdit = True
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Lets the user pick categories from another Oracle database and copy them into the current
    ''' one. Each category's image is copied too, and categories whose name already exists locally
    ''' are skipped.
    ''' </summary>
    Private Sub ImportaCategorie()
        Dim oConnect As Priradex.Data.IConnection
        Dim server As String
        Dim dgres As DialogResult = Windows.Forms.DialogResult.Abort
        Dim arRes As Collection
        ' The source database is chosen through the connection form. An empty server name means
        ' the user gave none, and nothing happens.
        oConnect = New oracle.CConnectionOracle
        server = frmConnect.OpenConnectionForm(True, dgres)

        If server <> "" Then
            oConnect.ConnectionString = "user=YOUR_DB_USER;password=YOUR_DB_PASSWORD;data source=" & server & ";"
            Try
                ' An open failure is absorbed here. The State check below then skips the whole
                ' import.
                oConnect.Open()
            Catch ex As Exception

            End Try
            If oConnect.State = ConnectionState.Open Then
                arRes = New Collection

                ' Only rows with idstato_riga = 0 are offered, sorted by description. Each option
                ' shows the description and carries the source id as its value.
                Dim ss = "select idcategoria, descr from categoria_articoli where idstato_riga = 0 order by descr"
                Dim ors As Priradex.Data.IRecordSet = oConnect.ExecuteQuery(ss)
                If Not ors.EOF Then
                    Dim f As New ClassiInterfaccia.frmMenuChecks
                    While Not ors.EOF
                        f.AddOption(ors.Fields("descr").Value.ToString, ors.Fields("idcategoria").Value.ToString)
                        ors.MoveNext()
                    End While
                    ' Cancelling the dialog leaves arRes as an empty collection, so no import
                    ' runs. The source is still closed and the list still reloads.
                    If f.ShowDialog() = DialogResult.OK Then
                        arRes = f.SelectedItems
                    End If
                    f.Dispose()
                End If
                ors.Close()

                If arRes.Count > 0 Then
                    Dim pbr As New ClassiInterfaccia.frmProgressBar
                    pbr.ApplyHourglassImage()
                    pbr.InfoText = "Caricamento..."
                    pbr.Show()
                    pbr.Refresh()
                    Try
                        Dim sNomeCat As String = ""
                        Dim bDuplicato As Boolean = False
                        For Each s As String In arRes
                            bDuplicato = False
                            sNomeCat = ""
                            Dim idSorgente As Long
                            ' Values that do not parse as a number are skipped without a message.
                            If Not Long.TryParse(s, idSorgente) Then Continue For
                            ss = "select * from categoria_articoli where idcategoria = " & idSorgente.ToString
                            ors = oConnect.ExecuteQuery(ss)
                            If Not ors.EOF Then
                                sNomeCat = ors.Fields("descr").Value.ToString
                            End If
                            ors.Close()
                            pbr.InfoText = "Controllo duplicazione " & sNomeCat & " ..."
                            pbr.Refresh()
                            If sNomeCat.Trim <> "" Then
                                ' Doubling quotes keeps the name a valid SQL literal: Dell'Orto
                                ' becomes 'Dell''Orto'. The lookup runs against the local
                                ' connection oCon, not the source.
                                ss = "select * from categoria_articoli where descr = '" & sNomeCat.Replace("'", "''") & "'"
                                ors = oCon.ExecuteQuery(ss)
                                ' bDuplicato turns True only when no local category has this
                                ' description, and only then is an insert done. A name already
                                ' present locally is left untouched.
                                If ors.EOF Then
                                    bDuplicato = True
                                End If
                                ors.Close()
                            End If
                            If bDuplicato Then
                                pbr.InfoText = "Inserimento " & sNomeCat & " ..."
                                pbr.Refresh()
                                ss = "insert into categoria_articoli "
                                ss = ss & " (DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO)"
                                ss = ss & " values "
                                ss = ss & "("
                                ss = ss & "'" & sNomeCat.Replace("'", "''") & "',0,0,0"
                                ss = ss & ")"
                                ' The new category is placed at the top level, with parent,
                                ' article model and price-list model all set to 0. The value
                                ' returned for the IDCATEGORIA column is used as the new id.
                                Dim idCat As Object = oCon.ExecuteNonQuery(ss, "IDCATEGORIA", False)
                                ' Each write is followed by an explicit commit, so categories
                                ' inserted before a later failure stay saved.
                                oCon.ExecuteNonQuery("commit", False)
                                If idCat > 0 Then
                                    pbr.InfoText = "Caricamento immagine " & sNomeCat & " ..."
                                    pbr.Refresh()
                                    ss = "select * from IMMAGINE_CATEGORIA_ARTICOLI where IDCATEGORIA = " & idSorgente.ToString
                                    ors = oConnect.ExecuteQuery(ss)
                                    If Not ors.EOF Then
                                        If Not ors.Fields("immagine").IsNull Then
                                            Dim b() As Byte = ors.Fields("immagine").Value
                                            Dim o1 As MemoryStream = New MemoryStream(b)
                                            ' A row with a null image is inserted and committed
                                            ' first, because SaveStream writes the bytes into a
                                            ' row that must already match the IDCATEGORIA filter.
                                            ss = "insert into IMMAGINE_CATEGORIA_ARTICOLI (IDCATEGORIA, IMMAGINE) values (" & idCat.ToString & ", null)"
                                            oCon.ExecuteNonQuery(ss, False)
                                            oCon.ExecuteNonQuery("commit", False)
                                            oCon.SaveStream("IMMAGINE_CATEGORIA_ARTICOLI", "IMMAGINE", "IDCATEGORIA = " & idCat.ToString, o1)
                                            oCon.ExecuteNonQuery("commit", False)
                                        End If
                                    End If
                                    ors.Close()
                                End If
                            End If

                        Next
                    Catch ex2 As Exception
                        BoxMsgBox.Message(False, ex2.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End Try
                    pbr.Close()
                    pbr.Dispose()
                End If
                ' The source connection is closed whether or not anything was imported.
                oConnect.Close()

                ' The category view is reloaded with an empty argument so imported categories
                ' appear.
                LoadCategorie("")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the configured category depth limit from the general properties table and returns -1
    ''' when no usable value exists.
    ''' </summary>
    Private Function GetMaxLivelloCategoria() As Long
        Dim res As Long = -1
        Try
            Dim ors As IRecordSet
            ors = Connection.ExecuteQuery("SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CHECK_LIVELLO_CATEGORIE'")
            ' The reset to -1 is needed because a failed Long.TryParse leaves res at 0. A stored
            ' "3" returns 3, while a missing row, a NULL or "abc" returns -1.
            If ors.EOF OrElse ors.Fields("VALORE").IsNull OrElse Not Long.TryParse(ors.Fields("VALORE").Value.ToString, res) Then
                res = -1
            End If
            ors.Close()
        Catch ex As Exception

        End Try
        ' A query exception is absorbed above, so callers also get -1 when the property table
        ' cannot be read.
        Return res

    End Function
End Class
