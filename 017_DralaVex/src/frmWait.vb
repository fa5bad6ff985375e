''' <summary>
''' Wait window: SetText updates the main message and repaints at once, while SetLoaderTextAndImage
''' shows the loader panel on top only for non-blank text and pumps pending messages so the change
''' appears during long work.
''' </summary>
Public Class frmWait

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetText(ByVal cText As String)
        Me.lblMsgWait.Text = cText
        Me.Refresh()
    End Sub

    Public Sub SetLoaderTextAndImage(ByVal cText As String, ByVal Image As Image)
        Me.lblLoader.Text = cText
        Me.pctLoader.Image = Image
        If Me.lblLoader.Text.Trim <> "" Then
            Me.PanelLoader.Visible = True
            Me.PanelLoader.BringToFront()
        Else
            Me.PanelLoader.Visible = False
        End If
        My.Application.DoEvents()
    End Sub

End Class
