' A user control that passes its two button clicks on to its host as events, and on each resize
' sets every child control to half its own width.
Namespace EvBox
Public Class usrMenuBeforePrint

    Event AnnullaDocumentoPressed()
    Event RiapriDocumentoPressed()

    Private Sub btnANNULLADOCUMENTO_Click(sender As Object, e As EventArgs) Handles btnANNULLADOCUMENTO.Click
        RaiseEvent AnnullaDocumentoPressed()
    End Sub

    Private Sub btnADDREMOVE_Click(sender As Object, e As EventArgs) Handles btnADDREMOVE.Click
        RaiseEvent RiapriDocumentoPressed()
    End Sub

    Private Sub usrMenuBeforePrint_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Width / 2 gives a Single, so an odd width such as 301 gives 150.5, which CInt rounds to
        ' the even 150.
        Dim pulsanteWidth As Single = Me.Width / 2
        For Each uComp As Control In Me.Controls
            uComp.Width = CInt(pulsanteWidth)
        Next
    End Sub
End Class
End Namespace
