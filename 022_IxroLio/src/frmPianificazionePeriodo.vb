''' <summary>
''' A Windows Forms dialog that edits a day-and-time schedule (clsPianificaGiorni) and hands a
''' rebuilt one back to its caller. SetPianificazione copies an existing schedule into the controls,
''' with the SettingCurrent flag muting the change handlers while it does so. After that, nearly
''' every control change calls AdjustNEsimiGiorniSettimana, which runs CreaPianificazionePeriodo to
''' build a fresh schedule from the controls and shows its Text as a live description. The time
''' bands live as clsItemFasciaOraria entries in ListViewFasce, edited through PanelEdit, and are
''' copied into the schedule's PianificazioneOraria on each rebuild. OK, Close and the test button
''' all read the schedule that CreaPianificazionePeriodo leaves in PianificaGiorni.
''' </summary>
Public Class frmPianificazionePeriodo

#Region "Routine Generiche"
    Public Sub New()
        InitializeComponent()
        ' The 31 day-of-month items must exist before Reset and SetPianificazione, which check and
        ' uncheck them by index.
        InitGiorniMese()
        ' Handlers are already wired here, so the checkbox and radio changes made by Reset can run
        ' their handlers and rebuild PianificaGiorni from the freshly initialised controls.
        Reset()
    End Sub
    ''' <summary>
    ''' Puts the top-level switches back to their defaults: always active, every occurrence of a
    ''' weekday, and the weekday, month and day-of-month filters all off. It does not touch the
    ''' individual day or month boxes, the occurrence list or the time bands.
    ''' </summary>
    Private Sub Reset()
        radioSempre.Checked = True
        radioEnnesimoGGSetTUTTI.Checked = True
        chkGGSet.Checked = False
        chkMesi.Checked = False
        chkGGMesi.Checked = False
    End Sub
    Public Sub SetPianificazione(ByVal Pianifica As clsPianificaGiorni)
        Reset()
        ' While this is True the handlers and AdjustNEsimiGiorniSettimana skip their rebuild, so
        ' loading one control cannot overwrite the schedule being read before the other sections
        ' are loaded.
        Me.SettingCurrent = True
        Me.oPianificaGiorni = Pianifica
#Region "SET PERIODO"
        ' A start value other than the default for its type is taken to mean a bounded period, and
        ' both pickers are filled; otherwise the "always" radio set by Reset stays on.
        If Me.PianificaGiorni.Inizio <> Nothing Then
            Me.radioPeriodo.Checked = True
            Me.dtStart.Value = Me.PianificaGiorni.Inizio
            Me.dtStop.Value = Me.PianificaGiorni.Fine
        End If
#End Region
#Region "SET MESI"
        ' Each month is looked up by its number as text, "1" for January through "12" for
        ' December. The month boxes are only updated when the schedule has at least one month.
        If Me.PianificaGiorni.Mesi.Count > 0 Then
            Me.chkMesi.Checked = True
            Me.grpMesi.Enabled = True
            Me.chkGENNAIO.Checked = Me.PianificaGiorni.Mesi.Contains("1")
            Me.chkFEBBRAIO.Checked = Me.PianificaGiorni.Mesi.Contains("2")
            Me.chkMARZO.Checked = Me.PianificaGiorni.Mesi.Contains("3")
            Me.chkAPRILE.Checked = Me.PianificaGiorni.Mesi.Contains("4")
            Me.chkMAGGIO.Checked = Me.PianificaGiorni.Mesi.Contains("5")
            Me.chkGIUGNO.Checked = Me.PianificaGiorni.Mesi.Contains("6")
            Me.chkLUGLIO.Checked = Me.PianificaGiorni.Mesi.Contains("7")
            Me.chkAGOSTO.Checked = Me.PianificaGiorni.Mesi.Contains("8")
            Me.chkSETTEMBRE.Checked = Me.PianificaGiorni.Mesi.Contains("9")
            Me.chkOTTOBRE.Checked = Me.PianificaGiorni.Mesi.Contains("10")
            Me.chkNOVEMBRE.Checked = Me.PianificaGiorni.Mesi.Contains("11")
            Me.chkDICEMBRE.Checked = Me.PianificaGiorni.Mesi.Contains("12")
        End If
#End Region
#Region "SET GIORNI SETTIMANA"
        ' Weekdays are looked up by the DayOfWeek name as text, for example "Monday".
        If Me.PianificaGiorni.GiorniSettimana.Count > 0 Then
            Me.chkGGSet.Checked = True
            Me.grpGiorniSettimana.Enabled = True
            Me.chkLUN.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Monday.ToString)
            Me.chkMAR.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Tuesday.ToString)
            Me.chkMER.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Wednesday.ToString)
            Me.chkGIO.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Thursday.ToString)
            Me.chkVEN.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Friday.ToString)
            Me.chkSAB.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Saturday.ToString)
            Me.chkDOM.Checked = Me.PianificaGiorni.GiorniSettimana.Contains(DayOfWeek.Sunday.ToString)
            ' Only the entry at index 1 is read for the occurrence type and numbers, which relies
            ' on every weekday carrying the same type and list. CreaPianificazionePeriodo keeps
            ' this rule by passing one type and one collection to every AddGiornoSettimana call.
            Select Case CType(Me.PianificaGiorni.GiorniSettimana(1), clsGiornoSettimana).TipoEnnesimo
                Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
                    Me.radioEnnesimoGGSetTUTTI.Checked = True
                Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese
                    ' Checking this radio fires AjustListBoxEnnesimi, which fills lstEnnesimi with
                    ' 1 to 5. The loop below depends on those items already existing.
                    Me.radioEnnesimoGGSetMESE.Checked = True
                    For Each Ennesimo As Long In CType(Me.PianificaGiorni.GiorniSettimana(1), clsGiornoSettimana).Ennesimi
                        ' Occurrence numbers are 1-based and list indices are 0-based, so
                        ' occurrence 3 (the third such weekday) checks index 2.
                        Me.lstEnnesimi.SetItemChecked(CInt(Ennesimo - 1), True)
                    Next
                Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.NellAnno
                    ' This radio fills the list with 1 to 53 before the loop checks items, for
                    ' example week 53 at index 52.
                    Me.radioEnnesimoGGSetANNO.Checked = True
                    For Each Ennesimo As Long In CType(Me.PianificaGiorni.GiorniSettimana(1), clsGiornoSettimana).Ennesimi
                        Me.lstEnnesimi.SetItemChecked(CInt(Ennesimo - 1), True)
                    Next
            End Select
        End If
#End Region
#Region "SET GIORNI DEL MESE"
        If Me.PianificaGiorni.GiorniMese.Count > 0 Then
            Me.grpGiorniMese.Enabled = True
            Me.chkGGMesi.Checked = True
            Dim i As Integer
            ' InitGiorniMese adds all 31 days already checked, so they are all cleared first and
            ' only the stored days are then checked.
            For i = 1 To 31
                Me.chkGiorniMese.SetItemChecked(i - 1, False)
            Next
            For Each i In Me.PianificaGiorni.GiorniMese
                ' Day 15 checks index 14, since index i - 1 holds the text of day i.
                Me.chkGiorniMese.SetItemChecked(i - 1, True)
            Next
        End If
#End Region
#Region "SET ORARI"
        Me.ListViewFasce.Items.Clear()
        If Not PianificaOrari Is Nothing Then
            For Each FasciaOraria As clsFasciaOraria In Me.PianificaOrari.FasceOrarie
                Dim oFasciaItem As clsItemFasciaOraria = New clsItemFasciaOraria(FasciaOraria)
                Me.ListViewFasce.Items.Add(oFasciaItem)
            Next
        End If
#End Region
        Me.SettingCurrent = False
        ' Turning the flag off and calling this rebuilds PianificaGiorni from the loaded controls.
        ' From here on the property holds a new object, not the one passed in, and the description
        ' label reflects it.
        Me.AdjustNEsimiGiorniSettimana()
    End Sub
    ''' <summary>
    ''' Backing field for PianificaGiorni. CreaPianificazionePeriodo replaces it on every rebuild.
    ''' </summary>
    Private oPianificaGiorni As clsPianificaGiorni
    Public Property PianificaGiorni() As clsPianificaGiorni
        Get
            Return Me.oPianificaGiorni
        End Get
        Set(ByVal Value As clsPianificaGiorni)
            Me.oPianificaGiorni = Value
        End Set
    End Property
    ''' <summary>
    ''' Forwards to the time plan of the current schedule. Reading it gives Nothing when there is no
    ''' schedule, and a value set while there is no schedule is dropped.
    ''' </summary>
    Public Property PianificaOrari() As clsPianificazioneOraria
        Get
            If Not Me.oPianificaGiorni Is Nothing Then
                Return Me.oPianificaGiorni.PianificazioneOraria
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As clsPianificazioneOraria)
            If Not Me.oPianificaGiorni Is Nothing Then
                Me.oPianificaGiorni.PianificazioneOraria = Value
            End If
        End Set
    End Property
#End Region
#Region "Pianificatore"
#Region "Periodo"

    ''' <summary>
    ''' The start and stop pickers can be edited only while the bounded-period radio is chosen
    ''' rather than "always".
    ''' </summary>
    Private Sub radioSempre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radioSempre.CheckedChanged
        Me.dtStart.Enabled = Not radioSempre.Checked
        Me.dtStop.Enabled = Not radioSempre.Checked
    End Sub

#End Region
    ''' <summary>
    ''' Re-entrancy guard: True only while SetPianificazione is loading a schedule into the
    ''' controls.
    ''' </summary>
    Dim SettingCurrent As Boolean = False
    ''' <summary>
    ''' Runs the same enable logic as radioSempre's handler, but only outside SetPianificazione,
    ''' where the pickers are filled directly.
    ''' </summary>
    Private Sub radioPeriodo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radioPeriodo.CheckedChanged
        If Not SettingCurrent Then
            Me.dtStart.Enabled = Not radioSempre.Checked
            Me.dtStop.Enabled = Not radioSempre.Checked
        End If
    End Sub

#Region "GIORNI SETTIMANA"
    Private Sub chkGGSet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkGGSet.CheckedChanged
        If Not SettingCurrent Then
            If Not chkGGSet.Checked Then
                Me.grpGiorniSettimana.Enabled = False
            Else
                Me.grpGiorniSettimana.Enabled = True
            End If
            AdjustNEsimiGiorniSettimana()
        End If
    End Sub
    ''' <summary>
    ''' Central refresh called by almost every control: it rebuilds the whole schedule from the
    ''' current controls and shows its Text in lblDescNEsimiSett, so the label always describes what
    ''' OK would return.
    ''' </summary>
    Private Sub AdjustNEsimiGiorniSettimana()
        If Not SettingCurrent Then
            CreaPianificazionePeriodo()
            If Not PianificaGiorni Is Nothing Then
                Me.lblDescNEsimiSett.Text = PianificaGiorni.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills the occurrence list for the chosen mode. It stays empty for every occurrence, holds
    ''' 1 to 5 for the month (a weekday falls at most five times in a month) and 1 to 53 for the
    ''' year. Clearing the list drops any earlier checks.
    ''' </summary>
    Private Sub AjustListBoxEnnesimi()
        Dim Ennesimo As Long = 0
        Me.lstEnnesimi.Items.Clear()
        ' The "every occurrence" mode needs no numbers, so the list stays empty.
        If radioEnnesimoGGSetTUTTI.Checked Then
        ElseIf radioEnnesimoGGSetMESE.Checked Then
            For Ennesimo = 1 To 5
                Me.lstEnnesimi.Items.Add(Ennesimo)
            Next
        ElseIf radioEnnesimoGGSetANNO.Checked Then
            For Ennesimo = 1 To 53
                Me.lstEnnesimi.Items.Add(Ennesimo)
            Next
        End If
        If Not SettingCurrent Then
            AdjustNEsimiGiorniSettimana()
        End If
    End Sub
#Region "Ennesimi"
    Private Sub radioEnnesimoGGSetMESE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radioEnnesimoGGSetMESE.CheckedChanged
        AjustListBoxEnnesimi()
    End Sub

    Private Sub radioEnnesimoGGSetANNO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radioEnnesimoGGSetANNO.CheckedChanged
        AjustListBoxEnnesimi()
    End Sub

    Private Sub radioEnnesimoGGSetTUTTI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radioEnnesimoGGSetTUTTI.CheckedChanged
        AjustListBoxEnnesimi()
    End Sub

    ''' <summary>
    ''' Picking an item in the occurrence list refreshes the schedule and its description.
    ''' </summary>
    Private Sub lstEnnesimi_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstEnnesimi.SelectedIndexChanged
        AdjustNEsimiGiorniSettimana()
    End Sub
#End Region

#Region "Giorni"
    Private Sub chkLUN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkLUN.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkMAR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkMAR.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkMER_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkMER.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkGIO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkGIO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkVEN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkVEN.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkSAB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkSAB.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkDOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkDOM.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub
#End Region
#End Region
#End Region
#Region "Mesi"
    Private Sub chkMesi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkMesi.CheckedChanged
        If Not SettingCurrent Then
            ' The month group is enabled only when month filtering is on. Unchecking the switch
            ' keeps the individual month checks but leaves them out of the rebuild.
            Me.grpMesi.Enabled = chkMesi.Checked
            AdjustNEsimiGiorniSettimana()
        End If
    End Sub
#End Region

#Region "Giorni Mensili"
    ''' <summary>
    ''' Adds day numbers 1 to 31 as text, all checked, at indices 0 to 30. SetPianificazione and
    ''' CreaPianificazionePeriodo (through CInt) rely on this layout.
    ''' </summary>
    Private Sub InitGiorniMese()
        Dim i As Integer
        Me.chkGiorniMese.Items.Clear()
        For i = 1 To 31
            Me.chkGiorniMese.Items.Add(i.ToString, True)
        Next
    End Sub
    Private Sub chkGGMesi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkGGMesi.CheckedChanged
        If Not SettingCurrent Then
            ' Same pattern as the month switch: only the group's enabled state and the schedule
            ' change, and the day checks stay as they are.
            Me.grpGiorniMese.Enabled = chkGGMesi.Checked
            AdjustNEsimiGiorniSettimana()
        End If
    End Sub
    ''' <summary>
    ''' Selecting a day in the list triggers a rebuild so the description follows the checks.
    ''' </summary>
    Private Sub chkGiorniMese_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkGiorniMese.SelectedIndexChanged
        AdjustNEsimiGiorniSettimana()
    End Sub
#End Region
#Region "CheckChangeMesi"
    Private Sub chkMARZO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkMARZO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkFEBBRAIO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkFEBBRAIO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkGENNAIO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkGENNAIO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkAPRILE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkAPRILE.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkMAGGIO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkMAGGIO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkGIUGNO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkGIUGNO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkLUGLIO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkLUGLIO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkAGOSTO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkAGOSTO.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkSETTEMBRE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkSETTEMBRE.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkOTTOBRE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkOTTOBRE.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkNOVEMBRE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkNOVEMBRE.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub

    Private Sub chkDICEMBRE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkDICEMBRE.CheckedChanged
        AdjustNEsimiGiorniSettimana()
    End Sub
#End Region

#Region "OK"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The schedule is rebuilt from the controls so the caller reads the current state through
        ' PianificaGiorni after DialogResult.OK.
        CreaPianificazionePeriodo()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds a brand-new schedule from the controls and stores it in PianificaGiorni. The sections
    ''' are filled in this order: period, weekdays with their occurrence rule, months, days of the
    ''' month, and time bands.
    ''' </summary>
    Private Sub CreaPianificazionePeriodo()
        ' One collection of occurrence numbers shared by every selected weekday, which is the rule
        ' SetPianificazione depends on when it reads only the entry at index 1.
        Dim EnnesimiProxGiorniSettimana As New Collection
        Dim EnnesimoGiornoTemp As Object
        Dim GiornoMeseTemp As Object
        Dim tpEnnesimoGiornoSettimana As clsGiornoSettimana.EnumTipoEnnesimoGiorno
        Me.PianificaGiorni = Nothing
        Me.PianificaOrari = Nothing
        ' A bounded period uses the two-date constructor. Otherwise the parameterless one is used,
        ' which SetPianificazione later reads as "always".
        If Me.radioPeriodo.Checked Then
            Me.PianificaGiorni = New clsPianificaGiorni(Me.dtStart.Value, Me.dtStop.Value)
        Else
            Me.PianificaGiorni = New clsPianificaGiorni
        End If
#Region "GIORNI SETTIMANA"
        'Giorni Settimana
        If Me.chkGGSet.Checked Then
#Region "Carica tipo Ennesimo"
            If Me.radioEnnesimoGGSetTUTTI.Checked Then
                tpEnnesimoGiornoSettimana = clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
            ElseIf Me.radioEnnesimoGGSetMESE.Checked Then
                tpEnnesimoGiornoSettimana = clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese
            ElseIf radioEnnesimoGGSetANNO.Checked Then
                tpEnnesimoGiornoSettimana = clsGiornoSettimana.EnumTipoEnnesimoGiorno.NellAnno
            End If
            ' Occurrence numbers are only gathered for the month or year modes. In the "every
            ' occurrence" mode the collection stays empty.
            If tpEnnesimoGiornoSettimana <> clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale Then
                ' CheckedItems holds the Long values added by AjustListBoxEnnesimi, for example 1
                ' and 3 for the first and third weekday of the month.
                For Each EnnesimoGiornoTemp In lstEnnesimi.CheckedItems
                    EnnesimiProxGiorniSettimana.Add(EnnesimoGiornoTemp)
                Next
            End If
#End Region
#Region "Carica tutti i giorni"
            If Me.chkLUN.Checked Then
                ' Each checked weekday gets the same type and the same collection object.
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Monday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
            If Me.chkMAR.Checked Then
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Tuesday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
            If Me.chkMER.Checked Then
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Wednesday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
            If Me.chkGIO.Checked Then
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Thursday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
            If Me.chkVEN.Checked Then
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Friday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
            If Me.chkSAB.Checked Then
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Saturday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
            If Me.chkDOM.Checked Then
                Me.PianificaGiorni.AddGiornoSettimana(DayOfWeek.Sunday, tpEnnesimoGiornoSettimana, EnnesimiProxGiorniSettimana)
            End If
#End Region
        Else
            ' With the weekday filter off, the type is reset and any weekday entries are removed,
            ' so the schedule carries no weekday rule.
            tpEnnesimoGiornoSettimana = clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
            PianificaGiorni.GiorniSettimana.Clear()
        End If
#End Region
#Region "MESI"
        If Me.chkMesi.Checked Then
            If Me.chkGENNAIO.Checked Then
                ' Months are added as numbers 1 to 12, which SetPianificazione later looks up as
                ' the text "1" to "12".
                PianificaGiorni.AddMese(1)
            End If
            If Me.chkFEBBRAIO.Checked Then
                PianificaGiorni.AddMese(2)
            End If
            If Me.chkMARZO.Checked Then
                PianificaGiorni.AddMese(3)
            End If
            If Me.chkAPRILE.Checked Then
                PianificaGiorni.AddMese(4)
            End If
            If Me.chkMAGGIO.Checked Then
                PianificaGiorni.AddMese(5)
            End If
            If Me.chkGIUGNO.Checked Then
                PianificaGiorni.AddMese(6)
            End If
            If Me.chkLUGLIO.Checked Then
                PianificaGiorni.AddMese(7)
            End If
            If Me.chkAGOSTO.Checked Then
                PianificaGiorni.AddMese(8)
            End If
            If Me.chkSETTEMBRE.Checked Then
                PianificaGiorni.AddMese(9)
            End If
            If Me.chkOTTOBRE.Checked Then
                PianificaGiorni.AddMese(10)
            End If
            If Me.chkNOVEMBRE.Checked Then
                PianificaGiorni.AddMese(11)
            End If
            If Me.chkDICEMBRE.Checked Then
                PianificaGiorni.AddMese(12)
            End If
        End If
#End Region
#Region "GIORNI MESE"
        If Me.chkGGMesi.Checked Then
            ' Checked items are the day strings from InitGiorniMese, so "15" becomes day 15.
            For Each GiornoMeseTemp In Me.chkGiorniMese.CheckedItems
                Me.PianificaGiorni.AddGiornoMese(CInt(GiornoMeseTemp))
            Next
        End If
#End Region
#Region "GIORNI ORARIO"
        ' A new time plan is created on each rebuild and filled from the list view, so the list is
        ' the only store of the bands while the dialog is open.
        Me.PianificaGiorni.PianificazioneOraria = New clsPianificazioneOraria
        ' With no bands defined, a whole-day band from 00:00 to 23:59 is added to the list and so
        ' also appears to the user. Only the time of day matters; the date 2000-01-01 just carries
        ' it.
        If Me.ListViewFasce.Items.Count = 0 Then
            Me.ListViewFasce.Items.Add(New clsItemFasciaOraria(New clsFasciaOraria(New Date(2000, 1, 1, 0, 0, 0), New Date(2000, 1, 1, 23, 59, 0))))
        End If
        For Each FasciaOraria As clsItemFasciaOraria In Me.ListViewFasce.Items
            Me.PianificaGiorni.PianificazioneOraria.Add(FasciaOraria.Fascia)
        Next
#End Region
    End Sub
#End Region
#Region "Orari"
    ''' <summary>
    ''' A list view row that holds one time band and keeps its text and icon in step with it.
    ''' </summary>
    Private Class clsItemFasciaOraria
        Inherits ListViewItem
        Private oFascia As clsFasciaOraria
        Public Sub New(ByVal Fascia As clsFasciaOraria)
            MyBase.New()
            Me.Fascia = Fascia
        End Sub
        Public Property Fascia() As clsFasciaOraria
            Get
                Return Me.oFascia
            End Get
            Set(ByVal Value As clsFasciaOraria)
                Me.oFascia = Value
                Me.Text = Me.oFascia.Text
                If Me.oFascia.AllertsFrequency > 0 Then
                    Me.ImageIndex = 1
                Else
                    Me.ImageIndex = 0
                End If
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Row being edited in PanelEdit. Nothing means btnSaveFascia adds a new row instead of
    ''' replacing the band of an existing one.
    ''' </summary>
    Private oCurrentSelectedItemFasce As clsItemFasciaOraria = Nothing
    Private Sub btnAddFascia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFascia.Click
        ' Starting a new band: the editor is preset to the full day 00:00 to 23:59 and the
        ' selection is cleared, so Save will append a row.
        Me.oCurrentSelectedItemFasce = Nothing
        Me.dtTimeStart.Value = New Date(2000, 1, 1, 0, 0, 0)
        Me.dtTimeStop.Value = New Date(2000, 1, 1, 23, 59, 0)
        PanelEdit.Enabled = True
        Me.ListViewFasce.SelectedItems.Clear()
        Me.dtTimeStart.Select()
    End Sub

    Private Sub btnDelFascia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelFascia.Click
        Me.oCurrentSelectedItemFasce = Nothing
        ' Every selected row is removed, then the rows are rearranged.
        For Each FasciaItem As clsItemFasciaOraria In Me.ListViewFasce.SelectedItems
            Me.ListViewFasce.Items.Remove(FasciaItem)
        Next
        Me.ListViewFasce.ArrangeIcons(ListViewAlignment.Default)
    End Sub

    Private Sub ListViewFasce_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewFasce.SelectedIndexChanged
        ' The editor is loaded and enabled only when exactly one row is selected. With none or
        ' several selected, the editing target is cleared and the panel is disabled.
        If Me.ListViewFasce.SelectedItems.Count = 1 Then
            Me.oCurrentSelectedItemFasce = CType(Me.ListViewFasce.SelectedItems(0), clsItemFasciaOraria)
            Me.dtTimeStart.Value = Me.oCurrentSelectedItemFasce.Fascia.StartTime
            Me.dtTimeStop.Value = Me.oCurrentSelectedItemFasce.Fascia.EndTime
            ' A frequency of Date.MinValue marks a band that runs once. Any other value is a
            ' repeat interval.
            If Me.oCurrentSelectedItemFasce.Fascia.FrequenzaEsecuzione = Date.MinValue Then
                Me.radioFrequencyUNICA.Checked = True
            Else
                Me.radioFrequencyOGNI.Checked = True
                ' The picker is set to midnight today plus the hours, minutes and seconds of the
                ' interval. For example, an interval of 01:30:00 shows today at 01:30:00; only the
                ' time part of the interval is carried over.
                Me.dtFrequency.Value = Now.Date
                Me.dtFrequency.Value = Me.dtFrequency.Value.AddHours(Me.oCurrentSelectedItemFasce.Fascia.FrequenzaEsecuzione.Hour)
                Me.dtFrequency.Value = Me.dtFrequency.Value.AddMinutes(Me.oCurrentSelectedItemFasce.Fascia.FrequenzaEsecuzione.Minute)
                Me.dtFrequency.Value = Me.dtFrequency.Value.AddSeconds(Me.oCurrentSelectedItemFasce.Fascia.FrequenzaEsecuzione.Second)
            End If
            PanelEdit.Enabled = True
        Else
            Me.oCurrentSelectedItemFasce = Nothing
            PanelEdit.Enabled = False
        End If
    End Sub

    Private Sub btnSaveFascia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveFascia.Click
        Dim oFascia As clsFasciaOraria = Nothing
        ' Builds a new band from the editor, with a repeat interval only when "every" is chosen.
        ' The editor's values never change an existing band in place.
        If Me.radioFrequencyOGNI.Checked Then
            oFascia = New clsFasciaOraria(Me.dtTimeStart.Value, Me.dtTimeStop.Value, Me.dtFrequency.Value)
        Else
            oFascia = New clsFasciaOraria(Me.dtTimeStart.Value, Me.dtTimeStop.Value)
        End If
        If Me.oCurrentSelectedItemFasce Is Nothing Then
            Dim oNew As New clsItemFasciaOraria(oFascia)
            Me.ListViewFasce.Items.Add(oNew)
        Else
            ' Replacing the band through the property also refreshes the row's text and icon.
            Me.oCurrentSelectedItemFasce.Fascia = oFascia
        End If
        PanelEdit.Enabled = False
        Me.ListViewFasce.ArrangeIcons(ListViewAlignment.Default)
    End Sub
#End Region


    ''' <summary>
    ''' Rebuilds the schedule from the controls and opens frmTestPianificazione on it as a modal
    ''' window, without closing this dialog.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CreaPianificazionePeriodo()
        If Me.PianificaGiorni IsNot Nothing Then
            Dim frmTester As New frmTestPianificazione(PianificaGiorni)
            frmTester.ShowDialog()
        End If

    End Sub

    Private Sub btnCLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCLOSE.Click
        ' Abort is the result for this button, so the caller can tell it apart from OK;
        ' PianificaGiorni may still hold whatever the last rebuild produced.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets only the top-level switches; see Reset for what stays unchanged.
    ''' </summary>
    Private Sub btnAzzera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAzzera.Click
        Me.Reset()
    End Sub

    Private Sub btnEnnesimiALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnnesimiALL.Click
        Dim Idx As Integer
        For Idx = 0 To Me.lstEnnesimi.Items.Count - 1
            Me.lstEnnesimi.SetItemChecked(Idx, True)
        Next
    End Sub

    Private Sub btnEnnesimiNONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnnesimiNONE.Click
        Dim Idx As Integer
        For Idx = 0 To Me.lstEnnesimi.Items.Count - 1
            Me.lstEnnesimi.SetItemChecked(Idx, False)
        Next
    End Sub

    Private Sub btnEnnesimiREVERSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnnesimiREVERSE.Click
        Dim Idx As Integer
        For Idx = 0 To Me.lstEnnesimi.Items.Count - 1
            ' Each index is tested before it is toggled, and toggling index Idx does not affect
            ' the test for later indices. For example, checked indices {0, 2} out of five become
            ' {1, 3, 4}.
            Me.lstEnnesimi.SetItemChecked(Idx, Not Me.lstEnnesimi.CheckedIndices.Contains(Idx))
        Next
    End Sub

    Private Sub btnGiorniMeseALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiorniMeseALL.Click
        Dim Idx As Integer
        For Idx = 0 To Me.chkGiorniMese.Items.Count - 1
            Me.chkGiorniMese.SetItemChecked(Idx, True)
        Next
    End Sub

    Private Sub btnGiorniMeseNONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiorniMeseNONE.Click
        Dim Idx As Integer
        For Idx = 0 To Me.chkGiorniMese.Items.Count - 1
            Me.chkGiorniMese.SetItemChecked(Idx, False)
        Next
    End Sub

    Private Sub btnGiorniMeseREVERSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiorniMeseREVERSE.Click
        Dim Idx As Integer
        For Idx = 0 To Me.chkGiorniMese.Items.Count - 1
            ' Same inversion as for the occurrence list, across the 31 days. For example, checked
            ' days 1 and 2 (indices 0 and 1) leave days 3 to 31 checked.
            Me.chkGiorniMese.SetItemChecked(Idx, Not Me.chkGiorniMese.CheckedIndices.Contains(Idx))
        Next
    End Sub

    Private Sub radioFrequencyUNICA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFrequencyUNICA.CheckedChanged
        ' The two frequency radios mirror each other so that exactly one is on. The echo from the
        ' other handler sets a value that is already in place, so the back-and-forth stops there.
        Me.radioFrequencyOGNI.Checked = Not radioFrequencyUNICA.Checked
        ' The interval picker is usable only for a repeating band, and it gets the focus when it
        ' becomes usable.
        Me.dtFrequency.Enabled = Me.radioFrequencyOGNI.Checked
        If Me.dtFrequency.Enabled Then
            Me.dtFrequency.Select()
        End If
    End Sub

    Private Sub radioFrequencyOGNI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioFrequencyOGNI.CheckedChanged
        ' Mirror of radioFrequencyUNICA's handler, keeping the pair and dtFrequency's enabled
        ' state in step whichever radio the user clicks.
        Me.radioFrequencyUNICA.Checked = Not radioFrequencyOGNI.Checked
        Me.dtFrequency.Enabled = Me.radioFrequencyOGNI.Checked
        If Me.dtFrequency.Enabled Then
            Me.dtFrequency.Select()
        End If
    End Sub
End Class
