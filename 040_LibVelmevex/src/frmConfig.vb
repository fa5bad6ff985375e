Imports System.Reflection
Imports System.IO

''' <summary>
''' Settings dialog that loads from the file when created, saves on confirm, and deletes the file
''' when every setting is default.
''' </summary>
Public Class frmConfig

    Sub New()
        InitializeComponent()
        ' LoadConfig sets control values, so it must run after InitializeComponent has created
        ' them.
        LoadConfig()

    End Sub

    Private Function GetFileConfig() As String

        Dim ConfigIni As FileInfo

        ConfigIni = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' The settings file sits in the folder of the executing assembly, whatever the working
        ' directory is.
        Return (ConfigIni.Directory.FullName) & ("\" & ("LisVelmevex.ini"))

    End Function

    Private Sub LoadConfig()
        Dim FileConfig As String
        Dim ListaLinee() As String
        Dim TipoParametro As String
        Dim ValoreParametro As String

        FileConfig = GetFileConfig()

        'impostazioni di default
        numFreq.Value = 1

        ' Defaults are applied before the file is read, so a missing file, unknown keys or
        ' malformed lines all fall back to them. If a key repeats, the last line wins.
        ImpostaModalitaCalendarioDefaultINI()
        ImpostaModalitaCalendarioDefaultFIN()

        If (System.IO.File.Exists(FileConfig)) Then
            ListaLinee = System.IO.File.ReadAllLines(FileConfig)

            For Each Linea As String In ListaLinee
                TipoParametro = ""
                ValoreParametro = ""


                If (Linea.Contains("<") = True AndAlso Linea.Contains(">:") = True) Then
                    ' The key runs up to and including the first ">:" and the rest is the value.
                    ' For example "<FREQUENZA>:15" gives "<FREQUENZA>:" and "15". Lines without
                    ' both markers keep an empty key and match no Case.
                    TipoParametro = Linea.Substring(0, Linea.IndexOf(">:") + 2)
                    ValoreParametro = Linea.Substring(TipoParametro.Length)
                End If

                Select Case TipoParametro

                    Case "<FREQUENZA>:"

                        'A livello di file config ;
                        'FREQUENZA_CONTROLLO in minuti
                        If (IsNumeric(ValoreParametro) = True AndAlso Decimal.Parse(ValoreParametro) >= numFreq.Minimum AndAlso Decimal.Parse(ValoreParametro) <= numFreq.Maximum) Then
                            ' Non-numeric or out-of-range values keep the default 1, since
                            ' assigning a NumericUpDown value outside Minimum..Maximum (1..1440)
                            ' throws.
                            numFreq.Value = Decimal.Parse(ValoreParametro)
                        End If

                    Case "<CALENDARI_PASSATI>:"
                        'A livello di file cofnio ;
                        'CALENDARI_PASSATI = 01.16.08
                        'dove:
                        ' GG (01) = X giorni precedenti alla data correte
                        ' HH (16) = X ore precedenti alla data corrente
                        ' MM (08) = X minuti precedenti alla data corrente
                        'NOTA: se parametro non presente o sintassi sbagliata, allora
                        ' queto parametro è imposta a ZERO

                        Dim InfoDateTimeIni() As String
                        If (ValoreParametro.Contains(".") = True) Then
                            'formato dato; 01.16.08
                            InfoDateTimeIni = ValoreParametro.Split(".")

                            ' Exactly three dot-separated parts are required. For example
                            ' "01.16.08" gives 1 day, 16 hours and 8 minutes. A non-numeric or
                            ' out-of-range part keeps the default already set, so hours stay 1. Any other
                            ' shape leaves custom mode off.
                            If (InfoDateTimeIni.Length = 3) Then
                                'sintassi corretta: 01.16.08
                                ImpostaParteCalendario(numCalendINI_GG, InfoDateTimeIni(0))
                                ImpostaParteCalendario(numCalendINI_HH, InfoDateTimeIni(1))
                                ImpostaParteCalendario(numCalendINI_MI, InfoDateTimeIni(2))

                                'attiva calendario custom
                                chkCalendarioCustomINI.Checked = True
                            End If

                        End If

                    Case "<CALENDARI_FUTURI>:"

                        'A livello di file cofnio ;
                        'CALENDARI_FUTURI = 01.16.08
                        'dove:
                        ' GG (01) = X giorni in avanti rispetto alla data correte
                        ' HH (16) = X ore in avanti rispetto alla data corrente
                        ' MM (08) = X minuti in avanti rispetto alla data corrente
                        'NOTA: se parametro non presente o sintassi sbagliata, allora
                        ' queto parametro è imposta a ZERO

                        Dim InfoDateTimeFin() As String

                        If (ValoreParametro.Contains(".") = True) Then
                            'formato dato; 01.16.08
                            InfoDateTimeFin = ValoreParametro.Split(".")

                            If (InfoDateTimeFin.Length = 3) Then
                                'sintassi corretta: 01.16.08
                                ImpostaParteCalendario(numCalendFIN_GG, InfoDateTimeFin(0))
                                ImpostaParteCalendario(numCalendFIN_HH, InfoDateTimeFin(1))
                                ImpostaParteCalendario(numCalendFIN_MI, InfoDateTimeFin(2))

                                'attiva calendario custom
                                chkCalendarioCustomFIN.Checked = True
                            End If

                        End If

                End Select

            Next

        End If

        'adegua esempi
        RefreshEsempi()

    End Sub

    ''' <summary>
    ''' Sets a calendar spinner to a stored part. A part that is not a number, or lies outside the
    ''' spinner's range, keeps the value already set.
    ''' </summary>
    Private Shared Sub ImpostaParteCalendario(ByVal oNum As NumericUpDown, ByVal cParte As String)
        If IsNumeric(cParte) Then
            Dim nParte As Decimal = Decimal.Parse(cParte)
            If nParte >= oNum.Minimum AndAlso nParte <= oNum.Maximum Then oNum.Value = nParte
        End If
    End Sub

    Private Sub ImpostaModalitaCalendarioDefaultINI()

        ' When called from the CheckedChanged handler the box is already unchecked, so this raises
        ' no second CheckedChanged and does not recurse. That is also why the panel state is set
        ' explicitly below.
        chkCalendarioCustomINI.Checked = False

        numCalendINI_GG.Value = 0
        numCalendINI_HH.Value = 1
        numCalendINI_MI.Value = 0

        pnlCalendCustomINI.Enabled = chkCalendarioCustomINI.Checked

        'adegua esempi
        RefreshEsempi()

    End Sub

    Private Sub ImpostaModalitaCalendarioDefaultFIN()

        chkCalendarioCustomFIN.Checked = False

        numCalendFIN_GG.Value = 0
        numCalendFIN_HH.Value = 0
        numCalendFIN_MI.Value = 0

        pnlCalendCustomFIN.Enabled = chkCalendarioCustomFIN.Checked

        'adegua esempi
        RefreshEsempi()

    End Sub

    Private Sub RefreshEsempi()
        Dim DateTimeNow As DateTime
        Dim DateTimeFin As DateTime
        Dim DateTimeIni As DateTime

        ' One Now value feeds both examples so they refer to the same instant.
        DateTimeNow = Now

        If (Me.chkCalendarioCustomINI.Checked = True) Then
            'stiamo usando calendario custom

            'DateTimeFin non va toccata

            DateTimeIni = DateTimeNow
            ' Example: at 12:00 with 01.16.08 the start is two days earlier at 19:52 (minus 1 day,
            ' then 16 hours, then 8 minutes).
            DateTimeIni = DateTimeIni.AddDays(-(numCalendINI_GG.Value))
            DateTimeIni = DateTimeIni.AddHours(-(numCalendINI_HH.Value))
            DateTimeIni = DateTimeIni.AddMinutes(-(numCalendINI_MI.Value))

            Me.lblEsempioINI.Text = "Esempio: eventi che iniziano da " & DateTimeIni.ToLongDateString & " alle ore " & DateTimeIni.ToLongTimeString

        Else
            'stiamo usando calendario default
            'data inizio li passati dell'ultima ora

            DateTimeIni = DateTimeNow
            ' This fixed hour must match the default 00.01.00 set in
            ' ImpostaModalitaCalendarioDefaultINI, because this branch does not read the spinners.
            ' Change both together.
            DateTimeIni = DateTimeIni.AddHours(-1)

            Me.lblEsempioINI.Text = "Esempio: eventi che iniziano da " & DateTimeIni.ToLongDateString & " alle ore " & DateTimeIni.ToLongTimeString
        End If


        If (Me.chkCalendarioCustomFIN.Checked = True) Then
            'stiamo usando calendario custom

            'DateTimeIni non va toccata

            DateTimeFin = DateTimeNow
            DateTimeFin = DateTimeFin.AddDays(numCalendFIN_GG.Value)
            DateTimeFin = DateTimeFin.AddHours(numCalendFIN_HH.Value)
            DateTimeFin = DateTimeFin.AddMinutes(numCalendFIN_MI.Value)

            Me.lblEsempioFIN.Text = "Esempio: Tutti gli eventi che iniziano entro il " & DateTimeFin.ToLongDateString & " alle ore " & DateTimeFin.ToLongTimeString

        Else
            'stiamo usando calendario default

            Me.lblEsempioFIN.Text = "Esempio: TUTTI GLI EVENTI FUTURI SENZA LIMITAZIONI."

        End If


    End Sub

    Private Function SaveConfig() As Boolean
        Dim FileConfig As String
        Dim Result As Boolean = False

        FileConfig = GetFileConfig()

        Try

            'se calendari sono di default e freq e di default, cancella file
            If (Me.numFreq.Value = 1 AndAlso Me.chkCalendarioCustomINI.Checked = False AndAlso Me.chkCalendarioCustomFIN.Checked = False) Then


                If (System.IO.File.Exists(FileConfig)) Then Call System.IO.File.Delete(FileConfig)

                Result = (System.IO.File.Exists(FileConfig) = False)

                'esito (non sul bottone di salavtaggio, per non fare piu msgbox
                If (Result = True) Then
                    MsgBox("Salvataggio impostazioni STANDARD terminato con successo.", MsgBoxStyle.Information)
                Else
                    MsgBox("Salvataggio impostazioni STANDARD NON RIUSCITO.", MsgBoxStyle.Exclamation)
                End If

            Else

                'svuota contenuto preesitente
                If (System.IO.File.Exists(FileConfig)) Then System.IO.File.WriteAllText(FileConfig, "")

                'salvataggi freq controllo
                System.IO.File.AppendAllText(FileConfig, "<FREQUENZA>:" & numFreq.Value.ToString & vbCrLf)

                ' Only checked sections are written, and an absent section reloads as the default.
                ' Fields are padded to two digits, so 1, 16, 8 becomes 01.16.08, the form
                ' LoadConfig parses.
                If (Me.chkCalendarioCustomINI.Checked = True) Then
                    'giorni filtro
                    System.IO.File.AppendAllText(FileConfig, "<CALENDARI_PASSATI>:" & numCalendINI_GG.Value.ToString("00") & "." & numCalendINI_HH.Value.ToString("00") & "." & numCalendINI_MI.Value.ToString("00") & vbCrLf)
                End If

                If (Me.chkCalendarioCustomFIN.Checked = True) Then
                    'giorni filtro
                    System.IO.File.AppendAllText(FileConfig, "<CALENDARI_FUTURI>:" & numCalendFIN_GG.Value.ToString("00") & "." & numCalendFIN_HH.Value.ToString("00") & "." & numCalendFIN_MI.Value.ToString("00") & vbCrLf)
                End If

                Result = (System.IO.File.Exists(FileConfig) = True)

                'esito (non sul bottone di salavtaggio, per non fare piu msgbox
                If (Result = True) Then
                    MsgBox("Salvataggio impostazioni PERSONALIZZATE terminato con successo.", MsgBoxStyle.Information)
                Else
                    MsgBox("Salvataggio impostazioni PERSONALIZZATE NON RIUSCITO.", MsgBoxStyle.Exclamation)
                End If
            End If


            ' From here the result only says that no exception occurred. The existence check above
            ' only chose which message to show, and btnSave_Click closes the dialog on any True.
            Result = True

        Catch ex As Exception
            ' The exception is swallowed without a message, and returning False keeps the dialog
            ' open.
            Result = False
        End Try

        Return Result

    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Setting DialogResult closes a form shown with ShowDialog, so the dialog stays open when
        ' saving returns False.
        If (SaveConfig() = True) Then
            'esci
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Nothing is written on this path.
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub chkCalendarioCustomINI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendarioCustomINI.CheckedChanged

        pnlCalendCustomINI.Enabled = chkCalendarioCustomINI.Checked

        ' Unchecking discards the custom values by resetting them to the defaults.
        If (chkCalendarioCustomINI.Checked = False) Then
            'imposta dati custom di default
            ImpostaModalitaCalendarioDefaultINI()
        End If

        'adegua esempi
        RefreshEsempi()


    End Sub

    Private Sub chkCalendarioCustomFIN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendarioCustomFIN.CheckedChanged

        pnlCalendCustomFIN.Enabled = chkCalendarioCustomFIN.Checked

        If (chkCalendarioCustomFIN.Checked = False) Then
            'imposta dati custom di default
            ImpostaModalitaCalendarioDefaultFIN()
        End If

        'adegua esempi
        RefreshEsempi()

    End Sub

    ''' <summary>
    ''' Each spinner refreshes the examples on change, which also fires while LoadConfig sets
    ''' values.
    ''' </summary>
    Private Sub numCalendINI_GG_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCalendINI_GG.ValueChanged
        RefreshEsempi()
    End Sub

    Private Sub numCalendINI_HH_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCalendINI_HH.ValueChanged
        RefreshEsempi()
    End Sub

    Private Sub numCalendINI_MI_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCalendINI_MI.ValueChanged
        RefreshEsempi()
    End Sub


    Private Sub numCalendFIN_GG_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCalendFIN_GG.ValueChanged
        RefreshEsempi()
    End Sub

    Private Sub numCalendFIN_HH_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCalendFIN_HH.ValueChanged
        RefreshEsempi()
    End Sub

    Private Sub numCalendFIN_MI_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCalendFIN_MI.ValueChanged
        RefreshEsempi()
    End Sub

End Class
