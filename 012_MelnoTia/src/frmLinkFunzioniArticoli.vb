' Lets the user view and change which article functions are linked to each active article, shown
' as a matrix of articles against function codes. Two grids share one column layout: dgvFilter
' holds a single filter row whose hidden cells keep CheckedListBox objects with the chosen filter
' values and whose visible cells show a text summary, while dgvDati holds one row per article
' loaded by a query built at run time. Hovering a filter cell opens a floating checked list that
' writes back into those hidden lists, and SetFilter then hides rows that do not match. Selecting
' data cells in a function column places the cmbMod combo over them; a change runs the function's
' link or unlink action at once, while the link table itself is written only when OK is pressed.
Imports ClassiArticolo
Imports Priradex.Data

Public Class frmLinkFunzioniArticoli
    Inherits ClassiInterfaccia.frmBase

#Region "Local Variables"
    ''' <summary>
    ''' Database connection passed to the constructor and used for every query, for the link and
    ''' unlink actions, and for the final save.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' The single floating checked list shown under a filter cell; it is filled, shown and emptied
    ''' again as the mouse moves, rather than one list being kept per column.
    ''' </summary>
    Private oCheckedListBoxFilter As CheckedListBox

    ''' <summary>
    ''' Describes one filterable visible column: ColName is the visible summary column and
    ''' ListColName is the hidden column whose filter-row cell holds the CheckedListBox with the
    ''' chosen values.
    ''' </summary>
    Private Class clsItemFilter
        Public ColName As String = ""
        Public ListColName As String = ""


        Public Sub New(ColName As String, ListColName As String)
            Me.ColName = ColName
            Me.ListColName = ListColName
        End Sub
    End Class
    ''' <summary>
    ''' One entry of a filter list; ParentValue holds the category description for article entries
    ''' and is empty for categories and for the NO/SI entries.
    ''' </summary>
    Private Class clsItemComboFilter
        Public Value As String = ""
        Public ParentValue As String = ""

        Public Sub New(Value As String, ParentValue As String)
            Me.Value = Value
            Me.ParentValue = ParentValue
        End Sub

        ''' <summary>
        ''' CheckedListBox shows items through ToString, and CaptureFilterItemCheckChange matches
        ''' popup items to source items by this text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Value
        End Function

    End Class

    ''' <summary>
    ''' Maps each visible filterable column name (CATEGORIA, ARTICOLO and every DES_IDFUNZIONE_
    ''' column) to its clsItemFilter; being a SortedList, SetFilter walks it in key order.
    ''' </summary>
    Private oColFilterValues As New SortedList


#End Region

#Region "Constructor"

    ''' <summary>
    ''' The connection must be open and usable before the form is shown, because OnShown runs every
    ''' query.
    ''' </summary>
    Public Sub New(Connection As Priradex.Data.IConnection)
        InitializeComponent()
        oConnection = Connection
    End Sub

#End Region

#Region "Interface events handlers"

    ''' <summary>
    ''' Grids are built only once the form is shown, so the header heights measured in
    ''' RefreshHeaderPanelHeight come from laid-out controls.
    ''' </summary>
    Protected Overrides Sub OnShown(e As System.EventArgs)
        MyBase.OnShown(e)
        Call InitForm()
    End Sub

#End Region

#Region "Private procedure"

    ''' <summary>
    ''' Order matters: InitGridDati copies its columns from dgvFilter, so the filter grid has to
    ''' exist first.
    ''' </summary>
    Private Sub InitForm()
        Call InitGridFilter()
        Call InitGridDati()
        Call InitEditControls()
    End Sub

    ''' <summary>
    ''' The combo starts hidden and disabled; its NO/SI items match the values the data query
    ''' returns, so OpenEdit can preselect the current value by prefix.
    ''' </summary>
    Private Sub InitEditControls()
        cmbMod.Enabled = False
        cmbMod.Visible = False
        cmbMod.Items.Clear()
        cmbMod.Items.Add("NO")
        cmbMod.Items.Add("SI")

        ' The handler ignores changes while cmbMod is disabled, which lets OpenEdit set
        ' SelectedItem without starting a link or unlink.
        AddHandler cmbMod.SelectedValueChanged, AddressOf CaptureCmbModValueChanged
    End Sub

    ''' <summary>
    ''' Builds the column layout shared by both grids and the single filter row; CATEGORIA and
    ''' ARTICOLO sit after the two hidden ID columns, followed by one VAL/DES pair per function
    ''' code.
    ''' </summary>
    Private Sub InitGridFilter()
        Dim sSQL As String = ""
        Dim oRecordSet As IRecordSet
        Dim oColType As DataGridViewTextBoxColumn

        ' Clearing both collections lets this run on a fresh grid; oColFilterValues is not
        ' cleared, so a second call would hit duplicate keys in SortedList.Add.
        dgvFilter.Rows.Clear()
        dgvFilter.Columns.Clear()

        'Setup Columns
        oColType = New DataGridViewTextBoxColumn()
        ' Hidden column whose filter-row cell stores the master category CheckedListBox rather
        ' than a displayed value.
        oColType.Name = "IDCATEGORIA"
        oColType.Visible = False
        dgvFilter.Columns.Add(oColType)

        oColType = New DataGridViewTextBoxColumn()
        ' Hidden column whose filter-row cell stores the master article CheckedListBox.
        oColType.Name = "IDARTICOLO"
        oColType.Visible = False
        dgvFilter.Columns.Add(oColType)

        oColType = New DataGridViewTextBoxColumn()
        oColType.Name = "CATEGORIA"
        oColType.HeaderText = "Categoria"
        oColType.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColType.Visible = True
        oColType.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        dgvFilter.Columns.Add(oColType)
        oColFilterValues.Add(oColType.Name, New clsItemFilter("CATEGORIA", "IDCATEGORIA"))


        oColType = New DataGridViewTextBoxColumn()
        oColType.Name = "ARTICOLO"
        oColType.HeaderText = "Articolo"
        oColType.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColType.Visible = True
        oColType.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        dgvFilter.Columns.Add(oColType)
        oColFilterValues.Add(oColType.Name, New clsItemFilter("ARTICOLO", "IDARTICOLO"))

        ' One pair of columns per function code, ordered by IDFUNZIONE: VAL_IDFUNZIONE_n is hidden
        ' and keeps the stored NO/SI value, and DES_IDFUNZIONE_n right after it is the visible,
        ' editable one. Code elsewhere reaches one from the other by column index plus or minus
        ' one, so the pair must stay adjacent in this order.
        sSQL = "select IDFUNZIONE, DESCR from FUNZIONI_ARTICOLI_CODE order by IDFUNZIONE"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        While Not oRecordSet.EOF
            Dim lIDFUNZIONE As Int64 = CLng(oRecordSet.Fields("idfunzione").Value)
            oColType = New DataGridViewTextBoxColumn()
            oColType.Name = "VAL_IDFUNZIONE_" & lIDFUNZIONE.ToString
            oColType.HeaderText = oRecordSet.Fields("descr").Value.ToString()
            oColType.Visible = False
            oColType.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColType.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Function descriptions can be long, so header text wraps, and
            ' RefreshHeaderPanelHeight sizes the panel to the tallest header.
            oColType.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvFilter.Columns.Add(oColType)

            oColType = New DataGridViewTextBoxColumn()
            oColType.Name = "DES_IDFUNZIONE_" & lIDFUNZIONE.ToString
            oColType.HeaderText = oRecordSet.Fields("descr").Value.ToString()
            oColType.Visible = True
            oColType.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColType.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColType.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvFilter.Columns.Add(oColType)
            ' For function 7 this registers key DES_IDFUNZIONE_7 with list column
            ' VAL_IDFUNZIONE_7, so the NO/SI choices for that function live in the hidden VAL cell
            ' of the filter row.
            oColFilterValues.Add(oColType.Name, New clsItemFilter("DES_IDFUNZIONE_" & lIDFUNZIONE.ToString, "VAL_IDFUNZIONE_" & lIDFUNZIONE.ToString))

            oRecordSet.MoveNext()
        End While
        oRecordSet.Close()

        'Setup Cell Filtro
        Dim oRow As New DataGridViewRow()
        Dim oCel As DataGridViewTextBoxCell
        ' Every column added above is a DataGridViewTextBoxColumn, so this typed loop variable
        ' fits all of them.
        For Each oColType In dgvFilter.Columns
            oCel = New DataGridViewTextBoxCell()

            If oColType.Name = "IDCATEGORIA" Then
                ' The cell value is a CheckedListBox object in a hidden column; it is never drawn
                ' and only serves as the stored state of the category filter.
                oCel.Value = New CheckedListBox()
                CType(oCel.Value, CheckedListBox).CheckOnClick = True
                sSQL = "select DESCR from CATEGORIA_ARTICOLI order by DESCR"
                oRecordSet = oConnection.ExecuteQuery(sSQL)
                While Not oRecordSet.EOF
                    ' Category entries carry no parent, so ParentValue stays empty.
                    CType(oCel.Value, CheckedListBox).Items.Add(New clsItemComboFilter(oRecordSet.Fields("descr").Value.ToString, ""))
                    oRecordSet.MoveNext()
                End While
                oRecordSet.Close()
            ElseIf oColType.Name = "IDARTICOLO" Then
                oCel.Value = New CheckedListBox()
                CType(oCel.Value, CheckedListBox).CheckOnClick = True
                ' Only articles with IDSTATO = 0 are listed, the same condition the data query
                ' uses, so the article filter offers exactly the articles that can appear as rows.
                sSQL = "select CATEGORIA_ARTICOLI.DESCR AS CATEGORIA, ARTICOLI.DESCR AS ARTICOLO from CATEGORIA_ARTICOLI, ARTICOLI where ARTICOLI.IDSTATO = 0 AND ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA order by ARTICOLI.DESCR"
                oRecordSet = oConnection.ExecuteQuery(sSQL)
                While Not oRecordSet.EOF
                    ' The article's category description is kept as ParentValue, so the article
                    ' popup can list only articles whose category passes the category filter.
                    CType(oCel.Value, CheckedListBox).Items.Add(New clsItemComboFilter(oRecordSet.Fields("articolo").Value.ToString, oRecordSet.Fields("categoria").Value.ToString))
                    oRecordSet.MoveNext()
                End While
                oRecordSet.Close()
            ElseIf oColType.Name = "CATEGORIA" Then
                ' Visible summary cells start with the placeholder text that SetFilter writes back
                ' whenever nothing is checked.
                oCel.Value = "Tutti"
            ElseIf oColType.Name = "ARTICOLO" Then
                oCel.Value = "Tutti"
            ElseIf oColType.Name.StartsWith("VAL_IDFUNZIONE_") Then
                oCel.Value = New CheckedListBox()
                CType(oCel.Value, CheckedListBox).CheckOnClick = True
                ' Function filters offer the two values the data query produces, and matching in
                ' SetFilter is by prefix of these texts.
                CType(oCel.Value, CheckedListBox).Items.Add(New clsItemComboFilter("NO", ""))
                CType(oCel.Value, CheckedListBox).Items.Add(New clsItemComboFilter("SI", ""))
            ElseIf oColType.Name.StartsWith("DES_IDFUNZIONE_") Then
                oCel.Value = "Tutti"

            End If
            oRow.Cells.Add(oCel)
        Next
        dgvFilter.Rows.Add(oRow)

        ' Keeps the data grid's column widths and horizontal scroll in step with the filter row,
        ' and drives the hover popup and the edit combo.
        AddHandler dgvFilter.ColumnWidthChanged, AddressOf CaptureHeaderColSizeChanged
        AddHandler dgvFilter.CellMouseMove, AddressOf CaptureFilterMouseMove
        AddHandler dgvDati.CellMouseMove, AddressOf CaptureDatiMouseMove
        AddHandler dgvDati.Scroll, AddressOf CaptureDatiScroll
    End Sub

    ''' <summary>
    ''' Loads one row per active article, with category, article and a NO/SI value pair for every
    ''' function column set up in InitGridFilter.
    ''' </summary>
    Private Sub InitGridDati()
        Dim oRecordSet As IRecordSet
        Dim oColType As DataGridViewTextBoxColumn

        dgvDati.Rows.Clear()
        dgvDati.Columns.Clear()
        ' Rows are as tall as the combo so that cmbMod, placed over a cell, covers it exactly.
        dgvDati.RowTemplate.Height = cmbMod.Height

        For Each oColSrc As DataGridViewColumn In dgvFilter.Columns
            oColType = New DataGridViewTextBoxColumn()
            oColType.Name = oColSrc.Name
            oColType.HeaderText = oColSrc.HeaderText
            oColType.Visible = oColSrc.Visible
            oColType.CellTemplate.Style.Alignment = oColSrc.CellTemplate.Style.Alignment
            oColType.HeaderCell.Style.Alignment = oColSrc.HeaderCell.Style.Alignment
            oColType.HeaderCell.Style.WrapMode = oColSrc.HeaderCell.Style.WrapMode
            ' Category and article columns fit their contents, while function columns get a fixed
            ' width of 190 so wrapped headers stay readable.
            If oColType.Visible Then
                If oColType.Name = "CATEGORIA" OrElse oColType.Name = "ARTICOLO" Then
                    oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Else
                    oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    oColType.Width = 190
                End If
            Else
                oColType.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            End If
            dgvDati.Columns.Add(oColType)
        Next

        ' Column aliases in the query equal the grid column names, so the read loop below can
        ' fetch each cell by Fields(column name); each grid column needs a field of the same name.
        Dim oString As New System.Text.StringBuilder
        oString.Append("select ")
        oString.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
        oString.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
        oString.Append(" ARTICOLI.IDARTICOLO,")
        oString.Append(" ARTICOLI.DESCR AS ARTICOLO")

        For Each oField As DataGridViewTextBoxColumn In dgvDati.Columns
            If oField.Name.StartsWith("VAL_IDFUNZIONE_") Then
                Dim sIDFUNZIONE As String = oField.Name.Replace("VAL_IDFUNZIONE_", "")

                ' For function 7 this adds TAB_IDFUNZIONE_7.VAL_IDFUNZIONE_7 and
                ' TAB_IDFUNZIONE_7.DES_IDFUNZIONE_7 to the select list.
                oString.Append(", TAB_IDFUNZIONE_" & sIDFUNZIONE & ".VAL_IDFUNZIONE_" & sIDFUNZIONE)
                oString.Append(", TAB_IDFUNZIONE_" & sIDFUNZIONE & ".DES_IDFUNZIONE_" & sIDFUNZIONE)

            End If
        Next

        oString.Append(" from CATEGORIA_ARTICOLI, ARTICOLI")

        For Each oField As DataGridViewTextBoxColumn In dgvDati.Columns
            If oField.Name.StartsWith("VAL_IDFUNZIONE_") Then
                Dim sIDFUNZIONE As String = oField.Name.Replace("VAL_IDFUNZIONE_", "")
                ' Per function, an inline view gives one row per active article; the outer join
                ' marked (+) keeps articles without a link, and DECODE turns the missing
                ' IDFUNZIONE into 'NO' and a present one into 'SI'. The %IDFUNZIONE% placeholder
                ' is replaced with the numeric id taken from the column name.
                Dim sSelect As String = (", (SELECT ARTICOLI.IDARTICOLO, %IDFUNZIONE% AS IDFUNZIONE, DECODE(FUNZIONI_ARTICOLI_LINK.IDFUNZIONE,NULL,'NO','SI') AS VAL_IDFUNZIONE_%IDFUNZIONE%, DECODE(FUNZIONI_ARTICOLI_LINK.IDFUNZIONE,NULL,'NO','SI') AS DES_IDFUNZIONE_%IDFUNZIONE%" & _
                    "    FROM ARTICOLI, (SELECT IDARTICOLO, IDFUNZIONE FROM FUNZIONI_ARTICOLI_LINK WHERE IDFUNZIONE = %IDFUNZIONE%) FUNZIONI_ARTICOLI_LINK" & _
                    "    WHERE ARTICOLI.IDSTATO = 0 AND ARTICOLI.IDARTICOLO = FUNZIONI_ARTICOLI_LINK.IDARTICOLO(+)) TAB_IDFUNZIONE_%IDFUNZIONE%").Replace("%IDFUNZIONE%", sIDFUNZIONE)

                oString.Append(sSelect)

            End If
        Next

        oString.Append(" where")
        oString.Append(" ARTICOLI.IDSTATO = 0")
        oString.Append(" and")
        oString.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
        For Each oField As DataGridViewTextBoxColumn In dgvDati.Columns
            If oField.Name.StartsWith("VAL_IDFUNZIONE_") Then
                Dim sIDFUNZIONE As String = oField.Name.Replace("VAL_IDFUNZIONE_", "")
                ' Joins each inline view to the article by IDARTICOLO, so every article row gets
                ' exactly one value per function.
                oString.Append(" and ARTICOLI.IDARTICOLO = TAB_IDFUNZIONE_" & sIDFUNZIONE & ".IDARTICOLO")

            End If
        Next
        oString.Append(" order by CATEGORIA_ARTICOLI.DESCR, ARTICOLI.DESCR")

        oRecordSet = oConnection.ExecuteQuery(oString.ToString())
        While Not oRecordSet.EOF
            Dim oRow As New DataGridViewRow()
            Dim oCel As DataGridViewTextBoxCell

            For Each oColType In dgvDati.Columns
                oCel = New DataGridViewTextBoxCell()
                ' Every grid column, hidden ones included, is filled from the field of the same
                ' name.
                oCel.Value = oRecordSet.Fields(oColType.Name).Value
                oRow.Cells.Add(oCel)
            Next
            dgvDati.Rows.Add(oRow)
            oRecordSet.MoveNext()
        End While
        oRecordSet.Close()

        'Set size of Column
        For Each oColFilter As DataGridViewTextBoxColumn In dgvFilter.Columns
            ' Filter columns take the widths the data grid worked out, so both grids line up; the
            ' data columns then drop their own AllCells mode and follow the grid-wide setting.
            oColFilter.Width = dgvDati.Columns(oColFilter.Name).Width
            dgvDati.Columns(oColFilter.Name).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Next


        ' The SelectionChanged handler is attached only after the rows are loaded, so loading does
        ' not open the edit combo.
        RefreshHeaderPanelHeight()
        AddHandler dgvDati.SelectionChanged, AddressOf CaptureGridDatiSelect
    End Sub

    ''' <summary>
    ''' Sizes pnlHeader to hold the tallest (possibly wrapped) filter header plus the single filter
    ''' row. Refresh and DoEvents come first so header sizes reflect the current widths.
    ''' </summary>
    Private Sub RefreshHeaderPanelHeight()
        Dim fMaxHeight As Single = -1
        dgvFilter.Refresh()
        Application.DoEvents()


        ' fMaxHeight starts at -1, so the first column always sets it and later columns replace it
        ' only when taller.
        For Each oColFilter As DataGridViewColumn In dgvFilter.Columns
            If fMaxHeight <> -1 Then
                If oColFilter.HeaderCell.Size.Height <= fMaxHeight Then
                    Continue For
                End If
            End If
            fMaxHeight = oColFilter.HeaderCell.Size.Height
        Next

        ' With vertical padding 6, a 3D border height of 2, a border height of 1, a tallest header
        ' of 40 and a filter row of 22, the panel gets 6 + 2 + 2 + 1 + 40 + 22 = 73.
        pnlHeader.Height = pnlHeader.Padding.Vertical + SystemInformation.Border3DSize.Height + SystemInformation.BorderSize.Height * 2 + 1 + fMaxHeight + dgvFilter.Rows(0).Height
    End Sub

    Private Sub CaptureHeaderColSizeChanged(sender As Object, e As DataGridViewColumnEventArgs)
        ' Both grids have the same column names, so a resize in the filter row is copied by name;
        ' wrapped header text may change height, hence the panel is resized again.
        dgvDati.Columns(e.Column.Name).Width = e.Column.Width
        RefreshHeaderPanelHeight()
    End Sub

    Private Sub CaptureDatiScroll(sender As Object, e As ScrollEventArgs)
        CloseEdit()
        ' The data grid is the one the user scrolls; the filter row copies its horizontal offset
        ' so its columns stay above the data columns.
        dgvFilter.HorizontalScrollingOffset = dgvDati.HorizontalScrollingOffset
    End Sub
    ''' <summary>
    ''' Moving over the data grid hides and empties the filter popup and detaches its handlers; if
    ''' no popup exists yet, one is created so the field is no longer Nothing afterwards.
    ''' </summary>
    Private Sub CaptureDatiMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        If oCheckedListBoxFilter IsNot Nothing Then
            oCheckedListBoxFilter.Enabled = False
            oCheckedListBoxFilter.Visible = False
            oCheckedListBoxFilter.Items.Clear()
            RemoveHandler oCheckedListBoxFilter.ItemCheck, AddressOf CaptureFilterItemCheckChange
            RemoveHandler oCheckedListBoxFilter.MouseLeave, AddressOf CaptureFilterMouseLeave
            oCheckedListBoxFilter.Tag = Nothing
            Me.Controls.Remove(oCheckedListBoxFilter)
        Else
            oCheckedListBoxFilter = New CheckedListBox()
        End If
    End Sub
    ''' <summary>
    ''' Moving over the filter row closes the edit combo, clears the data selection and rebuilds the
    ''' popup for the cell under the mouse. The popup is first reset exactly as in
    ''' CaptureDatiMouseMove, so handlers are attached once per showing.
    ''' </summary>
    Private Sub CaptureFilterMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        CloseEdit()

        dgvDati.ClearSelection()
        If oCheckedListBoxFilter IsNot Nothing Then
            oCheckedListBoxFilter.Enabled = False
            oCheckedListBoxFilter.Visible = False
            oCheckedListBoxFilter.Items.Clear()
            RemoveHandler oCheckedListBoxFilter.ItemCheck, AddressOf CaptureFilterItemCheckChange
            RemoveHandler oCheckedListBoxFilter.MouseLeave, AddressOf CaptureFilterMouseLeave
            oCheckedListBoxFilter.Tag = Nothing
            Me.Controls.Remove(oCheckedListBoxFilter)
        Else
            oCheckedListBoxFilter = New CheckedListBox()
        End If

        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Try
                Dim sColName As String = dgvFilter.Columns(e.ColumnIndex).Name

                ' Only columns in oColFilterValues get a popup; the hidden list columns and ID
                ' columns are skipped.
                If oColFilterValues.ContainsKey(sColName) Then
                    Dim oFilter As clsItemFilter = CType(oColFilterValues(sColName), clsItemFilter)
                    Dim oCheckBoxSrc As CheckedListBox
                    If sColName = "CATEGORIA" Then
                        oCheckBoxSrc = CType(dgvFilter.Rows(0).Cells(oFilter.ListColName).Value, CheckedListBox)
                        For Each oItem As clsItemComboFilter In oCheckBoxSrc.Items
                            ' The popup receives the same item objects as the master list, and
                            ' clsItemComboFilter does not override Equals, so
                            ' CheckedItems.Contains compares by reference to copy each check
                            ' state.
                            oCheckedListBoxFilter.Items.Add(oItem, oCheckBoxSrc.CheckedItems.Contains(oItem))
                        Next
                    ElseIf sColName = "ARTICOLO" Then
                        oCheckBoxSrc = CType(dgvFilter.Rows(0).Cells(oFilter.ListColName).Value, CheckedListBox)
                        For Each oItem As clsItemComboFilter In oCheckBoxSrc.Items
                            ' Only articles whose category passes the current category filter are
                            ' offered; with no category checked, CheckFilterCategoria returns True
                            ' and all articles are listed.
                            If CheckFilterCategoria(oItem.ParentValue) Then
                                oCheckedListBoxFilter.Items.Add(oItem, oCheckBoxSrc.CheckedItems.Contains(oItem))
                            End If
                        Next
                    ElseIf sColName.StartsWith("DES_IDFUNZIONE_") Then
                        ' The master NO/SI list sits in the hidden VAL column immediately to the
                        ' left of the hovered DES column.
                        oCheckBoxSrc = CType(dgvFilter.Rows(0).Cells(e.ColumnIndex - 1).Value, CheckedListBox)
                        For Each oItem As clsItemComboFilter In oCheckBoxSrc.Items
                            oCheckedListBoxFilter.Items.Add(oItem, oCheckBoxSrc.CheckedItems.Contains(oItem))
                        Next

                    End If

                    ' The Tag lets CaptureFilterItemCheckChange find which master list to update.
                    oCheckedListBoxFilter.Tag = oFilter

                    If Me.Controls.Contains(oCheckedListBoxFilter) = False Then
                        Me.Controls.Add(oCheckedListBoxFilter)
                    End If

                    Dim oCelBounds As Rectangle = dgvFilter.GetCellDisplayRectangle(dgvFilter.Columns(sColName).Index, 0, False)

                    oCheckedListBoxFilter.CheckOnClick = True
                    ' Positioned in form coordinates just under the filter cell: header panel top,
                    ' plus grid top, plus header height, plus the cell's Y within the grid and a
                    ' border allowance.
                    oCheckedListBoxFilter.Location = New System.Drawing.Point(oCelBounds.X, pnlHeader.Top + dgvFilter.Top + dgvFilter.Columns(sColName).HeaderCell.Size.Height + 1 + oCelBounds.Y + SystemInformation.Border3DSize.Height * 4)
                    oCheckedListBoxFilter.Width = oCelBounds.Width
                    ' First stretched to the bottom of the form's client area, then shrunk below
                    ' if the items need less room.
                    oCheckedListBoxFilter.Height = ClientRectangle.Height - oCheckedListBoxFilter.Top - 1


                    Dim fSingleItemHeight As Single = 0

                    If oCheckedListBoxFilter.Items IsNot Nothing AndAlso oCheckedListBoxFilter.Items.Count > 0 Then
                        fSingleItemHeight = oCheckedListBoxFilter.GetItemHeight(0)
                        ' Room is left for one extra item; with items 16 pixels high and 2
                        ' entries, the list becomes 48 pixels tall whenever that is less than the
                        ' stretched height.
                        If fSingleItemHeight * (oCheckedListBoxFilter.Items.Count + 1) < oCheckedListBoxFilter.Height Then
                            oCheckedListBoxFilter.Height = fSingleItemHeight * (oCheckedListBoxFilter.Items.Count + 1)
                        End If
                    End If

                    oCheckedListBoxFilter.BringToFront()
                    oCheckedListBoxFilter.Visible = True

                    ' Handlers are attached only after the list is filled and before it is
                    ' enabled, so filling it never reaches CaptureFilterItemCheckChange.
                    AddHandler oCheckedListBoxFilter.ItemCheck, AddressOf CaptureFilterItemCheckChange
                    AddHandler oCheckedListBoxFilter.MouseLeave, AddressOf CaptureFilterMouseLeave
                    oCheckedListBoxFilter.Enabled = True

                End If
            Catch ex As Exception

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Leaving the popup discards it the same way the mouse-move handlers do; the filter state
    ''' itself stays in the master lists.
    ''' </summary>
    Private Sub CaptureFilterMouseLeave(sender As Object, e As EventArgs)
        If oCheckedListBoxFilter IsNot Nothing Then
            oCheckedListBoxFilter.Enabled = False
            oCheckedListBoxFilter.Visible = False
            oCheckedListBoxFilter.Items.Clear()
            RemoveHandler oCheckedListBoxFilter.ItemCheck, AddressOf CaptureFilterItemCheckChange
            RemoveHandler oCheckedListBoxFilter.MouseLeave, AddressOf CaptureFilterMouseLeave
            oCheckedListBoxFilter.Tag = Nothing
            Me.Controls.Remove(oCheckedListBoxFilter)
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the popup's own state changes, so the new state is taken from
    ''' e.NewValue and copied to the master list before SetFilter is run.
    ''' </summary>
    Private Sub CaptureFilterItemCheckChange(sender As Object, e As ItemCheckEventArgs)
        If oCheckedListBoxFilter.Enabled AndAlso oCheckedListBoxFilter.Tag IsNot Nothing Then
            Try
                Dim oFilter As clsItemFilter = CType(oCheckedListBoxFilter.Tag, clsItemFilter)
                Dim oCheckBoxSrc As CheckedListBox = CType(dgvFilter.Rows(0).Cells(oFilter.ListColName).Value, CheckedListBox)
                Dim nPosItem As Integer = -1
                Dim nCountPos As Integer = 0

                For Each oItem As clsItemComboFilter In oCheckBoxSrc.Items
                    ' The master item is found by its text; if two items share the same text, the
                    ' first one in the master list is the one updated.
                    If oItem.Value = oCheckedListBoxFilter.Items(e.Index).ToString Then
                        nPosItem = nCountPos
                        Exit For
                    End If
                    nCountPos += 1
                Next

                If nPosItem >= 0 Then
                    oCheckBoxSrc.SetItemCheckState(nPosItem, e.NewValue)
                End If
                ' The master list now holds the new state, so summaries and row visibility are
                ' recalculated straight away.
                Call SetFilter()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' First rewrites the visible summary cells from the master lists, then shows or hides each
    ''' data row by testing every filter that has at least one value checked.
    ''' </summary>
    Private Sub SetFilter()
        Try
            Dim oCheckBox As CheckedListBox = CType(dgvFilter.Rows(0).Cells("IDCATEGORIA").Value, CheckedListBox)

            ' No checked category means no category filter; otherwise the summary joins the
            ' checked values, for example checking A and then B gives "A, B".
            If oCheckBox.CheckedItems.Count = 0 Then
                dgvFilter.Rows(0).Cells("CATEGORIA").Value = "Tutti"
            Else
                Dim sTextVal As String = ""
                For Each oItem As clsItemComboFilter In oCheckBox.CheckedItems
                    sTextVal = sTextVal & IIf(sTextVal.Trim = "", "", ", ") & oItem.Value
                Next

                dgvFilter.Rows(0).Cells("CATEGORIA").Value = sTextVal
            End If

            oCheckBox = CType(dgvFilter.Rows(0).Cells("IDARTICOLO").Value, CheckedListBox)

            If oCheckBox.CheckedItems.Count = 0 Then
                dgvFilter.Rows(0).Cells("ARTICOLO").Value = "Tutti"
            Else
                Dim sTextVal As String = ""
                For Each oItem As clsItemComboFilter In oCheckBox.CheckedItems
                    sTextVal = sTextVal & IIf(sTextVal.Trim = "", "", ", ") & oItem.Value
                Next

                dgvFilter.Rows(0).Cells("ARTICOLO").Value = sTextVal
            End If

            For Each oCol As DataGridViewCell In dgvFilter.Rows(0).Cells
                If dgvFilter.Columns(oCol.ColumnIndex).Name.StartsWith("VAL_IDFUNZIONE_") Then
                    oCheckBox = CType(oCol.Value, CheckedListBox)
                    If oCheckBox.CheckedItems.Count = 0 Then
                        ' The summary for a function is written into the DES column right after
                        ' its hidden VAL list column.
                        dgvFilter.Rows(0).Cells(oCol.ColumnIndex + 1).Value = "Tutti"
                    Else
                        Dim sTextVal As String = ""
                        For Each oItem As clsItemComboFilter In oCheckBox.CheckedItems
                            sTextVal = sTextVal & IIf(sTextVal.Trim = "", "", ", ") & oItem.Value
                        Next

                        dgvFilter.Rows(0).Cells(oCol.ColumnIndex + 1).Value = sTextVal
                    End If
                End If
            Next

        Catch ex As Exception

        End Try


        ' A row stays visible only if all active filters accept it; the inner loop stops at the
        ' first filter that rejects it.
        For Each oRow As DataGridViewRow In dgvDati.Rows
            Dim bCheck As Boolean = True
            For Each oSortCol As DictionaryEntry In oColFilterValues
                Dim oFilter As clsItemFilter = CType(oSortCol.Value, clsItemFilter)
                If CType(dgvFilter.Rows(0).Cells(oFilter.ListColName).Value, CheckedListBox).CheckedItems.Count > 0 Then
                    If oFilter.ColName = "CATEGORIA" Then
                        ' A filter with no checked values is skipped by the count test above, so
                        ' it never hides a row.
                        bCheck = CheckFilterCategoria(oRow.Cells("CATEGORIA").Value.ToString)
                    ElseIf oFilter.ColName = "ARTICOLO" Then
                        ' The article test also applies the category filter, so an article passes
                        ' only if its category is accepted too.
                        bCheck = CheckFilterArticolo(oRow.Cells("CATEGORIA").Value.ToString, oRow.Cells("ARTICOLO").Value.ToString)
                    ElseIf oFilter.ColName.StartsWith("DES_IDFUNZIONE_") Then
                        If CType(dgvFilter.Rows(0).Cells(oFilter.ListColName).Value, CheckedListBox).CheckedItems.Count = 0 Then
                            bCheck = True
                        Else
                            Dim bValSearch As Boolean = False
                            For Each oItem As clsItemComboFilter In CType(dgvFilter.Rows(0).Cells(oFilter.ListColName).Value, CheckedListBox).CheckedItems
                                ' The displayed value is compared by prefix with each checked
                                ' NO/SI entry; one match is enough.
                                If oRow.Cells(oFilter.ColName).Value.ToString.StartsWith(oItem.Value) Then
                                    bValSearch = True
                                    Exit For
                                End If
                            Next
                            bCheck = bValSearch
                        End If
                    End If
                    If bCheck = False Then
                        Exit For
                    End If
                End If
            Next
            oRow.Visible = bCheck
        Next

    End Sub


    ''' <summary>
    ''' Returns True when no category is checked or when Categoria equals one of the checked ones;
    ''' any exception also gives True, so the row is not hidden.
    ''' </summary>
    Private Function CheckFilterCategoria(Categoria As String) As Boolean
        Dim bCheck As Boolean = True
        Dim oCheckBox As CheckedListBox
        Try
            oCheckBox = CType(dgvFilter.Rows(0).Cells("IDCATEGORIA").Value, CheckedListBox)
            If oCheckBox.CheckedItems.Count > 0 Then
                bCheck = False
                For Each oItem As clsItemComboFilter In oCheckBox.CheckedItems
                    If oItem.Value = Categoria Then
                        bCheck = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            bCheck = True
        End Try

        Return bCheck
    End Function

    ''' <summary>
    ''' The category filter is applied first; the article list is checked only when the category
    ''' passes, and an empty article selection accepts every article.
    ''' </summary>
    Private Function CheckFilterArticolo(Categoria As String, Articolo As String) As Boolean
        Dim bCheck As Boolean = True
        Dim oCheckBox As CheckedListBox
        Try
            oCheckBox = CType(dgvFilter.Rows(0).Cells("IDARTICOLO").Value, CheckedListBox)
            bCheck = CheckFilterCategoria(Categoria)
            If bCheck Then
                If oCheckBox.CheckedItems.Count > 0 Then
                    bCheck = False
                    For Each oItem As clsItemComboFilter In oCheckBox.CheckedItems
                        If oItem.Value = Articolo Then
                            bCheck = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            bCheck = True
        End Try

        Return bCheck
    End Function

    ''' <summary>
    ''' Opens the edit combo when the selected cells span at least one DES function column. Example
    ''' with one function pair: columns run IDCATEGORIA 0, IDARTICOLO 1, CATEGORIA 2, ARTICOLO 3,
    ''' VAL 4, DES 5; a selection over columns 3 and 5 gives the span 3 to 5, which contains DES at
    ''' 5.
    ''' </summary>
    Private Sub CaptureGridDatiSelect(sender As Object, e As EventArgs)
        ' Closing first leaves cmbMod disabled, so the selection preset made in OpenEdit does not
        ' fire a change.
        CloseEdit()


        If dgvDati.SelectedCells.Count > 0 Then
            Dim nMinCol As Integer = -1
            Dim nMaxCol As Integer = -1

            For Each oCel As DataGridViewCell In dgvDati.SelectedCells
                If nMinCol = -1 OrElse oCel.ColumnIndex < nMinCol Then
                    nMinCol = oCel.ColumnIndex
                End If
                If nMaxCol = -1 OrElse oCel.ColumnIndex > nMaxCol Then
                    nMaxCol = oCel.ColumnIndex
                End If
            Next

            Dim nColModIDFUNZ As Integer = -1
            Dim nMaxColModIDFUNZ As Integer = -1
            If nMinCol <> -1 AndAlso nMaxCol <> -1 Then
                For Each oCol As DataGridViewColumn In dgvDati.Columns
                    If oCol.Index >= nMinCol AndAlso oCol.Index <= nMaxCol AndAlso oCol.Name.StartsWith("DES_IDFUNZIONE_") Then
                        If nColModIDFUNZ = -1 OrElse oCol.Index < nColModIDFUNZ Then
                            nColModIDFUNZ = oCol.Index
                        End If
                        If nMaxColModIDFUNZ = -1 OrElse oCol.Index > nMaxColModIDFUNZ Then
                            nMaxColModIDFUNZ = oCol.Index
                        End If
                    End If
                Next
            End If

            If nColModIDFUNZ <> -1 AndAlso nMaxColModIDFUNZ <> -1 Then
                Dim oRectSel As New Rectangle
                ' The combo is placed only over the first cell in SelectedCells; its value then
                ' applies to every selected DES cell in CaptureCmbModValueChanged.
                For Each oCel As DataGridViewCell In dgvDati.SelectedCells
                    oRectSel = dgvDati.GetCellDisplayRectangle(oCel.ColumnIndex, oCel.RowIndex, False)
                    OpenEdit(oRectSel, oCel)
                    Exit For
                Next
            End If
        End If
    End Sub


#End Region

#Region "Private Procedure associate a funzioni"
    ''' <summary>
    ''' Hiding and disabling together matter: CaptureCmbModValueChanged acts only while the combo is
    ''' enabled.
    ''' </summary>
    Private Sub CloseEdit()
        cmbMod.Enabled = False
        cmbMod.Visible = False
    End Sub
    ''' <summary>
    ''' Lays the combo over the cell and preselects the item whose text starts the cell value, while
    ''' still disabled, then enables it last so only a later user choice counts as a change.
    ''' </summary>
    Private Sub OpenEdit(oRect As Rectangle, oCel As DataGridViewCell)
        cmbMod.Location = oRect.Location
        cmbMod.Size = New Size(oRect.Width, oRect.Height)
        If oCel.Value IsNot Nothing Then
            For Each sVal As String In cmbMod.Items
                If oCel.Value.ToString.StartsWith(sVal.ToString) Then
                    cmbMod.SelectedItem = sVal
                    Exit For
                End If
            Next
        End If
        cmbMod.Visible = True
        cmbMod.BringToFront()
        cmbMod.Enabled = True
    End Sub

    ''' <summary>
    ''' Applies the chosen NO/SI to every selected cell inside the span of DES columns, running the
    ''' function's link or unlink action for each. The combo is disabled during the work so that
    ''' writing cell values and showing messages do not start the handler again; Finally enables it
    ''' once more.
    ''' </summary>
    Private Sub CaptureCmbModValueChanged(sender As Object, e As EventArgs)
        If cmbMod.Enabled AndAlso cmbMod.SelectedItem IsNot Nothing Then
            Try
                cmbMod.Enabled = False
                If dgvDati.SelectedCells.Count > 0 Then
                    Dim nMinCol As Integer = -1
                    Dim nMaxCol As Integer = -1

                    For Each oCel As DataGridViewCell In dgvDati.SelectedCells
                        If nMinCol = -1 OrElse oCel.ColumnIndex < nMinCol Then
                            nMinCol = oCel.ColumnIndex
                        End If
                        If nMaxCol = -1 OrElse oCel.ColumnIndex > nMaxCol Then
                            nMaxCol = oCel.ColumnIndex
                        End If
                    Next

                    Dim nColModIDFUNZ As Integer = -1
                    Dim nMaxColModIDFUNZ As Integer = -1
                    If nMinCol <> -1 AndAlso nMaxCol <> -1 Then
                        For Each oCol As DataGridViewColumn In dgvDati.Columns
                            If oCol.Index >= nMinCol AndAlso oCol.Index <= nMaxCol AndAlso oCol.Name.StartsWith("DES_IDFUNZIONE_") Then
                                If nColModIDFUNZ = -1 OrElse oCol.Index < nColModIDFUNZ Then
                                    nColModIDFUNZ = oCol.Index
                                End If
                                If nMaxColModIDFUNZ = -1 OrElse oCol.Index > nMaxColModIDFUNZ Then
                                    nMaxColModIDFUNZ = oCol.Index
                                End If
                            End If
                        Next
                    End If

                    If nColModIDFUNZ <> -1 AndAlso nMaxColModIDFUNZ <> -1 Then
                        For Each oCel As DataGridViewCell In dgvDati.SelectedCells
                            If oCel.ColumnIndex >= nColModIDFUNZ AndAlso oCel.ColumnIndex <= nMaxColModIDFUNZ Then
                                Dim sIDFunzione As String = dgvDati.Columns(oCel.ColumnIndex).Name.Replace("DES_IDFUNZIONE_", "")
                                oCel.Value = cmbMod.SelectedItem
                                If cmbMod.SelectedItem.ToString = "SI" Then
                                    ' On success the hidden VAL column takes the new value; this
                                    ' VAL value is what btnOK_Click later writes to the link
                                    ' table.
                                    If LinkArticolo(Long.Parse(sIDFunzione)) Then
                                        dgvDati.Rows(oCel.RowIndex).Cells("VAL_IDFUNZIONE_" & sIDFunzione).Value = "SI"
                                    Else
                                        ' On failure the visible cell goes back to the stored VAL
                                        ' value, so both columns agree again.
                                        oCel.Value = dgvDati.Rows(oCel.RowIndex).Cells("VAL_IDFUNZIONE_" & sIDFunzione).Value
                                        CloseEdit()
                                        ClassiInterfaccia.BoxMsgBox.Message("Errore durante il collegamento dell'articolo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    End If
                                ElseIf cmbMod.SelectedItem.ToString = "NO" Then
                                    If UnlinkArticolo(Long.Parse(sIDFunzione)) Then
                                        dgvDati.Rows(oCel.RowIndex).Cells("VAL_IDFUNZIONE_" & sIDFunzione).Value = "NO"
                                    Else
                                        oCel.Value = dgvDati.Rows(oCel.RowIndex).Cells("VAL_IDFUNZIONE_" & sIDFunzione).Value
                                        CloseEdit()
                                        ClassiInterfaccia.BoxMsgBox.Message("Errore durante lo scollegamento dell'articolo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                            End If
                        Next

                    End If
                End If
            Catch ex As Exception

            Finally
                cmbMod.Enabled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the function's "article linked" action for the article in the row of the first selected
    ''' cell. Returns True if the function has no such action, the action's own result if it has
    ''' one, and False if no function instance can be obtained or anything throws.
    ''' </summary>
    Private Function LinkArticolo(IdFunzione As Int64) As Boolean
        Dim bResult As Boolean = False
        Try
            Dim lIDARTICOLO As Int64 = 0

            If dgvDati.SelectedCells.Count > 0 Then
                Dim oCel As DataGridViewCell = dgvDati.SelectedCells(0)
                lIDARTICOLO = CLng(dgvDati.Rows(oCel.RowIndex).Cells("IDARTICOLO").Value)

                Dim oFunzArtColl As New ClassiArticolo.ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode(oConnection, IdFunzione)

                ' The function object may not hold an instance yet, so CreateInstance is tried
                ' once before giving up.
                If oFunzArtColl.Instance Is Nothing Then
                    oFunzArtColl.CreateInstance(oConnection)
                End If
                If oFunzArtColl.Instance IsNot Nothing Then
                    If oFunzArtColl.Instance.ActionImplemented(ClassiArticolo.ClassiArticoli.FunzioniArticoli.IFunzioneArticoloActions.ArticoloLinkedImplemented) Then
                        bResult = oFunzArtColl.Instance.ExecuteOnArticoloLinked(oConnection, New ClassiArticolo.ClassiArticoli.clsArticolo(lIDARTICOLO, oConnection))
                    Else
                        bResult = True
                    End If
                End If
            End If
        Catch ex As Exception
            bResult = False
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Counterpart of LinkArticolo for the "article unlinked" action, with the same result rules.
    ''' </summary>
    Private Function UnlinkArticolo(IdFunzione As Int64)
        Dim bResult As Boolean = False
        Try
            Dim lIDARTICOLO As Int64 = 0

            If dgvDati.SelectedCells.Count > 0 Then
                Dim oCel As DataGridViewCell = dgvDati.SelectedCells(0)
                lIDARTICOLO = CLng(dgvDati.Rows(oCel.RowIndex).Cells("IDARTICOLO").Value)
                Dim oFunzArtColl As New ClassiArticolo.ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode(oConnection, IdFunzione)

                If oFunzArtColl.Instance Is Nothing Then
                    oFunzArtColl.CreateInstance(oConnection)
                End If
                If oFunzArtColl.Instance IsNot Nothing Then
                    If oFunzArtColl.Instance.ActionImplemented(ClassiArticolo.ClassiArticoli.FunzioniArticoli.IFunzioneArticoloActions.ArticoloUnLinkedImplemented) Then
                        bResult = oFunzArtColl.Instance.ExecuteOnArticoloUnlinked(oConnection, New ClassiArticolo.ClassiArticoli.clsArticolo(lIDARTICOLO, oConnection))
                    Else
                        bResult = True
                    End If
                End If

            End If
        Catch ex As Exception
            bResult = False
        End Try

        Return bResult
    End Function


    ''' <summary>
    ''' Setting DialogResult closes the form when it is shown modally; changes not yet saved are not
    ''' written.
    ''' </summary>
    Private Sub btnABORT_Click(sender As Object, e As EventArgs) Handles btnABORT.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Writes every row's function links to FUNZIONI_ARTICOLI_LINK, hidden rows included, while a
    ''' progress form shows the article being processed. The form is disabled during the loop
    ''' because DoEvents keeps processing input.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Enabled = False
        Dim bResult As Boolean = False
        UseWaitCursor = True

        Dim IProgress As New ClassiInterfaccia.frmProgressBar()

        IProgress.TextForm = "Salvataggio..."

        ' The progress bar counts grid rows, one step per row, whether or not the row is saved.
        IProgress.MaxValue = dgvDati.RowCount
        IProgress.Value = 0
        IProgress.Show()

        Application.DoEvents()

        Try
            For Each oRowDatiGrid As DataGridViewRow In dgvDati.Rows
                IProgress.Value += 1
                Application.DoEvents()

                Dim IDARTICOLO As Int64 = 0
                Dim IDFUNZIONE As Int64 = 0

                ' Rows whose IDARTICOLO is missing or not an integer are counted but skipped.
                If oRowDatiGrid.Cells("IDARTICOLO").Value IsNot Nothing AndAlso Int64.TryParse(CStr(oRowDatiGrid.Cells("IDARTICOLO").Value), IDARTICOLO) Then
                    IProgress.InfoText = oRowDatiGrid.Cells("ARTICOLO").Value.ToString
                    For Each oCelDatiGrid As DataGridViewTextBoxColumn In dgvDati.Columns
                        ' The hidden VAL columns carry the value to persist; the function id is
                        ' the number after the column name's prefix.
                        If oCelDatiGrid.Name.Contains("VAL_IDFUNZIONE_") Then
                            IDFUNZIONE = Int64.Parse(oCelDatiGrid.Name.Replace("VAL_IDFUNZIONE_", ""))
                            Dim sSQL As String = ""
                            Dim oParam As New clsParameters
                            oParam.Add(":pIDARTICOLO", IDARTICOLO)
                            oParam.Add(":pIDFUNZIONE", IDFUNZIONE)
                            If oRowDatiGrid.Cells(oCelDatiGrid.Name).Value.ToString = "NO" Then
                                ' NO deletes the link for this article and function.
                                sSQL = "delete from FUNZIONI_ARTICOLI_LINK WHERE IDARTICOLO = :pIDARTICOLO AND IDFUNZIONE = :pIDFUNZIONE"
                            Else
                                ' Any other value inserts the pair only if it is missing: the
                                ' single DUAL row minus the existing rows leaves nothing when the
                                ' link already exists, so repeated saves add no duplicates.
                                sSQL = "INSERT INTO FUNZIONI_ARTICOLI_LINK SELECT :pIDARTICOLO AS IDARTICOLO, :pIDFUNZIONE AS IDFUNZIONE FROM DUAL MINUS SELECT IDARTICOLO, IDFUNZIONE FROM FUnZIONI_ARTICOLI_LINK WHERE IDARTICOLO = :pIDARTICOLO AND IDFUNZIONE = :pIDFUNZIONE"
                            End If
                            oConnection.ExecuteNonQuery(sSQL, oParam, True)
                        End If
                    Next

                End If
            Next

            bResult = True
        Catch ex As Exception
            UseWaitCursor = False

            bResult = False
            ' On any failure the message is shown and the form stays open; rows written before the
            ' failure are not rolled back here.
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante il savataggio.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End Try
        IProgress.Close()
        IProgress.Dispose()

        UseWaitCursor = False
        Enabled = True

        ' Only a complete save closes the form with OK.
        If bResult Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

#End Region


End Class
