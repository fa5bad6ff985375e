' Builds a header grid and a row grid for prices with matching columns, keeps them aligned, and
' writes the edited rows back to the database. InitGridHeader creates the columns of both grids,
' wires the editor controls and grid handlers on its first run only, then loads the rows. Clicks
' on the header open or close CheckedListBox filters, and closing a list applies the filters.
' CheckDati flags enabled prices whose periods overlap, and SaveListini inserts or updates them in
' one transaction. Both read periods through GetPeriodoRiga, so validation and saving agree on
' which dates count.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

Partial Public Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Both grids get the columns of the price query in the same order; the header grid's one row
    ''' holds the filter text of ANAGRAFICA, CATEGORIA and ARTICOLO and, in their ID cells, the
    ''' filter lists. Then the editor controls and the handlers are set up and the rows loaded.
    ''' </summary>
    Private Sub InitGridHeader()
        ' The order of this array fixes the column indices in both grids. Only the eight columns
        ' from ANAGRAFICA (index 9) to ABILITATO are visible.
        Dim aCols() As String = {"IDROW", "ERROR", "IDANAGRAFICA", "IDCATEGORIA", "IDARTICOLO", "IDLISTINO", "IDSTATO", "OLD_IDSTATO", "IDPREZZO",
                                 "ANAGRAFICA", "CATEGORIA", "ARTICOLO", "INIZIO_IDPREZZO", "FINE_IDPREZZO", "IMPORTO", "DESCR_IVA", "ABILITATO",
                                 "IMPONIBILE", "IDIVA", "QTA_MIN", "QTA_MAX", "OLD_INIZIO_IDPREZZO", "NEW_INIZIO_IDPREZZO", "OLD_FINE_IDPREZZO",
                                 "NEW_FINE_IDPREZZO", "QTA_UNI", "OLD_IMPORTO", "VAL_IVA", "ARROTONDAMENTO"}
        ' aTitles and aWidths are indexed by i - 9, so they must stay aligned with the visible
        ' columns, in order.
        Dim aTitles() As String = {"Cliente", "Categoria", "Articolo", "Dal", "Al", "Prezzo", "Iva", "Abilitato"}
        Dim aWidths() As Integer = {160, 140, 200, 150, 150, 90, 80, 70}
        ' Columns, rows and key maps are cleared so the method can run again. The handlers below
        ' are added only on the first run.
        dgvHeader.Columns.Clear()
        dgvRow.Columns.Clear()
        dgvHeader.Rows.Clear()
        dgvRow.Rows.Clear()
        oKeys.Clear()
        oKeysDefault.Clear()
        For i As Integer = 0 To aCols.Length - 1
            ' For example, ANAGRAFICA at i = 9 gives 0 ("Cliente", 160) and ABILITATO at i = 16
            ' gives 7. IMPONIBILE at i = 17 gives 8, which is out of range, so the column is
            ' hidden.
            Dim nVisible As Integer = i - 9
            ' Only the row grid gets a checkbox for ABILITATO. The header column stays text so its
            ' cell can hold filter text.
            Dim oColRow As DataGridViewColumn = IIf(aCols(i) = "ABILITATO", New DataGridViewCheckBoxColumn, New DataGridViewTextBoxColumn)
            Dim oColHeader As New DataGridViewTextBoxColumn
            For Each oCol As DataGridViewColumn In New DataGridViewColumn() {oColRow, oColHeader}
                oCol.Name = aCols(i)
                oCol.SortMode = DataGridViewColumnSortMode.NotSortable
                oCol.Visible = nVisible >= 0 AndAlso nVisible < aTitles.Length
                If oCol.Visible Then
                    oCol.HeaderText = aTitles(nVisible)
                    oCol.Width = aWidths(nVisible)
                End If
                ' Setting the alignment on the cell template right-aligns every cell later created
                ' in the IMPORTO column.
                If aCols(i) = "IMPORTO" Then oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            dgvRow.Columns.Add(oColRow)
            dgvHeader.Columns.Add(oColHeader)
        Next
        ' The header grid has exactly one row, row 0, which the click handler and filter lookups
        ' address directly.
        dgvHeader.Rows.Add()
        For Each cCol As String In New String() {"ANAGRAFICA", "CATEGORIA", "ARTICOLO"}
            Dim oList As New CheckedListBox
            oList.CheckOnClick = True
            ' Tag keeps the header column index that the list belongs to.
            oList.Tag = dgvHeader.Columns(cCol).Index
            AddHandler oList.ItemCheck, AddressOf CaptureInternalFilterCheck
            dgvHeader.Rows(0).Cells(cCol).Value = "Nessun filtro"
            ' The hidden ID cell holds the CheckedListBox object itself, and
            ' CaptureHeaderCellMouseClick reads it back from there.
            dgvHeader.Rows(0).Cells("ID" & cCol).Value = oList
        Next

        ' nRowHeight is 0 only before the first run, so this block adds each handler once. It also
        ' records the template height that OpenEdit doubles for the row being edited.
        If nRowHeight = 0 Then
            nRowHeight = dgvRow.RowTemplate.Height
            dtTermin.TipoData = TipoDataValidita.Fine
            For Each oDt As clsDateTimePikerValidita In New clsDateTimePikerValidita() {dtInizio, dtTermin}
                oDt.Format = DateTimePickerFormat.Custom
                oDt.CustomFormat = "dd-MM-yyyy HH.mm.ss"
                ' Each editor is 4 px narrower than the column it sits over: 150 gives 146 for the
                ' dates, 90 gives 86 for the price and 70 gives 66 for the button.
                oDt.Width = aWidths(3) - 4
                AddHandler oDt.KeyDown, AddressOf CaptureKeyDownDates
            Next
            oTxtPrezzo.Width = aWidths(5) - 4
            oTxtPrezzo.TextAlign = HorizontalAlignment.Right
            oBtnSaveEdit.Text = "OK"
            oBtnSaveEdit.Width = aWidths(7) - 4
            AddHandler dtInizio.TipoValueIsChanged, AddressOf CaptureDtInizioTipoValoreChanged
            AddHandler dtTermin.TipoValueIsChanged, AddressOf CaptureDtTerminTipoValoreChanged
            AddHandler dtInizio.GotFocus, AddressOf CaptureDtInizioGotFocus
            AddHandler dtTermin.GotFocus, AddressOf CaptureDtTerminGotFocus
            AddHandler oTxtPrezzo.GotFocus, AddressOf CaptureTxtprezzoGotFocus
            AddHandler oTxtPrezzo.LostFocus, AddressOf CaptureTxtprezzoLostFocus
            AddHandler oTxtPrezzo.KeyDown, AddressOf CaptureTxtprezzoKeyDown
            AddHandler oTxtPrezzo.TextChanged, AddressOf CaptureTxtPrezzoChanged
            AddHandler oBtnSaveEdit.Click, AddressOf CaptureBtnSaveEditClick
            AddHandler dgvRow.RowsAdded, AddressOf CaptureRowAdded
            AddHandler dgvRow.RowsRemoved, AddressOf CaptureRowRemoved
            AddHandler dgvRow.CellMouseClick, AddressOf CaptureGridRowCellMouseClick
            AddHandler dgvRow.Scroll, AddressOf CaptureGridRowScroll
            AddHandler dgvRow.SizeChanged, AddressOf CaptureGridRowSizeChanged
            ' Keeps the header scrolled horizontally with the rows, so the filter cells stay over
            ' their columns.
            AddHandler dgvRow.Scroll, Sub() dgvHeader.HorizontalScrollingOffset = dgvRow.HorizontalScrollingOffset
            ' A width change in the row grid is copied to the header column of the same name.
            AddHandler dgvRow.ColumnWidthChanged, Sub(s, e) dgvHeader.Columns(e.Column.Name).Width = e.Column.Width
            AddHandler dgvHeader.CellMouseClick, AddressOf CaptureHeaderCellMouseClick
        End If

        ' Rows are loaded last, after columns, filter lists and handlers exist.
        LoadGrid()
    End Sub

    ''' <summary>
    ''' A left click on a filterable header cell opens its list under the cell (a second click
    ''' closes it); a right click clears that filter.
    ''' </summary>
    Private Sub CaptureHeaderCellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        ' A click on the row header gives a column index of -1 and is ignored.
        If e.ColumnIndex < 0 Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' A right click resets the filter on whatever column was clicked, filterable or not.
            ResetFilter(e.ColumnIndex)
            Exit Sub
        End If
        Dim cCol As String = dgvHeader.Columns(e.ColumnIndex).Name
        Dim oFilter As CheckedListBox = Nothing
        If cCol = "ANAGRAFICA" OrElse cCol = "CATEGORIA" OrElse cCol = "ARTICOLO" Then
            oFilter = dgvHeader.Rows(0).Cells("ID" & cCol).Value
        End If
        ' lOpen is True only for a filterable column whose list is not already open. Clicking the
        ' header of the open list therefore closes it without reopening it.
        Dim lOpen As Boolean = oFilter IsNot Nothing AndAlso oFilter IsNot oCheckListFilter
        ' Any open list is closed first, which also applies the current filters.
        HideCheckListFilter()
        If lOpen Then
            CloseEdit()
            Dim oRect As Rectangle = dgvHeader.GetCellDisplayRectangle(e.ColumnIndex, 0, False)
            ' The point is converted from grid coordinates to form coordinates, because the list
            ' is added to the form's Controls and not to the grid.
            oFilter.Location = PointToClient(dgvHeader.PointToScreen(New Point(oRect.Left, oRect.Bottom)))
            ' The list is at least 200 px wide, even under a narrower column, and 300 px tall.
            oFilter.Size = New Size(Math.Max(oRect.Width, 200), 300)
            Controls.Add(oFilter)
            oFilter.BringToFront()
            ' Remembering the open list lets the next click or HideCheckListFilter find and close
            ' it.
            oCheckListFilter = oFilter
        End If
    End Sub

    ''' <summary>Closes the open filter list, if any, and applies the filters to the rows.</summary>
    Private Sub HideCheckListFilter()
        If oCheckListFilter Is Nothing Then Exit Sub
        Controls.Remove(oCheckListFilter)
        oCheckListFilter = Nothing
        ' Filters are applied only when a list was actually open.
        SetFilter()
    End Sub

    ''' <summary>
    ''' The start and end a price row will have once saved: a stored price keeps its changes in the
    ''' NEW_ cells, a price entered here (IDPREZZO 0) in the OLD_ cells. No end means open-ended.
    ''' </summary>
    Private Function GetPeriodoRiga(ByVal oRow As DataGridViewRow, ByRef dInizio As Date, ByRef dFine As Date) As Boolean
        ' For example, IDPREZZO 57 reads NEW_INIZIO_IDPREZZO, while 0 or -1 reads
        ' OLD_INIZIO_IDPREZZO.
        Dim cSuffix As String = IIf(oRow.Cells("IDPREZZO").Value > 0, "NEW_", "OLD_")
        Dim oInizio As Object = oRow.Cells(cSuffix & "INIZIO_IDPREZZO").Value
        Dim oFine As Object = oRow.Cells(cSuffix & "FINE_IDPREZZO").Value
        ' A stored price with no new start falls back to its old start. The end has no such
        ' fallback.
        If oInizio Is Nothing OrElse IsDBNull(oInizio) Then oInizio = oRow.Cells("OLD_INIZIO_IDPREZZO").Value
        ' A row without a start returns False. CheckDati counts this as an error, and SaveListini
        ' skips the row.
        If oInizio Is Nothing OrElse IsDBNull(oInizio) Then Return False
        dInizio = CDate(oInizio)
        ' An open end becomes Date.MaxValue so the range comparisons need no special case.
        ' SaveListini turns it back into NULL.
        dFine = IIf(oFine Is Nothing OrElse IsDBNull(oFine), Date.MaxValue, oFine)
        Return True
    End Function

    ''' <summary>
    ''' The prices of one customer, article and minimum quantity that stay enabled must not overlap,
    ''' and none may end before it starts. Wrong rows get ERROR 1 and are highlighted.
    ''' </summary>
    Private Function CheckDati() As Boolean
        Dim lRet As Boolean = True
        Dim oPeriodi As New Dictionary(Of String, List(Of DataGridViewRow))
        For Each oRow As DataGridViewRow In dgvRow.Rows
            ' ERROR is reset on every row before grouping, so flags from an earlier check do not
            ' linger.
            oRow.Cells("ERROR").Value = 0
            RefreshRowUpdated(oRow)
            ' Only priced rows (IDPREZZO 0 or a stored id) with IDSTATO 0 take part. Rows without
            ' a price and rows in other states are never compared.
            If oRow.Cells("IDPREZZO").Value >= 0 AndAlso oRow.Cells("IDSTATO").Value = 0 Then
                ' QTA_MIN is added to the key, so prices with different minimum quantities never
                ' clash.
                Dim cKey As String = GetRowKey(oRow) & "_" & oRow.Cells("QTA_MIN").Value.ToString
                If Not oPeriodi.ContainsKey(cKey) Then oPeriodi.Add(cKey, New List(Of DataGridViewRow))
                oPeriodi(cKey).Add(oRow)
            End If
        Next
        For Each oList As List(Of DataGridViewRow) In oPeriodi.Values
            For i As Integer = 0 To oList.Count - 1
                Dim dInizio1, dFine1 As Date
                ' A row with no start, or with an end before its start, is an error on its own,
                ' and its overlap tests are skipped.
                Dim lErr As Boolean = Not GetPeriodoRiga(oList(i), dInizio1, dFine1) OrElse dFine1 < dInizio1
                For j As Integer = 0 To oList.Count - 1
                    Dim dInizio2, dFine2 As Date
                    If i <> j AndAlso Not lErr AndAlso GetPeriodoRiga(oList(j), dInizio2, dFine2) Then
                        ' The ranges are closed, so touching ends count as an overlap. For
                        ' example, 1–31 Jan and 31 Jan–open give 1 Jan <= MaxValue and 31 Jan <=
                        ' 31 Jan, which is an error. Once lErr is True, Not lErr skips the later j
                        ' values, so the flag stays set.
                        lErr = dInizio1 <= dFine2 AndAlso dInizio2 <= dFine1
                    End If
                Next
                ' Each row of an overlapping pair is flagged on its own turn as i, so both rows
                ' turn orange.
                If lErr Then
                    lRet = False
                    oList(i).Cells("ERROR").Value = 1
                    For Each oCell As DataGridViewCell In oList(i).Cells
                        oCell.Style.BackColor = Color.Orange
                    Next
                End If
            Next
        Next
        Return lRet
    End Function

    ''' <summary>
    ''' Writes the grid in one transaction: a price entered here becomes a LISTINO row of the price
    ''' list its customer and article already have (a new LISTINI_ARTICOLI head when they have none, EUR, no variant, of the
    ''' loaded price list type); a stored price whose state, dates or amount changed is updated.
    ''' Net and VAT come from the amount through the row's VAT code.
    ''' </summary>
    Private Function SaveListini() As Boolean
        Dim lRet As Boolean = False
        ' When no price list type was loaded (-1), new heads get type 0.
        Dim nIdTipoListino As Long = IIf(nIdTipoListino_LOAD = -1, 0, nIdTipoListino_LOAD)
        Dim oListiniNuovi As New Dictionary(Of String, Long)
        For Each oRow As DataGridViewRow In dgvRow.Rows
            ' The map is seeded with the heads rows already have, so a new price for the same key
            ' reuses that head instead of creating one.
            If oRow.Cells("IDLISTINO").Value IsNot Nothing AndAlso oRow.Cells("IDLISTINO").Value > 0 Then oListiniNuovi(GetRowKey(oRow)) = oRow.Cells("IDLISTINO").Value
        Next
        Try
            oConnection.BeginTransaction()
            For Each oRow As DataGridViewRow In dgvRow.Rows
                Dim nIdPrezzo As Long = oRow.Cells("IDPREZZO").Value
                Dim dInizio, dFine As Date
                ' Rows without a price (-1) and rows with no start are not written.
                If nIdPrezzo < 0 OrElse Not GetPeriodoRiga(oRow, dInizio, dFine) Then Continue For
                Dim nImporto As Decimal = oRow.Cells("IMPORTO").Value
                Dim oIva As New clsIVA(CLng(oRow.Cells("IDIVA").Value), oConnection, False)
                Dim oPar As New clsParameters
                oPar.Add(":pIDSTATO", oRow.Cells("IDSTATO").Value)
                oPar.Add(":pIMPORTO", nImporto)
                oPar.Add(":pIMPONIBILE", oIva.CalcImponibile(nImporto, -1))
                oPar.Add(":pVAL_IVA", oIva.ScorporoIva(nImporto, -1))
                oPar.Add(":pINIZIO", dInizio)
                ' The MaxValue that stands for an open end is stored as NULL.
                oPar.Add(":pFINE", IIf(dFine = Date.MaxValue, DBNull.Value, dFine))
                If nIdPrezzo = 0 Then
                    ' A price entered here that is not in state 0 is never inserted.
                    If oRow.Cells("IDSTATO").Value <> 0 Then Continue For
                    Dim nIdListino As Long = IIf(oRow.Cells("IDLISTINO").Value Is Nothing, 0, oRow.Cells("IDLISTINO").Value)
                    ' TryGetValue fills nIdListino from the map when the key is known. A head is
                    ' inserted only when neither the row nor the map has one.
                    If nIdListino <= 0 AndAlso Not oListiniNuovi.TryGetValue(GetRowKey(oRow), nIdListino) Then
                        Dim oParListino As New clsParameters
                        oParListino.Add(":pIDARTICOLO", oRow.Cells("IDARTICOLO").Value)
                        oParListino.Add(":pIDANAGRAFICA", oRow.Cells("IDANAGRAFICA").Value)
                        oParListino.Add(":pIDTIPO_LISTINO", nIdTipoListino)
                        ' The value returned by the insert is used as the new head's id.
                        nIdListino = oConnection.ExecuteNonQuery("insert into listini_articoli (idarticolo, idanagrafica, idtipo_listino, idvariante, idvaluta) values (:pIDARTICOLO, :pIDANAGRAFICA, :pIDTIPO_LISTINO, 0, 'EUR')", "IDLISTINO", oParListino, False)
                        ' The new head is added to the map so later rows with the same key share
                        ' it.
                        oListiniNuovi.Add(GetRowKey(oRow), nIdListino)
                    End If
                    oPar.Add(":pIDLISTINO", nIdListino)
                    oPar.Add(":pIDIVA", oRow.Cells("IDIVA").Value)
                    oPar.Add(":pQTA_MIN", oRow.Cells("QTA_MIN").Value)
                    oPar.Add(":pQTA_UNI", oRow.Cells("QTA_UNI").Value)
                    oPar.Add(":pARROTONDAMENTO", oRow.Cells("ARROTONDAMENTO").Value)
                    oConnection.ExecuteNonQuery("insert into listino (idstato, idlistino, imponibile, importo, val_iva, idiva, qta_min, qta_uni, prezzo_variabile, inizio_idprezzo, fine_idprezzo, arrotondamento)" &
                                                " values (:pIDSTATO, :pIDLISTINO, :pIMPONIBILE, :pIMPORTO, :pVAL_IVA, :pIDIVA, :pQTA_MIN, :pQTA_UNI, 0, :pINIZIO, :pFINE, :pARROTONDAMENTO)", oPar, False)
                ElseIf oRow.Cells("OLD_IDSTATO").Value <> oRow.Cells("IDSTATO").Value _
                    OrElse oRow.Cells("OLD_INIZIO_IDPREZZO").Value <> oRow.Cells("NEW_INIZIO_IDPREZZO").Value _
                    OrElse oRow.Cells("OLD_FINE_IDPREZZO").Value <> oRow.Cells("NEW_FINE_IDPREZZO").Value _
                    OrElse oRow.Cells("OLD_IMPORTO").Value <> oRow.Cells("IMPORTO").Value Then
                    ' The update runs only when the state, start, end or amount differs from its
                    ' old value, so an untouched stored price is not written. VAT code and
                    ' quantities are never updated.
                    oPar.Add(":pIDPREZZO", nIdPrezzo)
                    oConnection.ExecuteNonQuery("update listino set idstato = :pIDSTATO, importo = :pIMPORTO, imponibile = :pIMPONIBILE, val_iva = :pVAL_IVA," &
                                                " inizio_idprezzo = :pINIZIO, fine_idprezzo = :pFINE, data_agg = sysdate where idprezzo = :pIDPREZZO", oPar, False)
                End If
            Next
            ' The transaction is committed only after every row has been written.
            oConnection.EndTransaction()
            lRet = True
        Catch ex As Exception
            ' Any failure rolls back every insert and update of this save, including new heads,
            ' and the method returns False.
            oConnection.RollBack()
            ClassiInterfaccia.BoxMsgBox.Message("Salvataggio non riuscito: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Return lRet
    End Function

End Class
