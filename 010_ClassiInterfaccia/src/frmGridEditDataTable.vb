' Shows a copy of a DataTable for editing in a two-grid layout. A one-row header grid (dgvHeaders,
' the nested filter grid class) sits above a data grid (dgvRows) bound to a possibly filtered view
' of the working copy. Callers register columns with AddColumn and assign Table; each of these
' rebuilds the grids through InitGridHeaders. Per-column descriptors carry the filter values, the
' key (Frozen) flag and the editor controls, and they raise events that the form turns into a new
' row filter or into writes on matching DataRows. Width, display order and horizontal scroll are
' mirrored between the two grids. TableDifference compares the edited copy with the original
' snapshot.
Imports System.Windows.Forms.VisualStyles

Public Class frmGridEditDataTable

    Public Event PrintGrid(ByVal oGrid As System.Windows.Forms.DataGridView)

    ''' <summary>
    ''' Describes one registered column: its table column name, header text, whether it is a key
    ''' column, the values selected in its filter and the choices for its editor. The form
    ''' subscribes to its events to react when the filter or the edited value changes.
    ''' </summary>
    Private Class clsGridOneMultiColumn
        Public Name As String = ""
        Public Desc As String = ""
        ''' <summary>
        ''' A frozen column is frozen in both grids. It is never given an editor, and its values
        ''' serve as the key that matches selected grid cells to DataRows.
        ''' </summary>
        Public Frozen As Boolean = False
        ''' <summary>
        ''' Distinct values checked in this column's filter list. They are only changed through
        ''' FilterAdd and FilterRemove, so every real change raises FiltersChanged.
        ''' </summary>
        Private FilterValues As New List(Of Object)
        ''' <summary>
        ''' Choices offered in the combo editor. When the list is non-empty, the form edits this
        ''' column with a drop-down list instead of a text box.
        ''' </summary>
        Public Values As New List(Of Object)
        Public Combo As System.Windows.Forms.ComboBox = Nothing
        Public TextBox As System.Windows.Forms.TextBox = Nothing
        Public Event FiltersChanged(ByVal oOneMultiColumn As clsGridOneMultiColumn)
        Public Event ValueChanged(ByVal oOneMultiColumn As clsGridOneMultiColumn, ByVal oCombo As System.Windows.Forms.ComboBox)
        Public Event ValueTextChanged(ByVal oOneMultiColumn As clsGridOneMultiColumn, ByVal oText As System.Windows.Forms.TextBox)
        Public Event TextHided(ByVal oOneMultiColumn As clsGridOneMultiColumn, ByVal oText As System.Windows.Forms.TextBox)
        Public Sub New()
        End Sub
        Public Sub New(ByVal cName As String, ByVal cDesc As String, ByVal lFrozen As Boolean)
            Name = cName
            Desc = cDesc
            Frozen = lFrozen
        End Sub
        ''' <summary>
        ''' Values takes the caller's list by reference, so later changes the caller makes to that
        ''' list show up in the combo if it has not been built yet.
        ''' </summary>
        Public Sub New(ByVal cName As String, ByVal cDesc As String, ByVal lFrozen As Boolean, ByVal oValues As List(Of Object))
            Name = cName
            Desc = cDesc
            Frozen = lFrozen
            Values = oValues
        End Sub
        ''' <summary>
        ''' Duplicate adds and removals of absent values change nothing and raise no event, so the
        ''' row filter is only rebuilt on a real change. Contains compares with Equals, so the
        ''' string items coming from the filter list match each other.
        ''' </summary>
        Public Sub FilterAdd(ByVal value As Object)
            If Not FilterValues.Contains(value) Then
                FilterValues.Add(value)
                RaiseEvent FiltersChanged(Me)
            End If
        End Sub
        Public Sub FilterRemove(ByVal value As Object)
            If FilterValues.Contains(value) Then
                FilterValues.Remove(value)
                RaiseEvent FiltersChanged(Me)
            End If
        End Sub
        Public ReadOnly Property FilterCount() As Integer
            Get
                Return FilterValues.Count
            End Get
        End Property
        ''' <summary>
        ''' Builds a DataView RowFilter clause from the selected values. Every value is quoted as a
        ''' string. For example, with Name "CITY" and values O'Hare and Rome it returns CITY IN
        ''' ('O''Hare','Rome'). With no values it returns an empty string, which ViewTable skips.
        ''' </summary>
        Public ReadOnly Property FilterExpression() As String
            Get
                Dim cRet As String = ""
                For Each vv As Object In FilterValues
                    Try
                        ' Doubling a single quote escapes it inside a RowFilter string literal. A
                        ' value whose ToString throws is skipped by the Catch.
                        Dim cValue As String = "'" + vv.ToString.Replace("'", "''") + "'"
                        If cRet.Trim = "" Then
                            cRet = Name & " IN (" & cValue
                        Else
                            cRet += "," + cValue
                        End If
                    Catch ex As Exception
                    End Try
                Next
                If cRet.Trim <> "" Then
                    cRet = cRet + ")"
                End If
                Return cRet
            End Get
        End Property
        ''' <summary>
        ''' Returns the selected filter values joined with ", ". The header grid paints this text in
        ''' the filter cell, and the cell shows the placeholder when it is empty.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim cRet As String = ""
            If FilterCount > 0 Then
                For Each vv As Object In FilterValues
                    Try
                        cRet = cRet & IIf(cRet.Trim = "", "", ", ") & vv.ToString
                    Catch ex As Exception
                    End Try
                Next
            End If
            Return cRet
        End Function
        ''' <summary>
        ''' Creates the combo editor once per column. With choices, it is a fixed drop-down list
        ''' whose selection change counts as a value change. Without choices it is an editable
        ''' drop-down where every text change counts. Losing focus or the mouse leaving the combo
        ''' hides it.
        ''' </summary>
        Public Sub InitCombo()
            Try
                Combo = New System.Windows.Forms.ComboBox
                ' The combo starts disabled. The capture handlers act only while it is Enabled, so
                ' filling it and pre-selecting the current cell value before enabling it does not
                ' write anything back.
                Combo.Enabled = False
                If Not Values Is Nothing AndAlso Values.Count > 0 Then
                    Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                Else
                    Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
                End If
                For Each o As Object In Values
                    If Not o Is Nothing Then
                        Combo.Items.Add(o.ToString)
                    End If
                Next
                If Not Values Is Nothing AndAlso Values.Count > 0 Then
                    AddHandler Combo.SelectedValueChanged, AddressOf CaptureComboValueChanged
                Else
                    AddHandler Combo.TextChanged, AddressOf CaptureComboValueChanged
                End If
                AddHandler Combo.LostFocus, AddressOf CaptureComboHide
                AddHandler Combo.MouseLeave, AddressOf CaptureComboHide
            Catch ex As Exception
            End Try
        End Sub
        Public Sub InitTextBox()
            Try
                TextBox = New System.Windows.Forms.TextBox
                TextBox.Enabled = False
                AddHandler TextBox.TextChanged, AddressOf CaptureTextValueChanged
                AddHandler TextBox.LostFocus, AddressOf CaptureTextHide
                AddHandler TextBox.MouseLeave, AddressOf CaptureTextHide
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Raises ValueChanged so the form writes the new value into the matching rows, then hides
        ''' the combo. The editor therefore closes after a single change.
        ''' </summary>
        Private Sub CaptureComboValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If Combo.Enabled Then
                RaiseEvent ValueChanged(Me, Combo)
                CaptureComboHide(sender, e)
            End If
        End Sub
        ''' <summary>
        ''' Disabling the combo as well as hiding it makes later selection or text events from it do
        ''' nothing until the form enables it again.
        ''' </summary>
        Private Sub CaptureComboHide(ByVal sender As Object, ByVal e As System.EventArgs)
            If Combo.Enabled Then
                Combo.Enabled = False
                Combo.Visible = False
            End If
        End Sub
        ''' <summary>
        ''' Fires on every text change while enabled, so the form writes to the rows on each
        ''' keystroke, not only when editing ends.
        ''' </summary>
        Private Sub CaptureTextValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If TextBox.Enabled Then
                RaiseEvent ValueTextChanged(Me, TextBox)
            End If
        End Sub
        ''' <summary>
        ''' Hides the text box and raises TextHided, which lets the form clear the grid selection
        ''' once editing ends.
        ''' </summary>
        Private Sub CaptureTextHide(ByVal sender As Object, ByVal e As System.EventArgs)
            If TextBox.Enabled Then
                TextBox.Enabled = False
                TextBox.Visible = False
                RaiseEvent TextHided(Me, TextBox)
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Header grid with a single row of filter cells. Each cell holds a column descriptor and is
    ''' painted as a combo box. Clicking its button area opens a checked list of the column's
    ''' distinct values, and checking entries feeds the descriptor's filter. Clicks on the column
    ''' header row or the row header column are passed to the form through HeaderColumnCelClick.
    ''' </summary>
    Public Class clsDatGridViewFilterMultiValue
        Inherits DataGridView
        Public Event HeaderColumnCelClick(ByVal DataGrivDiew As clsDatGridViewFilterMultiValue, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ''' <summary>
        ''' Filter lists keyed by grid column index. An entry is replaced every time its list is
        ''' opened.
        ''' </summary>
        Private oCheckedListBoxFilters As New Dictionary(Of Integer, CheckedListBox)
        Private oDataGridViewData As DataGridView = Nothing
        Private oTablesValues As DataTable = Nothing

        ''' <summary>
        ''' True while ItemCheck handling changes the first entry's state itself. The index-0 branch
        ''' of CaptureItemCheck runs only while this is False.
        ''' </summary>
        Private lAssignTutti As Boolean = False
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Draws a combo-box look over one cell. The text box fills the cell, and the drop-down
        ''' button is a small square at the cell's right edge. Any failure, such as a cell value
        ''' that is not a descriptor, leaves the cell as the base class painted it.
        ''' </summary>
        Private Sub DrawCell(ByVal oCell As System.Windows.Forms.DataGridViewCell, ByVal oGraphics As System.Drawing.Graphics)
            Try
                Dim rc As Rectangle = Me.GetCellDisplayRectangle(oCell.ColumnIndex, oCell.RowIndex, True)
                ' Button rectangle: one scrollbar width wide, one scrollbar arrow width tall, 1 px
                ' in from the right and top. For example, if the scrollbar width were 17, a cell
                ' spanning X 100 to 180 would get its button from X 162 to 179. OnCellMouseClick
                ' uses the same formula for hit testing, so the two must stay identical.
                Dim rcfo As New Rectangle(rc.Right - SystemInformation.VerticalScrollBarWidth - 1, rc.Y + 1, SystemInformation.VerticalScrollBarWidth, SystemInformation.HorizontalScrollBarArrowWidth)
                Dim v As String = ""
                Try
                    If oCell.Value Is Nothing Then
                    Else
                        Try
                            v = CType(oCell.Value, clsGridOneMultiColumn).ToString
                        Catch ex As Exception
                            v = ""
                        End Try
                    End If
                    ' A column with selected filter values shows them in the hot state. A column
                    ' with none shows the "filtro" placeholder in the normal state.
                    If v.Trim <> "" Then
                        ComboBoxRenderer.DrawTextBox(oGraphics, rc, v, Me.Font, ComboBoxState.Hot)
                        ComboBoxRenderer.DrawDropDownButton(oGraphics, rcfo, ComboBoxState.Hot)
                    Else
                        ComboBoxRenderer.DrawTextBox(oGraphics, rc, "filtro", Me.Font, ComboBoxState.Normal)
                        ComboBoxRenderer.DrawDropDownButton(oGraphics, rcfo, ComboBoxState.Normal)
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        End Sub
        Private Sub DrawCells(ByVal Row As System.Windows.Forms.DataGridViewRow, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
            For Each oCell As System.Windows.Forms.DataGridViewCell In Row.Cells
                DrawCell(oCell, e.Graphics)
            Next
        End Sub
        ''' <summary>
        ''' The base painting runs first and e.Handled is left unset, so the combo look is drawn
        ''' over the standard cell. Header cells (index -1) are skipped.
        ''' </summary>
        Protected Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If (e.RowIndex >= 0 And e.ColumnIndex >= 0) Then
                DrawCell(Me.Rows(e.RowIndex).Cells(e.ColumnIndex), e.Graphics)
            End If
        End Sub
        ''' <summary>
        ''' Repaints every cell of the row after the row is painted, so the combo look also covers
        ''' anything drawn at row level.
        ''' </summary>
        Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
            MyBase.OnRowPostPaint(e)
            DrawCells(Me.Rows(e.RowIndex), e)
        End Sub
        ''' <summary>
        ''' Cell clicks open the filter list only when they land inside the drop-down button square.
        ''' Clicks on the header row or the row header column (index -1) are handed to the form
        ''' instead.
        ''' </summary>
        Protected Overrides Sub OnCellMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            Try
                If (e.RowIndex >= 0 And e.ColumnIndex >= 0) Then
                    Dim cell As System.Windows.Forms.DataGridViewTextBoxCell = Me.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    Dim rc As Rectangle = Me.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, True)
                    Dim rcfo As New Rectangle(rc.Right - SystemInformation.VerticalScrollBarWidth - 1, rc.Y + 1, SystemInformation.VerticalScrollBarWidth, SystemInformation.HorizontalScrollBarArrowWidth)
                    ' e.X and e.Y are relative to the clicked cell. Adding the cell origin gives a
                    ' 1x1 rectangle in grid coordinates that can be tested against the button
                    ' square.
                    Dim p As New Rectangle(rc.X + e.X, rc.Y + e.Y, 1, 1)
                    If rcfo.IntersectsWith(p) Then
                        OpenCheckListFilter(e.ColumnIndex, rc)
                    End If
                Else
                    ' The form reacts by showing its column visibility menu.
                    RaiseEvent HeaderColumnCelClick(Me, e)
                End If
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Places the rebuilt filter list directly over the clicked cell and makes it as wide as
        ''' the cell. Nothing opens when GetCheckListFilter returns Nothing, which happens when no
        ''' data grid or data source is set.
        ''' </summary>
        Private Sub OpenCheckListFilter(ByVal Index As Integer, ByVal oRect As Rectangle)
            Dim oCheckedListBoxFilter As CheckedListBox = GetCheckListFilter(Index)
            If oCheckedListBoxFilter IsNot Nothing Then
                ' The cell rectangle is in grid client coordinates, but the list's parent is the
                ' form. The location is therefore converted to screen coordinates and then to form
                ' client coordinates.
                oCheckedListBoxFilter.Location = Me.FindForm.PointToClient(Me.PointToScreen(oRect.Location))
                ' Height runs from the list's top down to the bottom of the form, less one caption
                ' height.
                oCheckedListBoxFilter.Size = New Size(oRect.Width, Me.FindForm.Height - oCheckedListBoxFilter.Top - SystemInformation.CaptionHeight)
                oCheckedListBoxFilter.BringToFront()
                oCheckedListBoxFilter.Visible = True
                oCheckedListBoxFilter.Enabled = True
            End If
        End Sub
        ''' <summary>
        ''' Builds a fresh filter list for column Index every time. The list holds the "«tutti»"
        ''' entry followed by the distinct non-blank values of that column in TableSource, the full
        ''' working table rather than the filtered view. Entries that were checked in the previous
        ''' list stay checked, and the previous list is disposed at the end.
        ''' </summary>
        Private Function GetCheckListFilter(ByVal Index As Integer) As CheckedListBox
            Dim oCkeckedListBoxFilter As CheckedListBox = Nothing
            Dim oChecketedItemsOld As CheckedListBox.CheckedItemCollection = Nothing
            Dim oCheckedListBoxFilterOld As CheckedListBox = Nothing
            ' The old list's handlers are detached and its entry is removed, but the list itself
            ' is kept alive until the end. Its CheckedItems collection is still read while the new
            ' list is filled.
            If oCheckedListBoxFilters.ContainsKey(Index) Then
                oCheckedListBoxFilterOld = oCheckedListBoxFilters.Item(Index)
                oChecketedItemsOld = oCheckedListBoxFilterOld.CheckedItems
                RemoveHandler oCheckedListBoxFilterOld.MouseLeave, AddressOf CaptureCheckListMouseLeave
                RemoveHandler oCheckedListBoxFilterOld.ItemCheck, AddressOf CaptureItemCheck
                oCheckedListBoxFilters.Remove(Index)
            End If
            If oCheckedListBoxFilters.ContainsKey(Index) Then
                oCkeckedListBoxFilter = oCheckedListBoxFilters.Item(Index)
            Else
                If oDataGridViewData IsNot Nothing Then
                    If oDataGridViewData.DataSource IsNot Nothing Then
                        Dim oList As New List(Of Object)
                        oCkeckedListBoxFilter = New CheckedListBox
                        oCkeckedListBoxFilter.CheckOnClick = True
                        oCkeckedListBoxFilter.Enabled = False
                        oCkeckedListBoxFilter.Tag = Index
                        ' The first entry is always at index 0 and starts checked. It is also put
                        ' into oList, so a data value with the same text is not added a second
                        ' time.
                        Dim cS As String = "«tutti»"
                        oList.Add(cS)
                        oCkeckedListBoxFilter.Items.Add(cS)
                        oCkeckedListBoxFilter.SetItemChecked(0, True)
                        For Each VV As DataRow In TableSource.Rows
                            cS = ""
                            Try
                                ' Index is a grid column index used as a DataRow item index. This
                                ' works because InitGridHeaders adds header columns in the table's
                                ' column order.
                                cS = VV.Item(Index).ToString
                            Catch ex As Exception
                                cS = ""
                            End Try
                            ' Values are compared as strings and blank ones are left out, so the
                            ' list never offers a blank entry.
                            If cS.Trim <> "" Then
                                If Not oList.Contains(cS) Then
                                    oList.Add(cS)
                                    ' Restores the checked state from the list being replaced. The
                                    ' matching is done on the value text.
                                    If oChecketedItemsOld IsNot Nothing Then
                                        If oChecketedItemsOld.Contains(cS) Then
                                            oCkeckedListBoxFilter.Items.Add(cS, True)
                                        Else
                                            oCkeckedListBoxFilter.Items.Add(cS)
                                        End If
                                    Else
                                        oCkeckedListBoxFilter.Items.Add(cS)
                                    End If
                                End If
                            End If
                        Next
                        ' Parenting the list to the form lets it float over both grids. Its
                        ' handlers are attached only after it is filled, so the items added as
                        ' checked above raise no ItemCheck.
                        oCkeckedListBoxFilter.Parent = Me.FindForm
                        AddHandler oCkeckedListBoxFilter.MouseLeave, AddressOf CaptureCheckListMouseLeave
                        AddHandler oCkeckedListBoxFilter.ItemCheck, AddressOf CaptureItemCheck
                        oCheckedListBoxFilters.Add(Index, oCkeckedListBoxFilter)
                    End If
                End If
            End If
            ' Disposing happens only after the new list has copied the old checked items.
            If oCheckedListBoxFilterOld IsNot Nothing Then
                oCheckedListBoxFilterOld.Dispose()
            End If
            Return oCkeckedListBoxFilter
        End Function
        ''' <summary>
        ''' Keeps the filter list and the column filter in step. The sender's Tag is the column
        ''' index, and the descriptor is read from the single header row. The first entry clears all
        ''' checks. Checking or unchecking any other entry adds or removes that value in the filter
        ''' and updates the first entry: Checked when no value stays selected, Indeterminate
        ''' otherwise.
        ''' </summary>
        Private Sub CaptureItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
            Try
                Dim n As Integer = CType(sender, CheckedListBox).Tag
                Dim oClgF As clsGridOneMultiColumn = Me.Rows(0).Cells(n).Value
                ' Unchecking an entry raises ItemCheck for it. For each other entry that was
                ' checked, the Unchecked branch below runs and removes its value from the filter.
                ' The first entry is then set Checked again.
                If e.Index = 0 Then
                    If Not lAssignTutti Then
                        lAssignTutti = True
                        For i As Integer = 0 To oCheckedListBoxFilters(n).Items.Count - 1
                            oCheckedListBoxFilters(n).SetItemChecked(i, False)
                        Next
                        oCheckedListBoxFilters(n).SetItemCheckState(0, CheckState.Checked)
                        ' Overriding the pending new value keeps the first entry checked even
                        ' though the user's click would have unchecked it.
                        e.NewValue = CheckState.Checked
                        lAssignTutti = False
                    End If
                Else
                    ' ItemCheck fires before the change is applied, so CheckedItems does not
                    ' include the entry being checked yet; the "+ 1" counts it. CheckedItems holds
                    ' both Checked and Indeterminate entries. For example, with only the first
                    ' entry checked, Count is 1 and 1 + 1 > 1, so the first entry becomes
                    ' Indeterminate.
                    If e.NewValue = CheckState.Checked Then
                        lAssignTutti = True
                        If oCheckedListBoxFilters(n).CheckedItems.Count + 1 > 1 Then
                            oCheckedListBoxFilters(n).SetItemCheckState(0, CheckState.Indeterminate)
                        Else
                            oCheckedListBoxFilters(n).SetItemCheckState(0, CheckState.Checked)
                        End If
                        lAssignTutti = False
                        oClgF.FilterAdd(oCheckedListBoxFilters(n).Items(e.Index))
                    Else
                        ' CheckedItems still includes the entry being unchecked, hence the "- 1".
                        ' For example, with the first entry (Indeterminate) plus A and B checked,
                        ' unchecking B gives 3 - 1 = 2 > 1, so the first entry stays
                        ' Indeterminate. Unchecking A next gives 2 - 1 = 1, so it returns to
                        ' Checked.
                        If e.NewValue = CheckState.Unchecked Then
                            oClgF.FilterRemove(oCheckedListBoxFilters(n).Items(e.Index))
                            lAssignTutti = True
                            If oCheckedListBoxFilters(n).CheckedItems.Count - 1 > 1 Then
                                oCheckedListBoxFilters(n).SetItemCheckState(0, CheckState.Indeterminate)
                            Else
                                oCheckedListBoxFilters(n).SetItemCheckState(0, CheckState.Checked)
                            End If
                            lAssignTutti = False
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub
        Private Sub CloseChecListFilter(ByVal oCheckList As CheckedListBox)
            oCheckList.Enabled = False
            oCheckList.Visible = False
        End Sub
        ''' <summary>
        ''' Leaving the list with the mouse only hides and disables it. The list stays in the
        ''' dictionary, and its checks carry over the next time it is opened.
        ''' </summary>
        Private Sub CaptureCheckListMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim oC As CheckedListBox = CType(sender, CheckedListBox)
                If oC.Enabled Then
                    CloseChecListFilter(oC)
                End If
            Catch ex As Exception
            End Try
        End Sub
        Public Property DataGridViewData() As DataGridView
            Get
                Return oDataGridViewData
            End Get
            Set(ByVal value As DataGridView)
                oDataGridViewData = value
            End Set
        End Property
        Public Property TableSource() As DataTable
            Get
                Return oTablesValues
            End Get
            Set(ByVal value As DataTable)
                oTablesValues = value
            End Set
        End Property
        Private Sub ResizeAll(ByVal e As System.EventArgs)
            Me.Height = Me.Columns(0).HeaderCell.Size.Height + Me.Rows(0).Height + SystemInformation.HorizontalScrollBarHeight + Me.Padding.Vertical
        End Sub
    End Class
    ''' <summary>
    ''' Untouched snapshot of the assigned table, used only by TableDifference.
    ''' </summary>
    Private oTableSource As System.Data.DataTable = Nothing
    ''' <summary>
    ''' Working copy that edits are written to and that dgvRows shows, either directly or through a
    ''' filtered DataView.
    ''' </summary>
    Private oTable As System.Data.DataTable = Nothing
    Private lResizeStart As Boolean = False
    ''' <summary>
    ''' Registered column descriptors keyed by table column name. Only these columns are visible and
    ''' filterable; only non-frozen ones are editable.
    ''' </summary>
    Private oListColumns As New Dictionary(Of String, clsGridOneMultiColumn)
    ''' <summary>
    ''' Set while one grid's width, display order or scroll is copied to the other, so the change
    ''' this raises on the target grid is not copied back.
    ''' </summary>
    Private lMirroringGridProperties As Boolean = False
    Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Registers a column and rebuilds both grids. Columns may be added before or after Table is
    ''' set. A name already registered makes Dictionary.Add throw.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Desc As String, ByVal Frozen As Boolean)
        Dim cgC As New clsGridOneMultiColumn(Name, Desc, Frozen)
        oListColumns.Add(Name, cgC)
        InitGridHeaders()
    End Sub
    Public Sub AddColumn(ByVal Name As String, ByVal Desc As String, ByVal Frozen As Boolean, ByVal oValues As List(Of Object))
        Dim cgC As New clsGridOneMultiColumn(Name, Desc, Frozen, oValues)
        oListColumns.Add(Name, cgC)
        InitGridHeaders()
    End Sub
    ''' <summary>
    ''' Returns a new BindingSource on each call. When any column has filter values, it wraps a
    ''' DataView whose RowFilter joins each column's IN clause with AND; otherwise it is bound to
    ''' the full working table. If the filter expression throws, the BindingSource stays on the
    ''' unfiltered table.
    ''' </summary>
    Private ReadOnly Property ViewTable() As System.Windows.Forms.BindingSource
        Get
            Dim oB As New BindingSource
            oB.DataSource = oTable
            Try
                Dim cT As String = ""
                For Each oCol As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
                    With oCol.Value
                        If .FilterCount > 0 Then
                            Dim cS As String = .FilterExpression
                            If cS.Trim <> "" Then
                                If cT.Trim <> "" Then
                                    cT += " AND "
                                End If
                                cT += cS
                            End If
                        End If
                    End With
                Next
                ' For example, filters on two columns produce A IN ('x') AND B IN ('y','z'), so a
                ' row must match one value in every filtered column.
                If cT.Trim <> "" Then
                    Dim oDvFiltered As New DataView(oTable)
                    oDvFiltered.RowFilter = cT
                    oB.DataSource = oDvFiltered
                End If
            Catch ex As Exception
            End Try
            Return oB
        End Get
    End Property
    ''' <summary>
    ''' Auto-sizes both grids to their content, then gives each column index the larger of the two
    ''' widths in both grids. The mirroring flag is held for the whole run, so each width set here
    ''' is not echoed to the other grid.
    ''' </summary>
    Private Sub ResizeColumnAtStart()
        lMirroringGridProperties = True
        Try
            dgvHeaders.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            Application.DoEvents()
            dgvRows.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            Application.DoEvents()
            ' Widest width per column index. For example, header column 2 at 80 and data column 2
            ' at 120 both end up 120.
            Dim dW As New Dictionary(Of Integer, Integer)
            For Each oC As DataGridViewColumn In dgvHeaders.Columns
                If Not dW.ContainsKey(oC.Index) Then
                    dW.Add(oC.Index, oC.Width)
                Else
                    If dW(oC.Index) < oC.Width Then
                        dW(oC.Index) = oC.Width
                    End If
                End If
            Next
            For Each oC As DataGridViewColumn In dgvRows.Columns
                If Not dW.ContainsKey(oC.Index) Then
                    dW.Add(oC.Index, oC.Width)
                Else
                    If dW(oC.Index) < oC.Width Then
                        dW(oC.Index) = oC.Width
                    End If
                End If
            Next
            For Each oC As DataGridViewColumn In dgvHeaders.Columns
                oC.Width = dW(oC.Index)
            Next
            For Each oC As DataGridViewColumn In dgvRows.Columns
                oC.Width = dW(oC.Index)
            Next
            Application.DoEvents()
        Catch ex As Exception
        End Try
        lMirroringGridProperties = False
    End Sub
    ''' <summary>
    ''' Connects grid and descriptor events to the form's handlers. It is always paired with
    ''' RemoveHandlerEventiGriglie around a rebuild, so each handler is attached only once,
    ''' including for columns registered since the last rebuild.
    ''' </summary>
    Private Sub AddHandlerEventiGriglie()
        AddHandler dgvHeaders.ColumnWidthChanged, AddressOf CaptureColumnWidthChanged
        AddHandler dgvRows.ColumnWidthChanged, AddressOf CaptureColumnWidthChanged
        AddHandler dgvHeaders.ColumnDisplayIndexChanged, AddressOf CaptureColumnDisplayIndexChanged
        AddHandler dgvRows.ColumnDisplayIndexChanged, AddressOf CaptureColumnDisplayIndexChanged
        For Each oC As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
            With oC.Value
                AddHandler .FiltersChanged, AddressOf CaptureFilterChanged
                AddHandler .ValueChanged, AddressOf CaptureValueChanged
                AddHandler .ValueTextChanged, AddressOf CaptureValueTextChanged
                AddHandler .TextHided, AddressOf CaptureValueTextHided
            End With
        Next
        AddHandler dgvRows.CellClick, AddressOf CaptureRowCellClick
        AddHandler dgvRows.SelectionChanged, AddressOf CaptureRowSelectionChanged
        AddHandler dgvHeaders.Scroll, AddressOf CaptureHeaderScroll
        AddHandler dgvRows.Scroll, AddressOf CaptureHeaderScroll
        AddHandler dgvHeaders.HeaderColumnCelClick, AddressOf CaptureHeaderCelClick
    End Sub
    ''' <summary>
    ''' Detaches everything AddHandlerEventiGriglie attached, so the rebuild in InitGridHeaders
    ''' raises none of these handlers.
    ''' </summary>
    Private Sub RemoveHandlerEventiGriglie()
        RemoveHandler dgvHeaders.ColumnWidthChanged, AddressOf CaptureColumnWidthChanged
        RemoveHandler dgvRows.ColumnWidthChanged, AddressOf CaptureColumnWidthChanged
        RemoveHandler dgvHeaders.ColumnDisplayIndexChanged, AddressOf CaptureColumnDisplayIndexChanged
        RemoveHandler dgvRows.ColumnDisplayIndexChanged, AddressOf CaptureColumnDisplayIndexChanged
        For Each oC As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
            With oC.Value
                RemoveHandler .FiltersChanged, AddressOf CaptureFilterChanged
                RemoveHandler .ValueChanged, AddressOf CaptureValueChanged
                RemoveHandler .ValueTextChanged, AddressOf CaptureValueTextChanged
                RemoveHandler .TextHided, AddressOf CaptureValueTextHided
            End With
        Next
        RemoveHandler dgvRows.CellClick, AddressOf CaptureRowCellClick
        RemoveHandler dgvRows.SelectionChanged, AddressOf CaptureRowSelectionChanged
        RemoveHandler dgvHeaders.Scroll, AddressOf CaptureHeaderScroll
        RemoveHandler dgvRows.Scroll, AddressOf CaptureHeaderScroll

        RemoveHandler dgvHeaders.HeaderColumnCelClick, AddressOf CaptureHeaderCelClick
    End Sub

    ''' <summary>
    ''' Rebuilds both grids from Table. It rebinds dgvRows to ViewTable, then creates one header
    ''' column and one header cell per table column in table order. Registered columns get their
    ''' description and Frozen flag in both grids, and their descriptor is stored as the header cell
    ''' value. All other columns are hidden in both grids. Without a table, both grids are just
    ''' cleared.
    ''' </summary>
    Private Sub InitGridHeaders()
        RemoveHandlerEventiGriglie()
        dgvRows.DataSource = Nothing
        dgvHeaders.Rows.Clear()
        dgvHeaders.Columns.Clear()
        ' The header grid needs the data grid and the working table before any filter list can be
        ' built.
        If Not Table Is Nothing Then
            dgvHeaders.DataGridViewData = dgvRows
            dgvHeaders.TableSource = Table
            dgvRows.DataSource = ViewTable
            ' The single header row collects one cell per table column. Its cell values are the
            ' descriptors the filter code reads back.
            Dim rowHeaders As New System.Windows.Forms.DataGridViewRow
            For Each oC As System.Data.DataColumn In Table.Columns
                Dim oDgvTbC As System.Windows.Forms.DataGridViewTextBoxColumn
                Dim oDgvCell As New System.Windows.Forms.DataGridViewTextBoxCell
                oDgvCell.Value = Nothing
                oDgvTbC = New System.Windows.Forms.DataGridViewTextBoxColumn
                oDgvTbC.DataPropertyName = oC.ColumnName
                ' Unregistered columns keep a Nothing cell value and no header text. They
                ' therefore paint the placeholder and are left out of the visibility menu.
                If oListColumns.ContainsKey(oDgvTbC.DataPropertyName) Then
                    Dim oCM As clsGridOneMultiColumn = oListColumns.Item(oC.ColumnName)
                    oDgvTbC.Frozen = oCM.Frozen
                    oDgvTbC.HeaderText = oCM.Desc
                    oDgvCell.Value = oCM
                Else
                    oDgvTbC.Visible = False
                End If
                rowHeaders.Cells.Add(oDgvCell)
                dgvHeaders.Columns.Add(oDgvTbC)
                ' Finds the data grid column bound to the same table column and applies the same
                ' Frozen flag, description or hiding.
                For Each oDgvRC As System.Windows.Forms.DataGridViewColumn In CType(dgvRows.Columns, DataGridViewColumnCollection)
                    If oDgvRC.DataPropertyName = oC.ColumnName Then
                        If oListColumns.ContainsKey(oDgvRC.DataPropertyName) Then
                            Dim oCM As clsGridOneMultiColumn = oListColumns.Item(oC.ColumnName)
                            oDgvRC.Frozen = oCM.Frozen
                            oDgvRC.HeaderText = oCM.Desc
                        Else
                            oDgvRC.Visible = False
                        End If
                        Exit For
                    End If
                Next
            Next
            ' The header row is added only after all columns exist, so it gets one cell per
            ' column.
            dgvHeaders.Rows.Add(rowHeaders)
        End If
        AddHandlerEventiGriglie()
    End Sub
    ''' <summary>
    ''' Shows the column visibility menu at the clicked header cell and remembers that point so menu
    ''' commands can reopen it there. It then rebuilds the items: one checkable entry per column
    ''' with non-blank header text (tagged with its DataPropertyName and checked when visible),
    ''' followed by the command entries whose tags start with "%".
    ''' </summary>
    Private Sub CaptureHeaderCelClick(ByVal DataGrivDiew As clsDatGridViewFilterMultiValue, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Try
            Dim c As Integer = e.ColumnIndex
            Dim r As Integer = e.RowIndex
            Dim rCell As Rectangle = Me.dgvHeaders.GetCellDisplayRectangle(c, r, False)
            Dim oMenuPoint As Point = Me.dgvHeaders.PointToScreen(rCell.Location)
            ' Stored because clicking a menu item closes the menu; CaptureMenuColonnaItemClick
            ' reopens it at this point.
            oLastPointContextMenuColonne = oMenuPoint
            ContextMenuColonne.Show(oMenuPoint)
            ContextMenuColonne.BringToFront()
        Catch ex As Exception
        End Try
        Me.ContextMenuColonne.Items.Clear()
        For Each oC As DataGridViewColumn In dgvHeaders.Columns
            If oC.HeaderText.Trim <> "" Then
                Dim oToolStripMenuItem As New System.Windows.Forms.ToolStripMenuItem(oC.HeaderText)
                oToolStripMenuItem.Tag = oC.DataPropertyName
                oToolStripMenuItem.Checked = oC.Visible
                AddHandler oToolStripMenuItem.Click, AddressOf CaptureMenuColonnaItemClick
                ContextMenuColonne.Items.Add(oToolStripMenuItem)
            End If
        Next
        ' Command entries are told apart from column entries only by the "%" prefix of their tags.
        Dim oToolStripMenuItemAll As New System.Windows.Forms.ToolStripMenuItem("Tutti")
        oToolStripMenuItemAll.Tag = "%ALL"
        oToolStripMenuItemAll.Checked = False
        AddHandler oToolStripMenuItemAll.Click, AddressOf CaptureMenuColonnaItemClick
        ContextMenuColonne.Items.Add(oToolStripMenuItemAll)
        Dim oToolStripMenuItemNone As New System.Windows.Forms.ToolStripMenuItem("Nessuno")
        oToolStripMenuItemNone.Tag = "%NONE"
        oToolStripMenuItemNone.Checked = False
        AddHandler oToolStripMenuItemNone.Click, AddressOf CaptureMenuColonnaItemClick
        ContextMenuColonne.Items.Add(oToolStripMenuItemNone)
        Dim oToolStripMenuItemReverse As New System.Windows.Forms.ToolStripMenuItem("Inverti")
        oToolStripMenuItemReverse.Tag = "%REVERSE"
        oToolStripMenuItemReverse.Checked = False
        AddHandler oToolStripMenuItemReverse.Click, AddressOf CaptureMenuColonnaItemClick
        ContextMenuColonne.Items.Add(oToolStripMenuItemReverse)
        Dim oToolStripMenuItemPrint As New System.Windows.Forms.ToolStripMenuItem("Stampa")
        oToolStripMenuItemPrint.Tag = "%PRINT"
        oToolStripMenuItemPrint.Checked = False
        AddHandler oToolStripMenuItemPrint.Click, AddressOf CaptureMenuColonnaItemClick
        ContextMenuColonne.Items.Add(oToolStripMenuItemPrint)
        Dim oToolStripMenuItemExit As New System.Windows.Forms.ToolStripMenuItem("Chiudi")
        oToolStripMenuItemExit.Tag = "%EXIT"
        oToolStripMenuItemExit.Checked = False
        AddHandler oToolStripMenuItemExit.Click, AddressOf CaptureMenuColonnaItemClick
        ContextMenuColonne.Items.Add(oToolStripMenuItemExit)
    End Sub
    Private oLastPointContextMenuColonne As New Point
    ''' <summary>
    ''' Handles both kinds of menu entry. A plain tag toggles that column in both grids. The "%"
    ''' commands show all columns, hide all, invert each column's visibility, or raise PrintGrid.
    ''' After a visibility change, the menu is reopened at the stored point so several columns can
    ''' be changed in a row.
    ''' </summary>
    Private Sub CaptureMenuColonnaItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
            Dim cDataPropertyName As String = oToolStripMenuItem.Tag.ToString
            ' Only the header grid is checked for the column; the data grid is assumed to have a
            ' column with the same DataPropertyName.
            If cDataPropertyName.StartsWith("%") Then
                If cDataPropertyName = "%ALL" Then
                    For Each oItem As ToolStripMenuItem In ContextMenuColonne.Items
                        If Not oItem.Tag Is Nothing AndAlso Not oItem.Tag.ToString.StartsWith("%") Then
                            Dim cTag As String = oItem.Tag.ToString
                            If Not GetColumnFromDataPropertyName(dgvHeaders, cTag) Is Nothing Then
                                GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible = True
                                GetColumnFromDataPropertyName(dgvRows, cTag).Visible = True
                                oItem.Checked = GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible
                            End If
                        End If
                    Next
                    ' Each entry's check mark is read back from the header column after the
                    ' change, so the menu matches what is shown.
                    ContextMenuColonne.Show(oLastPointContextMenuColonne)
                    ContextMenuColonne.BringToFront()
                ElseIf cDataPropertyName = "%NONE" Then
                    For Each oItem As ToolStripMenuItem In ContextMenuColonne.Items
                        If Not oItem.Tag Is Nothing AndAlso Not oItem.Tag.ToString.StartsWith("%") Then
                            Dim cTag As String = oItem.Tag.ToString
                            If Not GetColumnFromDataPropertyName(dgvHeaders, cTag) Is Nothing Then
                                GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible = False
                                GetColumnFromDataPropertyName(dgvRows, cTag).Visible = False
                                oItem.Checked = GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible
                            End If
                        End If
                    Next
                    ContextMenuColonne.Show(oLastPointContextMenuColonne)
                    ContextMenuColonne.BringToFront()
                ElseIf cDataPropertyName = "%REVERSE" Then
                    ' Each column's visibility is flipped in each grid on its own, so the grids
                    ' stay in step only when they started in step.
                    For Each oItem As ToolStripMenuItem In ContextMenuColonne.Items
                        If Not oItem.Tag Is Nothing AndAlso Not oItem.Tag.ToString.StartsWith("%") Then
                            Dim cTag As String = oItem.Tag.ToString
                            If Not GetColumnFromDataPropertyName(dgvHeaders, cTag) Is Nothing Then
                                GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible = Not GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible
                                GetColumnFromDataPropertyName(dgvRows, cTag).Visible = Not GetColumnFromDataPropertyName(dgvRows, cTag).Visible
                                oItem.Checked = GetColumnFromDataPropertyName(dgvHeaders, cTag).Visible
                            End If
                        End If
                    Next
                    ContextMenuColonne.Show(oLastPointContextMenuColonne)
                    ContextMenuColonne.BringToFront()
                ElseIf cDataPropertyName = "%PRINT" Then
                    ' "%EXIT" does nothing here, and printing is left to whoever handles
                    ' PrintGrid.
                    Print()
                ElseIf cDataPropertyName = "%EXIT" Then

                End If
            Else
                If Not GetColumnFromDataPropertyName(dgvHeaders, cDataPropertyName) Is Nothing Then
                    GetColumnFromDataPropertyName(dgvHeaders, cDataPropertyName).Visible = Not GetColumnFromDataPropertyName(dgvHeaders, cDataPropertyName).Visible
                    GetColumnFromDataPropertyName(dgvRows, cDataPropertyName).Visible = Not GetColumnFromDataPropertyName(dgvRows, cDataPropertyName).Visible
                    oToolStripMenuItem.Checked = GetColumnFromDataPropertyName(dgvHeaders, cDataPropertyName).Visible
                    ContextMenuColonne.Show(oLastPointContextMenuColonne)
                    ContextMenuColonne.BringToFront()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Linear search that returns the first column bound to the given property, or Nothing.
    ''' </summary>
    Private Function GetColumnFromDataPropertyName(ByVal oDataGridView As DataGridView, ByVal DataPropertyName As String) As DataGridViewColumn
        For Each oColumn As DataGridViewColumn In oDataGridView.Columns
            If oColumn.DataPropertyName = DataPropertyName Then
                Return oColumn
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Any filter change rebinds the data grid to a freshly filtered view built from all column
    ''' filters.
    ''' </summary>
    Private Sub CaptureFilterChanged(ByVal oCol As clsGridOneMultiColumn)
        dgvRows.DataSource = ViewTable
    End Sub
    ''' <summary>
    ''' Copies a width change to the column at the same index in the other grid. The flag stops the
    ''' echo that setting the target width raises. Failures, such as a missing column, are ignored.
    ''' </summary>
    Private Sub CaptureColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        If Not lMirroringGridProperties Then
            lMirroringGridProperties = True
            Try
                ' Matching by index relies on both grids listing the table columns in the same
                ' order.
                GetTargetMirrorGrid(CType(sender, DataGridView)).Columns(e.Column.Index).Width = e.Column.Width
            Catch ex As Exception
            End Try
            lMirroringGridProperties = False
        End If
    End Sub
    Private Sub CaptureColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        If Not lMirroringGridProperties Then
            lMirroringGridProperties = True
            Try
                GetTargetMirrorGrid(CType(sender, DataGridView)).Columns(e.Column.Index).DisplayIndex = e.Column.DisplayIndex
            Catch ex As Exception
            End Try
            lMirroringGridProperties = False
        End If
    End Sub
    ''' <summary>
    ''' Any grid not named "dgvHeaders" is treated as the data grid, so its changes go to the header
    ''' grid.
    ''' </summary>
    Private Function GetTargetMirrorGrid(ByVal SourceGrid As DataGridView) As DataGridView
        If SourceGrid.Name = "dgvHeaders" Then
            Return dgvRows
        Else
            Return dgvHeaders
        End If
    End Function
    ''' <summary>
    ''' Keeps both grids at the same horizontal offset, so the filter cells stay above their data
    ''' columns. Both grids are repainted so the header's combo look is redrawn at the new position.
    ''' </summary>
    Private Sub CaptureHeaderScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        If Not lMirroringGridProperties Then
            lMirroringGridProperties = True
            Try
                GetTargetMirrorGrid(CType(sender, DataGridView)).HorizontalScrollingOffset = CType(sender, DataGridView).HorizontalScrollingOffset
                GetTargetMirrorGrid(CType(sender, DataGridView)).Refresh()
                CType(sender, DataGridView).Refresh()
            Catch ex As Exception
            End Try
            lMirroringGridProperties = False
        End If
    End Sub
    ''' <summary>
    ''' Opens an editor over the most recently selected cell, unless that cell is in a frozen or
    ''' unregistered column. Columns with choices get the combo, pre-selected on the cell's value.
    ''' Others get the text box, pre-filled, focused and fully selected. The editor's Tag stores the
    ''' column index, which the write-back uses to pick which selected cells to update.
    ''' </summary>
    Private Sub CaptureRowSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If dgvRows.SelectedCells.Count > 0 Then
            Try
                ' x holds the row index and y the column index of the last cell in SelectedCells.
                Dim x As Integer = dgvRows.SelectedCells(dgvRows.SelectedCells.Count - 1).RowIndex
                Dim y As Integer = dgvRows.SelectedCells(dgvRows.SelectedCells.Count - 1).ColumnIndex
                If Not ColumnIsFrozen(y) Then
                    Dim oCombo As ComboBox = GetComboColumn(y)
                    If oCombo IsNot Nothing Then
                        Dim oDataGridViewTextBoxCell As DataGridViewTextBoxCell = dgvRows.Rows(x).Cells(y)
                        Dim rcV As Rectangle = dgvRows.GetCellDisplayRectangle(oDataGridViewTextBoxCell.ColumnIndex, oDataGridViewTextBoxCell.RowIndex, True)
                        oCombo.Tag = y
                        oCombo.Location = Me.PointToClient(dgvRows.PointToScreen(rcV.Location))
                        oCombo.Size = New Size(rcV.Width, Me.FindForm.Height)
                        For Each oI As Object In oCombo.Items
                            ' Combo items are strings, so Equals matches only when the cell value
                            ' is an equal string.
                            If oI.Equals(dgvRows.Rows(x).Cells(y).Value) Then
                                oCombo.SelectedItem = oI
                            End If
                        Next
                        oCombo.BringToFront()
                        oCombo.Visible = True
                        oCombo.Enabled = True
                    Else
                        Dim oTextBox As TextBox = GetTextColumn(y)
                        If oTextBox IsNot Nothing Then
                            Dim oDataGridViewTextBoxCell As DataGridViewTextBoxCell = dgvRows.Rows(x).Cells(y)
                            Dim rcV As Rectangle = dgvRows.GetCellDisplayRectangle(oDataGridViewTextBoxCell.ColumnIndex, oDataGridViewTextBoxCell.RowIndex, True)
                            oTextBox.Tag = y
                            oTextBox.Location = Me.PointToClient(dgvRows.PointToScreen(rcV.Location))
                            oTextBox.Size = New Size(rcV.Width, Me.FindForm.Height)
                            ' The text box is disabled while its text is set. Its TextChanged
                            ' handler ignores changes while disabled, so pre-filling the current
                            ' value is not written back as an edit.
                            oTextBox.Enabled = False
                            oTextBox.Text = oDataGridViewTextBoxCell.Value.ToString
                            oTextBox.BringToFront()
                            oTextBox.Visible = True
                            oTextBox.Enabled = True
                            oTextBox.Focus()
                            oTextBox.SelectAll()
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Shows the combo editor on a plain cell click, even when the selection did not change. Text
    ''' box columns are only opened through a selection change.
    ''' </summary>
    Private Sub CaptureRowCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            If Not ColumnIsFrozen(e.ColumnIndex) Then
                Dim oCombo As ComboBox = GetComboColumn(e.ColumnIndex)
                If Not oCombo Is Nothing Then
                    Dim oDataGridViewTextBoxCell As DataGridViewTextBoxCell = dgvRows.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    Dim rcV As Rectangle = dgvRows.GetCellDisplayRectangle(oDataGridViewTextBoxCell.ColumnIndex, oDataGridViewTextBoxCell.RowIndex, True)
                    oCombo.Tag = e.ColumnIndex
                    oCombo.Location = Me.PointToClient(dgvRows.PointToScreen(rcV.Location))
                    oCombo.Size = New Size(rcV.Width, Me.FindForm.Height)
                    For Each oI As Object In oCombo.Items
                        If oI.Equals(dgvRows.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                            oCombo.SelectedItem = oI
                        End If
                    Next
                    oCombo.BringToFront()
                    oCombo.Visible = True
                    oCombo.Enabled = True
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Unregistered columns and invalid indexes count as not frozen.
    ''' </summary>
    Private Function ColumnIsFrozen(ByVal Index As Integer) As Boolean
        Dim oRet As Boolean = False
        Try
            If oListColumns.ContainsKey(dgvRows.Columns.Item(Index).DataPropertyName) Then
                oRet = oListColumns(dgvRows.Columns.Item(Index).DataPropertyName).Frozen
            End If
        Catch ex As Exception
        End Try
        Return oRet
    End Function
    ''' <summary>
    ''' Returns the column's combo, creating it and parenting it to the form on first use. It
    ''' returns Nothing for unregistered columns and for columns without choices, which then fall
    ''' back to the text box.
    ''' </summary>
    Private Function GetComboColumn(ByVal Index As Integer) As ComboBox
        Dim oRet As ComboBox = Nothing
        Try
            Dim oCMF As clsGridOneMultiColumn = Nothing
            If oListColumns.ContainsKey(dgvRows.Columns.Item(Index).DataPropertyName) Then
                oCMF = oListColumns(dgvRows.Columns.Item(Index).DataPropertyName)
                If Not oCMF.Values Is Nothing AndAlso oCMF.Values.Count > 0 Then
                    If oCMF.Combo Is Nothing Then
                        oCMF.InitCombo()
                        oCMF.Combo.Parent = Me
                    End If
                    oRet = oCMF.Combo
                End If
            End If
        Catch ex As Exception
        End Try
        Return oRet
    End Function
    ''' <summary>
    ''' Returns the column's text box, creating it and parenting it to the form on first use. It
    ''' returns Nothing only for unregistered columns or invalid indexes.
    ''' </summary>
    Private Function GetTextColumn(ByVal Index As Integer) As TextBox
        Dim oRet As TextBox = Nothing
        Try
            Dim oCMF As clsGridOneMultiColumn = Nothing
            If oListColumns.ContainsKey(dgvRows.Columns.Item(Index).DataPropertyName) Then
                oCMF = oListColumns(dgvRows.Columns.Item(Index).DataPropertyName)
                If oCMF.TextBox Is Nothing Then
                    oCMF.InitTextBox()
                    oCMF.TextBox.Parent = Me
                End If
                oRet = oCMF.TextBox
            End If
        Catch ex As Exception
        End Try
        Return oRet
    End Function
    ''' <summary>
    ''' Clearing the selection after the text box closes leaves SelectedCells empty, so the
    ''' selection handler does not open an editor again.
    ''' </summary>
    Private Sub CaptureValueTextHided(ByVal oCol As clsGridOneMultiColumn, ByVal oTextBox As System.Windows.Forms.TextBox)
        Try
            dgvRows.ClearSelection()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the text box value into every working-table row that matches a selected cell in the
    ''' edited column. It runs on each keystroke. Selected cells are painted gold as they are
    ''' visited.
    ''' </summary>
    Private Sub CaptureValueTextChanged(ByVal oCol As clsGridOneMultiColumn, ByVal oTextBox As System.Windows.Forms.TextBox)
        Try
            ' TableData is the same working table the grid shows, so the row values are changed in
            ' place.
            For Each oRow As System.Data.DataRow In TableData.Rows()
                Dim CurrentKeySegment As New Generic.Dictionary(Of String, Object)
                For Each kvp As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
                    With kvp.Value
                        If .Frozen Then
                            CurrentKeySegment.Add(kvp.Key, oRow(.Name))
                        End If
                    End With
                Next kvp
                ' Loop through the selected cells. Each selected cell might be on a different column and row. Each selected cell might be on a row that matches the current key segment.

                For Each oSelectedCell As DataGridViewCell In dgvRows.SelectedCells
                    ' Assume that the row is a match if the number of cells that match the key segment equals the number of cells in the key segment. Assume it is a mismatch otherwise.
                    Dim intMatchCount As Long = 0
                    For Each kvp As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
                        With kvp.Value
                            If .Frozen Then
                                ' A frozen value matches when the table value Equals the selected
                                ' grid row's cell in the column named after it. With no frozen
                                ' columns, both counts are zero, so every table row matches any
                                ' selected cell in the edited column.
                                If CurrentKeySegment(.Name).Equals(oSelectedCell.OwningRow.Cells(.Name).Value) Then
                                    intMatchCount += 1L
                                End If
                            End If
                        End With
                    Next kvp
                    ' The column test limits the write to selected cells in the column being
                    ' edited. Tag holds the index set when the editor was opened.
                    If intMatchCount = CurrentKeySegment.Count AndAlso oSelectedCell.ColumnIndex = CInt(oTextBox.Tag) Then
                        ' Reading the column first makes a name missing from the table throw into
                        ' the outer Catch, which ends the whole update.
                        oRow(oCol.Name).GetType()
                        Dim cValue As String = ""
                        cValue = oTextBox.Text
                        ' A blank entry stores DBNull. Otherwise the plain string is tried first,
                        ' then decimal, date and boolean conversions, each only if the previous
                        ' assignment threw. If all fail, the row keeps its old value.
                        If cValue.Trim = "" Then
                            Try
                                oRow(oCol.Name) = DBNull.Value
                            Catch ex As Exception
                            End Try
                        Else
                            Try
                                oRow(oCol.Name) = cValue
                            Catch ex As Exception
                                Try
                                    oRow(oCol.Name) = CDec(cValue)
                                Catch ex1 As Exception
                                    Try
                                        oRow(oCol.Name) = CDate(cValue)
                                    Catch ex2 As Exception
                                        Try
                                            oRow(oCol.Name) = CBool(cValue)
                                        Catch ex3 As Exception
                                        End Try
                                    End Try
                                End Try
                            End Try
                        End If
                    End If
                    ' Every selected cell is painted gold on each pass, whether or not its row
                    ' matched.
                    oSelectedCell.Style.BackColor = Color.Gold
                Next oSelectedCell
            Next oRow
        Catch ex As Exception
        End Try
        ViewTable.ResetBindings(True)
    End Sub
    ''' <summary>
    ''' Same row matching and conversion as CaptureValueTextChanged, but the value comes from the
    ''' combo. Afterwards the selection is cleared in the grid of the last visited cell, so no
    ''' editor is reopened over the old cell.
    ''' </summary>
    Private Sub CaptureValueChanged(ByVal oCol As clsGridOneMultiColumn, ByVal oCombo As System.Windows.Forms.ComboBox)
        Dim oLastSelectedCell As DataGridViewCell = Nothing
        Try
            For Each oRow As System.Data.DataRow In TableData.Rows()
                Dim CurrentKeySegment As New Generic.Dictionary(Of String, Object)
                For Each kvp As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
                    With kvp.Value
                        If .Frozen Then
                            CurrentKeySegment.Add(kvp.Key, oRow(.Name))
                        End If
                    End With
                Next kvp
                ' Loop through the selected cells. Each selected cell might be on a different column and row. Each selected cell might be on a row that matches the current key segment.
                For Each oSelectedCell As DataGridViewCell In dgvRows.SelectedCells
                    ' Assume that the row is a match if the number of cells that match the key segment equals the number of cells in the key segment. Assume it is a mismatch otherwise.
                    Dim intMatchCount As Long = 0
                    For Each kvp As KeyValuePair(Of String, clsGridOneMultiColumn) In oListColumns
                        With kvp.Value
                            If .Frozen Then
                                If CurrentKeySegment(.Name).Equals(oSelectedCell.OwningRow.Cells(.Name).Value) Then
                                    intMatchCount += 1L
                                End If
                            End If
                        End With
                    Next kvp

                    If intMatchCount = CurrentKeySegment.Count AndAlso oSelectedCell.ColumnIndex = CInt(oCombo.Tag) Then
                        oRow(oCol.Name).GetType()
                        Dim cValue As String = ""
                        ' A drop-down list takes its value from the selected item; an editable
                        ' combo takes it from the typed text.
                        If oCombo.DropDownStyle = ComboBoxStyle.DropDownList Then
                            cValue = oCombo.SelectedItem
                        Else
                            cValue = oCombo.Text
                        End If
                        If cValue.Trim = "" Then
                            Try
                                oRow(oCol.Name) = DBNull.Value
                            Catch ex As Exception
                            End Try
                        Else
                            Try
                                oRow(oCol.Name) = cValue
                            Catch ex As Exception
                                Try
                                    oRow(oCol.Name) = CDec(cValue)
                                Catch ex1 As Exception
                                    Try
                                        oRow(oCol.Name) = CDate(cValue)
                                    Catch ex2 As Exception
                                        Try
                                            oRow(oCol.Name) = CBool(cValue)
                                        Catch ex3 As Exception
                                        End Try
                                    End Try
                                End Try
                            End Try
                        End If
                    End If
                    oSelectedCell.Style.BackColor = Color.Gold
                    oLastSelectedCell = oSelectedCell
                Next oSelectedCell
            Next oRow
        Catch ex As Exception
        End Try
        ViewTable.ResetBindings(True)
        ' The last visited cell is remembered only to find its grid, so nothing is cleared when no
        ' cell was selected.
        If Not oLastSelectedCell Is Nothing Then
            If Not oLastSelectedCell.DataGridView Is Nothing Then
                oLastSelectedCell.DataGridView.ClearSelection()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting Table stores two copies: one kept untouched for comparison and one for editing. The
    ''' caller's table is never changed, and the grids are rebuilt from the editable copy. Assigning
    ''' Nothing throws at value.Copy.
    ''' </summary>
    Public Property Table() As DataTable
        Get
            Return oTable
        End Get
        Set(ByVal value As DataTable)
            oTableSource = value.Copy
            oTable = value.Copy
            InitGridHeaders()
        End Set
    End Property
    ''' <summary>
    ''' Returns the working copy that carries the edits; the getter of Table returns the same
    ''' object.
    ''' </summary>
    Public ReadOnly Property TableData() As DataTable
        Get
            Return oTable
        End Get
    End Property
    ''' <summary>
    ''' Returns the rows of the edited copy that have no exactly equal row in the original snapshot,
    ''' compared on every column. This covers new rows and edited rows, not deleted ones. For
    ''' example, an original row (1, "a") edited to (1, "b") is returned, and unchanged rows are
    ''' not.
    ''' </summary>
    Public ReadOnly Property TableDifference() As System.Data.DataTable
        Get
            Dim oDS As New DataSet
            Dim oDTDifference As New DataTable("differenze")
            Dim oDTR As DataTable = oTable.Copy
            oDTR.TableName = "target"
            oDS.Tables.Add(oDTR)
            Dim oDTS As DataTable = oTableSource.Copy
            oDTS.TableName = "source"
            oDS.Tables.Add(oDTS)
            ' Both arrays are sized from the snapshot's column count. The edited copy has the same
            ' columns, since this form never adds or removes any.
            Dim parentColumns(oDTS.Columns.Count - 1) As DataColumn
            Dim childColumns(oDTS.Columns.Count - 1) As DataColumn

            For Each kcK As DataColumn In oDS.Tables(0).Columns
                parentColumns(kcK.Ordinal) = kcK
                oDTDifference.Columns.Add(kcK.ColumnName, kcK.DataType)
            Next kcK
            For Each kcK As DataColumn In oDS.Tables(1).Columns
                childColumns(kcK.Ordinal) = kcK
            Next kcK
            ' Relates the edited copy (parent) to the snapshot (child) on all columns by position.
            ' The relation is created without constraints, so duplicate or unmatched rows do not
            ' throw.
            Dim parentChildRelation As DataRelation = New DataRelation(String.Empty, parentColumns, childColumns, False)
            oDS.Relations.Add(parentChildRelation)
            oDTDifference.BeginLoadData()
            ' A parent row with no child rows has no identical original row. It is copied into the
            ' result with LoadDataRow, which accepts it as unchanged.
            For Each oRow As DataRow In oDS.Tables(0).Rows
                Dim oChildRows As DataRow() = oRow.GetChildRows(parentChildRelation)
                If oChildRows Is Nothing OrElse oChildRows.Length = 0 Then
                    oDTDifference.LoadDataRow(oRow.ItemArray, True)
                End If
            Next
            oDTDifference.EndLoadData()
            Return oDTDifference
        End Get
    End Property

    ''' <summary>
    ''' Setting DialogResult closes the form when it was shown modally; callers then read TableData
    ''' or TableDifference.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keeps the header panel tall enough for the header row whenever the form is resized.
    ''' </summary>
    Private Sub frmGridEditDataTable_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        AdjustSizeHeaders()
    End Sub
    Private Sub frmGridEditDataTable_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        AdjustSizeHeaders()
        ResizeColumnAtStart()
    End Sub
    ''' <summary>
    ''' Minimum panel height is the column header height plus the filter row height plus a
    ''' horizontal scrollbar height plus the panel padding. Before any columns or rows exist, the
    ''' indexing throws and the size stays as it was.
    ''' </summary>
    Private Sub AdjustSizeHeaders()
        Try
            pnlGridHeaders.MinimumSize = New Size(0, (dgvHeaders.Columns(0).HeaderCell.Size.Height + dgvHeaders.Rows(0).Height + SystemInformation.HorizontalScrollBarHeight) + pnlGridHeaders.Padding.Vertical)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Printing itself is left to the PrintGrid handler, which receives the data grid as it is
    ''' currently shown, with hidden columns and any filter applied.
    ''' </summary>
    Public Sub [Print]()
        RaiseEvent PrintGrid(dgvRows)
    End Sub
End Class
