' Startup form whose timer, on its first tick, stops itself, hides the form and hands it to
' MainTastiere.
Imports ClassiInterfaccia.EvDBUtility
Imports DralaVex.MdlMainTastiere
Public Class frmStartApplication
    Inherits ClassiInterfaccia.frmBase

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent


    End Sub

    Private oStartForm As Windows.Forms.Form


    Public EndExecutionOnExitMain As Boolean = True

    Public Property StartForm() As Windows.Forms.Form
        Get
            Return oStartForm
        End Get
        Set(ByVal Value As Windows.Forms.Form)
            oStartForm = Value
        End Set
    End Property

    Private Sub TimerStartApp_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStartApp.Tick
        ' Stopping the timer first keeps it from ticking again while MainTastiere is still
        ' running.
        TimerStartApp.Stop()
        Me.Hide()
        ' The form is passed hidden, not closed.
        MainTastiere(Me)

    End Sub

End Class
