''' <summary>
''' Hosts the fiscal-printer ActiveX control on a user control, exposes it through EpsonFPControl
''' and re-raises its FPError event with the same event arguments.
''' </summary>
Public Class usrEpsonF

    Public Event FPError(ByVal e As AxMelreRa.__EpsonFPControl_FPErrorEvent)
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Property EpsonFPControl() As AxMelreRa.AxEpsonFPControl
        Get
            Return AxEpsonFPControl1
        End Get
        Set(ByVal Value As AxMelreRa.AxEpsonFPControl)
            ' The field is bound with a Handles clause, so assigning a new control here moves the
            ' FPError forwarding to that control.
            AxEpsonFPControl1 = Value
        End Set
    End Property

    Private Sub AxEpsonFPControl_FPError(ByVal sender As Object, ByVal e As AxMelreRa.__EpsonFPControl_FPErrorEvent) Handles AxEpsonFPControl1.FPError
        RaiseEvent FPError(e)
    End Sub
End Class
