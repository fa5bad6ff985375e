''' <summary>
''' Shows the current date and time, refreshed every second.
''' </summary>
Public Class usrClock
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so ShowTime can set the label's
    ''' text directly.
    ''' </summary>
    Private WithEvents oTimer As New System.Windows.Forms.Timer With {.Interval = 1000}
    Private oLabel As New System.Windows.Forms.Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Me.Controls.Add(oLabel)
        ' The label is filled here so it does not stay blank until the first tick.
        ShowTime()
        oTimer.Start()
    End Sub

    Private Sub ShowTime() Handles oTimer.Tick
        oLabel.Text = Now.ToShortDateString & vbCrLf & Now.ToLongTimeString
    End Sub
End Class
