' Wait window whose setters repaint immediately, so new text shows even while the caller keeps the
' UI thread busy.
Namespace EvBox
Public Class frmWaitLoadingTastiera
    Inherits ClassiInterfaccia.frmBase

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Sub SetText(ByVal cText As String)
        Me.lblMsgWait.Text = cText
        Me.Refresh()
    End Sub

    Public Sub SetLoaderTextAndImage(ByVal cText As String, ByVal Image As Image)

        Me.lblLoader.Text = cText
        Me.pctLoader.Image = Image
        ' Whitespace-only text hides the loader panel, though the image is still assigned.
        If Me.lblLoader.Text.Trim <> "" Then
            Me.PanelLoader.Visible = True
            Me.PanelLoader.BringToFront()
        Else
            Me.PanelLoader.Visible = False
        End If
        Me.Refresh()
        My.Application.DoEvents()

    End Sub
End Class
End Namespace
