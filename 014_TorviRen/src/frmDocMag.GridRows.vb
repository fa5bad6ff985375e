' Builds and updates the rows of dgvDoc and dgvDiba, using oCurrentGridEdit to decide which grid
' the selection, lookup and insert code acts on. Rows come from a stored recordset through
' GetNewRow, or from article searches through AppendNuovaRiga and MultiInserimento. Either way the
' row is filled by the SetRow_ helpers and then totalled by SetRow_TOTALI. Each grid keeps a
' placeholder row whose IDVEND is -1. Clicking that row starts an insertion, and CheckLastEmptyRow
' puts a placeholder back at the bottom after each insertion. Layout events close and reopen the
' cell editor, and column moves and resizes are saved into oListaColonne and copied onto dgvDiba.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.clsDocumento

Partial Public Class frmDocMag
    Inherits frmBase

#Region "Gestione Datagrid"
    ''' <summary>
    ''' Reads one stored line from the recordset and passes it to the overload below. The article,
    ''' unit scale and price list are each loaded through Connection from their ids, and NULL
    ''' package count, quantity or discount columns become 0.
    ''' </summary>
    Private Function GetNewRow(ByVal oRS As IRecordSet) As DataGridViewRow
        Dim oArticolo As New clsArticolo(oRS.Fields("idarticolo").Value, Connection)
        Dim oScalaUdm As New clsScalaUDM(CLng(oRS.Fields("idudm").Value), CLng(oRS.Fields("scala_udm").Value), Connection)
        Dim oListino As New clsListino(CLng(oRS.Fields("idprezzo").Value), Connection)
        ' IIf evaluates both arguments, so .Value is read even for a NULL field; only the chosen
        ' result is converted to Decimal.
        Dim nNumConfezioni As Decimal = IIf(oRS.Fields("num_confezioni").IsNull, 0, oRS.Fields("num_confezioni").Value)
        Dim nQta As Decimal = IIf(oRS.Fields("qta").IsNull, 0, oRS.Fields("qta").Value)
        Dim nPrcSconto1 As Decimal = IIf(oRS.Fields("prc_sconto1").IsNull, 0, oRS.Fields("prc_sconto1").Value)
        Dim nPrcSconto2 As Decimal = IIf(oRS.Fields("prc_sconto2").IsNull, 0, oRS.Fields("prc_sconto2").Value)
        Return GetNewRow(oRS.Fields("idvend").Value, oRS.Fields("idvend_prec").Value, _
                          oArticolo, oScalaUdm, oListino, nNumConfezioni, nQta, nPrcSconto1, nPrcSconto2)
    End Function
    ''' <summary>
    ''' Fills a fresh row from GetNewEmptyRow. The SCALA_UDM, LISTINO and IVA cells hold the objects
    ''' themselves, while SIGLA_UDM and DESC_IVA hold their display text.
    ''' </summary>
    Private Function GetNewRow(ByVal IdVend As Long, ByVal IdVendPrec As Long, ByVal oArticolo As clsArticolo, ByVal oScalaUdm As clsScalaUDM, ByVal oListino As clsListino, _
                                ByVal nNumConfezioni As Decimal, ByVal nQta As Decimal, _
                                ByVal nPrcSconto1 As Decimal, nPrcSconto2 As Decimal) As DataGridViewRow

        Dim oRow As DataGridViewRow = GetNewEmptyRow()
        oRow.Cells("IDVEND").Value = IdVend
        oRow.Cells("IDVEND_PREC").Value = IdVendPrec
        SetRow_ARTICOLO(oRow, oArticolo)
        oRow.Cells("SCALA_UDM").Value = oScalaUdm
        oRow.Cells("SIGLA_UDM").Value = oScalaUdm.Sigla
        oRow.Cells("LISTINO").Value = oListino
        oRow.Cells("IVA").Value = oListino.Iva
        oRow.Cells("DESC_IVA").Value = oListino.Iva.Descr
        oRow.Cells("NUM_CONFEZIONI").Value = nNumConfezioni
        oRow.Cells("QTA").Value = nQta
        oRow.Cells("PRC_SCONTO1").Value = nPrcSconto1
        oRow.Cells("PRC_SCONTO2").Value = nPrcSconto2

        ' Runs after every other cell is written, so the totals are computed from the completed
        ' row.
        SetRow_TOTALI(oRow)
        Return oRow
    End Function
    ''' <summary>
    ''' Returns the working row of whichever grid oCurrentGridEdit points to. A fully selected row
    ''' wins; otherwise it returns the row owning the first selected cell. Each read also enables or
    ''' disables that grid's delete button (btnDelRIGA for dgvDoc, btnEliminaRigaDiba for dgvDiba),
    ''' so the property has side effects on every access.
    ''' </summary>
    Public ReadOnly Property SelectedRow() As DataGridViewRow
        Get
            Dim oRet As DataGridViewRow = Nothing
            If Not oCurrentGridEdit Is Nothing Then

                If oCurrentGridEdit.Equals(dgvDoc) Then
                    If dgvDoc.SelectedRows.Count > 0 Then
                        oRet = dgvDoc.SelectedRows.Item(0)
                        btnDelRIGA.Enabled = True
                    ElseIf dgvDoc.SelectedCells.Count > 0 Then
                        oRet = dgvDoc.SelectedCells.Item(0).OwningRow
                        btnDelRIGA.Enabled = True
                    Else
                        btnDelRIGA.Enabled = False
                        Return Nothing
                    End If

                ElseIf oCurrentGridEdit.Equals(dgvDiba) Then

                    If dgvDiba.SelectedRows.Count > 0 Then
                        oRet = dgvDiba.SelectedRows.Item(0)
                        btnEliminaRigaDiba.Enabled = True
                    ElseIf dgvDiba.SelectedCells.Count > 0 Then
                        oRet = dgvDiba.SelectedCells.Item(0).OwningRow
                        btnEliminaRigaDiba.Enabled = True
                    Else
                        btnEliminaRigaDiba.Enabled = False
                    End If
                Else
                    btnDelRIGA.Enabled = False
                    btnEliminaRigaDiba.Enabled = False
                End If

            Else
                btnDelRIGA.Enabled = False
            End If

            Return oRet
        End Get
    End Property
    ''' <summary>
    ''' Uses the same logic as SelectedRow but returns the first selected cell, typed as a text box
    ''' cell. It also toggles the delete buttons, and disables both when no grid is current or the
    ''' grid is neither dgvDoc nor dgvDiba.
    ''' </summary>
    Public ReadOnly Property SelectedCell() As DataGridViewTextBoxCell
        Get
            Dim oRet As DataGridViewTextBoxCell = Nothing

            If Not oCurrentGridEdit Is Nothing Then

                If oCurrentGridEdit.Equals(dgvDoc) Then
                    If dgvDoc.SelectedCells.Count > 0 Then
                        oRet = dgvDoc.SelectedCells.Item(0)
                        btnDelRIGA.Enabled = True
                    Else
                        btnDelRIGA.Enabled = False
                    End If

                ElseIf oCurrentGridEdit.Equals(dgvDiba) Then

                    If dgvDiba.SelectedCells.Count > 0 Then
                        oRet = dgvDiba.SelectedCells.Item(0)
                        btnEliminaRigaDiba.Enabled = True
                    Else
                        btnEliminaRigaDiba.Enabled = False
                    End If
                Else
                    btnDelRIGA.Enabled = False
                    btnEliminaRigaDiba.Enabled = False
                End If

            Else
                btnDelRIGA.Enabled = False
                btnEliminaRigaDiba.Enabled = False
            End If

            Return oRet
        End Get
    End Property
    ''' <summary>
    ''' True only when the selected row is the placeholder, marked by IDVEND = -1. It is False when
    ''' no row is selected, and any error while comparing the cell value is swallowed and also gives
    ''' False.
    ''' </summary>
    Private Function IsLastRow() As Boolean
        Dim oRet As Boolean = False
        Dim oCurrentRow As DataGridViewRow = SelectedRow
        If Not oCurrentRow Is Nothing Then
            Try
                oRet = (oCurrentRow.Cells("IDVEND").Value = -1)
            Catch ex As Exception

            End Try
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Clears dgvDiba's selection and makes dgvDoc current first, so that SelectedRow and
    ''' SelectedCell read from dgvDoc. The placeholder row starts adding articles; any other row is
    ''' opened for editing.
    ''' </summary>
    Private Sub dgvDoc_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDoc.CellClick
        ResetSelectDgvDiba()
        oCurrentGridEdit = dgvDoc
        If Not SelectedRow Is Nothing Then
            ' Runs for every clicked row, placeholder included, before choosing between adding and
            ' editing.
            DisplayDistintaBase(SelectedRow)
            If IsLastRow() Then
                AppendNuovaRiga()
            Else
                ModificaRiga(SelectedRow)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one dgvDoc row for each article id chosen in oFrmRicercaArticolo. It does nothing
    ''' unless dgvDoc is current and more than one id was chosen.
    ''' </summary>
    Private Sub MultiInserimento()
        If oCurrentGridEdit.Equals(dgvDoc) Then
            If Not oFrmRicercaArticolo Is Nothing AndAlso Not oFrmRicercaArticolo.IdArtsSelected Is Nothing AndAlso oFrmRicercaArticolo.IdArtsSelected.Count > 1 Then
                Dim oEnum As System.Collections.IDictionaryEnumerator = oFrmRicercaArticolo.IdArtsSelected.GetEnumerator()
                While oEnum.MoveNext()
                    Dim oEntry As DictionaryEntry = oEnum.Current
                    Dim nIdArticolo As Long = 0
                    ' Each id has its own Try, so a failure on one id is swallowed and the
                    ' remaining ids are still processed.
                    Try
                        nIdArticolo = CType(oEntry.Value, Long)
                        ' An id is skipped if a row not linked through IDVEND_PREC (empty or not
                        ' above 0) already holds that article, so repeated picks do not duplicate
                        ' it.
                        If GetRowIndexArticoloInGrid(oCurrentGridEdit, nIdArticolo, True) < 0 Then
                            ' The price lists and the article's LoadDistintaBase(0) data are
                            ' loaded before the row is filled, so the SetRow_ helpers get a fully
                            ' loaded article.
                            Dim oArticolo As New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                            oArticolo.LoadListiniArticolo(True)
                            oArticolo.LoadDistintaBase(0)


                            ' The placeholder becomes the article's row. Writing IDVEND 0 takes it
                            ' out of the -1 placeholder state, so the CheckLastEmptyRow call below
                            ' appends a new placeholder under it. The price list comes from
                            ' GetListino with cost id 0.
                            Dim oRow As DataGridViewRow = CheckLastEmptyRow()
                            ConvertLastRowToNewRow(oRow)
                            oRow.Cells("IDVEND").Value = 0
                            SetRow_ARTICOLO(oRow, oArticolo)
                            SetRow_LISTINO(oRow, GetListino(oArticolo, AnagraficaArticoli, 0))

                            SetRow_TOTALI(oRow)

                            If oCurrentGridEdit.Equals(dgvDoc) Then
                                CheckLastEmptyRow()
                            Else
                                CheckLastEmptyRowDiba()
                            End If

                        End If
                    Catch ex As Exception

                    End Try
                End While

                ' Runs even when every id was skipped, so the grid always ends with its
                ' placeholder.
                If oCurrentGridEdit.Equals(dgvDoc) Then
                    CheckLastEmptyRow()
                Else
                    CheckLastEmptyRowDiba()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sums stock for the article in the category chosen in cmbCatMittente, counting only GIACENZE
    ''' rows with IDSTATO = 1. It returns 0 when no row matches, when SUM is NULL, or when anything
    ''' fails, including no combo item being selected. Having no As clause, it returns the Decimal
    ''' as Object.
    ''' </summary>
    Private Function GetQtaGiacenza(ByVal IdArticolo As Long)
        Dim nQtaGiacenza As Decimal = 0
        Try
            ' Both values are bound as colon-prefixed parameters through clsParameters rather than
            ' written into the SQL text.
            Dim cSQL As String = "SELECT SUM(QTA) AS QTA FROM GIACENZE WHERE IDARTICOLO = :pIDARTICOLO AND IDCAT_GIACENZA = :pIDCAT_GIACENZA AND IDSTATO = 1"
            Dim oParams As New clsParameters
            oParams.Add(":pIDARTICOLO", IdArticolo)
            oParams.Add(":pIDCAT_GIACENZA", DirectCast(Me.cmbCatMittente.SelectedItem, clsItemComboStandard).Id)
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, oParams)
            ' SUM over no matching rows gives one NULL row, and that case keeps the default 0.
            If Not oRs.EOF AndAlso Not oRs.Fields("qta").IsNull Then
                nQtaGiacenza = oRs.Fields("qta").Value
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
        Return nQtaGiacenza
    End Function

    ''' <summary>
    ''' Sorting moves rows under an open editor, so the editor is closed and reopened on the
    ''' selected cell's column. It stays closed if no cell is selected, and errors are swallowed.
    ''' </summary>
    Private Sub dgvDoc_Sorted(sender As Object, e As System.EventArgs) Handles dgvDoc.Sorted
        Try
            ResetSelectDgvDiba()
            oCurrentGridEdit = dgvDoc
            ' The editor is reopened only if lEditOpened says it was open before.
            If lEditOpened Then
                CloseEdit()
                If Not SelectedCell Is Nothing Then
                    OpenEdit(SelectedCell.OwningColumn)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears dgvDoc's selection and repaints it so that the cleared state shows at once.
    ''' </summary>
    Private Sub ResetSelectDgvDoc()
        dgvDoc.ClearSelection()
        dgvDoc.Refresh()
    End Sub

    ''' <summary>
    ''' For each dgvDoc column listed in oListaColonne, stores its display position, visibility and
    ''' width in its clsItemColonna and applies them to dgvDiba's column of the same name, so both
    ''' grids keep one layout. Columns not in oListaColonne are neither saved nor copied.
    ''' </summary>
    Private Sub RicalcolaConfigurazione()
        ' The whole loop sits in one Try, so an exception on one column, such as dgvDiba having no
        ' column with that name, leaves every later column unsynchronised.
        Try

            For Each oColumn As DataGridViewColumn In dgvDoc.Columns
                If oListaColonne.ContainsKey(oColumn.Name) Then

                    Dim oItemColonna As clsItemColonna = CType(oListaColonne.Item(oColumn.Name), clsItemColonna)
                    oItemColonna.Index = oColumn.DisplayIndex
                    oItemColonna.Visible = oColumn.Visible
                    oItemColonna.Width = oColumn.Width

                    dgvDiba.Columns(oColumn.Name).DisplayIndex = oColumn.DisplayIndex
                    dgvDiba.Columns(oColumn.Name).Visible = oColumn.Visible
                    dgvDiba.Columns(oColumn.Name).Width = oColumn.Width
                End If
            Next


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts only while dgvDoc is enabled, so column moves made while it is disabled are not saved
    ''' into oListaColonne. After saving, an open editor is reopened on the selected cell so that it
    ''' lines up with the moved column.
    ''' </summary>
    Private Sub dgvDoc_ColumnDisplayIndexChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvDoc.ColumnDisplayIndexChanged

        If dgvDoc.Enabled Then

            Try
                ResetSelectDgvDiba()
                oCurrentGridEdit = dgvDoc
                RicalcolaConfigurazione()

                If lEditOpened Then
                    CloseEdit()
                    If Not SelectedCell Is Nothing Then
                        OpenEdit(SelectedCell.OwningColumn)
                    End If
                End If

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Works like the display-index handler but for width changes: the new width is saved, copied
    ''' to dgvDiba, and an open editor is repositioned.
    ''' </summary>
    Private Sub dgvDoc_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvDoc.ColumnWidthChanged

        If dgvDoc.Enabled Then
            Try
                ResetSelectDgvDiba()
                oCurrentGridEdit = dgvDoc
                RicalcolaConfigurazione()

                If lEditOpened Then
                    CloseEdit()
                    If Not SelectedCell Is Nothing Then
                        OpenEdit(SelectedCell.OwningColumn)
                    End If
                End If

            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' A row height change only repositions an open editor; nothing is saved to oListaColonne.
    ''' </summary>
    Private Sub dgvDoc_RowHeightChanged(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvDoc.RowHeightChanged
        Try
            ResetSelectDgvDiba()
            oCurrentGridEdit = dgvDoc
            If lEditOpened Then
                CloseEdit()
                If Not SelectedCell Is Nothing Then
                    OpenEdit(SelectedCell.OwningColumn)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Scrolling always closes the editor and never reopens it.
    ''' </summary>
    Private Sub dgvDoc_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles dgvDoc.Scroll
        CloseEdit()
    End Sub

    ''' <summary>
    ''' Makes sure the current grid's first -1 row sits at the bottom, and returns that placeholder.
    ''' If no -1 row exists, one is appended. If the row is already last, it is returned unchanged.
    ''' Example: for rows A (IDVEND 5), P (-1), B (0), P has index 1, which is below RowCount - 1 =
    ''' 2, so it is removed and a fresh GetLastEmptyRow is appended, giving A, B, new P. Returns
    ''' Nothing when no grid is current or an error occurs.
    ''' </summary>
    Private Function CheckLastEmptyRow() As DataGridViewRow
        Dim oEmptyRow As DataGridViewRow = Nothing
        Try
            If Not oCurrentGridEdit Is Nothing Then
                If oCurrentGridEdit.Equals(dgvDoc) Then
                    For Each oRow As DataGridViewRow In dgvDoc.Rows
                        ' Rows with an empty IDVEND are passed over, and the search stops at the
                        ' first -1 row.
                        If (Not oRow.Cells("IDVEND").Value Is Nothing) Then
                            If oRow.Cells("IDVEND").Value = -1 Then
                                oEmptyRow = oRow
                                Exit For
                            End If
                        End If
                    Next

                    If oEmptyRow Is Nothing Then
                        oEmptyRow = GetLastEmptyRow()
                        dgvDoc.Rows.Add(oEmptyRow)
                    Else
                        ' When the placeholder is moved, the returned row is the newly built one,
                        ' not the removed one, so callers must use the return value.
                        If oEmptyRow.Index < dgvDoc.RowCount - 1 Then
                            dgvDoc.Rows.Remove(oEmptyRow)
                            oEmptyRow = GetLastEmptyRow()
                            dgvDoc.Rows.Add(oEmptyRow)
                        End If
                    End If

                ElseIf oCurrentGridEdit.Equals(dgvDiba) Then

                    ' Same search on dgvDiba, whose rows follow the same IDVEND = -1 placeholder
                    ' rule.
                    For Each oRow As DataGridViewRow In dgvDiba.Rows
                        If (Not oRow.Cells("IDVEND").Value Is Nothing) Then
                            If oRow.Cells("IDVEND").Value = -1 Then
                                oEmptyRow = oRow
                                Exit For
                            End If
                        End If
                    Next

                    If oEmptyRow Is Nothing Then
                        oEmptyRow = GetLastEmptyRow()
                        dgvDiba.Rows.Add(oEmptyRow)
                    Else
                        If oEmptyRow.Index < dgvDiba.RowCount - 1 Then
                            dgvDiba.Rows.Remove(oEmptyRow)
                            oEmptyRow = GetLastEmptyRow()
                            dgvDiba.Rows.Add(oEmptyRow)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
        Return oEmptyRow
    End Function
    ''' <summary>
    ''' Returns the index of the first row in oGrid with the same IdArticolo, or -1. When
    ''' lExcludeIdVendPrec is True, rows whose IDVEND_PREC is above 0 are skipped. When nIdCosto is
    ''' above 0, the row must also have a LISTINO whose IdPrezzo equals nIdCosto and both discount
    ''' cells equal to the given values; with nIdCosto 0, any price and discounts match. Example: a
    ''' row with IdPrezzo 7 and discounts 10 and 0, searched with 7, 10 and 5, is skipped because
    ''' PRC_SCONTO2 differs. Since nRes is set only just before Exit For, an exception returns -1.
    ''' </summary>
    Private Function GetRowIndexArticoloInGrid(ByVal oGrid As DataGridView, ByVal oArticolo As clsArticolo, ByVal lExcludeIdVendPrec As Boolean, ByVal nIdCosto As Long, ByVal nPrcSconto1 As Decimal, nPrcSconto2 As Decimal) As Integer
        Dim nRes As Integer = -1
        Try
            For Each oRow As DataGridViewRow In oGrid.Rows
                If Not oRow.Cells("ARTICOLO").Value Is Nothing Then
                    Dim oArticoloRow As clsArticolo = CType(oRow.Cells("ARTICOLO").Value, clsArticolo)
                    If oArticolo.IdArticolo = oArticoloRow.IdArticolo Then
                        If lExcludeIdVendPrec Then
                            ' The cell value is compared late-bound, so an empty IDVEND_PREC or
                            ' one at or below 0 counts as not linked and the row stays a
                            ' candidate.
                            If Not oRow.Cells("IDVEND_PREC").Value Is Nothing AndAlso Not oRow.Cells("IDVEND_PREC").Value <= 0 Then
                                Continue For
                            ElseIf nIdCosto > 0 Then
                                If oRow.Cells("LISTINO").Value Is Nothing OrElse
                                    CType(oRow.Cells("LISTINO").Value, clsListino).IdPrezzo <> nIdCosto OrElse
                                    oRow.Cells("PRC_SCONTO1").Value Is Nothing OrElse
                                    Not oRow.Cells("PRC_SCONTO1").Value = nPrcSconto1 OrElse
                                    oRow.Cells("PRC_SCONTO2").Value Is Nothing OrElse
                                    Not oRow.Cells("PRC_SCONTO2").Value = nPrcSconto2 Then
                                    Continue For
                                Else
                                    nRes = oRow.Index
                                    Exit For
                                End If
                            Else
                                nRes = oRow.Index
                                Exit For
                            End If
                        Else
                            If nIdCosto > 0 Then
                                ' Same price-list and discount test as above, applied to every row
                                ' because no IDVEND_PREC rows are excluded.
                                If oRow.Cells("LISTINO").Value Is Nothing OrElse
                                    CType(oRow.Cells("LISTINO").Value, clsListino).IdPrezzo <> nIdCosto OrElse
                                    oRow.Cells("PRC_SCONTO1").Value Is Nothing OrElse
                                        Not oRow.Cells("PRC_SCONTO1").Value = nPrcSconto1 OrElse
                                        oRow.Cells("PRC_SCONTO2").Value Is Nothing OrElse
                                        Not oRow.Cells("PRC_SCONTO2").Value = nPrcSconto2 Then

                                    Continue For

                                Else
                                    nRes = oRow.Index
                                    Exit For
                                End If
                            Else
                                nRes = oRow.Index
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return nRes
    End Function
    ''' <summary>
    ''' Id-only variant: returns the first row holding the article, skipping rows with IDVEND_PREC
    ''' above 0 when lExcludeIdVendPrec is True. Price list and discounts are not compared, and it
    ''' returns -1 when nothing matches or an error occurs.
    ''' </summary>
    Private Function GetRowIndexArticoloInGrid(ByVal oGrid As DataGridView, ByVal nIdArticolo As Long, ByVal lExcludeIdVendPrec As Boolean) As Integer
        Dim nRes As Integer = -1
        Try
            For Each oRow As DataGridViewRow In oGrid.Rows
                If Not oRow.Cells("ARTICOLO").Value Is Nothing Then
                    Dim oArticoloRow As clsArticolo = CType(oRow.Cells("ARTICOLO").Value, clsArticolo)
                    If nIdArticolo = oArticoloRow.IdArticolo Then
                        If lExcludeIdVendPrec Then
                            If Not oRow.Cells("IDVEND_PREC").Value Is Nothing AndAlso Not oRow.Cells("IDVEND_PREC").Value <= 0 Then
                                Continue For
                            Else
                                nRes = oRow.Index
                                Exit For
                            End If
                        Else
                            nRes = oRow.Index
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return nRes
    End Function

    ''' <summary>
    ''' Closes the editor and, only when DocImportFrom is Nothing, adds a row for each item in the
    ''' sorted list returned by GetArticolo. Each item carries its article, cost id, discounts and
    ''' proposed quantity, which feed both the duplicate check and the new row. Whatever happens,
    ''' the current grid gets its placeholder back at the end.
    ''' </summary>
    Private Sub AppendNuovaRiga()
        CloseEdit()
        If DocImportFrom Is Nothing Then
            Dim nIdCosto As Long = 0
            Dim nPrcSconto1 As Decimal = 0
            Dim nPrcSconto2 As Decimal = 0
            Dim nQtaProposed As Decimal = 0

            Dim oListArticoli As SortedList = GetArticolo("", nIdCosto, nPrcSconto1, nPrcSconto2)
            If Not oListArticoli Is Nothing AndAlso oListArticoli.Count > 0 Then
                Dim oEnum As System.Collections.IDictionaryEnumerator = oListArticoli.GetEnumerator()
                While oEnum.MoveNext()
                    Dim oEntry As DictionaryEntry = oEnum.Current
                    Dim oItem As clsItemGetArticolo = oEntry.Value
                    Dim lProcessSelected As Boolean = True

                    Dim oArticolo As clsArticolo = oItem.Articolo
                    nIdCosto = oItem.IdCosto
                    nPrcSconto1 = oItem.PrcSconto1
                    nPrcSconto2 = oItem.PrcSconto2
                    nQtaProposed = oItem.QtaProposed

                    Try
                        If Not oCurrentGridEdit Is Nothing Then
                            ' A duplicate is the same article with the same cost id and discounts
                            ' in a row not linked through IDVEND_PREC.
                            Dim idx = GetRowIndexArticoloInGrid(oCurrentGridEdit, oArticolo, True, nIdCosto, nPrcSconto1, nPrcSconto2)
                            If idx >= 0 Then
                                ' For movement type "U" a duplicate is always refused, and the
                                ' information box's answer is ignored; for other types the user
                                ' chooses whether to add it again.
                                If cTipoMovimento = "U" Then
                                    lProcessSelected = False
                                    BoxMsgBox.Message("Prodotto" & vbCrLf & oArticolo.Descr & vbCrLf & "e lotto di provenienza già inserito.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                Else
                                    lProcessSelected = BoxMsgBox.Message("Prodotto" & vbCrLf & oArticolo.Descr & vbCrLf & "già inserito, proseguire ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = Microsoft.VisualBasic.MsgBoxResult.Yes
                                End If

                                ' On refusal the existing row is selected on its first visible
                                ' column and opened for editing, and Exit While drops every
                                ' remaining item in the list.
                                If Not lProcessSelected Then
                                    Try
                                        ResetSelectDgvDiba()
                                        ResetSelectDgvDoc()
                                        Dim FirstColumIndex As Integer = GetFirstColumnIndexVisible()
                                        ' Setting FirstDisplayedCell scrolls the grid so the
                                        ' existing row is visible before it is selected.
                                        oCurrentGridEdit.FirstDisplayedCell = oCurrentGridEdit.Rows(idx).Cells(FirstColumIndex)
                                        oCurrentGridEdit.Rows(idx).Cells(FirstColumIndex).Selected = True
                                        OpenEdit(oCurrentGridEdit.SelectedCells(0).OwningColumn)
                                        Exit While
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' If the duplicate check itself throws, the article is added anyway.
                        lProcessSelected = True
                    End Try

                    If lProcessSelected Then
                        ' A single item fills the selected row, the clicked placeholder, in place
                        ' and then opens the editor on it. With several items, each one goes into
                        ' the placeholder returned by CheckLastEmptyRow, and a new placeholder is
                        ' appended after it.
                        If oListArticoli.Count = 1 Then
                            SelectedRow.Cells("IDVEND").Value = 0
                            ConvertLastRowToNewRow(SelectedRow)
                            SetRow_ARTICOLO(SelectedRow, oArticolo)
                            SetRow_LISTINO(SelectedRow, GetListino(oArticolo, AnagraficaArticoli, nIdCosto))
                            If cTipoMovimento = "U" Then
                                SelectedRow.Cells("PRC_SCONTO1").Value = nPrcSconto1
                                SelectedRow.Cells("PRC_SCONTO2").Value = nPrcSconto2
                            End If

                            Try
                                ' Only movement type "E" takes the proposed quantity; the
                                ' discounts are written for every type.
                                If cTipoMovimento = "E" Then
                                    SelectedRow.Cells("QTA").Value = nQtaProposed
                                End If
                                SelectedRow.Cells("PRC_SCONTO1").Value = nPrcSconto1
                                SelectedRow.Cells("PRC_SCONTO2").Value = nPrcSconto2
                            Catch ex As Exception

                            End Try
                            SetRow_TOTALI(SelectedRow)

                            If oCurrentGridEdit.Equals(dgvDoc) Then
                                CheckLastEmptyRow()
                            Else
                                CheckLastEmptyRowDiba()
                            End If

                            ' Opens the editor on the selected cell's column, or on CODICE when no
                            ' cell is selected.
                            If Not SelectedCell Is Nothing Then
                                OpenEdit(SelectedCell.OwningColumn)
                            Else
                                OpenEdit(SelectedRow.Cells("CODICE").OwningColumn)
                            End If

                            If oCurrentGridEdit.Equals(dgvDoc) AndAlso Not SelectedRow Is Nothing Then
                                DisplayDistintaBase(SelectedRow)
                            End If
                        Else
                            ' CheckLastEmptyRow returns the current placeholder, which is then
                            ' turned into this item's row.
                            Dim oRow As DataGridViewRow = CheckLastEmptyRow()
                            ConvertLastRowToNewRow(oRow)
                            oRow.Cells("IDVEND").Value = 0
                            SetRow_ARTICOLO(oRow, oArticolo)
                            SetRow_LISTINO(oRow, GetListino(oArticolo, AnagraficaArticoli, nIdCosto))
                            Try
                                If cTipoMovimento = "E" Then
                                    oRow.Cells("QTA").Value = nQtaProposed
                                End If
                            Catch ex As Exception

                            End Try
                            If cTipoMovimento = "U" Then
                                oRow.Cells("PRC_SCONTO1").Value = nPrcSconto1
                                oRow.Cells("PRC_SCONTO2").Value = nPrcSconto2
                            Else
                                oRow.Cells("PRC_SCONTO1").Value = nPrcSconto1
                                oRow.Cells("PRC_SCONTO2").Value = nPrcSconto2
                            End If

                            SetRow_TOTALI(oRow)

                            ' Appends the next placeholder so the following item has a row to
                            ' fill.
                            If oCurrentGridEdit.Equals(dgvDoc) Then
                                CheckLastEmptyRow()
                            Else
                                CheckLastEmptyRowDiba()
                            End If
                        End If
                    End If
                End While
            End If
        End If

        ' Runs even when DocImportFrom is set or no article was returned.
        If oCurrentGridEdit.Equals(dgvDoc) Then
            CheckLastEmptyRow()
        Else
            CheckLastEmptyRowDiba()
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor on the selected row's selected cell, refreshing dgvDiba first when dgvDoc
    ''' is current. With no selected cell it opens on the CODICE column of SelectedRow.
    ''' </summary>
    Private Sub ModificaRiga(ByVal oRow As DataGridViewRow)
        If Not SelectedCell Is Nothing Then
            If oCurrentGridEdit.Equals(dgvDoc) AndAlso Not SelectedRow Is Nothing Then
                DisplayDistintaBase(SelectedRow)
            End If
            OpenEdit(SelectedCell.OwningColumn)
        Else
            OpenEdit(SelectedRow.Cells("CODICE").OwningColumn)
        End If
    End Sub

#End Region

End Class
