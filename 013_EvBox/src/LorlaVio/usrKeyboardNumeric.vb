Namespace EvBox
Public Class usrKeyboardNumeric

    Public Event ButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitHandlers()


    End Sub


    Private Sub InitHandlers()
        ' Every child control must be a usrTasto; adding any other control makes this loop throw.
        For Each oT As ClassiInterfaccia.usrTasto In Me.Controls
            AddHandler oT.Pressed, AddressOf CaptureButtonPressed
        Next

    End Sub

    Private Sub CaptureButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto)
        RaiseEvent ButtonPressed(oTasto)
    End Sub


    ''' <summary>
    ''' cVal replaces the value sent with presses, cDes the shown label.
    ''' </summary>
    Public Sub SetTastoINVIO(ByVal cVal As String, ByVal cDes As String)
        UsrTasto_miniENTER.ValueChar = cVal
        UsrTasto_miniENTER.ValueText = cDes
    End Sub

End Class
End Namespace
