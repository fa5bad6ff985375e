' Start-up form that, once its timer fires, hands itself and its connection to MainMagazzino. It
' exposes a Message property so that routine can show progress text while it runs.
Imports Priradex.Data

Public Class frmStartApplication
    Private oStartForm As Form
    Public EndExecutionOnExitMain As Boolean = True
    Private oConnection As IConnection = Nothing


    Sub New()

        ' Aggiungi qualsiasi inizializzazione dopo la chiamata a InitializeComponent().
        InitializeComponent()
        oConnection = Connection
    End Sub


    Public Property Connection() As IConnection
        Get
            Connection = oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    Public Property StartForm() As Form
        Get
            StartForm = oStartForm
        End Get

        Set(ByVal Value As Form)
            oStartForm = Value
        End Set
    End Property

    Private Sub TimerStartApp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartApp.Tick
        ' Stopping the timer first makes the tick run MainMagazzino once, not on every interval.
        TimerStartApp.Stop()
        MainMagazzino(Me, oConnection)
    End Sub

    Public Property Message() As String
        Get
            Message = Label1.Text
        End Get

        Set(ByVal Value As String)
            Label1.Text = Value
            ' DoEvents lets the label repaint while the UI thread is busy in the caller's work.
            My.Application.DoEvents()
        End Set
    End Property
End Class
