' Runs the in-grid price editor and the toolbar buttons of a price-list form, sharing the form's
' state: the row being edited (oRowEdit), the dgvHeader and dgvRow grids, the key set oKeys, the
' navigation indices nNextRowIndexEdit and nPrevRowIndexEdit, and the fixed timestamp dNowFixed.
' Focus handlers on the editor controls (dtInizio, dtTermin, oTxtPrezzo) move the grid's current
' cell to the matching column of oRowEdit. Key handlers and the save button first set the next or
' previous row index, then call CloseEdit. InsertNewRowEdit adds an empty price row after the
' edited row's group. The toolbar buttons validate with CheckDati and then call SaveListini.
#Region " Imports "

Imports System.Data.SqlClient
Imports ClassiAnagrafica.ClassiAnagrafica
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

#End Region

Partial Public Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase

#Region " Variabili "

#End Region

#Region " Funzioni "

#Region " Lookup Edit "

    ''' <summary>
    ''' Adds a blank price row for the edited row's IDANAGRAFICA/IDARTICOLO pair. The row keeps its
    ''' identity, VAT, quantity and rounding values but has no price or dates, and goes right after
    ''' the last row of that pair.
    ''' </summary>
    Private Sub InsertNewRowEdit()

        Dim oNewRow As New DataGridViewRow()
        ' The key joins the two ids with an underscore, e.g. 12 and 340 give "12_340".
        Dim nKey As String = oRowEdit.Cells("IDANAGRAFICA").Value.ToString & "_" & _
                            oRowEdit.Cells("IDARTICOLO").Value.ToString
        ' If the pair is already in oKeys, no row is added.
        If oKeys.ContainsKey(nKey) Then

            Return

        End If
        ' The cells are built from dgvHeader's columns, so the new row's layout follows the header
        ' grid's column order. Columns not named in the Select below get an empty text cell.
        For Each oColumn As DataGridViewColumn In dgvHeader.Columns

            If oColumn.Name = "ABILITATO" Then

                Dim oCell As New DataGridViewCheckBoxCell()
                oCell.Value = CheckState.Unchecked
                oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oCell.Style.ForeColor = Color.DimGray
                oNewRow.Cells.Add(oCell)

            Else

                Dim oCell As New DataGridViewTextBoxCell()
                oCell.Style.Alignment = oColumn.CellTemplate.Style.Alignment
                oCell.Style.ForeColor = Color.DimGray

                Select Case oColumn.Name

                    Case "IDANAGRAFICA"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "IDCATEGORIA"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "IDARTICOLO"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    ' The new row starts with state 0, old state 1, IDPREZZO -1 and zero amounts,
                    ' so it holds no price yet.
                    Case "IDSTATO"
                        oCell.Value = 0

                    Case "OLD_IDSTATO"
                        oCell.Value = 1

                    Case "IDPREZZO"
                        oCell.Value = -1

                    Case "IMPONIBILE"
                        oCell.Value = 0

                    Case "IDIVA"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "DESCR_IVA"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "QTA_MIN"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "QTA_MAX"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "QTA_UNI"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "VAL_IVA"
                        oCell.Value = 0

                    Case "ARROTONDAMENTO"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "OLD_INIZIO_IDPREZZO"
                        oCell.Value = Nothing

                    Case "OLD_FINE_IDPREZZO"
                        oCell.Value = Nothing

                    Case "NEW_INIZIO_IDPREZZO"
                        oCell.Value = Nothing
                        ' The new validity starts one second after the edited row's new end date,
                        ' e.g. an end of 10:00:00 gives a start of 10:00:01, so the two periods
                        ' touch without overlapping.
                        If oRowEdit.Cells("NEW_FINE_IDPREZZO").Value IsNot Nothing Then

                            oCell.Value = CDate(oRowEdit.Cells("NEW_FINE_IDPREZZO").Value).AddSeconds(1)

                        End If

                    Case "NEW_FINE_IDPREZZO"
                        oCell.Value = Nothing

                    Case "ANAGRAFICA"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "CATEGORIA"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "ARTICOLO"
                        oCell.Value = oRowEdit.Cells(oColumn.Name).Value

                    Case "INIZIO_IDPREZZO"
                        oCell.Value = Nothing

                    Case "FINE_IDPREZZO"
                        oCell.Value = Nothing

                    Case "IMPORTO"
                        oCell.Value = 0

                    Case "OLD_IMPORTO"
                        oCell.Value = 0

                End Select

                oNewRow.Cells.Add(oCell)

            End If

        Next

        ' When no position is found (-1), the row is built but not inserted.
        Dim nIndex As Integer = GetLastIndexKeyRowEdit()
        If nIndex <> -1 Then

            dgvRow.Rows.Insert(nIndex, oNewRow)

        End If


    End Sub

    ''' <summary>
    ''' Returns the index just after the last row, from oRowEdit down, with the same
    ''' IDANAGRAFICA_IDARTICOLO key, or -1 if none matches. For example, if the edit row is 3 and
    ''' rows 3, 4 and 6 match but 5 does not, the result is 7. The scan does not stop at a row with
    ''' a different key.
    ''' </summary>
    Private Function GetLastIndexKeyRowEdit() As Integer

        Dim nIndex As Long = -1
        Dim nBaseIndex As Integer = oRowEdit.Index
        For nRow As Integer = nBaseIndex To dgvRow.RowCount - 1

            Dim nKey As String = dgvRow.Rows(nRow).Cells("IDANAGRAFICA").Value.ToString & "_" & _
                                dgvRow.Rows(nRow).Cells("IDARTICOLO").Value.ToString
            If oRowEdit.Cells("IDANAGRAFICA").Value.ToString & "_" & oRowEdit.Cells("IDARTICOLO").Value.ToString = nKey Then

                If nIndex = -1 Then

                    nIndex = nRow

                ElseIf nRow > nIndex Then

                    nIndex = nRow

                End If

            End If

        Next

        ' The +1 turns "last matching row" into an insertion point just after it. -1 stays -1.
        If nIndex >= 0 Then
            nIndex = nIndex + 1
        End If

        Return CInt(nIndex)

    End Function

    Private Sub CaptureDtInizioTipoValoreChanged(ByVal Tipo As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Value As Date)
        If dtInizio.Enabled Then

        End If

    End Sub

    Private Sub CaptureDtTerminTipoValoreChanged(ByVal Tipo As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Value As Date)
        If dtTermin.Enabled Then

        End If

    End Sub

    ''' <summary>
    ''' Keeps the grid's current cell on the start-date column of the edited row while the date
    ''' picker has focus.
    ''' </summary>
    Private Sub CaptureDtInizioGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If dtInizio.Enabled Then
            If oRowEdit Is Nothing = False Then

                dgvRow.CurrentCell = oRowEdit.Cells(dgvRow.Columns("INIZIO_IDPREZZO").Index)

            End If
        End If

    End Sub

    Private Sub CaptureDtTerminGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If dtTermin.Enabled Then
            If oRowEdit Is Nothing = False Then

                dgvRow.CurrentCell = oRowEdit.Cells(dgvRow.Columns("FINE_IDPREZZO").Index)

            End If
        End If

    End Sub

    ''' <summary>
    ''' While the price box has focus, Enter triggers oBtnSaveEdit through AcceptButton, and all the
    ''' text is selected so typing replaces the old price.
    ''' </summary>
    Private Sub CaptureTxtprezzoGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If oTxtPrezzo.Enabled Then
            If oRowEdit Is Nothing = False Then

                dgvRow.CurrentCell = oRowEdit.Cells(dgvRow.Columns("IMPORTO").Index)
                AcceptButton = oBtnSaveEdit
                oTxtPrezzo.SelectAll()

            End If
        End If

    End Sub

    Private Sub CaptureTxtprezzoLostFocus()

        ' Clearing AcceptButton means Enter pressed in other controls no longer saves.
        AcceptButton = Nothing

    End Sub

    ''' <summary>
    ''' Up and Down move to the nearest visible row in that direction, then close the editor.
    ''' SetEdit is not called here.
    ''' </summary>
    Private Sub CaptureTxtprezzoKeyDown(ByVal sender As TextBox, ByVal e As System.Windows.Forms.KeyEventArgs)

        If sender.Enabled Then
            If e.KeyData = Keys.Down Then

                SetNextLineToEdit(oRowEdit.Cells("IDPREZZO").Value, False)
                CloseEdit()

            ElseIf e.KeyData = Keys.Up Then

                SetPrevLineToEdit(oRowEdit.Cells("IDPREZZO").Value, False)
                CloseEdit()

            End If
        End If


    End Sub

    Private Sub CaptureKeyDownDates(ByVal sender As clsDateTimePikerValidita, ByVal e As System.Windows.Forms.KeyEventArgs)

        If sender.Enabled Then
            ' Enter follows the chain start date, end date, price, skipping disabled controls.
            ' When no later control is enabled, the row is committed with SetEdit and the editor
            ' moves on to the next line only if SetEdit returns True.
            If e.KeyData = Keys.Enter Then

                If sender.TipoData = TipoDataValidita.Inizio Then
                    If dtTermin.Enabled Then

                        dtTermin.Focus()

                    ElseIf oTxtPrezzo.Enabled Then

                        oTxtPrezzo.Focus()

                    ElseIf SetEdit() Then

                        SetNextLineToEdit(oRowEdit.Cells("IDPREZZO").Value, False)
                        CloseEdit()

                    End If
                ElseIf sender.TipoData = TipoDataValidita.Fine Then

                    If oTxtPrezzo.Enabled Then

                        oTxtPrezzo.Focus()

                    ElseIf SetEdit() Then

                        SetNextLineToEdit(oRowEdit.Cells("IDPREZZO").Value, False)
                        CloseEdit()

                    End If
                End If
            Else
                ' Up and Down work as in the price box: they pick the adjacent visible row and
                ' close the editor without calling SetEdit.
                If e.KeyData = Keys.Up Then

                    SetPrevLineToEdit(oRowEdit.Cells("IDPREZZO").Value, False)
                    CloseEdit()

                ElseIf e.KeyData = Keys.Down Then

                    SetNextLineToEdit(oRowEdit.Cells("IDPREZZO").Value, False)
                    CloseEdit()

                End If
            End If

        End If

    End Sub

    Private Sub CaptureTxtPrezzoChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If oTxtPrezzo.Enabled Then

        End If

    End Sub

    ''' <summary>
    ''' The editor closes only when SetEdit returns True, so on failure the edit stays open.
    ''' </summary>
    Private Sub CaptureBtnSaveEditClick(ByVal sender As Object, ByVal e As System.EventArgs)

        If oBtnSaveEdit.Enabled Then

            If SetEdit() Then
                CloseEdit()

            End If
        End If


    End Sub

    ''' <summary>
    ''' A period starting at dNowFixed plus one second follows a period ending exactly at dNowFixed
    ''' (GetNowFixedFine) with no overlap.
    ''' </summary>
    Private Function GetNowFixedInizio() As DateTime

        Dim dDate As DateTime
        dDate = dNowFixed
        dDate = dDate.AddSeconds(1)
        Return dDate

    End Function

    Private Function GetNowFixedFine() As DateTime

        Return dNowFixed

    End Function

    ''' <summary>
    ''' Returns where an editor control is placed over a cell of the edit row. The control is offset
    ''' 2 pixels, moved down by the body panel's top, and centred on the row height. For example, a
    ''' row 30 high and a picker 20 high add 2 + 5 to Y.
    ''' </summary>
    Private Function GetCellEditLocation(ByVal ColumnName As String) As Point

        Dim oPoint As Point = dgvRow.GetCellDisplayRectangle(oRowEdit.Cells(ColumnName).ColumnIndex, oRowEdit.Index, True).Location
        oPoint.X = oPoint.X + 2
        oPoint.Y = oPoint.Y + pnlBody.Top + 2 + (oRowEdit.Height - dtInizio.Height) / 2
        Return oPoint

    End Function

    ''' <summary>
    ''' Sets nNextRowIndexEdit to the first visible row after the edit row, or, with lDifferentKey,
    ''' the first visible row whose ANAGRAFICA or ARTICOLO differs, which skips the rest of the
    ''' current group. Both indices are reset first, so if nothing is found they both stay -1.
    ''' </summary>
    Private Sub SetNextLineToEdit(ByVal nIdPrezzo As Long, ByVal lDifferentKey As Boolean)

        nNextRowIndexEdit = -1
        nPrevRowIndexEdit = -1
        For n As Integer = oRowEdit.Index + 1 To dgvRow.RowCount - 1

            If dgvRow.Rows(n).Visible Then

                If lDifferentKey = False Then

                    nNextRowIndexEdit = n
                    Exit Sub

                Else

                    If (dgvRow.Rows(n).Cells("ANAGRAFICA").Value <> oRowEdit.Cells("ANAGRAFICA").Value OrElse
                        dgvRow.Rows(n).Cells("ARTICOLO").Value <> oRowEdit.Cells("ARTICOLO").Value) Then

                        nNextRowIndexEdit = n
                        Exit Sub

                    End If

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Same as SetNextLineToEdit but scans upward and sets nPrevRowIndexEdit. Both indices are
    ''' reset to -1 first.
    ''' </summary>
    Private Sub SetPrevLineToEdit(ByVal nIdPrezzo As Long, ByVal lDifferentKey As Boolean)

        nNextRowIndexEdit = -1
        nPrevRowIndexEdit = -1
        For n As Integer = oRowEdit.Index - 1 To 0 Step -1

            If dgvRow.Rows(n).Visible Then

                If lDifferentKey = False Then

                    nPrevRowIndexEdit = n
                    Exit Sub

                Else

                    If (dgvRow.Rows(n).Cells("ANAGRAFICA").Value <> oRowEdit.Cells("ANAGRAFICA").Value OrElse
                        dgvRow.Rows(n).Cells("ARTICOLO").Value <> oRowEdit.Cells("ARTICOLO").Value) Then

                        nPrevRowIndexEdit = n
                        Exit Sub

                    End If

                End If

            End If
        Next

    End Sub

#End Region

#End Region

#Region " Events "

    ''' <summary>
    ''' The button is disabled to stop repeated clicks. Setting DialogResult to Abort closes the
    ''' form when it is shown as a dialog.
    ''' </summary>
    Private Sub btnEXIT_Click(sender As Object, e As EventArgs) Handles btnEXIT.Click

        btnEXIT.Enabled = False

        HideCheckListFilter()
        CloseEdit()

        DialogResult = DialogResult.Abort

    End Sub

    ''' <summary>
    ''' Checks every item in the pre-filter list. The NONE and REVERSE buttons below clear or invert
    ''' every item the same way.
    ''' </summary>
    Private Sub btnPreFilterAnagraficaALL_Click(sender As Object, e As EventArgs) Handles btnPreFilterAnagraficaALL.Click

        For Each oItem As ListViewItem In lstViewPreFilterAnagrafica.Items

            oItem.Checked = True

        Next

    End Sub

    Private Sub btnPreFilterAnagraficaNONE_Click(sender As Object, e As EventArgs) Handles btnPreFilterAnagraficaNONE.Click

        For Each oItem As ListViewItem In lstViewPreFilterAnagrafica.Items

            oItem.Checked = False

        Next

    End Sub

    Private Sub btnPreFilterAnagraficaREVERSE_Click(sender As Object, e As EventArgs) Handles btnPreFilterAnagraficaREVERSE.Click

        For Each oItem As ListViewItem In lstViewPreFilterAnagrafica.Items

            oItem.Checked = Not oItem.Checked

        Next

    End Sub

    ''' <summary>
    ''' The button is disabled before loading and is not re-enabled here.
    ''' </summary>
    Private Sub btnLOAD_DATI_Click(sender As Object, e As EventArgs) Handles btnLOAD_DATI.Click

        btnLOAD_DATI.Enabled = False

        InitGrids()

    End Sub

    ''' <summary>
    ''' Hides the filter list and closes the editor, then runs CheckDati. The button is re-enabled
    ''' after either message.
    ''' </summary>
    Private Sub btnCHECK_DATI_Click(sender As Object, e As EventArgs) Handles btnCHECK_DATI.Click

        btnCHECK_DATI.Enabled = False

        HideCheckListFilter()
        CloseEdit()
        If CheckDati() = True Then

            BoxMsgBox.Message("Dati Coerenti.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

        Else

            BoxMsgBox.Message("Dati Non Coerenti. Controllare i dati delle righe evidenziate.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

        End If

        btnCHECK_DATI.Enabled = True

    End Sub

    ''' <summary>
    ''' Validates, asks for confirmation, then saves. Only a successful SaveListini sets
    ''' DialogResult OK and leaves the button disabled while the form closes. Failed validation, a
    ''' "No" answer or a failed save all fall through to re-enable the button.
    ''' </summary>
    Private Sub btnSAVE_Click(sender As Object, e As EventArgs) Handles btnSAVE.Click

        btnSAVE.Enabled = False

        HideCheckListFilter()
        CloseEdit()
        If CheckDati() Then

            If BoxMsgBox.Message("Dati Coerenti. Confermare il salvataggio ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                Select Case SaveListini()

                    Case True

                        DialogResult = DialogResult.OK
                        Exit Sub

                    ' A failed save shows nothing here and only re-enables the button below.
                    Case False

                End Select
            End If

        Else

            BoxMsgBox.Message("Dati Non Coerenti. Controllare i dati delle righe evidenziate.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

        End If

        btnSAVE.Enabled = True

    End Sub

#End Region

End Class
