''' <summary>
''' Progress window of the "download" mode: once shown it runs the update and closes.
''' </summary>
Public Class Form1

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Application.DoEvents()
        ProcessUpdate()
        Me.Close()
    End Sub

End Class
