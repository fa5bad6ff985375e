' Loads price-list rows from the database into the dgvRow grid and drives per-column checkbox
' filters shown in the dgvHeader grid. LoadGrid fills the rows and collects the distinct
' ANAGRAFICA, CATEGORIA and ARTICOLO values into three CheckedListBox controls, which are stored
' as the values of the header row's ID cells. Checking an item updates that column's header
' caption through CaptureInternalFilterCheck. SetFilter shows only the rows that match every
' active column filter, and ResetFilter clears one column's list and applies the filters again.
' LoadGrid must fill the lists before SetFilter has anything to match against.
Imports ClassiInterfaccia
Imports Priradex.Data

Partial Public Class frmGridLiistini
    Inherits frmBase

    ''' <summary>
    ''' ItemCheck fires before the new state is applied, so CheckedItems still holds the old state
    ''' and the count is shifted by one to get the count after the change.
    ''' </summary>
    Private Sub CaptureInternalFilterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim ColFiltro As CheckedListBox = sender
        ' Tag holds the dgvHeader column index whose row-0 cell shows the caption.
        Dim iCol As Integer = ColFiltro.Tag
        Dim TotaleItem As Integer = ColFiltro.CheckedItems.Count + IIf(e.NewValue = CheckState.Checked, 1, -1)
        If TotaleItem = 0 Then
            Me.dgvHeader.Rows(0).Cells(iCol).Value = "Nessun filtro"
        ElseIf TotaleItem = 1 Then
            ' A check that brings the total to one means the newly checked item is the only one.
            If e.NewValue = CheckState.Checked Then
                Me.dgvHeader.Rows(0).Cells(iCol).Value = ColFiltro.Items(e.Index).ToString
            Else
                ' When unchecking, CheckedIndices still contains the item being unchecked, so it
                ' is skipped. For example, with A and B checked, unchecking B gives 2-1=1 and the
                ' caption "A".
                For Each iChecked As Integer In ColFiltro.CheckedIndices
                    If iChecked <> e.Index Then Me.dgvHeader.Rows(0).Cells(iCol).Value = ColFiltro.Items(iChecked).ToString
                Next
            End If
        ElseIf TotaleItem > 1 Then
            ' The caption is rebuilt from scratch. For example, with A and B checked, checking C
            ' gives a total of 3: this loop writes "A+B" and the block below appends "+C". The
            ' Trim test keeps a leading "+" out.
            Me.dgvHeader.Rows(0).Cells(iCol).Value = ""
            For Each iChecked As Integer In ColFiltro.CheckedIndices
                If iChecked <> e.Index Then
                    Me.dgvHeader.Rows(0).Cells(iCol).Value &= IIf(Me.dgvHeader.Rows(0).Cells(iCol).Value.ToString.Trim = "", "", "+") & ColFiltro.Items(iChecked).ToString
                End If
            Next
            If e.NewValue = CheckState.Checked Then
                Me.dgvHeader.Rows(0).Cells(iCol).Value &= IIf(Me.dgvHeader.Rows(0).Cells(iCol).Value.ToString.Trim = "", "", "+") & ColFiltro.Items(e.Index).ToString
            End If
        End If
        Me.dgvHeader.Refresh()
    End Sub

    ''' <summary>
    ''' Clears every check in the filter list of the given header column and refilters. Any other
    ''' column only gets the popup hidden, because Filter stays Nothing.
    ''' </summary>
    Private Sub ResetFilter(ByVal ColumnIndex As Integer)
        Dim Filter As CheckedListBox = Nothing
        HideCheckListFilter()
        If ColumnIndex = Me.dgvHeader.Columns("ANAGRAFICA").Index Then
            Filter = Me.CheckedListAnagrafica
        ElseIf ColumnIndex = Me.dgvHeader.Columns("CATEGORIA").Index Then
            Filter = Me.CheckedListCategoria
        ElseIf ColumnIndex = Me.dgvHeader.Columns("ARTICOLO").Index Then
            Filter = Me.CheckedListArticolo
        End If
        If Filter IsNot Nothing Then
            For iRow As Integer = 0 To Filter.Items.Count - 1
                Filter.SetItemChecked(iRow, False)
            Next
            Me.SetFilter()
        End If
    End Sub

    ''' <summary>
    ''' Items within one column's list are alternatives, and the columns are combined, so a row must
    ''' match each column that has at least one checked item.
    ''' </summary>
    Private Sub SetFilter()
        Dim lFiltraAnagrafica As Boolean = Me.CheckedListAnagrafica.CheckedItems.Count > 0
        Dim lFiltraCategoria As Boolean = Me.CheckedListCategoria.CheckedItems.Count > 0
        Dim lFiltraArticolo As Boolean = Me.CheckedListArticolo.CheckedItems.Count > 0


        Me.dgvRow.SuspendLayout()

        ' With no checked item in any list, every row is made visible again.
        If Not lFiltraAnagrafica AndAlso Not lFiltraCategoria AndAlso Not lFiltraArticolo Then
            For Each CurrRow As DataGridViewRow In Me.dgvRow.Rows
                CurrRow.Visible = True
            Next
        Else
            Dim nIndex As Long = 0
            For Each CurrRow As DataGridViewRow In dgvRow.Rows
                nIndex += 1
                Dim lVisible As Boolean = True

                ' Each test runs only while the row is still visible, so the first failing column
                ' decides.
                If lVisible Then
                    If lFiltraAnagrafica Then
                        ' The cell text is compared to the checked items, so a Nothing cell value
                        ' would throw here.
                        lVisible = Me.CheckedListAnagrafica.CheckedItems.Contains(CurrRow.Cells("ANAGRAFICA").Value.ToString)
                    End If
                End If
                If lVisible Then
                    If lFiltraCategoria Then
                        lVisible = Me.CheckedListCategoria.CheckedItems.Contains(CurrRow.Cells("CATEGORIA").Value.ToString)
                    End If
                End If
                If lVisible Then
                    If lFiltraArticolo Then
                        lVisible = Me.CheckedListArticolo.CheckedItems.Contains(CurrRow.Cells("ARTICOLO").Value.ToString)
                    End If
                End If
                CurrRow.Visible = lVisible
            Next
        End If
        Me.dgvRow.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The list control is kept as the value of the header row's IDANAGRAFICA cell and returned
    ''' through implicit conversion.
    ''' </summary>
    Private ReadOnly Property CheckedListAnagrafica() As CheckedListBox
        Get
            Return dgvHeader.Rows(0).Cells("IDANAGRAFICA").Value
        End Get
    End Property

    Private ReadOnly Property CheckedListCategoria() As CheckedListBox
        Get
            Return dgvHeader.Rows(0).Cells("IDCATEGORIA").Value
        End Get
    End Property

    Private ReadOnly Property CheckedListArticolo() As CheckedListBox
        Get
            Return dgvHeader.Rows(0).Cells("IDARTICOLO").Value
        End Get
    End Property

    Private Sub LoadGrid()
        Dim oParameters As New clsParameters
        ' A -1 price-list type is sent as 0.
        oParameters.Add(":pIDTIPO_LISTINO", IIf(nIdTipoListino_LOAD = -1, 0, nIdTipoListino_LOAD))
        ' When lPreFilter is set, only the type parameter is passed. Otherwise each ID is added
        ' only when it is not -1, so the query gets just the filters that are set.
        If Not lPreFilter Then
            If nIdAnagrafica_LOAD <> -1 Then
                oParameters.Add(":pIDANAGRAFICA", nIdAnagrafica_LOAD)
            End If
            If nIdCategoria_LOAD <> -1 Then
                oParameters.Add(":pIDCATEGORIA", nIdCategoria_LOAD)
            End If
            If nIdArticolo_LOAD <> -1 Then
                oParameters.Add(":pIDARTICOLO", nIdArticolo_LOAD)
            End If
        End If
        Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery(GetQueryGridListiniAnagraficaFULL(), oParameters)
        ' The lists are emptied so their distinct values come only from this result set.
        Me.CheckedListAnagrafica.Items.Clear()
        Me.CheckedListCategoria.Items.Clear()
        Me.CheckedListArticolo.Items.Clear()
        Do While (Not oRecordSet.EOF)
            Dim NewRow As New DataGridViewRow
            ' One cell is built per grid column in column order, so cell positions line up with
            ' dgvRow.Columns.
            For Each col As DataGridViewColumn In dgvRow.Columns
                If col.Name = "ABILITATO" Then
                    Dim ckCell As New DataGridViewCheckBoxCell
                    ' The mapping is inverted: a stored 0 shows as checked.
                    If oRecordSet.Fields("ABILITATO").Value = 0 Then
                        ckCell.Value = CheckState.Checked
                    Else
                        ckCell.Value = CheckState.Unchecked
                    End If
                    ckCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' The checkbox is greyed when idprezzo is 0 or less, but text cells are greyed
                    ' only when it is below 0.
                    If oRecordSet.Fields("idprezzo").Value <= 0 Then
                        ckCell.Style.ForeColor = Drawing.Color.DimGray
                    End If
                    NewRow.Cells.Add(ckCell)
                Else
                    Dim txtCell As New DataGridViewTextBoxCell()
                    If Not oRecordSet.Fields(col.Name).IsNull Then
                        txtCell.Value = oRecordSet.Fields(col.Name).Value
                    End If
                    txtCell.Style.Alignment = col.CellTemplate.Style.Alignment
                    If oRecordSet.Fields("idprezzo").Value < 0 Then
                        txtCell.Style.ForeColor = Drawing.Color.DimGray
                    End If
                    If col.Name = "ANAGRAFICA" Then
                        ' The row is hidden, but its value is still added to the filter list
                        ' below.
                        If lMiAziendaHide AndAlso txtCell.Value.ToString = cDescMiaAzienda Then NewRow.Visible = False
                        If Not Me.CheckedListAnagrafica.Items.Contains(txtCell.Value) Then
                            Me.CheckedListAnagrafica.Items.Add(txtCell.Value)
                        End If
                    ElseIf col.Name = "CATEGORIA" Then
                        If Not Me.CheckedListCategoria.Items.Contains(txtCell.Value) Then
                            Me.CheckedListCategoria.Items.Add(txtCell.Value)
                        End If
                    ElseIf col.Name = "ARTICOLO" Then
                        If Not Me.CheckedListArticolo.Items.Contains(txtCell.Value) Then
                            Me.CheckedListArticolo.Items.Add(txtCell.Value)
                        End If
                        ' Only the first category seen for each article is kept in the lookup.
                        If Not oListCategorieArticoli.ContainsKey(oRecordSet.Fields("ARTICOLO").Value.ToString) Then
                            oListCategorieArticoli.Add(oRecordSet.Fields("ARTICOLO").Value.ToString, oRecordSet.Fields("CATEGORIA").Value.ToString)
                        End If
                    ElseIf col.Name = "INIZIO_IDPREZZO" Then
                        ' A negative idprezzo blanks the date and VAT columns. Otherwise the
                        ' values come from the old_ fields instead of the column's own field.
                        If oRecordSet.Fields("idprezzo").Value < 0 Then
                            txtCell.Value = ""
                        Else
                            txtCell.Value = oRecordSet.Fields("old_inizio_idprezzo").Value.ToString
                        End If
                    ElseIf col.Name = "FINE_IDPREZZO" Then
                        If oRecordSet.Fields("idprezzo").Value < 0 Then
                            txtCell.Value = ""
                        Else
                            If oRecordSet.Fields("old_fine_idprezzo").IsNull Then
                                ' A null end date is shown as DescFineOpen.
                                txtCell.Value = DescFineOpen
                            Else
                                txtCell.Value = oRecordSet.Fields("old_fine_idprezzo").Value.ToString
                            End If
                        End If
                    ElseIf col.Name = "DESCR_IVA" Then
                        If oRecordSet.Fields("idprezzo").Value < 0 Then
                            txtCell.Value = ""
                        Else
                            If oRecordSet.Fields("descr_iva").IsNull Then
                                txtCell.Value = ""
                            Else
                                txtCell.Value = oRecordSet.Fields("descr_iva").Value.ToString
                            End If
                        End If
                    End If
                    NewRow.Cells.Add(txtCell)
                End If
            Next
            dgvRow.Rows.Add(NewRow)
            oRecordSet.MoveNext()
        Loop
        oRecordSet.Close()
        dgvRow.Refresh()

        ' ARTICOLO takes whatever width the other visible columns leave. For example, an 800-pixel
        ' grid with 500 pixels of other columns gives it 300.
        Dim nTotWidth As Integer = dgvRow.Width
        For Each oColumn As DataGridViewColumn In dgvRow.Columns
            If oColumn.Visible AndAlso oColumn.Name <> "ARTICOLO" Then
                nTotWidth -= oColumn.Width
            End If
        Next
        dgvRow.Columns("ARTICOLO").Width = nTotWidth

    End Sub

    ''' <summary>
    ''' If loading the article fails, the exception is swallowed and the title keeps its previous
    ''' text.
    ''' </summary>
    Private Sub InitDescrTitleArticolo(ByVal IdArticolo As Long)
        Try
            Dim oArticolo As New ClassiArticolo.ClassiArticoli.clsArticolo(IdArticolo, oConnection)
            lblTitle.Text = "Listini di vendita di " & oArticolo.Descr
        Catch ex As Exception

        End Try
    End Sub

End Class
