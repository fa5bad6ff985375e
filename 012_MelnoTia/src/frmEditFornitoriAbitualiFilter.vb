' Shows a dialog grid where the user ticks which values of one field of a source table to keep as
' a filter, then hands the ticked values back. InitGrid must run before the form is shown: it
' copies the source into a private table with an extra _CHECKED_ column, pre-ticks values already
' in the caller's filter for that field, and turns the filters on other fields into a row filter.
' SetDataView rebinds the grid to a DataView that combines those filters with the words typed in
' the search box. The All, None, Reverse and click handlers write "SI" or "" into _CHECKED_ of the
' rows the grid currently shows. After closing, the caller reads ValoriDiFiltro and
' ResetAllFilters.
Imports ClassiInterfaccia

Public Class frmEditFornitoriAbitualiFilter

#Region "PRIVATE VAR"
    ''' <summary>
    ''' Recreated by every SetDataView call, so it always wraps the latest filtered view.
    ''' </summary>
    Private oData As BindingSource
    ''' <summary>
    ''' Private copy of the source rows plus the _CHECKED_ column; the grid, the toggles and
    ''' ValoriDiFiltro all work on this table.
    ''' </summary>
    Private oTable As DataTable
    ''' <summary>
    ''' Column whose values are listed and filtered; every comparison against it is done on the
    ''' trimmed upper-case name.
    ''' </summary>
    Private cField As String
    ''' <summary>
    ''' Filter expression built from the caller's filters on other columns, such as "CITTA in
    ''' ('ROMA','MILANO')"; empty when there are none.
    ''' </summary>
    Private cOtherFilters As String
    ''' <summary>
    ''' Indica al chiamante di ignorare i filtri e resetatre tutti i dati
    ''' </summary>
    ''' <remarks></remarks>
    Public ResetAllFilters As Boolean = False

#End Region


#Region "CONSTRUCTOR"
    ''' <summary>
    ''' Shown and the panel's SizeChanged both lead to ResizeButtons, so the button widths are set
    ''' on first display and again on every resize.
    ''' </summary>
    Public Sub New()

        ' Chiamata necessaria per la finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandler Me.Shown, AddressOf CaptureShown
        AddHandler Me.pnlButtons.SizeChanged, AddressOf CapturePnlButtonsSizeChanged
        AddHandler Me.dgvData.SelectionChanged, AddressOf CaptureGridSelectenChanged
        AddHandler Me.usrTxtSearch.SearchTextChanged, AddressOf CaptureSearchTextChanged

    End Sub
#End Region

#Region "SEARCH"
    Private Sub CaptureSearchTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetDataView(Me.usrTxtSearch.SearchValue)
    End Sub
#End Region


#Region "PRIVATE METHOD"

    ''' <summary>
    ''' Ridimensiona i bottoni della pagina
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeButtons()
        ' The inner width of the panel is shared equally among its controls, e.g. a 600-pixel
        ' panel with no padding and 4 buttons gives 150 each; the division result is rounded when
        ' it is stored in the Integer.
        Dim MaxwBtn As Integer = (Me.pnlButtons.ClientSize.Width - Me.pnlButtons.Padding.Horizontal) / Me.pnlButtons.Controls.Count
        For Each CTRL As clsBoxButton In Me.pnlButtons.Controls
            ' Buttons docked with Fill take their size from the panel, so only the others get the
            ' computed width.
            If CTRL.Dock <> Windows.Forms.DockStyle.Fill Then CTRL.Width = MaxwBtn
        Next
    End Sub

    ''' <summary>
    ''' Inizializza la griglia di filtro
    ''' </summary>
    ''' <param name="oTable">Struttura dei dati dalla quale estrarre la griglia</param>
    ''' <param name="cField">Campo sul quale impostare il filtro </param>
    ''' <param name="FilterValues">filtri attuali</param>
    ''' <remarks></remarks>
    Public Sub InitGrid(ByVal oTable As DataTable, _
                        ByVal cField As String, _
                        ByVal FilterValues As Dictionary(Of String, List(Of String)))

        ' The parameter oTable shadows the field: Me.oTable is the new copy, while the unqualified
        ' oTable in the loops below is the caller's source table.
        Me.oTable = New DataTable
        Me.cField = cField
        'Creo la struttura dati per la griglia
        Me.oTable.CaseSensitive = False

        'Creo la Colonna di Selezione 
        Dim oCol As DataColumn = New DataColumn("_CHECKED_", GetType(System.String))
        Me.oTable.Columns.Add(oCol)
        For Each dCol As DataColumn In oTable.Columns
            Dim col2 As DataColumn = New DataColumn(dCol.ColumnName, dCol.DataType)
            Me.oTable.Columns.Add(col2)
        Next

        'Imposto gli eventuali filtri gia' presenti su altri campi
        cOtherFilters = ""
        For Each item As KeyValuePair(Of String, List(Of String)) In FilterValues
            ' Only filters on other fields go into cOtherFilters; the filter on this field becomes
            ' the pre-ticked rows instead.
            If item.Key.Trim.ToUpper <> Me.cField.Trim.ToUpper Then
                If item.Value.Count > 0 Then
                    Dim cValue As String = ""
                    For Each cSingleVal As String In item.Value
                        If cValue = "" Then
                            ' Single quotes are doubled so a value such as L'AQUILA stays one
                            ' string literal in the filter expression.
                            cValue = "'" + cSingleVal.Replace("'", "''") + "'"
                        Else
                            cValue = cValue + ",'" + cSingleVal.Replace("'", "''") + "'"
                        End If
                    Next
                    ' With key CITTA and values Rome and L'Aquila this gives "CITTA in
                    ' ('Rome','L''Aquila')"; several keys are joined with " and ".
                    Dim cFilterValue As String = String.Format(item.Key + " in ({0})", cValue)
                    If cOtherFilters = "" Then
                        cOtherFilters = cFilterValue
                    Else
                        cOtherFilters += " and " + cFilterValue
                    End If
                End If
            End If
        Next

        'Popolo la struttura
        For Each oRow As DataRow In oTable.Rows
            Dim NewRow As DataRow = Me.oTable.NewRow
            Dim IsChecked As Boolean = False
            For Each dCol As DataColumn In oTable.Columns
                If dCol.ColumnName.Trim.ToUpper = Me.cField.Trim.ToUpper Then
                    NewRow(dCol.ColumnName) = oRow(dCol.ColumnName)
                    ' The key is looked up trimmed and upper-case, and the cell value is
                    ' upper-cased and trimmed before the Contains check, so a row is pre-ticked
                    ' only if the caller stored both key and values in that form, unless its
                    ' dictionary uses its own comparer.
                    IsChecked = (Not FilterValues Is Nothing AndAlso _
                                 FilterValues.ContainsKey(Me.cField.Trim.ToUpper) AndAlso _
                                 FilterValues(Me.cField.Trim.ToUpper).Contains(NewRow(dCol.ColumnName).ToString.Trim.ToUpper))
                Else
                    NewRow(dCol.ColumnName) = oRow(dCol.ColumnName)
                End If
            Next
            ' "SI" marks a ticked row and "" an unticked one; the toggles and ValoriDiFiltro test
            ' for exactly "SI".
            NewRow("_CHECKED_") = IIf(IsChecked, "SI", "")
            Me.oTable.Rows.Add(NewRow)
        Next
        ' An empty search shows every row allowed by the other fields' filters.
        SetDataView("")
    End Sub


    ''' <summary>
    ''' Visualizza la vista in base ad una chiave di ricerca
    ''' </summary>
    ''' <param name="cSearch">Chiave di ricerca</param>
    ''' <remarks></remarks>
    Private Sub SetDataView(ByVal cSearch As String)
        'Definisco un filtro che sia funzione della ricerca
        Dim ds As DataView = New DataView(oTable)
        ' A blank or all-space search applies only cOtherFilters; with neither, RowFilter stays
        ' unset and every row is shown.
        If cSearch.Trim <> "" Then
            If cOtherFilters <> "" Then
                ' Each space-separated word becomes its own like clause, so "ros bi" matches any
                ' value containing both ROS and BI.
                ds.RowFilter = cOtherFilters + " and " + BuildSearchFilter(cSearch)
            Else
                ds.RowFilter = BuildSearchFilter(cSearch)
            End If
        Else
            If cOtherFilters <> "" Then
                ds.RowFilter = cOtherFilters
            End If
        End If
        ' A new binding replaces the old one, so the column setup below runs again after every
        ' search.
        oData = New BindingSource
        oData.DataSource = ds
        dgvData.DataSource = oData
        'Imposto le colonne
        For Each oCol As DataGridViewColumn In dgvData.Columns
            ' Only the tick column and the filtered field stay visible; the tick column fits its
            ' header and the field column fills the remaining width.
            If oCol.DataPropertyName = "_CHECKED_" Then
                oCol.HeaderText = "Selezionato"
                oCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ElseIf oCol.DataPropertyName.Trim.ToUpper = Me.cField.Trim.ToUpper Then
                oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                oCol.Visible = False
            End If
        Next
    End Sub

    Private Function BuildSearchFilter(ByVal cSearch As String) As String
        Dim cResult As String = ""
        ' RemoveEmptyEntries keeps repeated spaces from producing empty clauses; each word must be
        ' found somewhere in the field.
        For Each cWord As String In cSearch.Trim.ToUpper.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim cEscaped As String = ""
            For Each ch As Char In cWord
                ' In a DataView LIKE, * and % are wildcards, and wrapping a character in brackets
                ' makes it literal, so "50%" is searched as "50[%]".
                If ch = "*"c OrElse ch = "%"c OrElse ch = "["c OrElse ch = "]"c Then
                    cEscaped += "[" + ch.ToString + "]"
                Else
                    cEscaped += ch.ToString
                End If
            Next
            ' Quotes are doubled after the bracket escaping, e.g. D'AN becomes FIELD like
            ' '%D''AN%'.
            Dim cClause As String = Me.cField.Trim.ToUpper + " like '%" + cEscaped.Replace("'", "''") + "%'"
            If cResult = "" Then
                cResult = cClause
            Else
                cResult += " and " + cClause
            End If
        Next
        Return cResult
    End Function

    ''' <summary>
    ''' Evento di cambio selezione 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CaptureGridSelectenChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' seleziona tutto 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetALL()
        ' Only the rows of the current filtered view are ticked; rows hidden by the search keep
        ' their state.
        For Each oRow As DataGridViewRow In dgvData.Rows
            Dim oRowData As DataRowView = oRow.DataBoundItem
            oRowData.Row("_CHECKED_") = "SI"
        Next
    End Sub

    ''' <summary>
    ''' seleziona nulla
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNONE()
        ' Like SetALL, this clears only the rows the current view shows.
        For Each oRow As DataGridViewRow In dgvData.Rows
            Dim oRowData As DataRowView = oRow.DataBoundItem
            oRowData.Row("_CHECKED_") = ""
        Next
    End Sub

    ''' <summary>
    ''' Inverte la selezione
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetREVERSE()
        For Each oRow As DataGridViewRow In dgvData.Rows
            ' The change goes to the underlying DataRow of oTable, so it persists when the search
            ' changes and the view is rebuilt.
            Dim ORowData As DataRow = CType(oRow.DataBoundItem, DataRowView).Row
            If ORowData("_CHECKED_").ToString = "SI" Then
                ORowData("_CHECKED_") = ""
            Else
                ORowData("_CHECKED_") = "SI"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inverte la selezione su una riga
    ''' </summary>
    ''' <param name="Index">Indice della riga</param>
    ''' <remarks></remarks>
    Private Sub SetREVERSE_ROW(ByVal Index As Integer)
        For Each oRow As DataGridViewRow In dgvData.Rows
            ' Finds the grid row with the clicked index and toggles only that row.
            If oRow.Index = Index Then
                Dim ORowData As DataRow = CType(oRow.DataBoundItem, DataRowView).Row
                If ORowData("_CHECKED_").ToString = "SI" Then
                    ORowData("_CHECKED_") = ""
                Else
                    ORowData("_CHECKED_") = "SI"
                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub SetREVERSE_SELECTED()
        Dim process As List(Of Integer) = New List(Of Integer)
        For Each oCell As DataGridViewCell In dgvData.SelectedCells
            ' Several selected cells can belong to one row; recording the row index stops a second
            ' toggle from undoing the first.
            If Not process.Contains(oCell.RowIndex) Then
                process.Add(oCell.RowIndex)
                Dim ORowData As DataRow = CType(oCell.OwningRow.DataBoundItem, DataRowView).Row
                If ORowData("_CHECKED_").ToString = "SI" Then
                    ORowData("_CHECKED_") = ""
                Else
                    ORowData("_CHECKED_") = "SI"
                End If
            End If
        Next
    End Sub
#End Region

#Region "CAPTURE FORM EVENT"
    Private Sub CaptureShown(ByVal sender As Object, ByVal e As EventArgs)
        Me.ResizeButtons()
    End Sub

    Private Sub CapturePnlButtonsSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.ResizeButtons()
    End Sub
#End Region

#Region "CAPTURE BUTTONS EVENT"
    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        ' The button panel is disabled for the duration of the loop and enabled again afterwards.
        Me.pnlButtons.Enabled = False
        Me.SetALL()
        Me.pnlButtons.Enabled = True
    End Sub

    Private Sub btnNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNone.Click
        Me.pnlButtons.Enabled = False
        Me.SetNONE()
        Me.pnlButtons.Enabled = True
    End Sub

    Private Sub btnReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReverse.Click
        Me.pnlButtons.Enabled = False
        Me.SetREVERSE()
        Me.pnlButtons.Enabled = True
    End Sub
#End Region

    Private Sub dgvData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvData.CellClick
        ' A header click reports index -1, so only clicks on data cells toggle a row.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Me.SetREVERSE_ROW(e.RowIndex)
        End If
    End Sub

    Private Sub btnSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelected.Click
        If dgvData.SelectedCells.Count > 0 Then
            Me.SetREVERSE_SELECTED()
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort tells the caller to leave its filters unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Public ReadOnly Property ValoriDiFiltro() As List(Of String)
        Get
            ' Scans all of oTable, not just the filtered view, so ticked rows hidden by the
            ' current search are still returned, with their original text.
            ValoriDiFiltro = New List(Of String)
            For Each orow As DataRow In Me.oTable.Rows
                If orow("_CHECKED_").ToString = "SI" Then
                    ValoriDiFiltro.Add(orow(Me.cField.Trim.ToUpper).ToString)
                End If
            Next
        End Get
    End Property

    Private Sub btnClearAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAllFilters.Click
        ' This returns OK like the OK button, so the caller must check ResetAllFilters to tell a
        ' full reset apart from a normal confirmation.
        ResetAllFilters = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
