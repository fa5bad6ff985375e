' Lets the user review and change, for one article, how each of its discount codes applies:
' disabled, as set by the discount type, or with a custom percentage. The form builds a grid from
' the article's CodiciSconto when shown, then floats a combo box and a numeric box over the
' selected row's cells to edit it. Each edit is written straight back into that row's cells. On OK
' the rows are turned into new clsCodiceScontoArticolo objects in EditedScontiArticolo, keyed by
' discount id. Throughout, PercMax uses -1 for "as discount type", -2 for "disabled", and any
' other value as the custom percentage.
Imports ClassiArticolo.ClassiArticoli

Public Class frmCodiciScontoArticolo

#Region "Variabili"
    Private Articolo As clsArticolo = Nothing
    Public Const DescModDisabilitato As String = "Disabilitato"
    Public Const DescModDefault As String = "Come da tipo sconto"
    Public Const DescModPersonalizzato As String = "Personalizzato"
    ''' <summary>
    ''' Filled only by btnOK_Click, with clsCodiceScontoArticolo values keyed by IdSconto; after
    ''' Abort it keeps its previous content, initially an empty list.
    ''' </summary>
    Public EditedScontiArticolo As New SortedList
#End Region

#Region "EventHandlers forms"
    Public Sub New(ByVal oArticolo As clsArticolo)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Articolo = oArticolo
    End Sub
    ''' <summary>
    ''' The grid is built on first display rather than in the constructor, so the overlay controls
    ''' already have their designer sizes, which the columns copy.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        Me.InitGrid()
    End Sub
#End Region

#Region "Metodi"
    Private Sub InitGrid()
        ' The grid stays disabled while it is rebuilt, so CaptureGridSelect and OpenEdit ignore
        ' selection changes caused by adding rows.
        Me.dgvCodiciScontoArticolo.Enabled = False
        Me.dgvCodiciScontoArticolo.Rows.Clear()
        Me.dgvCodiciScontoArticolo.Columns.Clear()
        ' Rows are made as tall as the description text box plus a margin, so the floating combo
        ' and numeric editors fit inside a row.
        Me.dgvCodiciScontoArticolo.RowTemplate.Height = Me.txtDESCR.Height + 2

        Dim ColTemp As DataGridViewTextBoxColumn
        Dim RowTemp As DataGridViewRow
        Dim CellTemp As DataGridViewTextBoxCell
        Dim ModsTemp As DataGridViewComboBoxCell

        ' Hidden columns hold the discount id, the clsCodiceSconto object itself and the raw
        ' PercMax code; btnOK_Click reads them back to build the result.
        ColTemp = New DataGridViewTextBoxColumn
        ColTemp.Name = "IDSCONTO"
        ColTemp.Visible = False
        Me.dgvCodiciScontoArticolo.Columns.Add(ColTemp)

        ColTemp = New DataGridViewTextBoxColumn
        ColTemp.Name = "CODICE_SCONTO"
        ColTemp.Visible = False
        Me.dgvCodiciScontoArticolo.Columns.Add(ColTemp)

        ColTemp = New DataGridViewTextBoxColumn
        ColTemp.Name = "PERC_MAX"
        ColTemp.Visible = False
        Me.dgvCodiciScontoArticolo.Columns.Add(ColTemp)

        ColTemp = New DataGridViewTextBoxColumn
        ColTemp.Name = "DESCR"
        ColTemp.HeaderText = "Tipo di sconto"
        ColTemp.HeaderCell.Style.WrapMode = DataGridViewTriState.[True]
        ColTemp.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColTemp.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ColTemp.Width = Me.txtDESCR.Width
        ColTemp.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColTemp.Visible = True
        Me.dgvCodiciScontoArticolo.Columns.Add(ColTemp)

        ColTemp = New DataGridViewTextBoxColumn
        ColTemp.Name = "PERC"
        ColTemp.HeaderText = "% Sconto"
        ColTemp.HeaderCell.Style.WrapMode = DataGridViewTriState.[True]
        ColTemp.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColTemp.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ColTemp.Width = Me.txtPERC.Width
        ColTemp.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ColTemp.Visible = True
        Me.dgvCodiciScontoArticolo.Columns.Add(ColTemp)

        ' Only this column is a combo column; its per-cell items are the source that OpenEdit
        ' copies into cmbModSconto.
        Dim GridColTemp As New DataGridViewComboBoxColumn
        GridColTemp.Name = "MOD_SCONTO"
        GridColTemp.HeaderText = "Applicabilità su Articolo"
        GridColTemp.HeaderCell.Style.WrapMode = DataGridViewTriState.[False]
        GridColTemp.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GridColTemp.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        GridColTemp.Width = Me.cmbModSconto.Width
        GridColTemp.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        GridColTemp.Visible = True
        Me.dgvCodiciScontoArticolo.Columns.Add(GridColTemp)

        ColTemp = New DataGridViewTextBoxColumn
        ColTemp.Name = "DESC_PERC_MAX"
        ColTemp.HeaderText = "% per questo articolo"
        ColTemp.HeaderCell.Style.WrapMode = DataGridViewTriState.[True]
        ColTemp.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColTemp.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ColTemp.Width = Me.numPercMax.Width
        ColTemp.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ColTemp.Visible = True
        Me.dgvCodiciScontoArticolo.Columns.Add(ColTemp)

        ' Each article discount becomes one row, with cells added in the same order as the columns
        ' above, since rows are built by hand and not from a column template.
        For Each CodSconto As DictionaryEntry In Me.Articolo.CodiciSconto
            With CType(CodSconto.Value, clsCodiceScontoArticolo)
                RowTemp = New DataGridViewRow()
                CellTemp = New DataGridViewTextBoxCell()
                CellTemp.Value = .CodiceSconto.IdSconto
                RowTemp.Cells.Add(CellTemp)

                CellTemp = New DataGridViewTextBoxCell()
                CellTemp.Value = .CodiceSconto
                RowTemp.Cells.Add(CellTemp)

                CellTemp = New DataGridViewTextBoxCell()
                CellTemp.Value = .PercMax
                RowTemp.Cells.Add(CellTemp)

                CellTemp = New DataGridViewTextBoxCell()
                CellTemp.Value = .CodiceSconto.Descr
                RowTemp.Cells.Add(CellTemp)

                CellTemp = New DataGridViewTextBoxCell()
                CellTemp.Value = .CodiceSconto.Perc
                RowTemp.Cells.Add(CellTemp)

                ModsTemp = New DataGridViewComboBoxCell()
                ModsTemp.Items.Add(frmCodiciScontoArticolo.DescModDisabilitato)
                ModsTemp.Items.Add(frmCodiciScontoArticolo.DescModDefault)
                ModsTemp.Items.Add(frmCodiciScontoArticolo.DescModPersonalizzato)

                CellTemp = New DataGridViewTextBoxCell()
                ' Decodes PercMax into the mode and the shown percentage. Example: PercMax -1 with
                ' a type Perc of 15 gives "Come da tipo sconto" and "15%"; -2 gives "Disabilitato"
                ' and "0%"; 12 gives "Personalizzato" and "12%".
                If .PercMax = -1D Then
                    ModsTemp.Value = frmCodiciScontoArticolo.DescModDefault
                    CellTemp.Value = .CodiceSconto.Perc.ToString & "%"
                ElseIf .PercMax = -2D Then
                    ModsTemp.Value = frmCodiciScontoArticolo.DescModDisabilitato
                    CellTemp.Value = "0%"
                Else
                    ModsTemp.Value = frmCodiciScontoArticolo.DescModPersonalizzato
                    CellTemp.Value = .PercMax.ToString & "%"
                End If
                RowTemp.Cells.Add(ModsTemp)
                RowTemp.Cells.Add(CellTemp)

                Me.dgvCodiciScontoArticolo.Rows.Add(RowTemp)
                ' Cells built by hand do not take the column template style, so each cell's
                ' alignment is copied from its column after the row is added.
                For Each Cell As DataGridViewCell In RowTemp.Cells
                    Cell.Style.Alignment = Me.dgvCodiciScontoArticolo.Columns(Cell.ColumnIndex).CellTemplate.Style.Alignment
                Next
            End With
        Next

        Me.dgvCodiciScontoArticolo.Enabled = True
        ' Handlers are attached only after the rows exist. ClearSelection then fires
        ' SelectionChanged with no row selected, so OpenEdit just hides the editors.
        AddHandler Me.dgvCodiciScontoArticolo.SelectionChanged, AddressOf Me.CaptureGridSelect

        Me.dgvCodiciScontoArticolo.ClearSelection()

        AddHandler Me.cmbModSconto.SelectedValueChanged, AddressOf Me.CaptureModChange
        AddHandler Me.numPercMax.ValueChanged, AddressOf Me.CaptureNumChange
    End Sub
    Private Sub CaptureGridSelect(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.dgvCodiciScontoArticolo.Enabled Then
            OpenEdit()
        End If
    End Sub
    ''' <summary>
    ''' Copies the chosen mode into the selected row and sets PERC_MAX and DESC_PERC_MAX to match.
    ''' The Enabled check skips changes made in code by OpenEdit, which fills the combo while it is
    ''' disabled.
    ''' </summary>
    Private Sub CaptureModChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.cmbModSconto.Enabled AndAlso Me.dgvCodiciScontoArticolo.SelectedRows.Count > 0 Then
            Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO").Value = Me.cmbModSconto.SelectedItem
            If Me.cmbModSconto.SelectedItem = frmCodiciScontoArticolo.DescModPersonalizzato Then
                ' The numeric box is disabled while its Value is set in code, so CaptureNumChange
                ' ignores that change.
                Me.numPercMax.Enabled = False
                ' Switching to custom from default or disabled (a negative code) starts the
                ' percentage at 0. An existing custom value is kept.
                If Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value < 0 Then
                    Me.numPercMax.Value = 0
                    Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value = Me.numPercMax.Value
                Else
                    Me.numPercMax.Value = Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value
                End If

                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value = CStr(Me.numPercMax.Value) & "%"
                Me.numPercMax.Visible = True
                Me.numPercMax.Enabled = True
            ElseIf Me.cmbModSconto.SelectedItem = frmCodiciScontoArticolo.DescModDisabilitato Then
                Me.numPercMax.Visible = False
                Me.numPercMax.Enabled = False
                ' -2 is the disabled code that btnOK_Click also writes; the shown percentage
                ' becomes 0%.
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value = -2
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value = "0%"
            ElseIf Me.cmbModSconto.SelectedItem = frmCodiciScontoArticolo.DescModDefault Then
                Me.numPercMax.Visible = False
                Me.numPercMax.Enabled = False
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value = -1
                ' With the default code -1 the shown percentage is the discount type's own PERC.
                ' For example, PERC 15 shows "15%".
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value = Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC").Value.ToString & "%"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores a typed custom percentage in the selected row. It acts only while numPercMax is
    ''' enabled, which happens only after the code sets a value itself.
    ''' </summary>
    Private Sub CaptureNumChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.numPercMax.Enabled AndAlso Me.dgvCodiciScontoArticolo.SelectedRows.Count > 0 Then
            If Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO").Value = frmCodiciScontoArticolo.DescModPersonalizzato Then
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value = Me.numPercMax.Value
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value = Me.numPercMax.Value.ToString & "%"
            ElseIf Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO").Value = frmCodiciScontoArticolo.DescModDisabilitato Then
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value = -2
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value = "0%"
            ElseIf Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO").Value = frmCodiciScontoArticolo.DescModDefault Then
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value = -1
                Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value = Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC").Value.ToString & "%"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides and disables both overlay editors and empties the combo, so no edit can reach a row
    ''' that is no longer selected.
    ''' </summary>
    Private Sub CloseEdit()
        Me.numPercMax.Visible = False
        Me.cmbModSconto.Visible = False
        Me.numPercMax.Enabled = False
        Me.cmbModSconto.Enabled = False
        Me.cmbModSconto.Items.Clear()
    End Sub
    ''' <summary>
    ''' Moves the overlay editors onto the selected row and loads them with its current values. Both
    ''' stay disabled while loading, so their change handlers do not write back.
    ''' </summary>
    Private Sub OpenEdit()
        CloseEdit()

        Try
            If Me.dgvCodiciScontoArticolo.SelectedRows.Count > 0 AndAlso Me.dgvCodiciScontoArticolo.Enabled Then
                Dim ModSconto As String = Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO").Value.ToString
                Dim TxSconto As String = Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("DESC_PERC_MAX").Value
                Dim r As Rectangle

                ' GetCellDisplayRectangle is relative to the grid, so the grid's top offset is
                ' added before placing the combo box over the MOD_SCONTO cell.
                r = Me.dgvCodiciScontoArticolo.GetCellDisplayRectangle(Me.dgvCodiciScontoArticolo.Columns("MOD_SCONTO").Index, Me.dgvCodiciScontoArticolo.SelectedRows(0).Index, False)
                r.Y += Me.dgvCodiciScontoArticolo.Location.Y
                Me.cmbModSconto.Location = r.Location
                r = Me.dgvCodiciScontoArticolo.GetCellDisplayRectangle(Me.dgvCodiciScontoArticolo.Columns("DESC_PERC_MAX").Index, Me.dgvCodiciScontoArticolo.SelectedRows(0).Index, True)
                r.Y += Me.dgvCodiciScontoArticolo.Location.Y
                Me.numPercMax.Location = r.Location

                Me.numPercMax.Enabled = False
                Me.cmbModSconto.Enabled = False
                Me.cmbModSconto.Items.Clear()

                ' The combo gets the same items as the row's combo cell, and the item equal to the
                ' cell's value is preselected.
                For Each s As String In CType(Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO"), DataGridViewComboBoxCell).Items
                    Me.cmbModSconto.Items.Add(s)
                    If Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("MOD_SCONTO").Value = s Then
                        Me.cmbModSconto.SelectedItem = s
                    End If
                Next

                Me.cmbModSconto.Visible = True
                ' The numeric editor is shown only in custom mode, preset from PERC_MAX while
                ' still disabled.
                If ModSconto = frmCodiciScontoArticolo.DescModPersonalizzato Then
                    Me.numPercMax.Enabled = False
                    Me.numPercMax.Value = Me.dgvCodiciScontoArticolo.SelectedRows(0).Cells("PERC_MAX").Value
                    Me.numPercMax.Visible = True
                    Me.numPercMax.Enabled = True
                End If
                Me.cmbModSconto.Enabled = True
            End If
        Catch ex As Exception
        End Try


    End Sub
#End Region

#Region "EventHandlers"
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Closes with Abort and leaves EditedScontiArticolo unchanged, so callers should read it
        ' only after OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The result is rebuilt from every grid row, so each discount of the article appears
        ' again, including unchanged ones.
        Me.EditedScontiArticolo = New SortedList
        For Each r As DataGridViewRow In Me.dgvCodiciScontoArticolo.Rows
            Dim IdSconto As Long = r.Cells("IDSCONTO").Value
            Dim CodSconto As clsCodiceSconto = r.Cells("CODICE_SCONTO").Value
            Dim SelModSconto As String = r.Cells("MOD_SCONTO").Value
            ' If the mode text matches none of the three constants, ModSconto keeps Nothing, which
            ' for Decimal is 0.
            Dim ModSconto As Decimal = Nothing
            If SelModSconto = frmCodiciScontoArticolo.DescModDefault Then
                ModSconto = -1D
            ElseIf SelModSconto = frmCodiciScontoArticolo.DescModDisabilitato Then
                ModSconto = -2D
            ElseIf SelModSconto = frmCodiciScontoArticolo.DescModPersonalizzato Then
                ModSconto = r.Cells("PERC_MAX").Value
            End If
            ' SortedList.Add throws on a duplicate key, so each row must have a distinct IdSconto.
            Me.EditedScontiArticolo.Add(IdSconto, New clsCodiceScontoArticolo(Me.Articolo.IdArticolo, CodSconto, ModSconto))
        Next
    End Sub
#End Region

End Class
