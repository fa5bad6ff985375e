' A Windows Forms dialog that edits a clsValiditaOggetto validity rule: its date period, day-range
' mode, weekdays, months and hour band. AssignControls copies the object into the controls while
' lAssign is True, so the change handlers do not write back half-filled controls. Every later user
' change goes through AssignValidita, which reads all controls back into the same object under
' oLockValidita and then refreshes the labels through AssignDesc. A three-state button starts and
' stops a background thread that scans forward day by day for valid dates and lists them on the UI
' thread.
Imports ClassiArticolo.ClassiArticoli

Public Class frmValiditaOggetto

    ''' <summary>
    ''' The rule being edited. The Validita setter replaces it, and AssignValidita changes it in
    ''' place, so the caller's instance already holds every edit whichever button closes the dialog.
    ''' </summary>
    Private oValidita As New clsValiditaOggetto
    ''' <summary>
    ''' Guard read by every change handler. It starts True, so events raised before the form is
    ''' shown are ignored until AssignControls clears it on Shown.
    ''' </summary>
    Private lAssign As Boolean = True
    ''' <summary>
    ''' Stop request for the day scan. SetTagSimulazione sets it on the UI thread, and the worker
    ''' loop in StartSimulazioneFutura reads it.
    ''' </summary>
    Private lStopSimulazioneFutura As Boolean = False
    ''' <summary>
    ''' Last valid day found by the worker, handed to AddGiornoValido. Control.Invoke is
    ''' synchronous, so the worker cannot overwrite it before the UI thread has added it to the
    ''' list.
    ''' </summary>
    Private dGiornoValido As Date = Now
    ''' <summary>
    ''' Serializes the writes in AssignValidita with the worker's Valido calls, so each scanned day
    ''' is tested against the whole old rule or the whole new one.
    ''' </summary>
    Private ReadOnly oLockValidita As New Object

    Private Sub frmValiditaOggetto_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' lAssign is still True here, so the control events raised while filling are ignored until
        ' AssignControls clears the flag at its end.
        AssignControls()
    End Sub

    ''' <summary>
    ''' The getter returns the edited object itself, not a copy. The setter repopulates every
    ''' control from the new object.
    ''' </summary>
    Public Property Validita() As clsValiditaOggetto
        Get
            Return oValidita
        End Get
        Set(ByVal value As clsValiditaOggetto)
            oValidita = value
            ' AssignControls always ends with lAssign False, so the previous value is restored. If
            ' the property is set before the form is shown, the old value True comes back and
            ' events stay ignored until Shown runs AssignControls again.
            Dim lOldAssign As Boolean = lAssign
            AssignControls()
            lAssign = lOldAssign
        End Set
    End Property

    ''' <summary>
    ''' Copies every field of oValidita into the controls. lAssign is raised first so the handlers
    ''' do not call AssignValidita mid-fill, which would read a mix of old and new control values
    ''' and overwrite the object. The flag is cleared at the end, and the labels are refreshed last.
    ''' </summary>
    Private Sub AssignControls()

        lAssign = True
        ' Date.MinValue in the object means "no start bound" and is shown as the picker's MinDate,
        ' since a DateTimePicker rejects values outside MinDate and MaxDate. AssignValidita maps
        ' MinDate back to Date.MinValue, so a real start date equal to MinDate also round-trips as
        ' open.
        dtINIZIO_PERIODO.Value = IIf(oValidita.InizioPeriodo.Date = Date.MinValue, dtINIZIO_PERIODO.MinDate.Date, oValidita.InizioPeriodo.Date)
        ' Same mapping for the end: Date.MaxValue.Date is the open end and is shown as the
        ' picker's MaxDate.
        dtFINE_PERIODO.Value = IIf(oValidita.FinePeriodo.Date = Date.MaxValue.Date, dtFINE_PERIODO.MaxDate.Date, oValidita.FinePeriodo.Date)

        Select Case oValidita.ModalitaRangeGiorniSettimana

            ' Weekday-only mode stores 0 in GiorniInizio and GiorniFine (see AssignValidita). That
            ' is below Minimum 1, so the stored values are not copied into the spinners here and
            ' both spinners are locked at 1 and disabled.
            Case clsValiditaOggetto.defModRangeGiorniSettimana.AlcuniGiorniSettimana
                radioGIORNI_SETTIMANA.Checked = True
                ' Value goes to 1 before the bounds change because every range starts at 1. This
                ' keeps the value valid under both the old and the new Minimum and Maximum, for
                ' example when moving from 1..366 with value 200 down to 1..1.
                numInizioGiorni.Value = 1
                numInizioGiorni.Minimum = 1
                numInizioGiorni.Maximum = 1

                numFineGiorni.Value = 1
                numFineGiorni.Minimum = 1
                numFineGiorni.Maximum = 1

                numInizioGiorni.Enabled = False
                numFineGiorni.Enabled = False

            Case clsValiditaOggetto.defModRangeGiorniSettimana.Giorni

                Select Case oValidita.ModalitaRangeGiorni

                    Case clsValiditaOggetto.defModRangeGiorni.Mese
                        radioGIORNI_MESE.Checked = True
                        numInizioGiorni.Value = 1
                        numInizioGiorni.Minimum = 1
                        numInizioGiorni.Maximum = 31

                        numFineGiorni.Value = 1
                        numFineGiorni.Minimum = 1
                        numFineGiorni.Maximum = 31

                        numInizioGiorni.Enabled = True
                        numFineGiorni.Enabled = True

                    Case clsValiditaOggetto.defModRangeGiorni.Anno
                        radioGIORNI_ANNO.Checked = True
                        numInizioGiorni.Value = 1
                        numInizioGiorni.Minimum = 1
                        numInizioGiorni.Maximum = 366

                        numFineGiorni.Value = 1
                        numFineGiorni.Minimum = 1
                        numFineGiorni.Maximum = 366

                        numInizioGiorni.Enabled = True
                        numFineGiorni.Enabled = True

                End Select

                ' The stored values are applied after the range is set and must lie inside it. In
                ' Mese mode the spinners accept 1..31, so a GiorniInizio of 40 would make
                ' NumericUpDown throw.
                numInizioGiorni.Value = oValidita.GiorniInizio
                numFineGiorni.Value = oValidita.GiorniFine

            ' Week modes use a week number: 1..4 within the month or 1..52 within the year.
            Case clsValiditaOggetto.defModRangeGiorniSettimana.GiorniSettimana

                Select Case oValidita.ModalitaRangeGiorni

                    Case clsValiditaOggetto.defModRangeGiorni.Mese
                        radioGIORNI_SETTIMANA_MESE.Checked = True
                        numInizioGiorni.Value = 1
                        numInizioGiorni.Minimum = 1
                        numInizioGiorni.Maximum = 4

                        numFineGiorni.Value = 1
                        numFineGiorni.Minimum = 1
                        numFineGiorni.Maximum = 4

                        numInizioGiorni.Enabled = True
                        numFineGiorni.Enabled = True

                    Case clsValiditaOggetto.defModRangeGiorni.Anno
                        radioGIORNI_SETTIMANA_ANNO.Checked = True
                        numInizioGiorni.Value = 1
                        numInizioGiorni.Minimum = 1
                        numInizioGiorni.Maximum = 52

                        numFineGiorni.Value = 1
                        numFineGiorni.Minimum = 1
                        numFineGiorni.Maximum = 52

                        numInizioGiorni.Enabled = True
                        numFineGiorni.Enabled = True

                End Select

                numInizioGiorni.Value = oValidita.GiorniInizio
                numFineGiorni.Value = oValidita.GiorniFine

        End Select

        ' Weekdays are matched by item position, 0 Monday through 6 Sunday. Each item is first
        ' unchecked, then checked only if the flag for its own index is set.
        For Each oItem As ListViewItem In ListViewWeek.Items
            oItem.Checked = False
            If oValidita.Lunedi AndAlso oItem.Index = 0 Then
                oItem.Checked = True
            ElseIf oValidita.Martedi AndAlso oItem.Index = 1 Then
                oItem.Checked = True
            ElseIf oValidita.Mercoledi AndAlso oItem.Index = 2 Then
                oItem.Checked = True
            ElseIf oValidita.Giovedi AndAlso oItem.Index = 3 Then
                oItem.Checked = True
            ElseIf oValidita.Venerdi AndAlso oItem.Index = 4 Then
                oItem.Checked = True
            ElseIf oValidita.Sabato AndAlso oItem.Index = 5 Then
                oItem.Checked = True
            ElseIf oValidita.Domenica AndAlso oItem.Index = 6 Then
                oItem.Checked = True
            End If
        Next

        ' Months are matched by position, 0 January through 11 December, with the same
        ' clear-then-check pattern.
        For Each oItem As ListViewItem In ListViewMonth.Items
            oItem.Checked = False
            If oValidita.Gennaio AndAlso oItem.Index = 0 Then
                oItem.Checked = True
            ElseIf oValidita.Febbraio AndAlso oItem.Index = 1 Then
                oItem.Checked = True
            ElseIf oValidita.Marzo AndAlso oItem.Index = 2 Then
                oItem.Checked = True
            ElseIf oValidita.Aprile AndAlso oItem.Index = 3 Then
                oItem.Checked = True
            ElseIf oValidita.Maggio AndAlso oItem.Index = 4 Then
                oItem.Checked = True
            ElseIf oValidita.Giugno AndAlso oItem.Index = 5 Then
                oItem.Checked = True
            ElseIf oValidita.Luglio AndAlso oItem.Index = 6 Then
                oItem.Checked = True
            ElseIf oValidita.Agosto AndAlso oItem.Index = 7 Then
                oItem.Checked = True
            ElseIf oValidita.Settembre AndAlso oItem.Index = 8 Then
                oItem.Checked = True
            ElseIf oValidita.Ottobre AndAlso oItem.Index = 9 Then
                oItem.Checked = True
            ElseIf oValidita.Novembre AndAlso oItem.Index = 10 Then
                oItem.Checked = True
            ElseIf oValidita.Dicembre AndAlso oItem.Index = 11 Then
                oItem.Checked = True
            End If
        Next

        dtOreIni.Value = oValidita.FasciaOrariaInizio
        dtOreFin.Value = oValidita.FasciaOrariaFine

        ' The test date is reset to now on every load. Its ValueChanged is ignored while lAssign
        ' is True, and AssignDesc below runs the check instead.
        dtSimulazione.Value = Now()

        lAssign = False

        AssignDesc()

    End Sub

    ''' <summary>
    ''' Rebuilds the description labels from oValidita, not from the controls, so they show what was
    ''' actually stored. It is called after every load and every write-back, and ends by re-testing
    ''' the simulation date.
    ''' </summary>
    Private Sub AssignDesc()

        lblDesc.Text = oValidita.GetDescrizione

        Select Case oValidita.ModalitaRangeGiorniSettimana

            Case clsValiditaOggetto.defModRangeGiorniSettimana.AlcuniGiorniSettimana
                ' In weekday-only mode the start label carries the whole weekday description and
                ' the end label is emptied.
                lblNumGiorniInizio.Text = oValidita.GetDescGGSettimanaValidi
                lblNumGiorniFine.Text = ""

            Case clsValiditaOggetto.defModRangeGiorniSettimana.Giorni
                Select Case oValidita.ModalitaRangeGiorni
                    Case clsValiditaOggetto.defModRangeGiorni.Mese
                        ' In day-number modes both Mese and Anno show the same "Solo" weekday
                        ' text, and the end label is emptied.
                        lblNumGiorniInizio.Text = "Solo " & oValidita.GetDescGGSettimanaValidi
                        lblNumGiorniFine.Text = ""
                    Case clsValiditaOggetto.defModRangeGiorni.Anno
                        lblNumGiorniInizio.Text = "Solo " & oValidita.GetDescGGSettimanaValidi
                        lblNumGiorniFine.Text = ""
                End Select

            Case clsValiditaOggetto.defModRangeGiorniSettimana.GiorniSettimana

                Select Case oValidita.ModalitaRangeGiorni
                    Case clsValiditaOggetto.defModRangeGiorni.Mese
                        ' In week modes both labels receive the same weekday text, suffixed with "
                        ' del mese." or " dell'anno." depending on the range.
                        lblNumGiorniInizio.Text = oValidita.GetDescGGSettimanaValidi & " del mese."
                        lblNumGiorniFine.Text = oValidita.GetDescGGSettimanaValidi & " del mese."
                    Case clsValiditaOggetto.defModRangeGiorni.Anno
                        lblNumGiorniInizio.Text = oValidita.GetDescGGSettimanaValidi & " dell'anno."
                        lblNumGiorniFine.Text = oValidita.GetDescGGSettimanaValidi & " dell'anno."
                End Select
        End Select
        ' The rule may have just changed, so the single test date is evaluated again.
        AssignSimulazione()
    End Sub

    ''' <summary>
    ''' The inverse of AssignControls: whatever control changed, it re-reads all of them into
    ''' oValidita. Repeated calls during one user action therefore converge on the final control
    ''' state. All writes happen inside the lock, and the label refresh runs outside it on the UI
    ''' thread.
    ''' </summary>
    Private Sub AssignValidita()
        If Not lAssign Then
            SyncLock oLockValidita
            ' A picker sitting at its MinDate or MaxDate is stored as an open bound, mirroring
            ' AssignControls.
            oValidita.InizioPeriodo = IIf(dtINIZIO_PERIODO.Value.Date = dtINIZIO_PERIODO.MinDate.Date, Date.MinValue, dtINIZIO_PERIODO.Value.Date)
            oValidita.FinePeriodo = IIf(dtFINE_PERIODO.Value.Date = dtFINE_PERIODO.MaxDate.Date, Date.MaxValue.Date, dtFINE_PERIODO.Value.Date)

            ' The checked radio button sets both mode enums. Weekday-only mode leaves
            ' ModalitaRangeGiorni unchanged and stores 0 for both day numbers. If no radio button
            ' is checked, the mode fields keep their previous values.
            If radioGIORNI_SETTIMANA.Checked Then
                oValidita.ModalitaRangeGiorniSettimana = clsValiditaOggetto.defModRangeGiorniSettimana.AlcuniGiorniSettimana
                oValidita.GiorniInizio = 0
                oValidita.GiorniFine = 0

            ElseIf radioGIORNI_MESE.Checked Then
                oValidita.ModalitaRangeGiorniSettimana = clsValiditaOggetto.defModRangeGiorniSettimana.Giorni
                oValidita.ModalitaRangeGiorni = clsValiditaOggetto.defModRangeGiorni.Mese
                oValidita.GiorniInizio = numInizioGiorni.Value
                oValidita.GiorniFine = numFineGiorni.Value

            ElseIf radioGIORNI_ANNO.Checked Then
                oValidita.ModalitaRangeGiorniSettimana = clsValiditaOggetto.defModRangeGiorniSettimana.Giorni
                oValidita.ModalitaRangeGiorni = clsValiditaOggetto.defModRangeGiorni.Anno
                oValidita.GiorniInizio = numInizioGiorni.Value
                oValidita.GiorniFine = numFineGiorni.Value

            ElseIf radioGIORNI_SETTIMANA_MESE.Checked Then
                oValidita.ModalitaRangeGiorniSettimana = clsValiditaOggetto.defModRangeGiorniSettimana.GiorniSettimana
                oValidita.ModalitaRangeGiorni = clsValiditaOggetto.defModRangeGiorni.Mese
                oValidita.GiorniInizio = numInizioGiorni.Value
                oValidita.GiorniFine = numFineGiorni.Value

            ElseIf radioGIORNI_SETTIMANA_ANNO.Checked Then
                oValidita.ModalitaRangeGiorniSettimana = clsValiditaOggetto.defModRangeGiorniSettimana.GiorniSettimana
                oValidita.ModalitaRangeGiorni = clsValiditaOggetto.defModRangeGiorni.Anno
                oValidita.GiorniInizio = numInizioGiorni.Value
                oValidita.GiorniFine = numFineGiorni.Value

            End If

            ' Every weekday flag is overwritten from its item's position, so unchecking an item
            ' clears its flag.
            For Each oItem As ListViewItem In ListViewWeek.Items
                If Not oItem Is Nothing Then
                    If oItem.Index = 0 Then
                        oValidita.Lunedi = oItem.Checked
                    ElseIf oItem.Index = 1 Then
                        oValidita.Martedi = oItem.Checked
                    ElseIf oItem.Index = 2 Then
                        oValidita.Mercoledi = oItem.Checked
                    ElseIf oItem.Index = 3 Then
                        oValidita.Giovedi = oItem.Checked
                    ElseIf oItem.Index = 4 Then
                        oValidita.Venerdi = oItem.Checked
                    ElseIf oItem.Index = 5 Then
                        oValidita.Sabato = oItem.Checked
                    ElseIf oItem.Index = 6 Then
                        oValidita.Domenica = oItem.Checked
                    End If
                End If
            Next

            ' Month flags are written back by position in the same way, 0 January to 11 December.
            For Each oItem As ListViewItem In ListViewMonth.Items
                If Not oItem Is Nothing Then
                    If oItem.Index = 0 Then
                        oValidita.Gennaio = oItem.Checked
                    ElseIf oItem.Index = 1 Then
                        oValidita.Febbraio = oItem.Checked
                    ElseIf oItem.Index = 2 Then
                        oValidita.Marzo = oItem.Checked
                    ElseIf oItem.Index = 3 Then
                        oValidita.Aprile = oItem.Checked
                    ElseIf oItem.Index = 4 Then
                        oValidita.Maggio = oItem.Checked
                    ElseIf oItem.Index = 5 Then
                        oValidita.Giugno = oItem.Checked
                    ElseIf oItem.Index = 6 Then
                        oValidita.Luglio = oItem.Checked
                    ElseIf oItem.Index = 7 Then
                        oValidita.Agosto = oItem.Checked
                    ElseIf oItem.Index = 8 Then
                        oValidita.Settembre = oItem.Checked
                    ElseIf oItem.Index = 9 Then
                        oValidita.Ottobre = oItem.Checked
                    ElseIf oItem.Index = 10 Then
                        oValidita.Novembre = oItem.Checked
                    ElseIf oItem.Index = 11 Then
                        oValidita.Dicembre = oItem.Checked
                    End If
                End If
            Next

            ' The hour band takes each picker's full Value.
            oValidita.FasciaOrariaInizio = dtOreIni.Value
            oValidita.FasciaOrariaFine = dtOreFin.Value
            End SyncLock

            AssignDesc()

        End If
    End Sub

    Private Sub AssignSimulazione()
        ' Tests only the single date in dtSimulazione against the current rule.
        If oValidita.Valido(dtSimulazione.Value) Then
            lblSimulazione.Text = "Valido"
        Else
            lblSimulazione.Text = "Non Valido"
        End If
    End Sub

    Private Sub dtINIZIO_PERIODO_ValueChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
        Handles dtINIZIO_PERIODO.ValueChanged
        ' No lAssign test here, because AssignValidita makes the same test itself.
        AssignValidita()
    End Sub

    Private Sub dtFINE_PERIODO_ValueChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
        Handles dtFINE_PERIODO.ValueChanged
        AssignValidita()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both on the button being checked and on the one being unchecked, and
    ''' this handler does not look at its own state. AssignValidita reads whichever radio is
    ''' checked, so the stored mode follows the checked button.
    ''' </summary>
    Private Sub radioGIORNI_SETTIMANA_CheckedChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
        Handles radioGIORNI_SETTIMANA.CheckedChanged
        If Not lAssign Then
            ' Each of these spinner changes can raise ValueChanged and call AssignValidita. The
            ' explicit call at the end rereads everything once the ranges are final.
            numInizioGiorni.Value = 1
            numInizioGiorni.Minimum = 1
            numInizioGiorni.Maximum = 1

            numFineGiorni.Value = 1
            numFineGiorni.Minimum = 1
            numFineGiorni.Maximum = 1

            numInizioGiorni.Enabled = False
            numFineGiorni.Enabled = False
            AssignValidita()
        End If
    End Sub

    ''' <summary>
    ''' Day of month: 1..31.
    ''' </summary>
    Private Sub radioGIORNI_MESE_CheckedChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
        Handles radioGIORNI_MESE.CheckedChanged
        If Not lAssign Then
            numInizioGiorni.Value = 1
            numInizioGiorni.Minimum = 1
            numInizioGiorni.Maximum = 31

            numFineGiorni.Value = 1
            numFineGiorni.Minimum = 1
            numFineGiorni.Maximum = 31

            numInizioGiorni.Enabled = True
            numFineGiorni.Enabled = True
            AssignValidita()
        End If
    End Sub

    ''' <summary>
    ''' Day of year: 1..366, which leaves room for leap years.
    ''' </summary>
    Private Sub radioGIORNI_ANNO_CheckedChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
        Handles radioGIORNI_ANNO.CheckedChanged
        If Not lAssign Then
            numInizioGiorni.Value = 1
            numInizioGiorni.Minimum = 1
            numInizioGiorni.Maximum = 366

            numFineGiorni.Value = 1
            numFineGiorni.Minimum = 1
            numFineGiorni.Maximum = 366

            numInizioGiorni.Enabled = True
            numFineGiorni.Enabled = True
            AssignValidita()
        End If
    End Sub

    ''' <summary>
    ''' Week of month: 1..4.
    ''' </summary>
    Private Sub radioGIORNI_SETTIMANA_MESE_CheckedChanged(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
        Handles radioGIORNI_SETTIMANA_MESE.CheckedChanged
        If Not lAssign Then
            numInizioGiorni.Value = 1
            numInizioGiorni.Minimum = 1
            numInizioGiorni.Maximum = 4

            numFineGiorni.Value = 1
            numFineGiorni.Minimum = 1
            numFineGiorni.Maximum = 4

            numInizioGiorni.Enabled = True
            numFineGiorni.Enabled = True
            AssignValidita()
        End If
    End Sub

    ''' <summary>
    ''' Week of year: 1..52.
    ''' </summary>
    Private Sub radioGIORNI_SETTIMANA_ANNO_CheckedChanged(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
        Handles radioGIORNI_SETTIMANA_ANNO.CheckedChanged
        If Not lAssign Then
            numInizioGiorni.Value = 1
            numInizioGiorni.Minimum = 1
            numInizioGiorni.Maximum = 52

            numFineGiorni.Value = 1
            numFineGiorni.Minimum = 1
            numFineGiorni.Maximum = 52

            numInizioGiorni.Enabled = True
            numFineGiorni.Enabled = True
            AssignValidita()
        End If
    End Sub

    Private Sub ListViewWeek_ItemChecked(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.ItemCheckedEventArgs) _
        Handles ListViewWeek.ItemChecked
        If Not lAssign Then
            AssignValidita()
        End If
    End Sub

    Private Sub numInizioGiorni_ValueChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
        Handles numInizioGiorni.ValueChanged

        If Not lAssign Then
            AssignValidita()
        End If
    End Sub

    Private Sub numFineGiorni_ValueChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
        Handles numFineGiorni.ValueChanged

        If Not lAssign Then
            AssignValidita()
        End If
    End Sub

    ''' <summary>
    ''' Declared with EventArgs instead of ItemCheckedEventArgs; Visual Basic's relaxed delegate
    ''' conversion still binds it to ItemChecked.
    ''' </summary>
    Private Sub ListViewMonth_ItemChecked(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) _
        Handles ListViewMonth.ItemChecked

        If Not lAssign Then
            AssignValidita()
        End If
    End Sub

    Private Sub btnMesiALL_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
        Handles btnMesiALL.Click
        If Not lAssign Then
            ' Each item change raises ItemChecked and its own AssignValidita call, so there are 12
            ' calls plus the final one below.
            For Each oItem As ListViewItem In ListViewMonth.Items
                oItem.Checked = True
            Next
            AssignValidita()
        End If
    End Sub

    Private Sub btnMesiReverse_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
        Handles btnMesiReverse.Click
        If Not lAssign Then
            For Each oItem As ListViewItem In ListViewMonth.Items
                ' Inverts the selection: January to March checked becomes April to December
                ' checked.
                oItem.Checked = Not oItem.Checked
            Next
            AssignValidita()
        End If
    End Sub

    Private Sub dtSimulazione_ValueChanged(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) _
        Handles dtSimulazione.ValueChanged

        If Not lAssign Then
            ' Only the test date changed, so the rule is not written back and just the check is
            ' repeated.
            AssignSimulazione()
        End If
    End Sub

    Private Sub btnSimulaFuturo_Click(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
        Handles btnSimulaFuturo.Click
        If Not lAssign Then
            SetTagSimulazione()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by SetTagSimulazione. It steps one day at a time from the
    ''' date in dtSimulazione. Each valid day is stored in dGiornoValido and appended through
    ''' AddGiornoValido, which marshals to the UI thread.
    ''' </summary>
    Private Sub StartSimulazioneFutura()
        Dim dCurrentDate As Date = dtSimulazione.Value
        Try
            ' The loop stops 100 days short of Date.MaxValue, so AddDays(1) never passes the
            ' largest date, which would throw ArgumentOutOfRangeException. The stop flag is
            ' checked before each day.
            Do While Not lStopSimulazioneFutura AndAlso dCurrentDate < Date.MaxValue.AddDays(-100)
                Dim lValido As Boolean
                SyncLock oLockValidita
                    ' The lock is held only for the Valido call, so UI edits can slip in between
                    ' two days.
                    lValido = oValidita.Valido(dCurrentDate)
                End SyncLock
                If lValido Then
                    dGiornoValido = dCurrentDate
                    AddGiornoValido()
                End If
                dCurrentDate = dCurrentDate.AddDays(1)
            Loop
        Catch Exc As Exception

        End Try
        ' A scan that ends on its own advances the button from running to stopped, as if the user
        ' had pressed it. After a user stop the Tag is already 2, and calling again would hide the
        ' results, hence the flag test.
        If Not lStopSimulazioneFutura Then SetTagSimulazione()
    End Sub

    ''' <summary>
    ''' The button's Tag holds a three-step cycle: 0 idle, 1 scanning, 2 stopped with results shown.
    ''' Each press or natural scan end moves it one step. Calls from the worker are re-run on the UI
    ''' thread through Invoke.
    ''' </summary>
    Private Sub SetTagSimulazione()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf SetTagSimulazione))
            Return
        End If
        If btnSimulaFuturo.Tag = 0 Then
            ' Simulazione non avviata quindi comincio
            lstSimulazione.Items.Clear()
            btnSimulaFuturo.Text = "Ferma Simulazione"
            ' The stop flag is reset before Start, so a stop left over from an earlier run does
            ' not end the new scan at once.
            Dim oThread = New System.Threading.Thread(AddressOf StartSimulazioneFutura)
            lStopSimulazioneFutura = False
            btnSimulaFuturo.Tag = 1
            lstSimulazione.Dock = DockStyle.Fill
            lblDesc.Visible = False
            lstSimulazione.Visible = True
            oThread.Start()
        ElseIf btnSimulaFuturo.Tag = 1 Then
            ' Simulazione avviata quindi la fermo
            btnSimulaFuturo.Tag = 2
            ' The stop only raises the flag. The worker finishes its current day, exits the loop
            ' and, seeing the flag, leaves the Tag at 2.
            lStopSimulazioneFutura = True
            btnSimulaFuturo.Text = "Nascondi simulazione"
        ElseIf btnSimulaFuturo.Tag = 2 Then
            ' Simulazione fermata quindi nascondo i risultati
            lblDesc.Visible = True
            ' Hiding the list brings back the rule description in its place.
            lstSimulazione.Visible = False
            btnSimulaFuturo.Tag = 0
            btnSimulaFuturo.Text = "Giorni Validi da ..."
        End If
    End Sub

    ''' <summary>
    ''' Adds the last valid day in the current culture's long date format. The worker waits inside
    ''' Invoke until this returns.
    ''' </summary>
    Private Sub AddGiornoValido()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf AddGiornoValido))
            Return
        End If
        lstSimulazione.Items.Add(dGiornoValido.Date.ToLongDateString)
    End Sub

    Private Sub dtOreIni_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtOreIni.ValueChanged
        If Not lAssign Then
            AssignValidita()
        End If
    End Sub

    Private Sub dtOreFin_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtOreFin.ValueChanged
        If Not lAssign Then
            AssignValidita()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
        Handles btnOK.Click
        ' Setting DialogResult closes a modal dialog. Edits are already in the shared object
        ' whatever result is returned.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
        Handles btnAbort.Click
        ' Abort closes the dialog too, but does not undo changes already written into oValidita.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
End Class
