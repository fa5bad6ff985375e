''' <summary>
''' Option-style button: flags itself with IsOption and starts black, 82x72 and without caption,
''' adding no symbol logic.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class clsT9OptionButton
    Inherits clsT9ButtonBase

    Public Sub New()
        MyBase.New()
        InitControl()
    End Sub

    Private Sub InitControl()
        IsOption = True

        UseVisualStyleBackColor = False
        BackColor = System.Drawing.Color.Black

        Text = ""

        Size = New System.Drawing.Size(82, 72)

    End Sub

End Class
