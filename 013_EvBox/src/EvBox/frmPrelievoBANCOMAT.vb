Namespace EvBox
Public Class frmPrelievoBANCOMAT
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        usrCalculator.CalcTypeOfUse(2) = usrCalculator.DefCalcTypeOfUse.CalcUseCurrency
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    End Sub
    Public ReadOnly Property Numero() As Decimal
        Get
            Return usrCalculator.CalcValue

        End Get
    End Property
    ''' <summary>
    ''' Setting DialogResult closes the modal dialog: "=" confirms with OK and EXIT returns Abort.
    ''' Other keys only edit the amount, which is read afterwards through Numero.
    ''' </summary>
    Private Sub usrCalculator_KeyPressed(ByVal KeyButton As String, ByVal LockedDisplay As Boolean) Handles usrCalculator.KeyPressed
        Select Case UCase(KeyButton)
            Case UCase("EXIT")
                Me.DialogResult = DialogResult.Abort
                Exit Sub
            Case UCase("=")
                Me.DialogResult = DialogResult.OK
                Exit Sub
        End Select
    End Sub
End Class
End Namespace
