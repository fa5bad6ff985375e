''' <summary>
''' A progress dialog for a caller doing long work on the UI thread: it pushes a message and a
''' count/max pair, which shows as a percentage bar. Updates pump the message loop so the form
''' repaints. The close button or the auto-close timer sets the result to OK, ending a modal
''' display.
''' </summary>
Public Class frmEvZipper

    Public Sub SetMessage(ByVal Message As String)
        ' A zero Max leaves the bar unchanged, because SetCounter skips it.
        SetMessage(Message, 0, 0)
    End Sub
    Public Sub SetMessage(ByVal Message As String, ByVal Count As Long, ByVal Max As Long)
        lblMessage.Text = Message
        SetCounter(Count, Max)
        Application.DoEvents()

    End Sub
    Public Sub SetMarque(ByVal Marque As Boolean)
        pgBar.Style = IIf(Marque, ProgressBarStyle.Marquee, ProgressBarStyle.Blocks)
    End Sub

    Public Sub SetCounter(ByVal Count As Long, ByVal Max As Long)

        If Max > 0 Then
            ' The percentage is truncated toward zero: for example, Count 7 of Max 9 gives 77.
            pgBar.Value = Int32.Parse(Math.Truncate(CType(Count * 100, Double) / CType(Max, Double)).ToString)
            Application.DoEvents()
        End If
    End Sub

    Public Sub SetEnable()

        btnClose.Enabled = True
        Application.DoEvents()
    End Sub
    Public Sub SetTimerEnabled()


        TimerAutoClose.Enabled = True
        TimerAutoClose.Start()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub TimerAutoClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAutoClose.Tick
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmEvZipper_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Application.DoEvents()
    End Sub
End Class
