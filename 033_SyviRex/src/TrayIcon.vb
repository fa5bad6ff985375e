''' <summary>
''' Wraps a tray NotifyIcon. Clicking it moves oForm back to FormLocation, copies the form's icon
''' and hides the tray icon, so callers must set oForm and FormLocation first. ApplyNewIcon replaces
''' the icon and the tooltip text.
''' </summary>
Public Class TrayIcon

    'Dichiarazioni per l'oggetto icona
    Public WithEvents oIcon As System.Windows.Forms.NotifyIcon

    Public oForm As Windows.Forms.Form
    Public FormLocation As System.Drawing.Point

    Sub New()
        oIcon = New NotifyIcon()
        oIcon.Text = "Run Applicazioni Priradex Server."
    End Sub

    Sub ShowFromForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles oIcon.Click
        oForm.Left = FormLocation.X
        oForm.Top = FormLocation.Y

        oIcon.Icon = oForm.Icon
        oIcon.Visible = False

    End Sub

    Public Sub ApplyNewIcon(ByVal NewIcon As System.Drawing.Icon, Optional ByVal Msg As String = "")
        oIcon.Icon = NewIcon
        oIcon.Text = Msg
    End Sub
End Class
