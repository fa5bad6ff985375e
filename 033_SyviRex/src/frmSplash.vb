''' <summary>
''' Splash form whose timer fires once, hides the form and then calls MainRunner.Main.
''' </summary>
Public Class frmSplash

    Public Sub New()


        InitializeComponent()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Me.Hide()
        MainRunner.Main()


    End Sub
End Class
