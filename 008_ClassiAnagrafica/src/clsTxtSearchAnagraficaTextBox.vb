Public Class clsTxtSearchAnagraficaTextBox
    Inherits TextBox

    ''' <summary>
    ''' The hint is drawn for empty or whitespace-only text. OnPaint runs only when the UserPaint
    ''' style is on.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Me.Text.Trim = "" Then
            TextBoxRenderer.DrawTextBox(e.Graphics, Me.Bounds, "Immetere caratteri per ricerca", Me.Font, System.Windows.Forms.VisualStyles.TextBoxState.Normal)
        Else
            MyBase.OnPaint(e)
        End If
    End Sub

End Class
