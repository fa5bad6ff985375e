' Manages two settings grids on the settings form: the weekly order time slots ("turni") and the
' time slots that switch price list type for the two lists lstTipoListinoBox and
' lstTipoListinoOrd. Time slots are edited through a single working row, ItemTurno, which has six
' columns: number, day text, start "HH.mm", end "HH.mm", next-day note and "SI"/"NO". The change
' handlers write each control's value into that row and rerun CheckTurni, which tests it for
' overlap with the listed rows through VerificaSovrapoposizioneTurno. Price list slots are loaded
' from and saved to '#'-separated KEY=value strings stored in proprieta_generali. New and selected
' slots are handed to OpenEditFasceTipoListino through oEditFasciaTipoListino, with lEditFasceBox
' choosing which list is the target.
Imports System.Drawing.Printing
Imports ClassiGestionePosti.GestionePosti
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia.Outlook
Imports ClassiA = ClassiAnagrafica.ClassiAnagrafica


Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase


#Region " Uso Dati Standard "

    ''' <summary>
    ''' Puts the slot editor back into its idle state: every edit control is locked, the day
    ''' selection is cleared, and only Add stays usable. The closing refresh updates the next-day
    ''' label, which is emptied once ItemTurno is Nothing.
    ''' </summary>
    Private Sub DisableEditTurno()
        pnlEditTurno.Enabled = False
        cmbTurnoG.Enabled = False
        dtInizioTurno.Enabled = False
        dtFineTurno.Enabled = False
        pnlTurnoprenotabile.Enabled = False
        cmbTurnoG.SelectedItem = Nothing
        btnTurnoDel.Enabled = False
        btnTurnoOK.Enabled = False
        btnCloseEditTurno.Enabled = False
        btnTurnoAdd.Enabled = True
        RefreshDayAfterTurno()
    End Sub

    ''' <summary>
    ''' Loads the working slot into the editor. The controls stay disabled while their values are
    ''' assigned, so the change handlers, which check Enabled, do not write back or run CheckTurni
    ''' during loading.
    ''' </summary>
    Private Sub InitOpenEditTurno()
        If ItemTurno Is Nothing Then Exit Sub
        cmbTurnoG.Enabled = False
        dtInizioTurno.Enabled = False
        dtFineTurno.Enabled = False
        pnlTurnoprenotabile.Enabled = False
        cmbTurnoG.SelectedItem = Nothing
        ' The day combo is rebuilt on every open, with entries numbered 1 to 7. A day is then
        ' selected by matching its text against column 1 of the row.
        cmbTurnoG.Items.Clear()
        For i As Long = 1 To 7
            cmbTurnoG.Items.Add(New ClassiInterfaccia.clsItemComboStandard(i, GetItalianDayOfWeekFromOracle(i)))
        Next
        If oItemTurno.SubItems(1).Text <> "" Then
            For Each oIt As ClassiInterfaccia.clsItemComboStandard In cmbTurnoG.Items
                If oIt.Text = oItemTurno.SubItems(1).Text Then
                    cmbTurnoG.SelectedItem = oIt
                    Exit For
                End If
            Next
        End If
        If oItemTurno.SubItems(2).Text <> "" Then
            ' Column 2 holds "HH.mm". For example, "08.30" splits on "." into hour 8 and minute
            ' 30. The date 1 January 2000 only carries the time for the picker.
            dtInizioTurno.Value = New Date(2000, 1, 1, Integer.Parse(oItemTurno.SubItems(2).Text.Split(".")(0)), Integer.Parse(oItemTurno.SubItems(2).Text.Split(".")(1)), 0)
        Else
            ' An empty start time defaults to 00.00, and an empty end time (below) defaults to
            ' 23.59, so an empty row covers the whole day.
            dtInizioTurno.Value = New Date(2000, 1, 1, 0, 0, 0)

        End If
        If oItemTurno.SubItems(3).Text <> "" Then
            dtFineTurno.Value = New Date(2000, 1, 1, Integer.Parse(oItemTurno.SubItems(3).Text.Split(".")(0)), Integer.Parse(oItemTurno.SubItems(3).Text.Split(".")(1)), 0)
        Else
            dtFineTurno.Value = New Date(2000, 1, 1, 23, 59, 0)
        End If
        ' An empty bookable column counts as bookable ("SI"). Any value other than "SI" selects
        ' no.
        If oItemTurno.SubItems(5).Text <> "" Then
            rTurnoSI.Checked = (oItemTurno.SubItems(5).Text = "SI")
        Else
            rTurnoSI.Checked = True
        End If
        cmbTurnoG.Enabled = True
        dtInizioTurno.Enabled = True
        dtFineTurno.Enabled = True
        pnlTurnoprenotabile.Enabled = True
        pnlEditTurno.Enabled = True
        btnTurnoDel.Enabled = True
        ' Confirm and Close are offered only for a new row, which must still be added to the list.
        ' Delete is enabled in both cases.
        btnTurnoOK.Enabled = lAppendTurno
        btnCloseEditTurno.Enabled = lAppendTurno
        RefreshDayAfterTurno()

        If lAppendTurno Then
            lblHelpTurni.Text = "Inserire il nuovo turno accertandosi che non si sovrapponga ad altri."
        Else
            lblHelpTurni.Text = "Modificare il turno accertandosi che non si sovrapponga as altri."
        End If
    End Sub

    ''' <summary>
    ''' Builds a new working row that is not yet in the list. Its number is the current count plus
    ''' one, so with 3 rows the text "3" plus 1 gives "4". It defaults to Monday, 00.00 to 23.59,
    ''' bookable. Add stays disabled until the editor is closed.
    ''' </summary>
    Private Sub btnTurnoAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTurnoAdd.Click
        lAppendTurno = True
        Dim oItem As New ListViewItem("")
        oItem = New ListViewItem(CStr(lstFasceOrarieOrdini.Items.Count.ToString + 1))
        oItem.SubItems.Add("Lunedi")
        oItem.SubItems.Add("00.00")
        oItem.SubItems.Add("23.59")
        oItem.SubItems.Add("")
        oItem.SubItems.Add("SI")
        ItemTurno = oItem
        btnTurnoAdd.Enabled = False
    End Sub

    ''' <summary>
    ''' Removes the row held in oItemTurno from the list and drops the reference. It does nothing
    ''' while Delete is disabled.
    ''' </summary>
    Private Sub btnTurnoDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTurnoDel.Click
        If oItemTurno Is Nothing OrElse Not btnTurnoDel.Enabled Then Exit Sub
        lstFasceOrarieOrdini.Items.Remove(oItemTurno)
        oItemTurno = Nothing
    End Sub

    ''' <summary>
    ''' Abandons the edit. Clearing the append flag first means a later CheckTurni treats any
    ''' working row as an existing one.
    ''' </summary>
    Private Sub btnCloseEditTurno_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCloseEditTurno.Click
        lAppendTurno = False
        ItemTurno = Nothing
    End Sub

    ''' <summary>
    ''' The row is stored only when CheckTurni finds no overlap. Otherwise the editor stays open
    ''' with the overlap message shown.
    ''' </summary>
    Private Sub btnTurnoOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTurnoOK.Click
        If CheckTurni() Then
            ' The change handlers write straight into ItemTurno's subitems, so only a new row
            ' needs a fresh list item. The new item takes its number and the five subitems from
            ' the working row.
            If lAppendTurno Then
                Dim oIt As New ListViewItem(ItemTurno.SubItems(0).Text)
                oIt.SubItems.Add(ItemTurno.SubItems(1))
                oIt.SubItems.Add(ItemTurno.SubItems(2))
                oIt.SubItems.Add(ItemTurno.SubItems(3))
                oIt.SubItems.Add(ItemTurno.SubItems(4))
                oIt.SubItems.Add(ItemTurno.SubItems(5))
                lstFasceOrarieOrdini.Items.Add(oIt)
            End If
            lAppendTurno = False
            ItemTurno = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Click and SelectedIndexChanged do the same work: they copy the chosen day's text into column
    ''' 1 and recheck overlaps. Both are ignored while no row is loaded or the combo is disabled.
    ''' </summary>
    Private Sub cmbTurnoG_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTurnoG.Click
        If ItemTurno Is Nothing OrElse Not cmbTurnoG.Enabled OrElse cmbTurnoG.SelectedItem Is Nothing Then Exit Sub
        ItemTurno.SubItems(1).Text = CType(cmbTurnoG.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Text
        CheckTurni()
    End Sub

    Private Sub cmbTurnoG_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTurnoG.SelectedIndexChanged
        If ItemTurno Is Nothing OrElse Not cmbTurnoG.Enabled OrElse cmbTurnoG.SelectedItem Is Nothing Then Exit Sub
        ItemTurno.SubItems(1).Text = CType(cmbTurnoG.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Text
        CheckTurni()
    End Sub

    ''' <summary>
    ''' Writes the start time back as "HH.mm" only when the picker is enabled, meaning the editor is
    ''' open rather than loading. The next-day note is refreshed in every case.
    ''' </summary>
    Private Sub dtInizioTurno_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtInizioTurno.ValueChanged
        If Not ItemTurno Is Nothing AndAlso dtInizioTurno.Enabled Then
            ItemTurno.SubItems(2).Text = Format(dtInizioTurno.Value, "HH.mm")
            CheckTurni()
        End If
        RefreshDayAfterTurno()
    End Sub

    ''' <summary>
    ''' Same as the start picker, for the end time in column 3.
    ''' </summary>
    Private Sub dtFineTurno_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtFineTurno.ValueChanged
        If Not ItemTurno Is Nothing AndAlso dtFineTurno.Enabled Then
            ItemTurno.SubItems(3).Text = Format(dtFineTurno.Value, "HH.mm")
            CheckTurni()
        End If
        RefreshDayAfterTurno()
    End Sub

    ''' <summary>
    ''' Flags a slot that runs past midnight by comparing the "HH.mm" texts as strings. This works
    ''' because both are zero-padded: "22.00" &gt; "02.00", so 22.00 to 02.00 is marked as ending
    ''' the next day. The note is also stored in column 4 of the row.
    ''' </summary>
    Private Sub RefreshDayAfterTurno()
        If ItemTurno Is Nothing Then
            txtTurno.Text = ""
            Exit Sub
        End If

        ' Equal start and end times do not count as next day.
        If ItemTurno.SubItems(2).Text > ItemTurno.SubItems(3).Text Then
            txtTurno.Text = "...del giorno dopo..."
        Else
            txtTurno.Text = ""
        End If
        ItemTurno.SubItems(4).Text = txtTurno.Text
    End Sub

    ''' <summary>
    ''' Both radio handlers write the same result, taken from rTurnoSI, so whichever of them fires
    ''' stores "SI" or "NO" consistently in column 5.
    ''' </summary>
    Private Sub rTurnoSI_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rTurnoSI.CheckedChanged
        If oItemTurno Is Nothing OrElse Not pnlTurnoprenotabile.Enabled Then Exit Sub
        oItemTurno.SubItems(5).Text = IIf(rTurnoSI.Checked = True, "SI", "NO")
    End Sub

    Private Sub rTurnoNO_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rTurnoNO.CheckedChanged
        If oItemTurno Is Nothing OrElse Not pnlTurnoprenotabile.Enabled Then Exit Sub
        oItemTurno.SubItems(5).Text = IIf(rTurnoSI.Checked = True, "SI", "NO")
    End Sub

    ''' <summary>
    ''' Returns False on the first overlap it finds and lists the overlap in lblHelpTurni. When the
    ''' check passes, the label text is replaced with the editing hint instead.
    ''' </summary>
    Private Function CheckTurni(Optional ByVal AllWithAll As Boolean = False) As Boolean
        Dim oIt2 As ListViewItem
        Dim lRet As Boolean = True
        lblHelpTurni.Text = ""
        ' Single-row mode tests the working row against each listed row. A row with the same
        ' number in column 0 is skipped as being itself, unless a new row is being appended; a new
        ' row is not in the list yet and is tested against every row.
        If Not AllWithAll Then
            For Each oIt As ListViewItem In lstFasceOrarieOrdini.Items
                If lAppendTurno OrElse ItemTurno.SubItems(0).Text <> oIt.SubItems(0).Text Then
                    If VerificaSovrapoposizioneTurno(ItemTurno, oIt) Then
                        lRet = False
                        lblHelpTurni.Text &= ItemTurno.SubItems(1).Text + " " + ItemTurno.SubItems(2).Text + " " + ItemTurno.SubItems(3).Text + " " + vbCrLf + "Sovrapposto con: " + oIt.SubItems(1).Text + " " + oIt.SubItems(2).Text + " " + oIt.SubItems(3).Text + vbCrLf
                        Exit For
                    End If
                End If
            Next
        Else
            ' All-pairs mode points ItemTurno at each listed row in turn and tests it against
            ' every other row, stopping at the first overlap found. It then clears oItemTurno and
            ' closes the editor, so calling it discards any edit in progress.
            For Each oIt As ListViewItem In lstFasceOrarieOrdini.Items
                ItemTurno = oIt
                For Each oIt2 In lstFasceOrarieOrdini.Items
                    If ItemTurno.SubItems(0).Text <> oIt2.SubItems(0).Text Then
                        If VerificaSovrapoposizioneTurno(ItemTurno, oIt2) Then
                            lRet = False
                            lblHelpTurni.Text &= ItemTurno.SubItems(1).Text + " " + ItemTurno.SubItems(2).Text + " " + ItemTurno.SubItems(3).Text + " " + vbCrLf + "Sovrapposto con: " + oIt2.SubItems(1).Text + " " + oIt2.SubItems(2).Text + " " + oIt2.SubItems(3).Text + vbCrLf
                            Exit For
                        End If
                    End If
                Next
                If Not lRet Then Exit For
            Next
            oItemTurno = Nothing
            DisableEditTurno()
        End If
        If lRet = True Then
            If lAppendTurno Then
                lblHelpTurni.Text = "Inserire il nuovo turno accertandosi che non si sovrapponga ad altri. (Quindi Fare click su ""Conferma"")"
            Else
                lblHelpTurni.Text = "Modificare il turno accertandosi che non si sovrapponga as altri."
            End If
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Returns True when the two slots overlap. Days 1 to 7 become 1 to 7 January 2000, so slots on
    ''' different days only meet when one runs past midnight into the next day.
    ''' </summary>
    Private Function VerificaSovrapoposizioneTurno(ByVal oItem1 As ListViewItem, ByVal oItem2 As ListViewItem) As Boolean
        Dim bRet As Boolean = False
        Dim nGIt1 As Long = GetItalianDayOfWeekToOracle(oItem1.SubItems(1).Text)
        Dim dTIMinItem1 As Date = New Date(2000, 1, CInt(nGIt1), Integer.Parse(oItem1.SubItems(2).Text.Split(".")(0)), Integer.Parse(oItem1.SubItems(2).Text.Split(".")(1)), 0)
        Dim dTFMaxItem1 As Date = New Date(2000, 1, CInt(nGIt1), Integer.Parse(oItem1.SubItems(3).Text.Split(".")(0)), Integer.Parse(oItem1.SubItems(3).Text.Split(".")(1)), 0)
        ' An end earlier than the start moves to the following day. For example, day 3 from 22.00
        ' to 02.00 becomes 3 Jan 22:00 to 4 Jan 02:00.
        If dTFMaxItem1 < dTIMinItem1 Then dTFMaxItem1 = dTFMaxItem1.AddDays(1)

        Dim nGIt2 As Long = GetItalianDayOfWeekToOracle(oItem2.SubItems(1).Text)
        Dim dTIMinItem2 As Date = New Date(2000, 1, CInt(nGIt2), Integer.Parse(oItem2.SubItems(2).Text.Split(".")(0)), Integer.Parse(oItem2.SubItems(2).Text.Split(".")(1)), 0)
        Dim dTFMaxItem2 As Date = New Date(2000, 1, CInt(nGIt2), Integer.Parse(oItem2.SubItems(3).Text.Split(".")(0)), Integer.Parse(oItem2.SubItems(3).Text.Split(".")(1)), 0)
        If dTFMaxItem2 < dTIMinItem2 Then dTFMaxItem2 = dTFMaxItem2.AddDays(1)

        ' Slots are compared as intervals on a shared calendar: the day number becomes the day of
        ' January 2000 and the "HH.mm" text becomes the time on that day (an end earlier than the
        ' start falls on the next day). The four tests together
        ' are true whenever the two intervals share any instant. Both ends are inclusive, so
        ' 08.00-12.00 and 12.00-14.00 on the same day count as overlapping.
        If (dTIMinItem1 >= dTIMinItem2 And dTIMinItem1 <= dTFMaxItem2) Or _
                (dTFMaxItem1 >= dTIMinItem2 And dTFMaxItem1 <= dTFMaxItem2) Or _
                (dTIMinItem2 >= dTIMinItem1 And dTIMinItem2 <= dTFMaxItem1) Or _
                (dTFMaxItem2 >= dTIMinItem1 And dTFMaxItem2 <= dTFMaxItem1) Then
            bRet = True
        Else
            ' Handles the week wrap. Day 1 is moved to day 8 so that it follows day 7. For
            ' example, day 7 from 22.00 to 02.00 (7 Jan 22:00 to 8 Jan 02:00) misses day 1 from
            ' 01.00 to 03.00 on 1 Jan, but it overlaps once that slot is moved to 8 Jan 01:00 to
            ' 03:00.
            If nGIt1 = 1 And nGIt2 = 7 Then
                nGIt1 = 8
                dTIMinItem1 = New Date(2000, 1, CInt(nGIt1), Integer.Parse(oItem1.SubItems(2).Text.Split(".")(0)), Integer.Parse(oItem1.SubItems(2).Text.Split(".")(1)), 0)
                dTFMaxItem1 = New Date(2000, 1, CInt(nGIt1), Integer.Parse(oItem1.SubItems(3).Text.Split(".")(0)), Integer.Parse(oItem1.SubItems(3).Text.Split(".")(1)), 0)
                If dTFMaxItem1 < dTIMinItem1 Then dTFMaxItem1 = dTFMaxItem1.AddDays(1)
                If (dTIMinItem1 >= dTIMinItem2 And dTIMinItem1 <= dTFMaxItem2) Or _
                        (dTFMaxItem1 >= dTIMinItem2 And dTFMaxItem1 <= dTFMaxItem2) Or _
                        (dTIMinItem2 >= dTIMinItem1 And dTIMinItem2 <= dTFMaxItem1) Or _
                        (dTFMaxItem2 >= dTIMinItem1 And dTFMaxItem2 <= dTFMaxItem1) Then
                    bRet = True
                End If
            ElseIf nGIt1 = 7 And nGIt2 = 1 Then
                nGIt2 = 8
                dTIMinItem2 = New Date(2000, 1, CInt(nGIt2), Integer.Parse(oItem2.SubItems(2).Text.Split(".")(0)), Integer.Parse(oItem2.SubItems(2).Text.Split(".")(1)), 0)
                dTFMaxItem2 = New Date(2000, 1, CInt(nGIt2), Integer.Parse(oItem2.SubItems(3).Text.Split(".")(0)), Integer.Parse(oItem2.SubItems(3).Text.Split(".")(1)), 0)
                If dTFMaxItem2 < dTIMinItem2 Then dTFMaxItem2 = dTFMaxItem2.AddDays(1)
                If (dTIMinItem1 >= dTIMinItem2 And dTIMinItem1 <= dTFMaxItem2) Or _
                        (dTFMaxItem1 >= dTIMinItem2 And dTFMaxItem1 <= dTFMaxItem2) Or _
                        (dTIMinItem2 >= dTIMinItem1 And dTIMinItem2 <= dTFMaxItem1) Or _
                        (dTFMaxItem2 >= dTIMinItem1 And dTFMaxItem2 <= dTFMaxItem1) Then
                    bRet = True
                End If
            End If
        End If
        Return bRet

    End Function

    '-- PER TIPOLOGIA LISTINO CON FASCE ORARIE
    Private Sub InitFasceTipoListino()
        ' Fills the price list type, VAT and article combos, then loads both price list slot lists
        ' from proprieta_generali. Any exception stops the loading without a message, leaving
        ' whatever had been filled up to that point.
        cmbTipoListino.Items.Clear()
        cmbIVATipoListino.Items.Clear()
        cmbCoperto.Items.Clear()
        cmbArticoloPagamentoPerPersona.Items.Clear()
        cmbArticoloSpedizioneWeb.Items.Clear()
        ' Only the per-person payment and web shipping combos get a leading "Nessuno" entry with
        ' id 0. The cover-charge combo lists articles only.
        cmbArticoloPagamentoPerPersona.Items.Add(New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(0, "Nessuno", Nothing))
        cmbArticoloSpedizioneWeb.Items.Add(New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(0, "Nessuno", Nothing))
        Try
            Dim SQL As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing

            ' The decode sorts the type with id 0 first and the others by description after it.
            ' The buttons that create new slots rely on this order, because they use the first
            ' entry.
            SQL = "select * from tipo_listino order by decode(idtipo_listino, 0,'0','1')||descr"
            oRs = Connection.ExecuteQuery(SQL)
            While Not oRs.EOF
                cmbTipoListino.Items.Add(New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(CLng(oRs.Fields("idtipo_listino").Value), oRs.Fields("descr").Value.ToString, New ClassiArticolo.ClassiArticoli.clsTipoListino(CLng(oRs.Fields("idtipo_listino").Value), Connection)))
                oRs.MoveNext()
            End While
            oRs.Close()

            SQL = "select * from iva order by perc"
            oRs = Connection.ExecuteQuery(SQL)
            While Not oRs.EOF
                cmbIVATipoListino.Items.Add(New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(CLng(oRs.Fields("idiva").Value), oRs.Fields("perc").Value.ToString + " %", New ClassiArticolo.ClassiArticoli.clsIVA(CLng(oRs.Fields("idiva").Value), Connection, False)))
                oRs.MoveNext()
            End While
            oRs.Close()

            SQL = "select idarticolo, descr from articoli order by descr"
            oRs = Connection.ExecuteQuery(SQL)
            While Not oRs.EOF
                cmbCoperto.Items.Add(New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(CLng(oRs.Fields("idarticolo").Value), oRs.Fields("descr").Value.ToString, Nothing))
                cmbArticoloPagamentoPerPersona.Items.Add((New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(CLng(oRs.Fields("idarticolo").Value), oRs.Fields("descr").Value.ToString, Nothing)))
                cmbArticoloSpedizioneWeb.Items.Add((New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(CLng(oRs.Fields("idarticolo").Value), oRs.Fields("descr").Value.ToString, Nothing)))
                oRs.MoveNext()
            End While
            oRs.Close()

            lstTipoListinoBox.Items.Clear()
            lstTipoListinoOrd.Items.Clear()

            Dim oFasciaTemp As frmImpostazioni.clsListViewItemFasciaTipoListino = Nothing



            ' The slot counter restarts here and numbers the loaded slots. ExtractFasciaFromString
            ' also increments it for each slot it parses.
            nCountFasce = 0

            ' Each proprieta_generali row under this key holds one slot string. Null values and
            ' strings that fail to parse are skipped.
            SQL = "select * from proprieta_generali where PROPRIETA='FASCE_TIPO_LISTINO_BOX'"
            oRs = Connection.ExecuteQuery(SQL)
            While Not oRs.EOF
                If Not oRs.Fields("valore").IsNull Then
                    oFasciaTemp = ExtractFasciaFromString(oRs.Fields("valore").Value.ToString)
                    If Not oFasciaTemp Is Nothing Then
                        nCountFasce += 1
                        lstTipoListinoBox.Items.Add(oFasciaTemp)
                    End If
                End If
                oRs.MoveNext()
            End While

            ' The order list is read the same way from its own key.
            SQL = "select * from proprieta_generali where PROPRIETA='FASCE_TIPO_LISTINO_ORDINI'"
            oRs = Connection.ExecuteQuery(SQL)
            While Not oRs.EOF
                If Not oRs.Fields("valore").IsNull Then
                    oFasciaTemp = ExtractFasciaFromString(oRs.Fields("valore").Value.ToString)
                    If Not oFasciaTemp Is Nothing Then
                        lstTipoListinoOrd.Items.Add(oFasciaTemp)
                    End If
                End If
                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Serialises a slot into the form that ExtractFasciaFromString reads, for example
    ''' "INIZIO=01-01-2000 08.00#FINE=01-01-2000 12.00#TIPOLISTINO=3#VALUTA=EUR#IVA=2#COPERTO=0".
    ''' The date format contains no '#' or '=', so splitting the string back apart stays
    ''' unambiguous.
    ''' </summary>
    Private Function CreateStringFasciaToSave(ByVal oFascia As ClassiArticolo.ClassiArticoli.clsFasciaOrariaTipoListino) As String
        Dim cRet As String = ""

        cRet = "INIZIO=" & Format(oFascia.Inizio, "dd-MM-yyyy HH.mm")
        cRet &= "#FINE=" & Format(oFascia.Fine, "dd-MM-yyyy HH.mm")
        cRet &= "#TIPOLISTINO=" & oFascia.TipoListino.IdTipoListino.ToString
        cRet &= "#VALUTA=" & oFascia.Valuta.IdValuta
        cRet &= "#IVA=" & oFascia.Iva.IdIva.ToString
        ' A slot with no article is written as COPERTO=0, which reads back as no article.
        If Not oFascia.Articolo Is Nothing Then
            cRet &= "#COPERTO=" & oFascia.Articolo.IdArticolo.ToString
        Else
            cRet &= "#COPERTO=0"
        End If
        Return cRet
    End Function

    ''' <summary>
    ''' Parses a '#'-separated KEY=value string. It returns Nothing when the text has no '#' or when
    ''' any of INIZIO, FINE, TIPOLISTINO, VALUTA or IVA is missing. COPERTO is optional and defaults
    ''' to 0. Unknown keys and parts without '=' are ignored.
    ''' </summary>
    Private Function ExtractFasciaFromString(ByVal cValue As String) As frmImpostazioni.clsListViewItemFasciaTipoListino
        Dim oRet As frmImpostazioni.clsListViewItemFasciaTipoListino = Nothing
        Dim oFasciaTemp As ClassiArticolo.ClassiArticoli.clsFasciaOrariaTipoListino = Nothing
        Dim cString As String = ""
        Dim aElements() As String
        Dim cValueTemp As String = ""

        Dim dInizio As Date = Nothing
        Dim dFine As Date = Nothing
        Dim oValuta As clsValuta = Nothing
        Dim oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino = Nothing
        Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA = Nothing
        Dim nIdArtCoperto As Long = 0

        cString = cValue
        If cString.Contains("#") Then
            Dim aValues() As String = cString.Split("#")
            dInizio = Nothing
            dFine = Nothing
            oValuta = Nothing
            oTipoListino = Nothing
            oIva = Nothing
            For Each cValueTemp In aValues
                If cValueTemp.Contains("=") Then
                    aElements = cValueTemp.Split("=")
                    Select Case aElements(0)
                        Case "INIZIO"
                            ' INIZIO and FINE are converted with clsTipoDato.GetDateFromString.
                            ' The other values are used to build the type, currency and VAT
                            ' objects against the connection.
                            dInizio = CDate(clsTipoDato.GetDateFromString(aElements(1)))
                        Case "FINE"
                            dFine = CDate(clsTipoDato.GetDateFromString(aElements(1)))
                        Case "TIPOLISTINO"
                            oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(CLng(aElements(1)), Connection)
                        Case "VALUTA"
                            oValuta = New clsValuta(CStr(aElements(1)), Connection)
                        Case "IVA"
                            oIva = New ClassiArticolo.ClassiArticoli.clsIVA(CLng(aElements(1)), Connection, False)
                        Case "COPERTO"
                            nIdArtCoperto = CLng(aElements(1))
                    End Select
                End If
            Next
            ' A date counts as missing while it still equals the default Date, which is the value
            ' given by CDate(Nothing).
            If dInizio <> CDate(Nothing) AndAlso dFine <> CDate(Nothing) AndAlso Not oValuta Is Nothing AndAlso Not oTipoListino Is Nothing AndAlso Not oIva Is Nothing Then
                oFasciaTemp = New ClassiArticolo.ClassiArticoli.clsFasciaOrariaTipoListino(dInizio, dFine, oValuta, oTipoListino, oIva, Connection, Nothing)
                If Not oFasciaTemp Is Nothing Then
                    nCountFasce += 1
                    oRet = New frmImpostazioni.clsListViewItemFasciaTipoListino(oFasciaTemp, nCountFasce, nIdArtCoperto, Connection)
                    ' After construction, the columns are added in this order: end time "HH.mm",
                    ' price list type description, currency id, VAT percentage with "%", and then
                    ' the article description, or an empty text when the slot has no article.
                    oRet.SubItems.Add(Format(oRet.Fascia.Fine, "HH.mm"))
                    oRet.SubItems.Add(oRet.Fascia.TipoListino.Descr)
                    oRet.SubItems.Add(oRet.Fascia.Valuta.IdValuta)
                    oRet.SubItems.Add(oRet.Fascia.Iva.Perc.ToString + "%")
                    If Not oRet.Fascia.Articolo Is Nothing Then
                        oRet.SubItems.Add(CType(oRet.Fascia.Articolo, ClassiArticolo.ClassiArticoli.clsArticolo).Descr)
                    Else
                        oRet.SubItems.Add("")
                    End If
                End If
            End If
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Starts a new slot for the box list. Both times default to 00:01. The currency is taken from
    ''' cmbValuta, the type from the first cmbTipoListino entry and the VAT from the first
    ''' cmbIVATipoListino entry.
    ''' </summary>
    Private Sub btnNewTipListinoBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewTipListinoBox.Click
        lAppendFasciaTipoListino = True

        Dim dInizio As Date = New Date(2000, 1, 1, 0, 1, 0)
        Dim dFine As Date = New Date(2000, 1, 1, 0, 1, 0)
        Dim oValuta As clsValuta = Nothing
        Dim oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino = Nothing
        Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA = Nothing

        lEditFasceBox = True
        oEditFasciaTipoListino = Nothing

        ' No currency is selected here, so oValuta stays Nothing, no slot is created and the
        ' editor does not open.
        If Not cmbValuta.SelectedItem Is Nothing Then
            oValuta = New clsValuta(CType(cmbValuta.SelectedItem, clsValuta))
        End If

        If cmbTipoListino.Items.Count > 0 Then
            oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(CType(cmbTipoListino.Items(0), ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID, Connection)
        End If

        ' Selecting index 0 requires cmbIVATipoListino to hold at least one VAT entry, as filled
        ' by InitFasceTipoListino.
        cmbIVATipoListino.SelectedIndex = 0
        oIva = New ClassiArticolo.ClassiArticoli.clsIVA(CType(cmbIVATipoListino.SelectedItem, ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID, Connection, False)

        If Not oValuta Is Nothing And Not oTipoListino Is Nothing And Not oIva Is Nothing Then
            nCountFasce += 1
            oEditFasciaTipoListino = New frmImpostazioni.clsListViewItemFasciaTipoListino(New ClassiArticolo.ClassiArticoli.clsFasciaOrariaTipoListino(dInizio, dFine, oValuta, oTipoListino, oIva, Connection, Nothing), nCountFasce, 0, Connection)
        End If
        If Not oEditFasciaTipoListino Is Nothing Then
            OpenEditFasceTipoListino()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected slot from the box list and clears the selection, so Update and Delete
    ''' do nothing until another slot is chosen.
    ''' </summary>
    Private Sub btnDelTipListinoBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelTipListinoBox.Click
        If oEditFasciaTipoListino Is Nothing Then Exit Sub
        lstTipoListinoBox.Items.Remove(oEditFasciaTipoListino)
        oEditFasciaTipoListino = Nothing
    End Sub

    ''' <summary>
    ''' Reopens the selected slot for editing in the box list. Clearing the append flag marks it as
    ''' an existing slot.
    ''' </summary>
    Private Sub btnUpdTipListinoBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdTipListinoBox.Click
        If oEditFasciaTipoListino Is Nothing Then Exit Sub
        lEditFasceBox = True
        lAppendFasciaTipoListino = False
        OpenEditFasceTipoListino()
    End Sub

    ''' <summary>
    ''' Works like the box version but targets the order list. When no currency is selected it falls
    ''' back to "EUR", so a slot can still be created.
    ''' </summary>
    Private Sub btnNewTipListinoOrd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewTipListinoOrd.Click
        lAppendFasciaTipoListino = True

        Dim dInizio As Date = New Date(2000, 1, 1, 0, 1, 0)
        Dim dFine As Date = New Date(2000, 1, 1, 0, 1, 0)
        Dim oValuta As clsValuta = Nothing
        Dim oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino = Nothing
        Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA = Nothing

        lEditFasceBox = False
        oEditFasciaTipoListino = Nothing
        If Not cmbValuta.SelectedItem Is Nothing Then
            oValuta = New clsValuta(CType(cmbValuta.SelectedItem, clsValuta))
        Else
            oValuta = New clsValuta("EUR", oConnection)
        End If

        If cmbTipoListino.Items.Count > 0 Then
            oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(CType(cmbTipoListino.Items(0), ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID, Connection)
        End If

        cmbIVATipoListino.SelectedIndex = 0
        oIva = New ClassiArticolo.ClassiArticoli.clsIVA(CType(cmbIVATipoListino.SelectedItem, ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID, Connection, False)
        If Not oValuta Is Nothing And Not oTipoListino Is Nothing And Not oIva Is Nothing Then
            nCountFasce += 1
            oEditFasciaTipoListino = New frmImpostazioni.clsListViewItemFasciaTipoListino(New ClassiArticolo.ClassiArticoli.clsFasciaOrariaTipoListino(dInizio, dFine, oValuta, oTipoListino, oIva, Connection, Nothing), nCountFasce, 0, Connection)
        End If
        If Not oEditFasciaTipoListino Is Nothing Then
            OpenEditFasceTipoListino()
        End If
    End Sub

    ''' <summary>
    ''' Reopens the selected slot for editing in the order list as an existing slot.
    ''' </summary>
    Private Sub btnUpdTipListinoOrd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdTipListinoOrd.Click
        If oEditFasciaTipoListino Is Nothing Then Exit Sub
        lEditFasceBox = False
        lAppendFasciaTipoListino = False
        OpenEditFasceTipoListino()
    End Sub

    ''' <summary>
    ''' Removes the selected slot from the order list and clears the selection.
    ''' </summary>
    Private Sub btnDelTipListinoOrd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelTipListinoOrd.Click
        If oEditFasciaTipoListino Is Nothing Then Exit Sub
        lstTipoListinoOrd.Items.Remove(oEditFasciaTipoListino)
        oEditFasciaTipoListino = Nothing
    End Sub



#End Region

End Class
