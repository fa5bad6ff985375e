' Partial code of the article list user control: it refreshes the list and its alphabetic menu,
' switches and saves the list view mode, runs the article search dialogs, exposes selection, copy,
' inventory and editing state, and sets the drag effects over the list. Selecting an article
' through IdArticoloSelected raises IdArticoloChanged, and a double click on the list goes through
' that same property. The view mode is also written to SharedTypeViewArticoli, a field the note
' below says is shared between instances. Searches and letter filters all end in LoadArticoli.
Imports Priradex.Data

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    'ATTENZIONE ALLE VARIABILI DI APPOGGIO SHARED TRA LE ISTANZE

    Private Sub RefreshListaArticoli()
        ' When called from a worker thread, the method re-invokes itself on the UI thread with no
        ' arguments and returns, so the body below only ever runs on the thread that owns the
        ' controls.
        If Me.InvokeRequired Then
            Dim d As New DelegateRefreshListaArticoli(AddressOf RefreshListaArticoli)
            Me.Invoke(d, New Object() {})
            Return
        End If
        ' Each stage is timed into tElapsed, and the next stage overwrites it.
        Dim dStart As DateTime = DateTime.Now
        ' The menu gets this list view before it is made visible and before its AlphaCount is read
        ' below.
        Me.ToolStripMenuArticoli.AlphaListView = Me.ListViewArticoli
        Dim tElapsed As TimeSpan = DateTime.Now - dStart
        dStart = DateTime.Now
        Me.ToolStripMenuArticoli.AlphaVisible = True
        tElapsed = DateTime.Now - dStart
        dStart = DateTime.Now
        ' The show-all button appears only when the alphabetic menu has at least one entry; with a
        ' count of 0 it is hidden.
        Me.btnAllArticoli.Visible = Me.ToolStripMenuArticoli.AlphaCount > 0
        tElapsed = DateTime.Now - dStart
        dStart = DateTime.Now
        Me.ListViewArticoli.Invalidate()
        tElapsed = DateTime.Now - dStart
        dStart = DateTime.Now
        ' With an empty list the range would be 0 to -1, and ListView.RedrawItems throws for an
        ' index out of range, hence the guard.
        If Me.ListViewArticoli.Items.Count > 0 Then
            Me.ListViewArticoli.RedrawItems(0, Me.ListViewArticoli.Items.Count - 1, False)
        End If
        tElapsed = DateTime.Now - dStart
        dStart = DateTime.Now
        Me.ListViewArticoli.Refresh()
        tElapsed = DateTime.Now - dStart
        dStart = DateTime.Now
    End Sub

    ''' <summary>
    ''' The setter clears nIdArticoloClick and raises IdArticoloChanged on every assignment, even an
    ''' unchanged value; the Add button uses it with 0.
    ''' </summary>
    Public Property IdArticoloSelected() As Long
        Get
            Return nIdArticoloSelected
        End Get
        Set(ByVal value As Long)
            nIdArticoloClick = 0
            nIdArticoloSelected = value
            RaiseEvent IdArticoloChanged(value)
        End Set
    End Property

    Public Property PictureBoxDragDrop As clsPictureBoxToDrag
        Get
            Return oPictureToDrag
        End Get
        Set(ByVal value As clsPictureBoxToDrag)
            oPictureToDrag = value
        End Set
    End Property
    Public Property PicturesListToDrag As SortedList
        Get
            Return oPicturesListToDrag
        End Get
        Set(ByVal value As SortedList)
            oPicturesListToDrag = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the list view's own selected-items collection, which follows later selection
    ''' changes.
    ''' </summary>
    Public ReadOnly Property ArticoliSelected() As ListView.SelectedListViewItemCollection
        Get
            Return Me.ListViewArticoli.SelectedItems
        End Get
    End Property

    ''' <summary>
    ''' IdArticoloToCopyChanged is raised on every assignment, with no check for an unchanged value.
    ''' </summary>
    Public Property IdArticoloToCopy() As Long
        Get
            Return nIdArticoloToCopy
        End Get
        Set(ByVal value As Long)
            nIdArticoloToCopy = value
            RaiseEvent IdArticoloToCopyChanged(value)
        End Set
    End Property

    ''' <summary>
    ''' All three view buttons follow one pattern: set the view, record it in the shared field, and
    ''' save the enum's integer as text unless SharedTypeViewFirstTime is True (View.List is 3, so
    ''' "3" is stored).
    ''' </summary>
    Private Sub btnListArticoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListArticoli.Click
        Me.ListViewArticoli.View = View.List
        SharedTypeViewArticoli = View.List
        If Not SharedTypeViewFirstTime Then
            ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Me.Connection, "EDIT_ARTICOLI_LAYOUT_ARTICOLI", CInt(View.List).ToString)
        End If
    End Sub
    Private Sub btnIconArticoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIconArticoli.Click
        Me.ListViewArticoli.View = View.LargeIcon
        SharedTypeViewArticoli = View.LargeIcon
        If Not SharedTypeViewFirstTime Then
            ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Me.Connection, "EDIT_ARTICOLI_LAYOUT_ARTICOLI", CInt(View.LargeIcon).ToString)
        End If
    End Sub
    Private Sub btnSmallIconArticoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmallIconArticoli.Click
        Me.ListViewArticoli.View = View.SmallIcon
        SharedTypeViewArticoli = View.SmallIcon
        If Not SharedTypeViewFirstTime Then
            ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Me.Connection, "EDIT_ARTICOLI_LAYOUT_ARTICOLI", CInt(View.SmallIcon).ToString)
        End If
    End Sub
    ''' <summary>
    ''' Letter filtering and show-all pass False as the third argument, while the search paths below
    ''' pass True; show-all uses an empty filter string.
    ''' </summary>
    Private Sub FilterArticoli(ByVal cAlpha As String)
        LoadArticoli(cAlpha, 0, False)
    End Sub
    Private Sub btnAllArticoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllArticoli.Click
        Me.LoadArticoli("", 0, False)
    End Sub
    Private Sub ToolStripButtonART_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonART_Add.Click
        IdArticoloSelected = 0
    End Sub

    Private Sub ToolStripLabelART_SEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabelART_SEARCH.Click
        Dim oFrm As New frmSearchArt
        Dim cSearch As String = ""
        If oFrm.ShowDialog() = DialogResult.OK Then
            cSearch = oFrm.SearchValue
        End If
        oFrm.Close()
        oFrm.Dispose()
        ' A cancelled dialog leaves cSearch empty, and a blank or whitespace-only search loads
        ' nothing.
        If cSearch.Trim <> "" Then
            Me.LoadArticoli(cSearch, 0, True)
        End If
    End Sub
    ''' <summary>
    ''' The left button repeats the plain text search; the right button opens the article search
    ''' form instead.
    ''' </summary>
    Private Sub ToolStripLabelART_SEARCH_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripLabelART_SEARCH.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim oFrm As New frmSearchArt
            Dim cSearch As String = ""
            If oFrm.ShowDialog() = DialogResult.OK Then
                cSearch = oFrm.SearchValue
            End If
            oFrm.Close()
            oFrm.Dispose()
            If cSearch.Trim <> "" Then
                Me.LoadArticoli(cSearch, 0, True)
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

            Dim nIdArticolo As Long = 0
            Dim cFieldFilterName As String = ""
            Dim oFieldFilterValue As Object = Nothing
            Dim oFrm As New frmRicercaArticolo(Me.oCon, IsEditArticoliEnabled(), 0, 0, "", Nothing, Nothing, False, False)
            If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A returned article id takes precedence; the field filter is kept only when its
                ' name is non-blank and its value is not Nothing.
                If oFrm.IdArticolo > 0 Then
                    nIdArticolo = oFrm.IdArticolo
                ElseIf oFrm.FieldFilterName.Trim <> "" AndAlso oFrm.FieldFilterValue IsNot Nothing Then
                    cFieldFilterName = oFrm.FieldFilterName
                    oFieldFilterValue = oFrm.FieldFilterValue
                End If
            End If
            oFrm.Close()
            oFrm.Dispose()
            If nIdArticolo > 0 Then

                ' The article is loaded by id, and the list is then reloaded by searching for its
                ' description rather than by the id itself.
                Dim oArt As New ClassiArticoli.clsArticolo(New ClassiArticoli.clsArticolo(nIdArticolo, Me.oCon), False)
                Me.LoadArticoli(oArt.Descr, 0, True)

            ElseIf cFieldFilterName.Trim <> "" Then

            End If
        End If

    End Sub
    ''' <summary>
    ''' Setting the flag shows or hides the inventory button and its separator together.
    ''' </summary>
    Public Property Inventario() As Boolean
        Get
            Return lInventario
        End Get
        Set(ByVal value As Boolean)
            lInventario = value
            Me.ToolStripSeparatorINVENTARIO.Visible = lInventario
            Me.btnInventario.Visible = lInventario
        End Set
    End Property

    ''' <summary>
    ''' One flag enables or disables eight toolbar controls at once; the list-mode button is among
    ''' them, but the icon view buttons are not.
    ''' </summary>
    Public Property EditingArticoli() As Boolean
        Get
            Return lEditingArticoli
        End Get
        Set(ByVal value As Boolean)
            lEditingArticoli = value
            Me.ToolStripButtonART_Add.Enabled = value
            Me.ToolStripButtonART_Options.Enabled = value
            Me.btnListArticoli.Enabled = value
            Me.btnDragImages.Enabled = value
            Me.ToolStripButtonCAT_Add.Enabled = value
            Me.ToolStripButtonCAT_Delete.Enabled = value
            Me.ToolStripButtonCAT_Edit.Enabled = value
            Me.ToolStripButtonCAT_Move.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Each resize re-runs the list layout.
    ''' </summary>
    Private Sub usrListaArticoli_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        AdjustListaArfticoli()
    End Sub


    ''' <summary>
    ''' Unlike the IdArticoloSelected setter, this raises the event without storing the id or
    ''' clearing nIdArticoloClick.
    ''' </summary>
    Private Sub CaptureArticoloMacroSelected(ByVal IdArticoloMacro As Long)
        RaiseEvent IdArticoloChanged(IdArticoloMacro)
    End Sub
    Private Sub ListViewArticoli_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewArticoli.MouseDoubleClick
        Try
            ' With nothing selected, SelectedItems(0) throws, and an item that is not a
            ' clsNodeListViewItem fails the cast; both are swallowed, so the double click is
            ' ignored.
            Dim IdArticolo As Long = CType(Me.ListViewArticoli.SelectedItems(0), clsNodeListViewItem).Articolo.IdArticolo
            Me.IdArticoloSelected = IdArticolo
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Drag coordinates are in screen space and are converted to client space before the hit test;
    ''' empty space or a failed cast yields Nothing.
    ''' </summary>
    Private Function GetItemInDrag(ByVal ListView As ListView, ByVal e As System.Windows.Forms.DragEventArgs) As clsNodeListViewItem
        Dim oItem As clsNodeListViewItem = Nothing
        Try
            Dim p As Point = ListView.PointToClient(New Point(e.X, e.Y))
            oItem = CType(ListView.GetItemAt(p.X, p.Y), clsNodeListViewItem)
        Catch ex As Exception
            oItem = Nothing
        End Try
        Return oItem
    End Function

    Private Sub ListViewArticoli_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListViewArticoli.DragEnter
        Cursor.Current = Cursors.Default
        ' The data types are tested in order and the first match decides; picture boxes, list
        ' items and content items are accepted as Copy.
        If e.Data.GetDataPresent(GetType(clsPictureBoxToDrag)) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(String)) Then
            Dim cUri As String
            Try
                cUri = CType(e.Data.GetData(GetType(String)), String)
                Dim u As Uri = New Uri(cUri)
            Catch ex As Exception
            End Try
        ElseIf e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(clsItemContenuto)) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' DragOver fires repeatedly while the pointer moves, so the effect set here is what the cursor
    ''' shows; unlike DragEnter, it also accepts file drops.
    ''' </summary>
    Private Sub ListViewArticoli_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListViewArticoli.DragOver
        Cursor.Current = Cursors.Default
        If e.Data.GetDataPresent(GetType(clsPictureBoxToDrag)) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(clsItemContenuto)) Then
            e.Effect = DragDropEffects.Copy

        End If
    End Sub


End Class
