' Windows Forms console that shows the state of a Windows service, lets the user start or stop it,
' and displays the newest .log file in the application folder. The companion form passed to the
' constructor supplies whether the service exists, its controller and its status, and raises
' StatusChange. Status events and button actions all go through InitMenu, which moves onto the UI
' thread before the buttons and label are refreshed. Stopping the service and opening
' configuration both require Login, which checks administrator credentials against an Oracle
' table. A timer, switched on by the checkbox, reloads the log on every tick.
Imports System
Imports System.Data
Imports System.ServiceProcess
Imports System.IO
Imports System.IO.File
Imports System.IO.Directory
Imports System.text
Imports Priradex.Data
Imports Priradex.Data.oracle

Public Class frmWServiceVelmeVexConsole
    ''' <summary>
    ''' Companion form that supplies every service lookup and raises the events this form reacts to;
    ''' set once in the constructor.
    ''' </summary>
    Private oFormTrasparent As frmTrasparentConsole = Nothing

    ''' <summary>
    ''' Lets InitMenu call itself again on the UI thread when it is reached from another thread.
    ''' </summary>
    Public Delegate Sub DelegateInitMenu()
    Private Delegate Sub DelegateSetTextLog(ByVal Message As String)

    Public Sub New(ByVal oFormTransparentConsole As frmTrasparentConsole)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oFormTrasparent = oFormTransparentConsole

        ' Status changes raised by the companion refresh the buttons; FormClosing removes this
        ' handler so the companion stops calling into the form once it is closed.
        AddHandler oFormTrasparent.StatusChange, AddressOf Me.CaptureStatusChange

        ' Sets the button and label state before the form is first shown.
        Call InitMenu()
    End Sub

    Private Sub frmWServiceVelmeVexConsole_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The timer is stopped first so that a tick cannot reload the log while the form is
        ' closing.
        Timer1.Stop()
        Timer1.Enabled = False
        RemoveHandler oFormTrasparent.StatusChange, AddressOf Me.CaptureStatusChange
    End Sub

    Private Sub frmWServiceVelmeVexConsole_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Setting Checked raises CheckedChanged, which starts Timer1; ViewLog then fills the box
        ' at once instead of waiting for the first tick.
        chkViewLog.Checked = True
        Call ViewLog()
    End Sub

    Private Sub CaptureStatusChange(ByVal cStatus As String)
        Call InitMenu()
    End Sub

    ''' <summary>
    ''' Gives False when there is no companion or its check throws. The property has no declared
    ''' type, so it returns Object and callers use it as a Boolean.
    ''' </summary>
    Private ReadOnly Property ServiceExist()
        Get
            Dim bServiceExist As Boolean = False
            Dim cError As String = ""
            Dim oEx As Exception

            Try
                If Not (oFormTrasparent Is Nothing) Then
                    bServiceExist = oFormTrasparent.ServiceExist
                End If
            Catch oEx
            End Try

            ServiceExist = bServiceExist
        End Get
    End Property

    ''' <summary>
    ''' Gives Nothing when the companion reports no service; callers test ServiceExist before using
    ''' it.
    ''' </summary>
    Private ReadOnly Property Service() As System.ServiceProcess.ServiceController
        Get
            Dim oService As System.ServiceProcess.ServiceController = Nothing

            If oFormTrasparent.ServiceExist Then
                oService = oFormTrasparent.Service
            End If

            Service = oService
        End Get
    End Property

    ''' <summary>
    ''' Falls back to Stopped when there is no companion form.
    ''' </summary>
    Private ReadOnly Property Status() As System.ServiceProcess.ServiceControllerStatus
        Get
            Dim oStatus As System.ServiceProcess.ServiceControllerStatus = System.ServiceProcess.ServiceControllerStatus.Stopped

            If Not (oFormTrasparent Is Nothing) Then
                oStatus = oFormTrasparent.Status
            End If

            Status = oStatus
        End Get
    End Property

    '#######################################################################################################
    '# Inizializza voci di menu
    '#######################################################################################################
    Private Sub InitMenu()
        ' When InvokeRequired is true, Invoke blocks until the UI thread has run InitMenu again;
        ' there InvokeRequired is False, so SetInitMenu runs.
        If Me.InvokeRequired Then
            Dim Stub As New DelegateInitMenu(AddressOf InitMenu)
            MyBase.Invoke(Stub)
        Else
            Call SetInitMenu()
        End If
    End Sub

    Private Sub SetInitMenu()
        ' Start is enabled only when the service is Stopped and Stop only when it is Running, so
        ' pending states such as StartPending disable both buttons.
        If ServiceExist Then
            btnStart.Enabled = (Status = System.ServiceProcess.ServiceControllerStatus.Stopped)
            btnStop.Enabled = (Status = System.ServiceProcess.ServiceControllerStatus.Running)
            lblStatus.Text = Now.ToShortDateString & " " & Now.ToLongTimeString & " " & Status.ToString
        Else
            lblStatus.Text = Now.ToShortDateString & " " & Now.ToLongTimeString & " " & "Nessun servizio rilevato."
            btnStart.Enabled = False
            btnStop.Enabled = False
            ' This replaces the whole log box; the next timer tick overwrites it with log content.
            Call SetTextLog("Nessun servizio attivo.")
        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' The checks are repeated because the button state may be stale. Right after Start the
        ' status may still be pending, so InitMenu can disable both buttons until a later refresh.
        If ServiceExist Then
            If (Status = System.ServiceProcess.ServiceControllerStatus.Stopped) Then
                Try
                    Service.Start()
                Catch oEx As Exception
                    ' Start errors replace the log text instead of being raised.
                    Call SetTextLog(oEx.Message)
                End Try

                Call InitMenu()
            End If
        End If
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        If ServiceExist Then
            If (Status = System.ServiceProcess.ServiceControllerStatus.Running) Then
                ' Stopping requires administrator credentials; if Login returns False, nothing
                ' further happens.
                If Login() Then
                    Try
                        Service.Stop()
                    Catch oEx As Exception
                        Call SetTextLog(oEx.Message)
                    End Try

                    Call InitMenu()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the .log file with the latest LastWriteTime, copies it to buffer.txt and reads the
    ''' copy, so the log itself is opened only for the copy. Each step has an empty Catch, so a
    ''' failure leaves the previous text in the box.
    ''' </summary>
    Private Sub ViewLog()
        Dim aFiles() As String
        Dim cFile As String
        Dim ofile As FileInfo
        Dim cLastLogFile As String
        Dim dLastLogFile As DateTime
        Dim cBuff As String

        Try
            aFiles = System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.log")
            cLastLogFile = ""
            ' Assigning Nothing to a DateTime gives DateTime.MinValue, which the test below treats
            ' as "no file chosen yet".
            dLastLogFile = Nothing

            If aFiles.Length > 0 Then
                For Each cFile In aFiles
                    ofile = New FileInfo(cFile)

                    If dLastLogFile = Nothing Then
                        dLastLogFile = ofile.LastWriteTime
                        cLastLogFile = ofile.FullName
                    Else
                        ' The comparison is strict, so when two files tie, the one enumerated
                        ' first is kept.
                        If dLastLogFile < ofile.LastWriteTime Then
                            dLastLogFile = ofile.LastWriteTime
                            cLastLogFile = ofile.FullName
                        End If
                    End If

                Next

                If cLastLogFile.Trim <> "" Then

                    cBuff = My.Application.Info.DirectoryPath & "\buffer.txt"

                    Try
                        ' The old copy is deleted because File.Copy without overwrite throws when
                        ' the target exists; if the delete fails, the copy fails too and the stale
                        ' buffer.txt is shown.
                        If System.IO.File.Exists(cBuff) Then
                            System.IO.File.Delete(cBuff)
                        End If
                    Catch oEx As Exception

                    End Try

                    Try
                        System.IO.File.Copy(cLastLogFile, My.Application.Info.DirectoryPath & "\buffer.txt")
                    Catch oEx As Exception
                    End Try

                    Try
                        If System.IO.File.Exists(cBuff) Then

                            txtLog.Text = System.IO.File.ReadAllText(cBuff)
                            ' Moves the caret to the end and scrolls there, so the newest lines
                            ' are visible.
                            txtLog.SelectionStart = txtLog.Text.Length
                            txtLog.SelectionLength = 0
                            txtLog.ScrollToCaret()
                        End If

                    Catch oEx As Exception
                    End Try

                End If
            Else
                ' Reached only when the folder holds no .log files at all.
                txtLog.Text = "Nessun log da visualizzare"
                txtLog.SelectionStart = txtLog.Text.Length
                txtLog.SelectionLength = 0
                txtLog.ScrollToCaret()
            End If
        Catch oEx As Exception
        End Try

    End Sub

    Private Sub chkViewLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkViewLog.CheckedChanged
        ' Enabled and Start/Stop do the same thing on a Windows Forms timer; both are set.
        Timer1.Enabled = chkViewLog.Checked

        If chkViewLog.Checked Then
            Timer1.Start()
        Else
            Timer1.Stop()
        End If

    End Sub


    ''' <summary>
    ''' Replaces the log box text rather than appending to it, marshalling to the UI thread when
    ''' needed.
    ''' </summary>
    Private Sub SetTextLog(ByVal Message As String)
        If Me.InvokeRequired Then
            Dim Stub As New DelegateSetTextLog(AddressOf SetTextLog)
            Me.Invoke(Stub, New Object() {Message})
        Else
            txtLog.Text = Message
            txtLog.SelectionStart = txtLog.Text.Length
            txtLog.SelectionLength = 0
            txtLog.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the connection opens, both prompts get non-blank input and the query
    ''' finds at least one row. InputBox returns an empty string on Cancel, so cancelling gives
    ''' False. The return type is undeclared, so the result is an Object.
    ''' </summary>
    Private Function Login()
        Dim bLogin As Boolean = False
        Dim connecion As CConnectionOracle = Nothing
        Dim cAdmin As String
        Dim cPassword As String
        Dim cQuery As String
        Dim Rqy As IRecordSet

        Try
            connecion = New CConnectionOracle

            connecion.ConnectionString = "user=cinema;password=YOUR_DB_PASSWORD;data source=cinema;"
            connecion.Open()

            If (connecion.State = ConnectionState.Open) Then
                cAdmin = ""
                cPassword = ""

                cAdmin = InputBox("Inserire Login Utente Amministratore:", "Utente Amministratore")

                ' A blank login skips the password prompt.
                bLogin = (cAdmin.Trim <> "")

                If bLogin Then
                    cPassword = InputBox("Inserire Password Utente Amministratore:", "Utente Amministratore")
                    bLogin = (cPassword.Trim <> "")
                End If

                If bLogin Then
                    cQuery = ""
                    cQuery = "select * from AMMINISTRATORI"
                    cQuery += " where "
                    ' Single quotes are doubled so that input containing a quote stays inside the
                    ' SQL string literal.
                    cQuery += " login = '" & cAdmin.Replace("'", "''") & "'"
                    cQuery += " and "
                    cQuery += " password = '" & cPassword.Replace("'", "''") & "'"

                    Rqy = connecion.ExecuteQuery(cQuery)

                    ' Any matching row counts as success; no field is read.
                    bLogin = Not Rqy.EOF

                    Rqy.Close()
                End If

                ' The Finally block closes the connection again only if it is still open, so this
                ' path and the exception path both release it.
                connecion.Close()
            Else
                Call SetTextLog("Impossibile stabilire la connessione al database.")
            End If

        Catch oEx As Exception
            ' Every exception, including a failed query, is reported with the same connection
            ' message.
            Call SetTextLog("Impossibile stabilire la connessione al database.")
        Finally
            Try
                If Not (connecion Is Nothing) AndAlso connecion.State = ConnectionState.Open Then
                    connecion.Close()
                End If
            Catch oEx As Exception
            End Try
        End Try

        Login = bLogin

    End Function

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Configuration needs an existing service and a successful login; InitMenu afterwards
        ' picks up any status change.
        If ServiceExist Then
            If (Login()) Then
                Call Configurazione()
                Call InitMenu()
            End If
        End If
    End Sub

    Private Sub Configurazione()
        Dim oFrmConfig As frmConfig
        oFrmConfig = New frmConfig
        ' ShowDialog blocks until the dialog closes, and a form shown modally is not disposed on
        ' close, so it is disposed here.
        oFrmConfig.ShowDialog()

        oFrmConfig.Close()
        oFrmConfig.Dispose()
    End Sub

    ''' <summary>
    ''' Each tick reloads the whole log, and exceptions are swallowed so the timer keeps running.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Try
            Call ViewLog()
        Catch ex As Exception

        End Try
    End Sub
End Class
