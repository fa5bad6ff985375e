' Shows and edits the ordered pictures of one article. Setting IdArticolo reads the article's
' description and, unless a list was handed in, loads the pictures from GALLERIA_ARTICOLI in
' INDICE order. Each picture is then stacked as a clsImageGalleryItem inside pnlImages. Pictures
' come in from the file dialog, from a drop onto the panel, or from a file dropped onto an item,
' which opens an add/replace menu. Delete, up and down keep the Indice values contiguous from 1,
' and ItemSelected is the one place that tracks the current item and enables those buttons. Chiudi
' rebuilds ListImageGallery from the items, keyed by Indice, and closes with OK.
Imports ClassiArticolo
Imports ClassiInterfaccia
Imports ClassiAnagrafica
Imports Priradex.Data
Imports System.IO

Public Class frmGalleriaArticolo
    Inherits frmBase

    Dim oConnection As IConnection = Nothing
    Dim nIdArticolo As Long = 0

    ''' <summary>
    ''' The item currently highlighted; it is set only through ItemSelected, so the buttons and the
    ''' items' Selected flags stay in step with it.
    ''' </summary>
    Dim oItemSelected As clsImageGalleryItem = Nothing

    ''' <summary>
    ''' Pictures keyed by a Long position. When it is Nothing at load time it is filled from the
    ''' database, and Chiudi replaces it with a freshly built list.
    ''' </summary>
    Dim oListImageGallery As SortedList


    ''' <summary>
    ''' Connection and the list are stored before IdArticolo is set, because that setter immediately
    ''' runs InitGalleriaArticolo. That method queries through Connection and uses a supplied list
    ''' instead of the database. The ByRef argument itself is never reassigned.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long, ByRef ListImageGalleryArt As SortedList)

        InitializeComponent()

        oConnection = Connection
        oListImageGallery = ListImageGalleryArt
        ' Runs while pnlImages is still empty, so it only disables delete, up and down.
        Me.ItemSelected = Nothing
        Me.IdArticolo = IdArticolo
    End Sub

    Public Property ListImageGallery() As SortedList
        Get
            Return oListImageGallery
        End Get
        Set(ByVal value As SortedList)
            oListImageGallery = value
        End Set
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    Public Property IdArticolo() As Long
        Get
            Return nIdArticolo
        End Get
        Set(ByVal Value As Long)
            nIdArticolo = Value
            ' Every assignment reloads the whole gallery, including the first one made by the
            ' constructor.
            InitGalleriaArticolo()
        End Set
    End Property


    Public Property ItemSelected() As clsImageGalleryItem
        Get
            Return oItemSelected
        End Get
        Set(ByVal Value As clsImageGalleryItem)
            ' Clears the highlight on all items first, so at most one shows as selected.
            For Each oItem As clsImageGalleryItem In pnlImages.Controls
                If oItem.Selected Then
                    oItem.Selected = False
                End If
            Next

            oItemSelected = Value

            If Not oItemSelected Is Nothing Then

                oItemSelected.Selected = True

                btnDEL.Enabled = True
                ' GetNewIndexImage() - 1 is the highest Indice in use. With items 1, 2 and 3,
                ' selecting 3 gives 3 < 3, so down is off while up stays on.
                btnDN.Enabled = oItemSelected.Indice < GetNewIndexImage() - 1
                btnUP.Enabled = oItemSelected.Indice > 1

            Else

                btnDEL.Enabled = False
                btnUP.Enabled = False
                btnDN.Enabled = False

            End If

        End Set
    End Property

    Private Sub CaptureItemSelected(ByVal oItem As clsImageGalleryItem)
        ItemSelected = oItem
    End Sub

    Private Sub InitHandlerItemImmagine(ByVal oItem As clsImageGalleryItem)
        ' ItemClick routes clicks to the selection; ItemDragFileName routes a file dragged onto an
        ' item to the add/replace menu.
        AddHandler oItem.ItemClick, AddressOf CaptureItemSelected
        AddHandler oItem.ItemDragFileName, AddressOf CaptureDragEnterFile
    End Sub

    ''' <summary>
    ''' Detached before an item is discarded, so the form stops receiving that item's events.
    ''' </summary>
    Private Sub RemoveHandlerItemImmagine(ByVal oItem As clsImageGalleryItem)
        RemoveHandler oItem.ItemClick, AddressOf CaptureItemSelected
        RemoveHandler oItem.ItemDragFileName, AddressOf CaptureDragEnterFile
    End Sub

    Private Sub InitHandlerAllItemsImmagine()
        For Each oItem As clsImageGalleryItem In pnlImages.Controls
            InitHandlerItemImmagine(oItem)
        Next
    End Sub

    Private Sub RemoveHandlerAllItemsImmagine()
        For Each oItem As clsImageGalleryItem In pnlImages.Controls
            RemoveHandlerItemImmagine(oItem)
        Next
    End Sub

    Private Sub OnPaintPanelImages(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlImages.Paint
        ' With no items, draws a centred hint asking the user to drag pictures in.
        If pnlImages.Controls.Count = 0 Then
            Dim cText As String = "Trascinare le immagine nella Galleria..."
            Dim oSize As Size = e.Graphics.MeasureString(cText, pnlImages.Font, pnlImages.Width).ToSize()
            Dim x As Single = CSng((pnlImages.ClientRectangle.Width - oSize.Width) / 2)
            Dim y As Single = CSng((pnlImages.ClientRectangle.Height - oSize.Height) / 2)

            e.Graphics.DrawString(cText, pnlImagesMAIN.Font, Brushes.Black, x, y)
        End If
    End Sub


    Private Sub InitGalleriaArticolo()

        ' Handlers are detached before Controls.Clear, so the discarded items no longer call back
        ' into the form.
        RemoveHandlerAllItemsImmagine()
        btnChiudi.Enabled = True

        pnlImages.Controls.Clear()
        ' Puts the inner panel back at the top-left of pnlImagesMAIN at its visible size;
        ' AddImageToGallery grows it as items are stacked.
        pnlImages.Location = New Point(0, 0)
        pnlImages.Size = New Size(pnlImagesMAIN.ClientRectangle.Width, pnlImagesMAIN.ClientRectangle.Height)


        Try

            ' Aggiorna descrizione 
            Dim cSQL As String = ""
            Dim oRS As IRecordSet = Nothing


            cSQL = "select descr from articoli where idarticolo = " & Me.IdArticolo.ToString

            oRS = CType(Me.Connection.ExecuteQuery(cSQL), IRecordSet)

            If Not oRS.EOF Then
                If Not oRS.Fields("descr").IsNull Then
                    lblDescArticolo.Text = oRS.Fields("descr").Value.ToString()
                End If
            End If

            oRS.Close()

            ' A list supplied by the caller takes precedence; the database is read only when none
            ' was given.
            If oListImageGallery Is Nothing Then

                oListImageGallery = New SortedList

                ' Il ListImageGallery è da popolare dalla query

                cSQL = "select * from GALLERIA_ARTICOLI"


                cSQL += " where "
                cSQL += " IDARTICOLO = " & Me.IdArticolo.ToString

                cSQL += " order by"
                cSQL += " INDICE"

                oRS = CType(Me.Connection.ExecuteQuery(cSQL), IRecordSet)



                Do Until oRS.EOF

                    If Not oRS.Fields("IMMAGINE").IsNull Then

                        ' A row whose bytes do not decode to an image is skipped without a
                        ' message. So is a row whose INDICE is already a key, because
                        ' SortedList.Add throws on duplicates.
                        Try
                            Dim bts As Byte() = CType(oRS.Fields("IMMAGINE").Value, Byte())

                            Dim msImage As New IO.MemoryStream(bts)

                            Dim Immagine As Image = Image.FromStream(msImage)

                            Dim XMLIndice As Long = CType(oRS.Fields("INDICE").Value, Long)

                            oListImageGallery.Add(XMLIndice, Immagine)

                        Catch ex As Exception
                        End Try

                    End If

                    oRS.MoveNext()

                Loop

                oRS.Close()

            End If

            ' SortedList enumerates in key order and AddImageToGallery renumbers from 1, so stored
            ' INDICE values 2, 5 and 9 become items 1, 2 and 3.
            For Each oItem As DictionaryEntry In oListImageGallery

                Call AddImageToGallery(CType(oItem.Value, Image))

            Next

        Catch ex As Exception
            ' Chiudi would hand back the half-loaded list; the header's close button leaves
            ' without it (Cancel), so the caller keeps its images.
            btnChiudi.Enabled = False
            ButtonsFormCloseEnabled = True
            BoxMsgBox.Message(False, ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try


    End Sub


    Private Sub AddImageToGallery(ByVal Immagine As Image)
        ' Both values are read before the new item joins the panel, so it is not counted in its
        ' own index or position.
        Dim lIndex As Long = GetNewIndexImage()
        Dim fTop As Single = GetNewTopImage()

        Dim oItem As New clsImageGalleryItem(lIndex, Immagine)

        InitHandlerItemImmagine(oItem)

        pnlImages.Controls.Add(oItem)
        oItem.Location = New Point(0, CInt(fTop))

        oItem.Visible = True
        oItem.BringToFront()

        ' The panel only grows and never drops below the outer panel's size, so every stacked item
        ' fits inside it.
        pnlImages.Height = Math.Max(Math.Max(pnlImages.Height, oItem.Bottom), pnlImagesMAIN.Height)
        pnlImages.Width = Math.Max(Math.Max(pnlImages.Width, oItem.Width), pnlImagesMAIN.Width)
    End Sub

    ''' <summary>
    ''' Loads a picture from a copy of the file's bytes, so the file is not kept locked while the
    ''' picture is shown.
    ''' </summary>
    Private Shared Function ImmagineDaFile(ByVal cFile As String) As Image
        Return Image.FromStream(New MemoryStream(File.ReadAllBytes(cFile)))
    End Function

    ''' <summary>
    ''' Returns the highest Indice plus one, or 1 for an empty panel. ItemSelected and btnDN_Click
    ''' use this value minus one as the current maximum.
    ''' </summary>
    Private Function GetNewIndexImage() As Long
        Dim lIndex As Long = 0

        For Each oItem As clsImageGalleryItem In pnlImages.Controls
            lIndex = Math.Max(lIndex, oItem.Indice)
        Next

        lIndex += 1

        Return lIndex
    End Function

    ''' <summary>
    ''' Returns one pixel below the lowest item's bottom edge, or 1 when empty, which leaves a
    ''' one-pixel gap between stacked items.
    ''' </summary>
    Private Function GetNewTopImage() As Single
        Dim fTop As Single = 0

        For Each oItem As clsImageGalleryItem In pnlImages.Controls
            fTop = Math.Max(fTop, oItem.Bottom)
        Next

        fTop += 1
        Return fTop
    End Function


    Private Sub CaptureDragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles pnlImages.DragEnter

        ' Only a bitmap, or a file list whose first entry exists, is accepted; otherwise Effect
        ' stays as it arrived and the drop is refused. Errors such as an empty file list are
        ' swallowed.
        If e.Data.GetDataPresent(DataFormats.Bitmap) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim cFiles As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

                If System.IO.File.Exists(cFiles(0)) Then
                    e.Effect = DragDropEffects.Copy
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the first file of a multi-file drop is added, matching the check in CaptureDragEnter.
    ''' </summary>
    Private Sub CaptureDragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles pnlImages.DragDrop
        If e.Data.GetDataPresent(DataFormats.Bitmap) Then
            Try
                Dim Immagine As Image = CType(e.Data.GetData(DataFormats.Bitmap), Image)

                Call AddImageToGallery(Immagine)
            Catch ex As Exception
            End Try
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim cFiles As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

                If System.IO.File.Exists(cFiles(0)) Then
                    Dim Immagine As Image = ImmagineDaFile(cFiles(0))

                    Call AddImageToGallery(Immagine)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles a file dragged onto an existing item. It selects that item, keeps the path in the
    ''' menu's Tag and opens the menu whose entries act on that path.
    ''' </summary>
    Private Sub CaptureDragEnterFile(ByVal oItem As clsImageGalleryItem, ByVal cFile As String)
        Try
            If File.Exists(cFile) Then
                Me.ItemSelected = oItem

                ContextMenuStripITEM.Tag = cFile
                ContextMenuStripITEM.Show(oItem, oItem.Location, ToolStripDropDownDirection.Default)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends the file held in the Tag as a new last item; the selected item is left as it is.
    ''' </summary>
    Private Sub AggiungiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem.Click
        If Not ContextMenuStripITEM.Tag Is Nothing Then
            Try
                Dim cFile As String = CType(ContextMenuStripITEM.Tag, String)

                If File.Exists(cFile) Then
                    Dim Immagine As Image = ImmagineDaFile(cFile)

                    Call AddImageToGallery(Immagine)
                End If

            Catch ex As Exception
            End Try
        End If
        ContextMenuStripITEM.Hide()
    End Sub

    ''' <summary>
    ''' Replaces only the picture of the selected item, so its Indice and place in the stack stay
    ''' the same.
    ''' </summary>
    Private Sub SostituisciToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SostituisciToolStripMenuItem.Click
        If Not ContextMenuStripITEM.Tag Is Nothing Then
            Try
                Dim cFile As String = CType(ContextMenuStripITEM.Tag, String)

                If File.Exists(cFile) Then
                    If Not ItemSelected Is Nothing Then
                        ItemSelected.Image = ImmagineDaFile(cFile)
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        ContextMenuStripITEM.Hide()
    End Sub

    Private Sub AnnullaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnullaToolStripMenuItem.Click
        ContextMenuStripITEM.Hide()
    End Sub

    Private Sub btnChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        ' Builds a new list rather than filling the one passed to the constructor.
        ListImageGallery = New SortedList

        ' Each outer pass picks the smallest Indice not yet added, so keys are added in ascending
        ' order. When a pass finds nothing, every item has been copied and the loop stops; items
        ' sharing an Indice contribute one image.
        For Each oItem As clsImageGalleryItem In pnlImages.Controls
            Dim lIndex As Long = -1
            Dim oItemLocal As clsImageGalleryItem = Nothing

            For Each oItemCheck As clsImageGalleryItem In pnlImages.Controls
                If lIndex = -1 OrElse oItemCheck.Indice < lIndex Then
                    If Not ListImageGallery.ContainsKey(oItemCheck.Indice) Then
                        lIndex = oItemCheck.Indice
                        oItemLocal = oItemCheck
                    End If
                End If
            Next

            If lIndex = -1 Then
                ' Non Trovato
                Exit For
            Else
                ListImageGallery.Add(lIndex, oItemLocal.Image)
            End If
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        OpenFileDialog.Title = "Selezionare le immagini"
        OpenFileDialog.Multiselect = True
        OpenFileDialog.CheckFileExists = True

        If OpenFileDialog.ShowDialog() = DialogResult.OK Then

            ' FileNames holds every chosen path, and FileName is the fallback when that array is
            ' empty. Each file is loaded on its own, so one unreadable picture does not stop the
            ' rest.
            If OpenFileDialog.FileName.Trim <> "" Or OpenFileDialog.FileNames.Length > 0 Then
                If OpenFileDialog.FileNames.Length > 0 Then
                    For Each cFile As String In OpenFileDialog.FileNames
                        If System.IO.File.Exists(cFile) Then
                            Try
                                Dim Immagine As Image = ImmagineDaFile(cFile)

                                Call AddImageToGallery(Immagine)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                Else
                    If OpenFileDialog.FileName.Trim <> "" Then
                        Try
                            Dim cFile As String = OpenFileDialog.FileName
                            If System.IO.File.Exists(cFile) Then
                                Dim Immagine As Image = ImmagineDaFile(cFile)

                                Call AddImageToGallery(Immagine)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If

        End If

    End Sub

    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        If Not Me.ItemSelected Is Nothing Then
            Dim oItemDel As clsImageGalleryItem = Me.ItemSelected
            RemoveHandlerItemImmagine(oItemDel)
            pnlImages.Controls.Remove(oItemDel)
            ' Indices above the removed one shift down by one to stay contiguous. Top values are
            ' unchanged, so the removed item's space stays empty.
            For Each oItem As clsImageGalleryItem In pnlImages.Controls
                If oItem.Indice > oItemDel.Indice Then
                    oItem.Indice -= 1
                End If
            Next
            ' Clearing the selection disables delete, up and down until another item is clicked.
            Me.ItemSelected = Nothing
        End If
    End Sub

    Private Sub btnUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUP.Click
        ' Swaps the selected item with the one whose Indice is one lower, placing them by height.
        ' With the neighbour at Top 1, height 100, and the selected item at Top 102, height 50,
        ' the selected item moves to Top 1 and the neighbour to Top 52.
        If Not Me.ItemSelected Is Nothing AndAlso Me.ItemSelected.Indice > 1 Then
            For Each oItem As clsImageGalleryItem In pnlImages.Controls
                If oItem.Indice = Me.ItemSelected.Indice - 1 Then
                    ' Ho trovato il precedente...
                    Dim lIndexOld As Long = oItem.Indice
                    Dim lIndexNew As Long = Me.ItemSelected.Indice

                    Me.ItemSelected.Top = oItem.Top
                    oItem.Top = Me.ItemSelected.Bottom + 1

                    Me.ItemSelected.Indice = lIndexOld
                    oItem.Indice = lIndexNew
                    ' Re-assigning the same item re-runs the setter, so up/down enablement follows
                    ' the new Indice.
                    Me.ItemSelected = Me.ItemSelected

                    pnlImages.PerformLayout()

                    ' Leaving the loop matters: after the swap, a later item could match the new
                    ' Indice - 1 and the move would repeat.
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnDN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDN.Click
        ' The neighbour with Indice one higher takes the selected item's Top, and the selected
        ' item is placed one pixel below the neighbour's bottom.
        If Not Me.ItemSelected Is Nothing AndAlso Me.ItemSelected.Indice < GetNewIndexImage() - 1 Then
            For Each oItem As clsImageGalleryItem In pnlImages.Controls

                If oItem.Indice = Me.ItemSelected.Indice + 1 Then
                    ' Ho trovato il successivo...
                    Dim lIndexOld As Long = oItem.Indice
                    Dim lIndexNew As Long = Me.ItemSelected.Indice

                    oItem.Top = Me.ItemSelected.Top
                    Me.ItemSelected.Top = oItem.Bottom + 1

                    Me.ItemSelected.Indice = lIndexOld
                    oItem.Indice = lIndexNew
                    Me.ItemSelected = Me.ItemSelected

                    pnlImages.PerformLayout()

                    ' Without this exit, a later item matching the new Indice + 1 would be swapped
                    ' too.
                    Exit For
                End If

            Next
        End If
    End Sub
End Class
