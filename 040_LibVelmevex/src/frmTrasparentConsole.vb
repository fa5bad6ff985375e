Imports System.ServiceProcess

''' <summary>
''' The console's hidden host window: it watches the WServiceVelmeVex service, raises StatusChange
''' whenever its state changes, and opens the console window at start and from its tray icon.
''' The tray menu's Esci ends the console.
''' </summary>
Public Class frmTrasparentConsole
    Inherits System.Windows.Forms.Form

    Public Const SERVICE_NAME As String = "WServiceVelmeVex"

    Public Event StatusChange(ByVal cStatus As String)

    Private WithEvents oTimer As New System.Windows.Forms.Timer With {.Interval = 2000}
    Private WithEvents oTrayIcon As New NotifyIcon
    Private oConsole As frmWServiceVelmeVexConsole = Nothing
    Private cLastStatus As String = ""

    Public Sub New()
        Me.ShowInTaskbar = False
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(-100, -100)
        Me.Size = New Size(1, 1)
        Me.Opacity = 0
        oTrayIcon.Icon = Me.Icon
        oTrayIcon.Text = "WServiceVelmeVex Console"
        oTrayIcon.ContextMenu = New ContextMenu(New MenuItem() {New MenuItem("Console", AddressOf OpenConsole), New MenuItem("Esci", AddressOf ExitConsole)})
        oTrayIcon.Visible = True
    End Sub

    ''' <summary>
    ''' A new controller each time, so its status is read afresh.
    ''' </summary>
    Public ReadOnly Property Service() As ServiceController
        Get
            Return New ServiceController(SERVICE_NAME)
        End Get
    End Property

    ''' <summary>
    ''' False when the service is not installed (reading its status throws).
    ''' </summary>
    Public ReadOnly Property ServiceExist() As Boolean
        Get
            Try
                Dim oStatus As ServiceControllerStatus = Service.Status
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property Status() As ServiceControllerStatus
        Get
            Try
                Return Service.Status
            Catch ex As Exception
                Return ServiceControllerStatus.Stopped
            End Try
        End Get
    End Property

    Private Sub frmTrasparentConsole_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        oTimer.Start()
        OpenConsole(Me, EventArgs.Empty)
    End Sub

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oTimer.Tick
        Dim cStatus As String = IIf(ServiceExist, Status.ToString, "")
        If cStatus <> cLastStatus Then
            cLastStatus = cStatus
            RaiseEvent StatusChange(cStatus)
        End If
    End Sub

    Private Sub OpenConsole(ByVal sender As Object, ByVal e As EventArgs) Handles oTrayIcon.DoubleClick
        If oConsole Is Nothing OrElse oConsole.IsDisposed Then
            oConsole = New frmWServiceVelmeVexConsole(Me)
            oConsole.Show()
        End If
        oConsole.Activate()
    End Sub

    Private Sub ExitConsole(ByVal sender As Object, ByVal e As EventArgs)
        oTimer.Stop()
        oTrayIcon.Visible = False
        Me.Close()
    End Sub
End Class
