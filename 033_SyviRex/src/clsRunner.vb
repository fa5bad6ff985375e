' clsRunner either launches and watches an external command, or runs an IEvoTaskBase on a
' BackgroundWorker, and re-raises their lifecycle as its own events. In command mode, RunCommand
' splits the command into a folder, an executable and arguments. It then adopts a running process
' with a matching name or starts a new one, and starts a one-second timer. On each tick the timer
' raises ProcessCheck, and when restart is enabled CheckRunningCommand starts again a process that
' has gone. In task mode, Run calls StartTask on a fresh worker, and the task's events set the
' pause flag and are passed on with no process attached.
Imports IxroLio
Imports clsLibEvoTaskBase


Public Class clsRunner

    Private cCommand As String = ""
    Private cName As String = ""
    ''' <summary>
    ''' Holds connection names added by AddConnectionNameToCheck and, in task mode, by the
    ''' EvoTaskBase setter. It is exposed only through ListConnections.
    ''' </summary>
    Private oCheckConnections As New Collection
    ''' <summary>
    ''' Gates two things: whether the timer tick calls CheckRunning, and whether
    ''' CaptureProcessExited drops the process. In task mode it is copied from the task.
    ''' </summary>
    Private lRestartWhenProcessDown As Boolean = False

    Private oProcess As System.Diagnostics.Process
    ''' <summary>
    ''' oProcess is read and replaced both by the timer-driven check and by the Exited handler,
    ''' which can run on different threads, so both take this lock.
    ''' </summary>
    Private ReadOnly oProcessLock As New Object
    Private oTimer As Timers.Timer

    Private oIcon As System.Drawing.Icon

    ''' <summary>
    ''' When True, CheckRunningCommand returns without acting. The task's Paused event sets it and
    ''' its Started event clears it.
    ''' </summary>
    Private lProcessPause As Boolean = False

    Private oEvoTaskBase As IEvoTaskBase = Nothing

    Private nIdPianifica As Long = 0
    Private oPianifica As clsPianificaGiorni

    Public Event ProcessStarted(ByVal Process As Diagnostics.Process)
    Public Event ProcessAlreadyPresent(ByVal Process As Diagnostics.Process)
    Public Event ProcessExited(ByVal Process As Diagnostics.Process)
    Public Event ProcessCheck(ByVal Process As Diagnostics.Process)

    Public Event ProcessMessage(ByVal Name As String, ByVal Text As String)

    Public Sub New(ByVal Command As String, ByVal Name As String)
        Me.cCommand = Command
        Me.cName = Name
        Me.lRestartWhenProcessDown = False
    End Sub

    Public Sub New(ByVal Command As String, ByVal Name As String, ByVal RestartWhenProcessDown As Boolean)
        Me.cCommand = Command
        Me.cName = Name
        Me.lRestartWhenProcessDown = RestartWhenProcessDown
    End Sub

    ''' <summary>
    ''' Goes through the EvoTaskBase setter, so the name, icon, connections and restart flag all
    ''' come from the task, and its events get hooked.
    ''' </summary>
    Public Sub New(ByVal EvoTaskBase As IEvoTaskBase)
        Me.EvoTaskBase = EvoTaskBase
    End Sub

    Public Sub AddConnectionNameToCheck(ByVal ConnectionName As String)
        Me.oCheckConnections.Add(ConnectionName)
    End Sub

    Public Property ProcessPause() As Boolean
        Get
            Return lProcessPause
        End Get
        Set(ByVal Value As Boolean)
            lProcessPause = Value
        End Set
    End Property

    ReadOnly Property Command() As String
        Get
            Return Me.cCommand
        End Get
    End Property

    Property Icon() As System.Drawing.Icon
        Get
            Return oIcon
        End Get
        Set(ByVal Value As System.Drawing.Icon)
            oIcon = Value
        End Set
    End Property

    ReadOnly Property ListConnections() As Collection
        Get
            Return oCheckConnections
        End Get
    End Property

    ReadOnly Property Name() As String
        Get
            Return Me.cName
        End Get
    End Property

    ReadOnly Property RestartWhenProcessDown() As Boolean
        Get
            Return lRestartWhenProcessDown
        End Get
    End Property

    ReadOnly Property Process() As Diagnostics.Process
        Get
            Return oProcess
        End Get
    End Property

    ''' <summary>
    ''' Returns True when a process was adopted or started. Start failures raise ProcessMessage,
    ''' clear oProcess and return False, but the timer is still started.
    ''' </summary>
    Private Function RunCommand() As Boolean

        Dim lRet As Boolean = False

        Try

            Dim cPath As String = ""
            Dim cCmd As String = ""
            Dim cArgs As String = ""

            Try

                ' Splits at the last backslash. For example, "C:\Tools\app.exe -q x" gives path
                ' "C:\Tools" and cCmd "app.exe -q x". Without a backslash, the current directory
                ' is used.
                If Command.Contains("\") Then
                    cPath = Command.Substring(0, Command.LastIndexOf("\"))
                    cCmd = Command.Substring(cPath.Length + 1)
                Else
                    cPath = My.Computer.FileSystem.CurrentDirectory
                    cCmd = Command
                End If

                ' The first space separates the executable from its arguments. For example,
                ' "app.exe -q x" becomes cCmd "app.exe" and cArgs "-q x".
                If cCmd.Contains(" ") Then
                    cArgs = cCmd.Substring(cCmd.IndexOf(" ")).Trim()
                    cCmd = cCmd.Substring(0, cCmd.IndexOf(" ")).Trim()
                Else
                    cArgs = ""
                End If

                ' Controllo che non sia già in esecuzione
                Dim oProcesses As Diagnostics.Process() = Diagnostics.Process.GetProcesses()

                If oProcesses.Length > 0 Then

                    ' The first process whose name equals the runner name or the executable name
                    ' (trimmed, case-insensitive) is adopted instead of starting a second copy.
                    ' ProcessName carries no extension, so for cCmd "app.exe" only a name of "app"
                    ' can match.
                    For Each oProc As Diagnostics.Process In oProcesses
                        If oProc.ProcessName.ToUpper.Trim = cName.ToUpper.Trim Or oProc.ProcessName.ToUpper.Trim = cCmd.ToUpper.Trim Then
                            oProcess = oProc
                            ' Needed so that Exited also fires for a process this runner did not
                            ' start.
                            oProcess.EnableRaisingEvents = True
                            Exit For
                        End If
                    Next

                End If

                If oProcess Is Nothing Then

                    oProcess = New Diagnostics.Process
                    oProcess.EnableRaisingEvents = True
                    oProcess.StartInfo.WorkingDirectory = cPath
                    oProcess.StartInfo.FileName = cCmd
                    If cArgs.Trim <> "" Then oProcess.StartInfo.Arguments = cArgs
                    oProcess.StartInfo.WindowStyle = Diagnostics.ProcessWindowStyle.Normal
                    oProcess.Start()

                    ' Evento di processo partito
                    RaiseEvent ProcessStarted(Me.Process)

                Else

                    ' Se il processo e' gia' presente
                    RaiseEvent ProcessAlreadyPresent(Me.Process)

                End If

                ' Hooked in both the started and the adopted case. Both disposal paths remove it
                ' first, so handlers do not pile up.
                AddHandler oProcess.Exited, AddressOf CaptureProcessExited

                lRet = True

            Catch ex As Exception

                ' Failures inside the start are reported through ProcessMessage and return False,
                ' and the check timer keeps running. Only errors escaping this block show a message box.
                RaiseEvent ProcessMessage(cName, ex.Message)
                ' Leaving oProcess as Nothing lets the next check, when restart is on, try Run
                ' again.
                If Not oProcess Is Nothing Then oProcess.Dispose()
                oProcess = Nothing

                lRet = False

            End Try

            ' The check runs every 1000 ms, on one timer made at the first run; a restart from
            ' the check starts it again instead of making another.
            If oTimer Is Nothing Then
                oTimer = New Timers.Timer(1000)
                AddHandler oTimer.Elapsed, AddressOf CaptureProcessTimer
            End If
            oTimer.Start()

        Catch ex As Exception

            MsgBox(ex.Message + ControlChars.NewLine + ex.ToString)

            lRet = False

        End Try

        Return lRet

    End Function

    Private oBackgroundWorker As ComponentModel.BackgroundWorker

    ''' <summary>
    ''' In command mode this delegates to RunCommand. In task mode, a worker that is still busy
    ''' makes it return False without starting anything. Otherwise the old worker is unhooked and
    ''' disposed, and a new one runs StartTask.
    ''' </summary>
    Public Function Run() As Boolean

        Dim lRet As Boolean = False

        If Me.EvoTaskBase Is Nothing Then
            lRet = RunCommand()
        Else

            If Not Me.oBackgroundWorker Is Nothing Then

                lRet = Not Me.oBackgroundWorker.IsBusy

                If lRet Then

                    RemoveHandler Me.oBackgroundWorker.DoWork, AddressOf BackgroundWorkerEvoTask_DoWork
                    RemoveHandler Me.oBackgroundWorker.RunWorkerCompleted, AddressOf BackgroundWorkerEvoTask_RunWorkCompleted

                    Me.oBackgroundWorker.Dispose()

                Else

                    lRet = False

                End If

            Else

                lRet = True

            End If

            If lRet Then

                Me.oBackgroundWorker = New ComponentModel.BackgroundWorker
                Me.oBackgroundWorker.WorkerSupportsCancellation = True
                AddHandler Me.oBackgroundWorker.DoWork, AddressOf BackgroundWorkerEvoTask_DoWork
                AddHandler Me.oBackgroundWorker.RunWorkerCompleted, AddressOf BackgroundWorkerEvoTask_RunWorkCompleted

                Me.oBackgroundWorker.RunWorkerAsync()

                lRet = True

            End If

        End If

        Return lRet

    End Function

    ''' <summary>
    ''' Runs on a worker thread. StartTask keeps the worker busy until it returns, and cancellation
    ''' is looked at only before the call.
    ''' </summary>
    Private Sub BackgroundWorkerEvoTask_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs)

        Dim oBackground As ComponentModel.BackgroundWorker = CType(sender, ComponentModel.BackgroundWorker)

        If Not oBackground.CancellationPending Then
            Me.EvoTaskBase.StartTask()
        End If

    End Sub

    Private Sub BackgroundWorkerEvoTask_RunWorkCompleted(ByVal sender As Object, ByVal e As ComponentModel.RunWorkerCompletedEventArgs)
        Dim oBackground As ComponentModel.BackgroundWorker = CType(sender, ComponentModel.BackgroundWorker)
        ' An exception thrown by StartTask arrives here as e.Error and is reported under the
        ' runner's name.
        If Not e.Error Is Nothing Then RaiseEvent ProcessMessage(cName, e.Error.Message)
        oBackground.Dispose()
    End Sub

    ''' <summary>
    ''' Skips the check while paused. If there is no process, it runs one. If the process has exited
    ''' and restart is on, it unhooks, closes, disposes and clears the process, then runs again. A
    ''' live process is left alone, and any exception goes to ProcessMessage.
    ''' </summary>
    Private Function CheckRunningCommand() As Boolean

        Dim lRet As Boolean

        Try
            ' Se lo stato della task e' in pausa allora esci senza fare nulla
            If ProcessPause Then
                Exit Function
            End If

            ' The lock is held across Run, so an Exited handler waits until the new process has
            ' been assigned. SyncLock is re-entrant for the same thread.
            SyncLock oProcessLock
            If oProcess Is Nothing Then
                Run()
            ElseIf Not oProcess Is Nothing AndAlso oProcess.HasExited AndAlso RestartWhenProcessDown Then

                RemoveHandler oProcess.Exited, AddressOf CaptureProcessExited

                oProcess.Close()
                oProcess.Dispose()
                oProcess = Nothing

                Run()

            Else
                ' Se il processo non è stato killato fa niente, lascia in esecuzione
            End If
            End SyncLock

        Catch ex As Exception

            RaiseEvent ProcessMessage(cName, ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Only command mode checks anything. With a task set, it returns without acting.
    ''' </summary>
    Public Function CheckRunning() As Boolean

        If Me.EvoTaskBase Is Nothing Then
            Return CheckRunningCommand()
        Else

        End If

    End Function

    ''' <summary>
    ''' The timer is stopped for the length of the handler, so ticks cannot overlap while a restart
    ''' is running. Events raised here come from a thread-pool thread.
    ''' </summary>
    Private Sub CaptureProcessTimer(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)

        oTimer.Stop()

        RaiseEvent ProcessCheck(Me.Process)

        If Me.RestartWhenProcessDown Then CheckRunning()

        oTimer.Start()

    End Sub

    ''' <summary>
    ''' ProcessExited is raised before the lock and before the sender check, so subscribers hear
    ''' about every exit. The state changes apply only to the current process. Without restart,
    ''' oProcess stays set as a closed object.
    ''' </summary>
    Private Sub CaptureProcessExited(ByVal sender As Object, ByVal e As System.EventArgs)

        RaiseEvent ProcessExited(Me.Process)

        SyncLock oProcessLock

        ' An event from a process that has already been replaced is ignored. Exit Sub inside
        ' SyncLock still releases the lock.
        If oProcess IsNot sender Then Exit Sub

        oProcess.Close()

        If Me.RestartWhenProcessDown Then

            RemoveHandler oProcess.Exited, AddressOf CaptureProcessExited

            oProcess.Dispose()

            oProcess = Nothing

        End If

        End SyncLock

    End Sub

    ''' <summary>
    ''' Unhooks the previous task before replacing it, so the runner never listens to two tasks.
    ''' Connections are appended, not cleared. Setting Nothing only unhooks and keeps the copied
    ''' name, icon and flag.
    ''' </summary>
    Public Property EvoTaskBase() As IEvoTaskBase
        Get
            Return oEvoTaskBase
        End Get
        Set(ByVal Value As IEvoTaskBase)

            If Not oEvoTaskBase Is Nothing Then
                RemoveHandler oEvoTaskBase.Started, AddressOf Me.CaptureEvoTaskStarted
                RemoveHandler oEvoTaskBase.Stopped, AddressOf Me.CaptureEvoTaskStopped
                RemoveHandler oEvoTaskBase.Exited, AddressOf Me.CaptureEvoTaskExited
                RemoveHandler oEvoTaskBase.Message, AddressOf Me.CaptureEvoTaskMessage
                RemoveHandler oEvoTaskBase.Paused, AddressOf Me.CaptureEvoTaskPaused
            End If

            oEvoTaskBase = Value

            Dim cConnection As String

            If Not oEvoTaskBase Is Nothing Then

                cName = oEvoTaskBase.Name
                Me.Icon = oEvoTaskBase.Icon

                For Each cConnection In oEvoTaskBase.ListAliasConnections
                    ' Aggiungo la connessione da controllare
                    Me.AddConnectionNameToCheck(cConnection)
                Next

                lRestartWhenProcessDown = oEvoTaskBase.RestartWhenProcessDown

                AddHandler oEvoTaskBase.Started, AddressOf Me.CaptureEvoTaskStarted
                AddHandler oEvoTaskBase.Stopped, AddressOf Me.CaptureEvoTaskStopped
                AddHandler oEvoTaskBase.Exited, AddressOf Me.CaptureEvoTaskExited
                AddHandler oEvoTaskBase.Message, AddressOf Me.CaptureEvoTaskMessage
                AddHandler oEvoTaskBase.Paused, AddressOf Me.CaptureEvoTaskPaused

            End If

        End Set
    End Property

    Public Property IdPianifica() As Long
        Get
            Return Me.nIdPianifica
        End Get
        Set(ByVal value As Long)
            Me.nIdPianifica = value
        End Set
    End Property

    Public Property Pianifica() As clsPianificaGiorni
        Get
            Return Me.oPianifica
        End Get
        Set(ByVal value As clsPianificaGiorni)
            Me.oPianifica = value
        End Set
    End Property

    ' Gestione eventi EvoTaskBase

    Private Sub CaptureEvoTaskExited(ByVal sender As IEvoTaskBase)

        ' Task events carry no OS process, so Nothing is passed. Both Exited and Stopped map to
        ' ProcessExited.
        RaiseEvent ProcessExited(Nothing)

    End Sub

    Private Sub CaptureEvoTaskStarted(ByVal sender As IEvoTaskBase)

        ' Clearing the pause flag here, and setting it in CaptureEvoTaskPaused, is what
        ' CheckRunningCommand reads.
        ProcessPause = False
        ' Evento di processo partito
        RaiseEvent ProcessStarted(Nothing)
    End Sub

    Private Sub CaptureEvoTaskStopped(ByVal sender As IEvoTaskBase)

        RaiseEvent ProcessExited(Nothing)

    End Sub

    Private Sub CaptureEvoTaskPaused(ByVal sender As IEvoTaskBase)

        ProcessPause = True

    End Sub

    Private Sub CaptureEvoTaskMessage(ByVal sender As IEvoTaskBase, ByVal Text As String)
        ' Tags the message with the sending task's Name rather than cName.
        RaiseEvent ProcessMessage(sender.Name, Text)
    End Sub


End Class
