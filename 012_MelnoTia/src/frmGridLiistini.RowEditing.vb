' Edits one price-list grid row in place. OpenEdit uses the row's IDPREZZO to decide which start,
' end and amount editors are usable: -1 is the blank entry row, 0 is a price entered but not yet
' saved, and any other value is a stored price. It then preloads those editors and lays them over
' the row, and SetEdit validates the editors and writes the result back into the same row's cells.
' Both methods work on the shared oRowEdit field, so OpenEdit must have run on a row before
' SetEdit commits it. Unsaved rows write their dates to the OLD_* cells, while stored prices keep
' their originals there and take changes in the NEW_* cells. The display cells INIZIO_IDPREZZO and
' FINE_IDPREZZO hold either a date string or one of the captions DescDaSubito, DescFineOpen and
' DescFineClos, which OpenEdit maps back to editor modes.
Imports ClassiArticolo

Partial Public Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Calls CloseEdit first and then makes oRow the row in edit. When none of the three cases
    ''' below applies, the row is still stored in oRowEdit, but lEnabled stays False and no control
    ''' is added or shown.
    ''' </summary>
    Private Sub OpenEdit(ByVal oRow As DataGridViewRow)
        CloseEdit()
        oRowEdit = oRow
        Dim lEnabled As Boolean = False
        If oRowEdit.Cells("IDPREZZO").Value = -1 Then
            ' Each MinDate sits one second before the fixed start or end time, so that fixed
            ' instant itself stays at or above the minimum while anything earlier is below it.
            dtInizio.MinDate = GetNowFixedInizio().AddSeconds(-1)
            dtTermin.MinDate = GetNowFixedFine().AddSeconds(-1)
            dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato
            dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito
            oTxtPrezzo.Text = "0,00"
            ' For a specific party (IDANAGRAFICA not 0), the amount and VAT are prefilled from the
            ' row kept in oKeysDefault for party 0 and the same article. For example, article 345
            ' gives the key "0_345". Without a match, the amount stays at 0,00.
            If oRowEdit.Cells("IDANAGRAFICA").Value <> 0 Then
                Dim cKey As String
                cKey = "0" + "_" + oRow.Cells("IDARTICOLO").Value.ToString
                If oKeysDefault.ContainsKey(cKey) Then
                    Dim oRowDefault As DataGridViewRow = CType(oKeysDefault.Item(cKey), DataGridViewRow)
                    oTxtPrezzo.Text = oRowDefault.Cells("IMPORTO").Value.ToString
                    oRowEdit.Cells("IDIVA").Value = oRowDefault.Cells("IDIVA").Value
                    oRowEdit.Cells("DESCR_IVA").Value = oRowDefault.Cells("DESCR_IVA").Value
                End If
            End If
            dtInizio.Enabled = True
            dtTermin.Enabled = True
            oTxtPrezzo.Enabled = True
            oBtnSaveEdit.Enabled = True
            lEnabled = True
        ElseIf oRowEdit.Cells("IDPREZZO").Value = 0 Then
            dtInizio.MinDate = GetNowFixedInizio().AddSeconds(-1)
            dtTermin.MinDate = GetNowFixedFine().AddSeconds(-1)
            Select Case oRowEdit.Cells("INIZIO_IDPREZZO").Value
                Case DescDaSubito
                    dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato
                Case Else
                    dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData
                    dtInizio.Value = CDate(oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value)
            End Select
            Select Case oRowEdit.Cells("FINE_IDPREZZO").Value
                Case DescFineOpen
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito
                Case DescFineClos
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Immediato
                Case Else
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData
                    dtTermin.Value = CDate(oRowEdit.Cells("OLD_FINE_IDPREZZO").Value)
            End Select
            oTxtPrezzo.Text = oRowEdit.Cells("IMPORTO").Value.ToString
            dtInizio.Enabled = True
            dtTermin.Enabled = True
            oTxtPrezzo.Enabled = True
            oBtnSaveEdit.Enabled = True
            lEnabled = True
        ElseIf oRowEdit.Cells("OLD_FINE_IDPREZZO").Value Is Nothing OrElse oRowEdit.Cells("OLD_FINE_IDPREZZO").Value > GetNowFixedFine() Then
            lEnabled = True
            oTxtPrezzo.Text = oRowEdit.Cells("IMPORTO").Value.ToString
            ' If the stored price has not started yet, start, end and amount can all change, and
            ' the editors are loaded from the pending NEW_* cells. No pending start, or one equal
            ' to the fixed start, shows as immediate, and no pending end shows as open.
            If oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value > GetNowFixedInizio() Then
                dtInizio.MinDate = GetNowFixedInizio().AddSeconds(-1)
                If oRowEdit.Cells("NEW_INIZIO_IDPREZZO").Value = Nothing Then
                    dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato
                ElseIf oRowEdit.Cells("NEW_INIZIO_IDPREZZO").Value = GetNowFixedInizio() Then
                    dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato
                Else
                    dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData
                    dtInizio.Value = CDate(oRowEdit.Cells("NEW_INIZIO_IDPREZZO").Value)
                End If
                dtTermin.MinDate = GetNowFixedFine().AddSeconds(-1)
                If oRowEdit.Cells("NEW_FINE_IDPREZZO").Value = Nothing Then
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito
                Else
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData
                    dtTermin.Value = CDate(oRowEdit.Cells("NEW_FINE_IDPREZZO").Value)
                End If
                dtInizio.Enabled = True
                dtTermin.Enabled = True
                oTxtPrezzo.Enabled = True
            Else
                ' Once the stored price has started, only the end can change. The start picker
                ' shows the original start and cannot go below it, and this branch enables neither
                ' the start picker nor the amount box.
                dtInizio.MinDate = CDate(oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value).AddSeconds(-1)
                dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData
                dtInizio.Value = CDate(oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value)
                dtTermin.MinDate = GetNowFixedFine.AddSeconds(-1)
                If oRowEdit.Cells("NEW_FINE_IDPREZZO").Value = Nothing Then
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito
                ElseIf oRowEdit.Cells("NEW_FINE_IDPREZZO").Value = GetNowFixedFine Then
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Immediato
                Else
                    dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData
                    dtTermin.Value = CDate(oRowEdit.Cells("NEW_FINE_IDPREZZO").Value)
                End If
                dtTermin.Enabled = True
            End If
            oBtnSaveEdit.Enabled = True
        End If
        If lEnabled Then
            ' The row is doubled in height to make room for the overlaid editors.
            oRowEdit.Height = nRowHeight * 2
            ' The grid is refreshed and pending messages processed before GetCellEditLocation is
            ' read, so the positions reflect the taller row.
            dgvRow.Refresh()
            Application.DoEvents()
            Controls.Add(dtInizio)
            Controls.Add(dtTermin)
            Controls.Add(oTxtPrezzo)
            Controls.Add(oBtnSaveEdit)
            dtInizio.Location = GetCellEditLocation("INIZIO_IDPREZZO")
            dtTermin.Location = GetCellEditLocation("FINE_IDPREZZO")
            oTxtPrezzo.Location = GetCellEditLocation("IMPORTO")
            oBtnSaveEdit.Location = GetCellEditLocation("ABILITATO")
            dtInizio.Visible = True
            dtInizio.BringToFront()
            dtTermin.Visible = True
            dtTermin.BringToFront()
            oTxtPrezzo.Visible = True
            oTxtPrezzo.BringToFront()
            oBtnSaveEdit.Visible = True
            oBtnSaveEdit.BringToFront()
            Refresh()
            Application.DoEvents()
            ' The flag is raised only around the focus change and the repositioning that follows
            ' it, and is cleared at the end.
            lLockCloseEditOnScroll = True
            ' Focus goes to the first enabled editor in the order start, end, amount. For a
            ' started stored price that is the end picker, provided the start picker is not
            ' enabled.
            If dtInizio.Enabled Then
                dtInizio.Focus()
            ElseIf dtTermin.Enabled Then
                dtTermin.Focus()
            ElseIf oTxtPrezzo.Enabled Then
                oTxtPrezzo.Focus()
            End If
            ' On the last grid row, the positions are read again after focusing, so the controls
            ' follow any shift of the row that the focus change caused.
            If oRowEdit.Index = dgvRow.RowCount - 1 Then
                dtInizio.Location = GetCellEditLocation("INIZIO_IDPREZZO")
                dtTermin.Location = GetCellEditLocation("FINE_IDPREZZO")
                oTxtPrezzo.Location = GetCellEditLocation("IMPORTO")
                oBtnSaveEdit.Location = GetCellEditLocation("ABILITATO")
            End If
            lLockCloseEditOnScroll = False
        End If
    End Sub

    ''' <summary>
    ''' Validates the editors for oRowEdit and commits them. On the first failure it shows a message
    ''' and returns False, leaving the row's cells untouched. With no row in edit it returns True
    ''' and does nothing.
    ''' </summary>
    Private Function SetEdit() As Boolean
        Dim lEsito As Boolean = True
        Dim nImporto As Decimal = 0
        If oRowEdit Is Nothing = False Then
            If oRowEdit.Cells("IDPREZZO").Value = -1 Then
                ' The same date checks apply in all three cases. An immediate start needs an open
                ' end or a chosen end after the fixed start. A chosen start needs an open end or a
                ' strictly later chosen end, so a start and end on the same instant fail.
                If dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                    lEsito = dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito OrElse (dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData AndAlso dtTermin.Value > GetNowFixedInizio)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Data di fine non valida.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                ElseIf dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                    lEsito = dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito OrElse (dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData AndAlso dtTermin.Value > dtInizio.Value)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Data di fine non valida.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                Else
                    ' Any other start mode, such as Indefinito, is refused.
                    lEsito = False
                    ClassiInterfaccia.BoxMsgBox.Message("Data di inizio indefinita.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
                If lEsito Then
                    lEsito = GetImportoFromTextBox(nImporto)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Importo non valido.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
                ' Setting IDPREZZO to 0 turns the blank entry row into an unsaved price, so a
                ' later OpenEdit on it takes the unsaved branch. An immediate start is stored as
                ' the fixed start time and an open end as Nothing in the OLD_* cells.
                If lEsito Then
                    Dim cId As String
                    oRowEdit.Cells("IDPREZZO").Value = 0
                    If dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                        oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value = dtInizio.Value
                        oRowEdit.Cells("INIZIO_IDPREZZO").Value = dtInizio.Value.ToString
                    ElseIf dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                        oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value = GetNowFixedInizio()
                        oRowEdit.Cells("INIZIO_IDPREZZO").Value = DescDaSubito
                    End If
                    If dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                        oRowEdit.Cells("OLD_FINE_IDPREZZO").Value = dtTermin.Value
                        oRowEdit.Cells("FINE_IDPREZZO").Value = dtTermin.Value.ToString
                    ElseIf dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                        oRowEdit.Cells("OLD_FINE_IDPREZZO").Value = GetNowFixedFine()
                        oRowEdit.Cells("FINE_IDPREZZO").Value = DescFineClos
                    ElseIf dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito Then
                        oRowEdit.Cells("OLD_FINE_IDPREZZO").Value = Nothing
                        oRowEdit.Cells("FINE_IDPREZZO").Value = DescFineOpen
                    End If
                    oRowEdit.Cells("IMPORTO").Value = nImporto
                    For Each oCell As DataGridViewCell In oRowEdit.Cells
                        ' Every cell of the committed row is reset to black text.
                        oCell.Style.ForeColor = Color.Black
                    Next
                    ' Keys pad both ids to ten digits, so party 12 and article 345 give
                    ' "0000000012_0000000345". The entry for that pair is dropped from oKeys.
                    cId = oRowEdit.Cells("IDANAGRAFICA").Value.ToString("0000000000") + "_" + oRowEdit.Cells("IDARTICOLO").Value.ToString("0000000000")
                    If oKeys.ContainsKey(cId) AndAlso oKeys.ContainsKey(cId) Then
                        oKeys.Remove(cId)
                    End If
                    ' The row is marked enabled with IDSTATO 0 and refreshed. Only after that is a
                    ' new blank entry row inserted and the next line to edit chosen with -1.
                    CType(oRowEdit.Cells("ABILITATO"), DataGridViewCheckBoxCell).Value = 1
                    oRowEdit.Cells("IDSTATO").Value = 0
                    RefreshRowUpdated(oRowEdit)
                    InsertNewRowEdit()
                    SetNextLineToEdit(-1, True)
                End If
            ElseIf oRowEdit.Cells("IDPREZZO").Value = 0 Then
                If dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                    lEsito = dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito OrElse (dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData AndAlso dtTermin.Value > GetNowFixedInizio)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Data di fine non valida.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                ElseIf dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                    lEsito = dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito OrElse (dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData AndAlso dtTermin.Value > dtInizio.Value)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Data di fine non valida.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                Else
                    lEsito = False
                    ClassiInterfaccia.BoxMsgBox.Message("Data di inizio indefinita.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
                If lEsito Then
                    lEsito = GetImportoFromTextBox(nImporto)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Importo non valido.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
                If lEsito Then
                    If dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                        oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value = dtInizio.Value
                        oRowEdit.Cells("INIZIO_IDPREZZO").Value = dtInizio.Value.ToString
                    ElseIf dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                        oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value = GetNowFixedInizio()
                        oRowEdit.Cells("INIZIO_IDPREZZO").Value = DescDaSubito
                    End If
                    If dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                        oRowEdit.Cells("OLD_FINE_IDPREZZO").Value = dtTermin.Value
                        oRowEdit.Cells("FINE_IDPREZZO").Value = dtTermin.Value.ToString
                    ElseIf dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                        oRowEdit.Cells("OLD_FINE_IDPREZZO").Value = GetNowFixedFine()
                        oRowEdit.Cells("FINE_IDPREZZO").Value = DescFineClos
                    ElseIf dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito Then
                        oRowEdit.Cells("OLD_FINE_IDPREZZO").Value = Nothing
                        oRowEdit.Cells("FINE_IDPREZZO").Value = DescFineOpen
                    End If
                    oRowEdit.Cells("IMPORTO").Value = nImporto
                    CType(oRowEdit.Cells("ABILITATO"), DataGridViewCheckBoxCell).Value = 1
                    oRowEdit.Cells("IDSTATO").Value = 0
                    RefreshRowUpdated(oRowEdit)
                    ' With an open end, the row held in oKeys under the same padded party and
                    ' article key is removed from the grid and its key dropped. A dated or closed
                    ' end leaves that row in place.
                    If dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito Then
                        Dim cId As String
                        cId = oRowEdit.Cells("IDANAGRAFICA").Value.ToString("0000000000") + "_" + oRowEdit.Cells("IDARTICOLO").Value.ToString("0000000000")
                        If oKeys.ContainsKey(cId) Then
                            dgvRow.Rows.RemoveAt(CType(oKeys(cId), DataGridViewRow).Index)
                            If oKeys.ContainsKey(cId) Then
                                oKeys.Remove(cId)
                            End If
                        End If
                    End If
                    SetNextLineToEdit(0, True)
                End If
            Else
                ' For a stored price the original OLD_* cells are never overwritten; changes go
                ' into the NEW_* cells.
                If dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                    lEsito = dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito OrElse (dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData AndAlso dtTermin.Value > GetNowFixedInizio)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Data di fine non valida.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                ElseIf dtInizio.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                    ' This is the only place an end of "now" (Immediato) is accepted, and only when
                    ' the chosen start is earlier than the fixed end. A new row, a row entered
                    ' here, or a start of "now" rejects it.
                    lEsito = (dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito) OrElse ((dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData) AndAlso (dtTermin.Value > dtInizio.Value)) OrElse ((dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Immediato) AndAlso (dtInizio.Value < GetNowFixedFine))
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Data di fine non valida.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                Else
                    lEsito = False
                    ClassiInterfaccia.BoxMsgBox.Message("Data di inizio indefinita.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
                ' The amount is parsed only when the stored price has not started yet. For a
                ' started price nImporto stays 0, and IMPORTO is not written below.
                If lEsito AndAlso oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value > GetNowFixedInizio() Then
                    lEsito = GetImportoFromTextBox(nImporto)
                    If Not lEsito Then ClassiInterfaccia.BoxMsgBox.Message("Importo non valido.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
                If lEsito Then
                    ' lStatoRowImp records whether a pending change was stored. A future start
                    ' always sets it, as does a dated or immediate end, while an open end on an
                    ' already started price leaves it False.
                    Dim lStatoRowImp As Boolean = False
                    If oRowEdit.Cells("OLD_INIZIO_IDPREZZO").Value > GetNowFixedInizio() Then
                        lStatoRowImp = True
                        If dtInizio.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                            ' An immediate start on a not yet started price is stored as the fixed
                            ' start time, which OpenEdit later shows again as immediate.
                            oRowEdit.Cells("NEW_INIZIO_IDPREZZO").Value = GetNowFixedInizio()
                            oRowEdit.Cells("INIZIO_IDPREZZO").Value = DescDaSubito
                        Else
                            oRowEdit.Cells("NEW_INIZIO_IDPREZZO").Value = dtInizio.Value
                            oRowEdit.Cells("INIZIO_IDPREZZO").Value = dtInizio.Value.ToString
                        End If
                        oRowEdit.Cells("IMPORTO").Value = nImporto
                    End If
                    If dtTermin.TipoValore = ClassiArticoli.TipoValoreData.EditData Then
                        oRowEdit.Cells("NEW_FINE_IDPREZZO").Value = dtTermin.Value
                        oRowEdit.Cells("FINE_IDPREZZO").Value = dtTermin.Value.ToString
                        lStatoRowImp = True
                    ElseIf dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Immediato Then
                        oRowEdit.Cells("NEW_FINE_IDPREZZO").Value = GetNowFixedFine()
                        oRowEdit.Cells("FINE_IDPREZZO").Value = DescFineClos
                        lStatoRowImp = True
                    ElseIf dtTermin.TipoValore = ClassiArticoli.TipoValoreData.Indefinito Then
                        oRowEdit.Cells("NEW_FINE_IDPREZZO").Value = Nothing
                        oRowEdit.Cells("FINE_IDPREZZO").Value = DescFineOpen
                    End If
                    RefreshRowUpdated(oRowEdit)
                    ' When a change was recorded, a new entry row is inserted. Otherwise the only
                    ' result is an open end on a started price, and the keyed row for the same
                    ' party and article is removed from the grid, as in the unsaved case.
                    If lStatoRowImp Then
                        InsertNewRowEdit()
                    Else
                        Dim cId As String
                        cId = oRowEdit.Cells("IDANAGRAFICA").Value.ToString("0000000000") + "_" + oRowEdit.Cells("IDARTICOLO").Value.ToString("0000000000")
                        If oKeys.ContainsKey(cId) Then
                            dgvRow.Rows.RemoveAt(CType(oKeys(cId), DataGridViewRow).Index)
                            If oKeys.ContainsKey(cId) Then
                                oKeys.Remove(cId)
                            End If
                        End If
                    End If
                    ' The next line to edit is chosen from this row's stored price id, where the
                    ' other two cases pass -1 and 0.
                    SetNextLineToEdit(CType(oRowEdit.Cells("IDPREZZO").Value, Long), True)
                End If
            End If
        End If
        Return lEsito
    End Function

    ''' <summary>
    ''' Reads the amount box into nImporto and reports whether it parsed. Any dot is first turned
    ''' into a comma, so "12.50" becomes "12,50", and Decimal.TryParse then reads it with the
    ''' current culture. On failure nImporto is set to 0 and False is returned.
    ''' </summary>
    Private Function GetImportoFromTextBox(ByRef nImporto As Decimal) As Boolean
        Dim lEsito As Boolean = False
        Dim cImporto As String
        cImporto = oTxtPrezzo.Text
        If cImporto.Contains(".") Then
            cImporto = cImporto.Replace(".", ",")
        End If
        If Decimal.TryParse(cImporto, nImporto) Then lEsito = True
        Return lEsito
    End Function

End Class
