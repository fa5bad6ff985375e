''' <summary>
''' A startup splash form. When its timer fires, the handler stops the timer so it runs once, then
''' passes the form to mdlMainCostruzioneSale.Main. Setting Message updates the label and calls
''' DoEvents so the new text is painted while the caller keeps working. StartForm only holds a form
''' reference.
''' </summary>
Public Class frmStartApplication
    Inherits ClassiInterfaccia.frmBase

    Dim oStartForm As System.Windows.Forms.Form

    Public Property StartForm() As System.Windows.Forms.Form
        Get
            Return Me.oStartForm
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me.oStartForm = Value
        End Set
    End Property
    Private Sub TimerStartApp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartApp.Tick
        Me.TimerStartApp.Stop()
        mdlMainCostruzioneSale.Main(Me)
    End Sub


    Public Property Message() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(ByVal Value As String)
            Me.Label1.Text = Value
            My.Application.DoEvents()
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

End Class
