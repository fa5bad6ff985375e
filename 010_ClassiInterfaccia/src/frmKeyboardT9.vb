''' <summary>
''' Wraps a UsrKeyT9 control and passes on its events: option "EXIT" sets DialogResult to Abort and
''' "OK" sets it to OK, which closes a form shown with ShowDialog. Each change of value is raised
''' again as ValueChanged. Value and TextBoxValue read and write the control directly.
''' </summary>
Public Class frmKeyboardT9

#Region "GestioneMiniTastiera"

    Public Event ValueChanged(Value As String)

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandlerButtonPressed()
    End Sub
    ''' <summary>
    ''' The constructor already calls this, so calling it again attaches the handlers a second time
    ''' and each event is passed on twice.
    ''' </summary>
    Public Sub AddHandlerButtonPressed()

        AddHandler UsrKeyT9.OptionClick, AddressOf CaptureOptionClick
        AddHandler UsrKeyT9.ValueChanged, AddressOf CaptureValueChanged
    End Sub

    Private Sub CaptureOptionClick(cOption As String)
        ' Any other option string is ignored and the form stays open.
        Select Case cOption
            Case "EXIT"
                Me.DialogResult = Windows.Forms.DialogResult.Abort

            Case "OK"
                Me.DialogResult = Windows.Forms.DialogResult.OK


        End Select
    End Sub

    Private Sub CaptureValueChanged(Value As String)

        RaiseEvent ValueChanged(Value)

    End Sub

    Public Property Value() As String
        Get

            Return UsrKeyT9.Value
        End Get
        Set(value As String)
            UsrKeyT9.Value = value

        End Set
    End Property

    Public Property TextBoxValue() As TextBox
        Get
            Return UsrKeyT9.txtValue

        End Get
        Set(value As TextBox)
            UsrKeyT9.txtValue = value

        End Set
    End Property

#End Region

End Class
