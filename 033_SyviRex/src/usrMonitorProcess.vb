' Shows the live state of one process runner in a small panel. The runner's events feed a keyed
' collection of message rows, and a timer reads that collection to update the labels. Each runner
' event calls RefreshValues, which rebuilds the name, start and stop rows, while custom messages
' are queued under unique keys. On each timer tick RefreshMonitor reads the name and start rows,
' takes out the oldest custom message and formats the elapsed time. The tooltip text is rebuilt
' from the runner's settings whenever a runner is assigned, and every child control shares it.
Imports clsLibEvoTaskBase
Imports System.Windows.Forms

Public Class usrMonitorProcess

#Region "Classe messaggi"
    ''' <summary>
    ''' One entry in oMessages. Category is the field GetMessage searches on. For "start" and "stop"
    ''' rows the time is kept both in Value and in StartTime, and RefreshMonitor reads only
    ''' StartTime.
    ''' </summary>
    Private Class clsSingleRowMessages
        Public ProcessName As String = ""
        Public StartTime As DateTime
        Public Category As String = ""
        Public Value As Object
        Sub New(ByVal Name As String, ByVal Category As String, ByVal Value As Object)
            Me.ProcessName = Name
            Me.Category = Category
            Me.Value = Value
        End Sub
    End Class
#End Region

#Region "Eventi"
    ''' <summary>
    ''' These events pass this control itself, so a container holding several monitors can tell
    ''' which one changed.
    ''' </summary>
    Event MonitorRunnerStarted(ByVal oMonitorProcess As usrMonitorProcess)
    Event MonitorRunnerStopped(ByVal oMonitorProcess As usrMonitorProcess)
    Event MonitorRunnerPause(ByVal oMonitorProcess As usrMonitorProcess)
    Event MonitorRunnerExited(ByVal oMonitorProcess As usrMonitorProcess)
    Event MonitorRunnerChecked(ByVal oMonitorProcess As usrMonitorProcess)
#End Region

#Region "Costruttore"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Proprieta" 
    Private oRunner As clsRunner
    Property Runner() As clsRunner
        Get
            Runner = oRunner
        End Get
        Set(ByVal Value As clsRunner)
            ' Handlers are detached from the previous runner before it is replaced, so its events
            ' no longer refresh this control.
            If Not oRunner Is Nothing Then
                '---------------------------------
                'Disconnessione eventi dal runner
                RemoveHandler oRunner.ProcessStarted, AddressOf ProcessStarted
                RemoveHandler oRunner.ProcessAlreadyPresent, AddressOf ProcessAlreadyPresent
                RemoveHandler oRunner.ProcessExited, AddressOf ProcessExited
                RemoveHandler oRunner.ProcessCheck, AddressOf ProcessCheck
                RemoveHandler oRunner.ProcessMessage, AddressOf ProcessMessage
            End If
            oRunner = Value
            If Not oRunner Is Nothing Then
                ' With no icon, the picture box keeps whatever image it already had.
                If oRunner.Icon Is Nothing Then
                Else
                    Me.PictureBox1.Image = oRunner.Icon.ToBitmap()
                End If
                '---------------------------------
                'Connessione eventi del runner
                AddHandler oRunner.ProcessStarted, AddressOf ProcessStarted
                AddHandler oRunner.ProcessAlreadyPresent, AddressOf ProcessAlreadyPresent
                AddHandler oRunner.ProcessExited, AddressOf ProcessExited
                AddHandler oRunner.ProcessCheck, AddressOf ProcessCheck
                AddHandler oRunner.ProcessMessage, AddressOf ProcessMessage

            End If
            ' Runs also when Runner is set to Nothing; SetToolTip then only clears the existing
            ' tooltips.
            SetToolTip()
        End Set
    End Property
    ''' <summary>
    ''' Keyed store shared by the event handlers (writers) and RefreshMonitor (reader). Its keys are
    ''' "name", "start", "stop" and "custom_message" followed by a Guid.
    ''' </summary>
    Private oMessages As New Collection
#End Region

#Region "Eventi generati dal process runner"
    ''' <summary>
    ''' Each runner event only rebuilds the stored rows. The labels change later, on the next timer
    ''' tick.
    ''' </summary>
    Private Sub ProcessStarted(ByVal Process As System.Diagnostics.Process)
        RefreshValues()
        RaiseEvent MonitorRunnerStarted(Me)
    End Sub
    Private Sub ProcessAlreadyPresent(ByVal Process As System.Diagnostics.Process)

    End Sub
    Private Sub ProcessExited(ByVal Process As System.Diagnostics.Process)
        RefreshValues()
        RaiseEvent MonitorRunnerExited(Me)
    End Sub
    Private Sub ProcessCheck(ByVal Process As System.Diagnostics.Process)
        RefreshValues()
        RaiseEvent MonitorRunnerChecked(Me)
    End Sub
    ''' <summary>
    ''' Custom messages pile up as separate rows. RefreshMonitor removes one per tick, so a burst of
    ''' messages is shown one after another.
    ''' </summary>
    Private Sub ProcessMessage(ByVal Name As String, ByVal Text As String)
        Try
            '-----------------------------------------
            'Crea il singolo riga messaggi
            Dim oSingleRowMessages As New clsSingleRowMessages(Name, "custom_message", Text)

            ' The key joins the category with a new Guid, so each message gets its own key.
            Dim iKey As String = "custom_message" & Guid.NewGuid().ToString
            Me.oMessages.Add(oSingleRowMessages, iKey)
            '-----------------------------------------        
            'Aggiorna messaggio
            Me.RefreshValues()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Metodi propri della classe"

    'Ritorna il messaggio secondo la categoria, e se il messaggio è da togliere
    Private Function GetMessage(ByVal Category As String, Optional ByVal Remove As Boolean = False) As clsSingleRowMessages
        ' iIndice counts from 1 because Visual Basic Collection positions are one-based. This lets
        ' Remove(iIndice) delete the row just matched.
        Dim oSingleRowMessages, oSingleRowSelectioned As clsSingleRowMessages
        Dim iIndice As Integer = 0
        oSingleRowSelectioned = Nothing
        For Each oSingleRowMessages In Me.oMessages
            iIndice = iIndice + 1
            'Cerca categoria
            If oSingleRowMessages.Category = Category Then
                oSingleRowSelectioned = oSingleRowMessages
                If Remove = False Then
                    Exit For
                Else
                    ' Removing while enumerating is followed at once by Exit For, so the
                    ' enumeration never continues over the changed collection. Only the first
                    ' matching row is returned or removed.
                    Me.oMessages.Remove(iIndice)
                    Exit For
                End If
            End If
        Next
        Return oSingleRowSelectioned
    End Function

    ''' <summary>
    ''' Rebuilds the rows that RefreshMonitor reads. Each step has its own Try, so a failure, such
    ''' as Nothing in oRunner, skips only that step. The exception is only kept in ioError and is
    ''' not raised again.
    ''' </summary>
    Private Sub RefreshValues()
        Dim ioError As Exception
        Try
            '---------------------
            'Gestione nome processo
            If Me.GetMessage("name") Is Nothing Then
                ' The name row is added only once. Later calls never replace it, so the first name
                ' found stays on display. The live process name is used first, and the task name
                ' is used when there is no process.
                If Not Me.oRunner.Process Is Nothing Then
                    Me.oMessages.Add(New clsSingleRowMessages(Me.oRunner.Process.ProcessName.Trim, "name", Me.oRunner.Process.ProcessName.Trim), "name")
                ElseIf Not Me.oRunner.EvoTaskBase Is Nothing Then
                    Me.oMessages.Add(New clsSingleRowMessages(Me.oRunner.EvoTaskBase.Name.Trim, "name", Me.oRunner.EvoTaskBase.Name.Trim), "name")
                End If

            End If
        Catch ex As Exception
            ioError = ex
        End Try
        Try
            ' "start" and "stop" are dropped on every refresh, so afterwards at most one of them
            ' exists. That one reflects the current state.
            If Me.oMessages.Contains("start") Then
                Me.oMessages.Remove("start")
            End If
        Catch ex As Exception
            ioError = ex
        End Try
        Try
            If Me.oMessages.Contains("stop") Then
                Me.oMessages.Remove("stop")
            End If
        Catch ex As Exception
            ioError = ex
        End Try

        ' A running process gives a "start" row from its own StartTime. Without a process, the
        ' task's recorded times decide between "start" and "stop".
        Try
            '---------------------
            'Gestione Tempo
            If Not Me.oRunner.Process Is Nothing Then
                Dim oRowMessage As New clsSingleRowMessages(Me.oRunner.Name, "start", Me.oRunner.Process.StartTime)
                oRowMessage.StartTime = Me.oRunner.Process.StartTime
                Me.oMessages.Add(oRowMessage, "start")

            ElseIf Not Me.oRunner.EvoTaskBase Is Nothing AndAlso Me.oRunner.EvoTaskBase.StartTime <> Nothing Then

                ' Nothing for a DateTime is DateTime.MinValue, so this test means the task has a
                ' stop time recorded.
                If Me.oRunner.EvoTaskBase.StopTime <> Nothing Then

                    ' A start later than the last stop means the task has been restarted and is
                    ' running, so elapsed time is shown from that start.
                    If Me.oRunner.EvoTaskBase.StartTime > Me.oRunner.EvoTaskBase.StopTime Then
                        Dim oRowMessage As New clsSingleRowMessages(Me.oRunner.Name, "start", Me.oRunner.EvoTaskBase.StartTime)
                        oRowMessage.StartTime = Me.oRunner.EvoTaskBase.StartTime
                        Me.oMessages.Add(oRowMessage, "start")
                    Else
                        ' Otherwise the task has finished. A "stop" row makes RefreshMonitor show
                        ' the end time instead of a running duration.
                        Dim oRowMessage As New clsSingleRowMessages(Me.oRunner.Name, "stop", Me.oRunner.EvoTaskBase.StopTime)
                        oRowMessage.StartTime = Me.oRunner.EvoTaskBase.StopTime
                        Me.oMessages.Add(oRowMessage, "stop")
                    End If

                Else
                    Dim oRowMessage As New clsSingleRowMessages(Me.oRunner.Name, "start", Me.oRunner.EvoTaskBase.StartTime)
                    oRowMessage.StartTime = Me.oRunner.EvoTaskBase.StartTime
                    Me.oMessages.Add(oRowMessage, "start")
                End If
            End If
        Catch ex As Exception
            ioError = ex
        End Try
    End Sub
#End Region

#Region "Gestione monitor"
    ''' <summary>
    ''' Reads the rows built by RefreshValues and writes them to the labels. It does nothing when
    ''' the control has no parent form, or when that form is minimized or hidden.
    ''' </summary>
    Private Sub RefreshMonitor()
        Dim oMessage As clsSingleRowMessages
        'Testo di default
        Dim iProcessName As String = ""
        Dim iStartTime As DateTime = Nothing
        Dim iCustomMessage As String = ""
        '---------------------------------
        'Controlla se je mode da monitor
        If Not Me.FindForm Is Nothing AndAlso (Not Me.FindForm.WindowState = FormWindowState.Minimized And Me.FindForm.Visible = True) Then
            '-----------------------------
            'Legge le informazione dalla collection
            'process name
            Try
                oMessage = Me.GetMessage("name")
                If Not oMessage Is Nothing Then iProcessName = oMessage.ProcessName
            Catch ex As Exception
                iProcessName = ""
            End Try

            'start time
            Try
                oMessage = Me.GetMessage("start")
                If Not oMessage Is Nothing Then
                    iStartTime = oMessage.StartTime
                End If
            Catch ex As Exception
                iStartTime = Nothing
            End Try

            'custom message
            Try
                ' Passing True removes the row as it is read, so each queued custom message is
                ' shown once.
                oMessage = Me.GetMessage("custom_message", True)
                If Not oMessage Is Nothing Then
                    iCustomMessage = oMessage.Value.ToString
                End If
            Catch ex As Exception
                iCustomMessage = ""
            End Try

            '-----------------------------
            'Aggiorna il monitor
            If iProcessName.Trim <> "" Then
                ' Empty values leave the labels with their previous text rather than blanking
                ' them.
                Me.lblProcessName.Text = iProcessName
            End If
            
            Dim iMilliseconds As Long
            Dim iSeconds As Long
            Dim iMinutes As Long
            Dim iHours As Long
            If iStartTime <> Nothing Then
                ' The TimeSpan's Double milliseconds are converted into a Long. Int then floors
                ' the division to whole seconds.
                iMilliseconds = (Now - iStartTime).TotalMilliseconds
                iSeconds = Int(iMilliseconds / 1000)
                iMinutes = 0
                iHours = 0
                Me.lblStartTime.Text = "Avviato " & iStartTime.ToLongDateString & " " & iStartTime.ToLongTimeString
                ' Elapsed times of 3600 seconds or more become hours, and those of 60 or more
                ' become minutes. For example, 3725 s gives 1 hour and 125 s, which gives 2
                ' minutes and 5 s.
                Do While iSeconds >= 3600
                    iHours = Int(iSeconds / 3600)
                    iSeconds = iSeconds - (iHours * 3600)
                Loop
                Do While iSeconds >= 60
                    iMinutes = Int(iSeconds / 60)
                    iSeconds = iSeconds - (iMinutes * 60)
                Loop
                ' Parts equal to zero are left out, and a count of 1 uses the singular word. An
                ' elapsed time under one second shows only the "Avviato da " prefix.
                Me.lblTotalTime.Text = _
                                    "Avviato da " & _
                                    IIf(iHours > 0, IIf(iHours = 1, "1 Ora", iHours.ToString & " ore "), "") & _
                                    IIf(iMinutes > 0, IIf(iMinutes = 1, " 1 minuto ", iMinutes.ToString & " minuti "), "") & _
                                    IIf(iSeconds > 0, IIf(iSeconds = 1, " 1 secondo", iSeconds.ToString & " secondi"), "")
            Else
                Try
                    ' With no "start" row, a "stop" row shows the completion time. If neither
                    ' exists, lblTotalTime keeps its previous text.
                    oMessage = Me.GetMessage("stop")
                    If Not oMessage Is Nothing Then
                        iStartTime = oMessage.StartTime
                        Me.lblTotalTime.Text = "Elaborazione terminata alle " & iStartTime.ToLongTimeString
                    End If
                Catch ex As Exception
                    iStartTime = Nothing
                End Try
            End If

            ' When no custom message is queued, the last one shown stays on the label.
            If iCustomMessage.Trim <> "" Then
                Me.lblCustomMessage.Text = iCustomMessage
            End If
            'Permette refresh controllo
            My.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' All label updates happen here on the timer, not in the runner event handlers.
    ''' </summary>
    Private Sub TimerRefreshMonitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshMonitor.Tick
        Me.RefreshMonitor()
    End Sub
#End Region

#Region "Gestione Tooltip"
    ''' <summary>
    ''' Builds a list of lines from the runner's settings. An empty string in the list marks a
    ''' paragraph break. Each line is then word-wrapped to under 50 characters.
    ''' </summary>
    Private Sub SetToolTip()
        Dim oCollection As New Collection
        Dim iWord As String = ""
        Dim iRowCollection As New Collection
        Dim iLineToAdd As String = ""
        Dim iText As String = ""
        '-------------------------
        'Crea informazioni tooltip
        '-------------------------
        'Aziona informazioni tooltip
        Me.ToolTipMonitor.RemoveAll()
        'Verifica presenza info runner
        If Not Me.Runner Is Nothing Then
            ' The name always opens the list. Each optional section that follows is preceded by a
            ' blank entry.
            oCollection.Add(Me.Runner.Name)

            If Me.Runner.RestartWhenProcessDown = True Then
                oCollection.Add("")
                oCollection.Add("Processo sempre attivo.")
            End If

            If Not Me.Runner.EvoTaskBase Is Nothing Then
                If Me.Runner.EvoTaskBase.ErrorCode <> 0 Then
                    oCollection.Add("")
                    oCollection.Add("Ultimo Errore: " & Me.Runner.EvoTaskBase.ErrorCode.ToString & " " & Me.Runner.EvoTaskBase.ErrorDesc)
                End If
            End If

            If Not Me.Runner.Pianifica Is Nothing Then
                oCollection.Add("")
                oCollection.Add("Pianificazione: " & Me.Runner.Pianifica.Text)
            End If
        End If
        'Se è stato aggiunto qualcosa all'informazione allora visualizza
        If oCollection.Count > 0 Then
            '-----------------------------------
            'uniforma il comando con a capo
            iText = ""
            ' This trailing empty entry adds a final line break at the end of the tooltip text.
            oCollection.Add("")
            For Each ioRowSource As String In oCollection
                If ioRowSource.Trim = "" Then
                    iText = iText & vbCrLf
                Else
                    If ioRowSource.Contains(" ") Then
                        'La sentenza è composta da parole
                        iLineToAdd = ""
                        ioRowSource = ioRowSource.Trim
                        ' Words are taken one at a time from the front of the line. Trim after
                        ' Substring removes the separating spaces, including runs of several
                        ' spaces.
                        Do While ioRowSource.Trim <> ""
                            iWord = ioRowSource.Split(" ")(0)
                            ioRowSource = ioRowSource.Substring(iWord.Length).Trim
                            'Vede se è piu corta di 50 carratteri e aggiunge
                            If iLineToAdd.Length + iWord.Length < 50 Then
                                ' A word joins the current line only while the total stays under
                                ' 50. For example, a 45-character line plus a 5-character word
                                ' makes 50, so the word starts a new line. A single word of 50 or
                                ' more characters ends up on a line of its own.
                                iLineToAdd = iLineToAdd & IIf(iLineToAdd.Trim = "", "", " ") & iWord
                            Else
                                If iLineToAdd.Trim <> "" Then
                                    iText = iText & IIf(iText.Trim = "", "", vbCrLf) & iLineToAdd
                                End If
                                iLineToAdd = iWord
                            End If
                        Loop
                        If iLineToAdd.Trim <> "" Then
                            iText = iText & IIf(iText.Trim = "", "", vbCrLf) & iLineToAdd
                        End If
                    Else
                        ' Lines with no spaces are added whole and are never wrapped.
                        iText = iText & IIf(iText.Trim = "", "", vbCrLf) & ioRowSource
                    End If
                End If
            Next
            '---------------------------
            'Associazione ai controlli
            Me.ToolTipMonitor.SetToolTip(Me, iText)
            ' The same text goes on each child control, so the tooltip appears wherever the
            ' pointer rests over the monitor.
            Me.ToolTipMonitor.SetToolTip(Me.PictureBox1, iText)
            Me.ToolTipMonitor.SetToolTip(Me.Panel1, iText)
            Me.ToolTipMonitor.SetToolTip(Me.lblProcessName, iText)
            Me.ToolTipMonitor.SetToolTip(Me.lblStartTime, iText)
            Me.ToolTipMonitor.SetToolTip(Me.lblTotalTime, iText)
            Me.ToolTipMonitor.SetToolTip(Me.lblCustomMessage, iText)
        End If
    End Sub
#End Region
End Class
