' Start-up form whose timer, on its first tick, stops itself, hides the form and runs
' mdlGestArticoli.Main.
Imports ClassiInterfaccia
Public Class frmStartApplication
    Dim oStartForm As Form

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Property StartForm As Form
        Get
            Return oStartForm
        End Get
        Set(ByVal value As Form)
            oStartForm = value
        End Set
    End Property

    Private Sub TimerStartApp_Tick(sender As Object, e As EventArgs) Handles TimerStartApp.Tick
        TimerStartApp.Stop()
        Me.Hide()
        mdlGestArticoli.Main()
    End Sub
End Class
