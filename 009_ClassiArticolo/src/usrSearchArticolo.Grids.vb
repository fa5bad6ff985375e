' Keeps two DataGridViews working as one control: dgvHeader acts as the column header and filter
' bar, and dgvRow shows the article rows. Handlers copy scroll offset, column widths, column order
' and sort from one grid to the other. Selecting a header cell lays txtSearch over that cell, and
' its text becomes FieldFilterName/FiledFilterValue for LoadArticoli. Row selection fills
' RowSelectedValues and IdArtsSelected and raises the selection events. The shared flag
' lScrollingFromText stops the Scroll handler from closing the search box while keyboard
' navigation in txtSearch moves dgvRow.
Imports System.ComponentModel

Partial Public Class usrSearchArticolo
    Inherits UserControl

#Region "GridHeader"

    ''' <summary>
    ''' Subscribes the grid handlers. Pair it with RemovehandlersGrids, because calling it twice
    ''' without removing first subscribes each handler twice and every event then runs its handler
    ''' twice.
    ''' </summary>
    Private Sub AddhandlersGrids()
        AddHandler dgvHeader.ColumnWidthChanged, AddressOf CaptureColumnWidthChange
        AddHandler dgvHeader.SelectionChanged, AddressOf CaptureHeaderSelectionChanged
        AddHandler dgvHeader.Scroll, AddressOf CaptureScrollGrid
        AddHandler dgvHeader.ColumnDisplayIndexChanged, AddressOf CaptureColumnDisplayIndexChanged
        AddHandler dgvHeader.Sorted, AddressOf CaptureSorted
        AddHandler dgvHeader.CellMouseClick, AddressOf CaptureHeaderMouseClick
        AddHandler dgvHeader.MouseClick, AddressOf CaptureHeaderMouseClickOnGrid
        AddHandler dgvRow.Scroll, AddressOf CaptureScrollGrid
        AddHandler dgvRow.SelectionChanged, AddressOf CaptureRowSelected
        AddHandler dgvRow.MouseClick, AddressOf CaptureRowMouseClick
    End Sub

    Private Sub RemovehandlersGrids()
        RemoveHandler dgvHeader.ColumnWidthChanged, AddressOf CaptureColumnWidthChange
        RemoveHandler dgvHeader.SelectionChanged, AddressOf CaptureHeaderSelectionChanged
        RemoveHandler dgvHeader.Scroll, AddressOf CaptureScrollGrid
        RemoveHandler dgvHeader.ColumnDisplayIndexChanged, AddressOf CaptureColumnDisplayIndexChanged
        RemoveHandler dgvHeader.Sorted, AddressOf CaptureSorted
        RemoveHandler dgvHeader.CellMouseClick, AddressOf CaptureHeaderMouseClick
        RemoveHandler dgvHeader.MouseClick, AddressOf CaptureHeaderMouseClickOnGrid
        RemoveHandler dgvRow.Scroll, AddressOf CaptureScrollGrid
        RemoveHandler dgvRow.ColumnWidthChanged, AddressOf CaptureColumnWidthChange
        RemoveHandler dgvRow.SelectionChanged, AddressOf CaptureRowSelected
        RemoveHandler dgvRow.MouseClick, AddressOf CaptureRowMouseClick
    End Sub



    ''' <summary>
    ''' Always copies the horizontal scroll offset. Only when a column name is given does it also
    ''' copy that column's width, looked up by name, so both grids must share column names. It then
    ''' resizes pnlHeaders to fit the search box plus the header row, e.g. 20 + 23 + padding 4 + 2 =
    ''' 49.
    ''' </summary>
    Private Sub MirrosGridSizesAndScroll(oDgvSource As DataGridView, oDgvRelated As DataGridView, ColumnName As String)
        oDgvRelated.HorizontalScrollingOffset = oDgvSource.HorizontalScrollingOffset
        If ColumnName.Trim() <> "" Then
            oDgvRelated.HorizontalScrollingOffset = oDgvSource.HorizontalScrollingOffset
            oDgvRelated.Columns(ColumnName).Width = oDgvSource.Columns(ColumnName).Width
        End If
        pnlHeaders.Height = (txtSearch.Height + dgvHeader.ColumnHeadersHeight) + pnlHeaders.Padding.Vertical + 2
    End Sub

    ''' <summary>
    ''' Both grids' Scroll events land here, but the offset is always taken from dgvRow. Navigation
    ''' keys in txtSearch move dgvRow and set lScrollingFromText, so this returns early and the open
    ''' search box stays open.
    ''' </summary>
    Private Sub CaptureScrollGrid(sender As Object, e As ScrollEventArgs)
        If lScrollingFromText Then Exit Sub
        CloseEdit()
        dgvHeader.ClearSelection()
        MirrosGridSizesAndScroll(dgvRow, dgvHeader, "")
    End Sub

    ''' <summary>
    ''' Chooses source and target by the sender's Name, so the same handler works whichever grid
    ''' raises it. The changed column's width is then mirrored onto the other grid.
    ''' </summary>
    Private Sub CaptureColumnWidthChange(ByVal sender As Object, e As DataGridViewColumnEventArgs)
        CloseEdit()
        Dim dgvSource As DataGridView = IIf(DirectCast(sender, DataGridView).Name = "dgvRow", dgvRow, dgvHeader)
        Dim dgvRel As DataGridView = IIf(DirectCast(sender, DataGridView).Name = "dgvRow", dgvHeader, dgvRow)
        MirrosGridSizesAndScroll(dgvSource, dgvRel, e.Column.Name)
    End Sub

    ''' <summary>
    ''' Copies the new display position by column index, which assumes both grids hold the same
    ''' columns in the same index order.
    ''' </summary>
    Private Sub CaptureColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)
        CloseEdit()
        dgvRow.Columns(e.Column.Index).DisplayIndex = e.Column.DisplayIndex
    End Sub


    ''' <summary>
    ''' Repeats the header's sort on dgvRow using the column at the same index. SortOrder None, or
    ''' no sorted column, leaves dgvRow as it is.
    ''' </summary>
    Private Sub CaptureSorted(sender As Object, e As EventArgs)
        CloseEdit()
        If dgvHeader.SortedColumn IsNot Nothing Then
            If dgvHeader.SortOrder = Windows.Forms.SortOrder.Ascending Then
                dgvRow.Sort(dgvRow.Columns(dgvHeader.SortedColumn.Index), ComponentModel.ListSortDirection.Ascending)
            ElseIf dgvHeader.SortOrder = Windows.Forms.SortOrder.Descending Then
                dgvRow.Sort(dgvRow.Columns(dgvHeader.SortedColumn.Index), ComponentModel.ListSortDirection.Descending)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting a header cell picks the filter field from the matching dgvRow column, opens the
    ''' search box and reloads at once. OpenEditSearch has just cleared txtSearch, so this load runs
    ''' with an empty filter value. Errors, such as an empty selection, are swallowed.
    ''' </summary>
    Private Sub CaptureHeaderSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If dgvHeader.SelectedCells IsNot Nothing AndAlso dgvHeader.SelectedCells.Count > 0 Then
            FieldFilterName = dgvRow.Columns(dgvHeader.SelectedCells(0).ColumnIndex).DataPropertyName
        End If
        OpenEditSearch()
        Try
            FieldFilterName = dgvRow.Columns(dgvHeader.SelectedCells(0).ColumnIndex).DataPropertyName
            FiledFilterValue = txtSearch.Text
            LoadArticoli()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Places txtSearch exactly over the selected header cell of row 0 (cut-off part included) and
    ''' focuses it. The text is cleared before Enabled is set, so a box closed by CloseEdit does not
    ''' trigger a reload from TextChanged. If no cell is selected, the exception is swallowed and
    ''' the box stays hidden.
    ''' </summary>
    Private Sub OpenEditSearch()
        Try
            Dim rect As Rectangle = dgvHeader.GetCellDisplayRectangle(dgvHeader.SelectedCells(0).ColumnIndex, 0, True)
            txtSearch.Location = rect.Location
            txtSearch.Size = rect.Size
            txtSearch.Text = ""
            txtSearch.Visible = True
            txtSearch.Enabled = True
            txtSearch.BringToFront()
            txtSearch.Focus()
            txtSearch.SelectAll()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enabled is turned off first, so clearing the text does not pass the Enabled test in
    ''' txtSearch_TextChanged and start a reload.
    ''' </summary>
    Private Sub CloseEdit()
        txtSearch.Enabled = False
        txtSearch.Text = ""
        txtSearch.Clear()
        txtSearch.Visible = False
    End Sub

    Private Sub txtSearch_GotFocus(sender As Object, e As EventArgs) Handles txtSearch.GotFocus

    End Sub

    ''' <summary>
    ''' Each keystroke updates the filter. A reload happens only when RicercaContestuale is on;
    ''' otherwise the value waits for Enter.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        If txtSearch.Enabled AndAlso dgvHeader.SelectedCells.Count > 0 Then
            FieldFilterName = dgvRow.Columns(dgvHeader.SelectedCells(0).ColumnIndex).DataPropertyName
            FiledFilterValue = txtSearch.Text
            If RicercaContestuale Then
                LoadArticoli()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter confirms the selected row, or reloads when none is selected. Tab moves to the next
    ''' visible header column. Up, Down, PageUp and PageDown move the dgvRow selection while focus
    ''' stays in the search box.
    ''' </summary>
    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If txtSearch.Enabled Then
            If e.KeyCode = Keys.Enter Then
                If dgvRow.SelectedRows.Count > 0 Then
                    Application.DoEvents()
                    IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
                    RaiseEvent IdArticoloSelected(IdArticolo)
                Else
                    ' When contextual search is off, the cached article table is closed and
                    ' dropped so that LoadArticoli builds it again.
                    If Not ContestualeAbilitata Then
                        If TabListaArticoli IsNot Nothing Then
                            TabListaArticoli.Close()
                            TabListaArticoli = Nothing
                        End If
                    End If
                    LoadArticoli()
                End If

            ElseIf e.KeyCode = Keys.Tab Then
                ' Tab is swallowed so focus does not leave the control. Hidden columns are
                ' skipped. If no visible column follows, the header selection stays cleared and
                ' the box stays closed.
                e.SuppressKeyPress = True
                CloseEdit()
                If dgvHeader.SelectedCells IsNot Nothing AndAlso dgvHeader.SelectedCells.Count > 0 Then
                    If dgvHeader.SelectedCells(0).ColumnIndex < dgvHeader.Columns.Count - 1 Then
                        Dim nIndex As Integer = dgvHeader.SelectedCells(0).ColumnIndex
                        Dim nRow As Integer = dgvHeader.SelectedCells(0).RowIndex
                        dgvHeader.ClearSelection()
                        While nIndex + 1 <= dgvHeader.Columns.Count - 1
                            If dgvHeader.Columns(nIndex + 1).Visible Then
                                dgvHeader.Rows(nRow).Cells(nIndex + 1).Selected = True
                                OpenEditSearch()
                                Exit Sub
                            Else
                                nIndex += 1
                            End If
                        End While
                    End If
                End If
            ElseIf e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.PageDown OrElse e.KeyCode = Keys.PageUp Then
                ' Set for the whole move, because changing CurrentCell can scroll dgvRow and raise
                ' Scroll, which would otherwise close the search box.
                lScrollingFromText = True
                If dgvRow.RowCount > 0 Then
                    If dgvRow.SelectedRows IsNot Nothing AndAlso dgvRow.SelectedRows.Count > 0 Then
                        Dim nMove As Integer = 0
                        If e.KeyCode = Keys.Down Then
                            nMove = 1
                        ElseIf e.KeyCode = Keys.Up Then
                            nMove = -1
                        ElseIf e.KeyCode = Keys.PageDown Then
                            ' A page is the number of fully displayed rows. For example, index 10
                            ' with 15 rows shown and RowCount 20 gives 25, which is out of range,
                            ' so the selection is clamped to row 19 below.
                            nMove = dgvRow.DisplayedRowCount(False)
                        ElseIf e.KeyCode = Keys.PageUp Then
                            nMove = -dgvRow.DisplayedRowCount(False)
                        End If
                        Dim nNewIndex As Integer = dgvRow.SelectedRows(0).Index + nMove
                        If nNewIndex >= 0 AndAlso nNewIndex <= dgvRow.RowCount - 1 Then
                            dgvRow.ClearSelection()
                            ' The move uses the first displayed column, so the grid does not
                            ' scroll sideways when the row changes.
                            dgvRow.CurrentCell = dgvRow.Rows(nNewIndex).Cells(dgvRow.FirstDisplayedCell.ColumnIndex)
                            If Not txtSearch.Focused Then
                                txtSearch.Focus()
                            End If
                        Else
                            ' An out-of-range target snaps to the first or last row. If the
                            ' selection is already there, for example Up on row 0, nothing
                            ' changes.
                            If nMove > 0 Then
                                nNewIndex = dgvRow.RowCount - 1
                            Else
                                nNewIndex = 0
                            End If
                            If nNewIndex <> dgvRow.SelectedRows(0).Index Then
                                dgvRow.ClearSelection()
                                dgvRow.CurrentCell = dgvRow.Rows(nNewIndex).Cells(dgvRow.FirstDisplayedCell.ColumnIndex)
                                If Not txtSearch.Focused Then
                                    txtSearch.Focus()
                                End If
                            End If
                        End If
                    Else
                        ' If nothing is selected yet, the first key press just selects row 0
                        ' without moving.
                        dgvRow.ClearSelection()
                        dgvRow.Rows(0).Selected = True
                    End If
                End If
                lScrollingFromText = False
            End If
        End If
    End Sub
#End Region

#Region "GridDetails"

    ''' <summary>
    ''' Created on first read, so callers never get Nothing. SetRowSelectedValues replaces the
    ''' instance, so a reference kept from an earlier read does not see later selections.
    ''' </summary>
    Public ReadOnly Property RowSelectedValues As SortedList
        Get
            If oRowSelectedValues Is Nothing Then oRowSelectedValues = New SortedList
            Return oRowSelectedValues
        End Get
    End Property

    Public ReadOnly Property IdArtsSelected As SortedList
        Get
            If oIdArtsSelected Is Nothing Then oIdArtsSelected = New SortedList
            Return oIdArtsSelected
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the selected values as clsItemColonna entries keyed 0, 1, 2 in insertion order. In
    ''' cell-selection mode it pairs every distinct selected column with every distinct selected
    ''' row, column by column. For example, cells spread over 2 rows and 3 columns give 6 items,
    ''' even where a row/column pair was not itself selected. In row mode it takes every column of
    ''' the first selected row only. CurrentCell is set only in cell mode. An exception leaves the
    ''' list partly filled.
    ''' </summary>
    Private Sub SetRowSelectedValues()
        Try
            oRowSelectedValues = New SortedList
            oCurrentCell = Nothing

            If Not lLoading AndAlso lCellSelection Then
                Dim lstRows As New List(Of DataGridViewRow)
                Dim lstColumns As New List(Of DataGridViewColumn)
                For Each oCell As DataGridViewCell In dgvRow.SelectedCells
                    If Not lstRows.Contains(oCell.OwningRow) Then lstRows.Add(oCell.OwningRow)
                    If Not lstColumns.Contains(oCell.OwningColumn) Then lstColumns.Add(oCell.OwningColumn)
                Next

                For Each oColumn As DataGridViewColumn In lstColumns
                    For Each oRow As DataGridViewRow In lstRows
                        Dim oItem As New clsItemColonna
                        oItem.Nome = oColumn.Name
                        oItem.Value = dgvRow.Rows(oRow.Index).Cells(oColumn.Index).Value
                        oRowSelectedValues.Add(oRowSelectedValues.Count, oItem)
                    Next
                Next

                oCurrentCell = dgvRow.CurrentCell

            ElseIf Not lLoading AndAlso dgvRow.SelectedRows.Count > 0 Then
                For Each cl As DataGridViewColumn In dgvRow.Columns
                    Dim oItem As New clsItemColonna
                    oItem.Nome = cl.Name
                    oItem.Value = dgvRow.SelectedRows(0).Cells(cl.Index).Value
                    oRowSelectedValues.Add(oRowSelectedValues.Count, oItem)
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public ReadOnly Property CurrentCell As DataGridViewCell
        Get
            Return oCurrentCell
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the map from each selected IDARTICOLO (as Long) to a SortedList of clsItemColonna
    ''' keyed 0, 1, 2. Rows sharing an id keep only the first one met. Cell mode stores only the
    ''' selected columns plus a reference to each cell. Row mode stores every column without cell
    ''' references. IdArtsSelectionChange is raised even when nothing is selected, but not if an
    ''' exception is thrown.
    ''' </summary>
    Private Sub SetIdArtsSelected()
        IdArtsSelected.Clear()
        Try
            'ricavo tutti gli ID ARTICOLI che sono selezionati 
            If Not lLoading AndAlso lCellSelection Then
                Dim lstRows As New List(Of DataGridViewRow)
                Dim lstColumns As New List(Of DataGridViewColumn)
                For Each oCell As DataGridViewCell In dgvRow.SelectedCells
                    If Not lstRows.Contains(oCell.OwningRow) Then lstRows.Add(oCell.OwningRow)
                    If Not lstColumns.Contains(oCell.OwningColumn) Then lstColumns.Add(oCell.OwningColumn)
                Next

                For Each oRow As DataGridViewRow In lstRows
                    Dim nIdArt As Long = oRow.Cells("IDARTICOLO").Value

                    If Not IdArtsSelected.ContainsKey(nIdArt) Then
                        Dim newSelected As New SortedList

                        For Each oColumn As DataGridViewColumn In lstColumns
                            Dim oItem As New clsItemColonna
                            oItem.Nome = oColumn.Name
                            oItem.Value = oRow.Cells(oColumn.Index).Value
                            oItem.Cell = oRow.Cells(oColumn.Index)
                            newSelected.Add(newSelected.Count, oItem)
                        Next
                        IdArtsSelected.Add(nIdArt, newSelected)
                    End If
                Next

            ElseIf Not lLoading AndAlso dgvRow.SelectedRows.Count > 0 Then
                For Each oRow As DataGridViewRow In dgvRow.SelectedRows
                    Dim nIdArt As Long = oRow.Cells("IDARTICOLO").Value

                    If Not IdArtsSelected.ContainsKey(nIdArt) Then
                        Dim newSelected As New SortedList

                        For Each cl As DataGridViewColumn In dgvRow.Columns
                            Dim oItem As New clsItemColonna
                            oItem.Nome = cl.Name
                            oItem.Value = oRow.Cells(cl.Index).Value
                            newSelected.Add(newSelected.Count, oItem)
                        Next
                        IdArtsSelected.Add(nIdArt, newSelected)
                    End If
                Next
            End If

            RaiseEvent IdArtsSelectionChange()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes IdArticolo from the first selected row, or from the row owning the first selected
    ''' cell, and then rebuilds both selection collections. When nothing is selected, as after
    ''' ClearSelectionOnGrid, the guard skips the rebuild and the previous collections remain.
    ''' </summary>
    Private Sub CaptureRowSelected(sender As Object, e As EventArgs)
        Application.DoEvents()
        If Not lLoading AndAlso (dgvRow.SelectedCells.Count > 0 OrElse dgvRow.SelectedRows.Count > 0) Then
            If dgvRow.SelectedRows.Count > 0 Then
                IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
            ElseIf dgvRow.SelectedCells.Count > 0 Then
                IdArticolo = dgvRow.SelectedCells(0).OwningRow.Cells("IDARTICOLO").Value
            End If
            SetRowSelectedValues()
            SetIdArtsSelected()

        End If
    End Sub

    Public Sub ClearSelectionOnGrid()
        Try
            dgvRow.ClearSelection()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A right click opens the column menu at the screen position of the clicked header cell. That
    ''' point is kept in oLastPointContextMenuColonne for later use by the menu.
    ''' </summary>
    Private Sub CaptureHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Show Column Context Menu
            Try
                Dim ColumnIndexClicked As Integer = e.ColumnIndex
                Dim RowIndexClicked As Integer = e.RowIndex

                Dim rect As Rectangle = dgvHeader.GetCellDisplayRectangle(ColumnIndexClicked, RowIndexClicked, False)
                Dim cellOnScreen As Point = dgvHeader.PointToScreen(rect.Location)
                oLastPointContextMenuColonne = cellOnScreen

                ContextMenuColonne.Show(cellOnScreen)
                ContextMenuColonne.BringToFront()

            Catch ex As System.Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' A right click on the grid surface, not on a cell, opens the same menu at a point worked out
    ''' from the grid's Location rather than from the mouse position.
    ''' </summary>
    Private Sub CaptureHeaderMouseClickOnGrid(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Show Column Context Menu
            Try

                Dim pntCont As Point = dgvHeader.PointToScreen(dgvHeader.Location)
                oLastPointContextMenuColonne = pntCont
                ContextMenuColonne.Show(pntCont)
                ContextMenuColonne.BringToFront()

            Catch ex As System.Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' With a row already selected, a left click confirms it through IdArticoloSelected. A right
    ''' click first moves the selection to the clicked row if that row was not selected, and then
    ''' asks for editing when CanEdit is set. Without a selection, only a right click on a cell does
    ''' anything.
    ''' </summary>
    Private Sub CaptureRowMouseClick(sender As Object, e As MouseEventArgs)
        If Not lLoading AndAlso dgvRow.SelectedRows.Count > 0 Then
            Application.DoEvents()
            IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
            SetRowSelectedValues()
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim myHit As DataGridView.HitTestInfo = sender.HitTest(e.X, e.Y)
                If myHit.Type = DataGridViewHitTestType.Cell AndAlso Not dgvRow.Rows(myHit.RowIndex).Selected Then
                    dgvRow.ClearSelection()
                    dgvRow.Rows(myHit.RowIndex).Selected = True
                    IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
                    SetRowSelectedValues()
                End If

                If CanEdit Then RaiseEvent EditArticoloSelected(IdArticolo)
            Else
                RaiseEvent IdArticoloSelected(IdArticolo)
            End If


        ElseIf Not lLoading AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            Dim myHit As DataGridView.HitTestInfo = sender.HitTest(e.X, e.Y)
            If myHit.Type = DataGridViewHitTestType.Cell AndAlso Not dgvRow.Rows(myHit.RowIndex).Selected Then
                dgvRow.ClearSelection()
                dgvRow.Rows(myHit.RowIndex).Selected = True
                IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
                SetRowSelectedValues()
            End If

            If CanEdit Then
                RaiseEvent EditArticoloSelected(IdArticolo)
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Drops the cached article table before telling the host that the search was abandoned.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        TabListaArticoli = Nothing
        RaiseEvent Abort()
    End Sub

    ''' <summary>
    ''' Handlers of EditArticoloSelected run synchronously. If IdArticoloEdited is positive once
    ''' RaiseEvent returns, the new article is reported as selected, and the value is reset so the
    ''' next edit starts from 0.
    ''' </summary>
    Private Sub btnNuovo_Click(sender As Object, e As EventArgs) Handles btnNuovo.Click
        If btnNuovo.Enabled AndAlso CanEdit Then
            IdArticoloEdited = 0
            RaiseEvent EditArticoloSelected(0)
            If IdArticoloEdited > 0 Then
                IdArticolo = IdArticoloEdited
                IdArticoloEdited = 0
                RaiseEvent IdArticoloSelected(IdArticolo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as btnNuovo_Click, but the edit event carries the selected row's IDARTICOLO, and
    ''' RowSelectedValues is refreshed first so handlers see that row.
    ''' </summary>
    Private Sub btnModifica_Click(sender As Object, e As EventArgs) Handles btnModifica.Click
        Try
            If btnModifica.Enabled AndAlso CanEdit AndAlso Not lLoading AndAlso dgvRow.SelectedRows.Count > 0 Then
                IdArticoloEdited = 0
                IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
                SetRowSelectedValues()
                RaiseEvent EditArticoloSelected(IdArticolo)
                If IdArticoloEdited > 0 Then
                    IdArticolo = IdArticoloEdited
                    IdArticoloEdited = 0
                    RaiseEvent IdArticoloSelected(IdArticolo)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passes 0 as the id when no row is selected.
    ''' </summary>
    Private Sub btnListaArticoli_Click(sender As Object, e As EventArgs) Handles btnListaArticoli.Click
        If btnListaArticoli.Enabled AndAlso Not lLoading Then
            Dim Id As Long = 0
            If dgvRow.SelectedRows.Count > 0 Then Id = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
            RaiseEvent ListaArticoliSelected(Id)
        End If
    End Sub

    ''' <summary>
    ''' The handler flips Checked itself. The habitual-articles option is shown and checked only
    ''' when the tick box is on and CheckFornitoriAbituali reports True for the connection. The
    ''' cached table is then dropped and the list reloaded.
    ''' </summary>
    Private Sub chkAnagrafica_Click(sender As Object, e As EventArgs) Handles chkAnagrafica.Click
        If chkAnagrafica.Enabled Then
            chkAnagrafica.Checked = Not (chkAnagrafica.Checked)
            If Not chkAnagrafica.Checked Then
                chkArticoliAbituali.Enabled = False
                chkArticoliAbituali.Checked = False
                chkArticoliAbituali.Visible = False
            Else
                If ClassiArticoli.clsArticolo.CheckFornitoriAbituali(Connection) Then
                    chkArticoliAbituali.Enabled = True
                    chkArticoliAbituali.Checked = True
                    chkArticoliAbituali.Visible = True
                Else
                    chkArticoliAbituali.Enabled = False
                    chkArticoliAbituali.Checked = False
                    chkArticoliAbituali.Visible = False
                End If
            End If
            TabListaArticoli = Nothing
            LoadArticoli()
        End If
    End Sub

    ''' <summary>
    ''' Flips the check, drops the cached table and reloads, but only while the option is enabled.
    ''' </summary>
    Private Sub chkSoloArticoli_Click(sender As Object, e As EventArgs) Handles chkArticoliAbituali.Click
        If chkArticoliAbituali.Enabled Then
            chkArticoliAbituali.Checked = Not chkArticoliAbituali.Checked
            TabListaArticoli = Nothing
            LoadArticoli()
        End If
    End Sub

    ''' <summary>
    ''' Sets lblFill to half the space left beside the barcode box. For example, (600 - 10 - 300) /
    ''' 2 gives 145.
    ''' </summary>
    Private Sub usrSearchArticolo_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        lblFill.Width = (pnlBarCode.Width - pnlBarCode.Padding.Horizontal - usrTxtSearchBarCode.Width) / 2
    End Sub

    Private Sub usrTxtSearchBarCode_SearchTextChanged(sender As Object, e As EventArgs) Handles usrTxtSearchBarCode.SearchTextChanged

    End Sub

    ''' <summary>
    ''' On Enter the key press is swallowed, and a non-blank barcode is set in BarCodeToSearch for
    ''' this one LoadArticoli call. It is then cleared so that later loads are not filtered by
    ''' barcode, and the text is selected for the next scan.
    ''' </summary>
    Private Sub usrTxtSearchBarCode_SearchTextKeyDown(sender As Object, e As KeyEventArgs) Handles usrTxtSearchBarCode.SearchTextKeyDown
        If e.KeyValue = 13 Then
            e.SuppressKeyPress = True

            If usrTxtSearchBarCode.SearchValue.Trim() <> "" Then
                BarCodeToSearch = usrTxtSearchBarCode.SearchValue.Trim()
                LoadArticoli()
                BarCodeToSearch = ""
                usrTxtSearchBarCode.SelectAll()
                usrTxtSearchBarCode.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Printing is skipped while no print provider has been assigned.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        If oPrintGridArticoliProvider IsNot Nothing Then
            oPrintGridArticoliProvider.Print(dgvRow)
        End If
    End Sub
End Class
