''' <summary>
''' Modal window showing an error text with a close button.
''' </summary>
Public Class frmErrorMessage
    Inherits Form

    Friend WithEvents txtMessage As New TextBox
    Friend WithEvents btnClose As New Button

    Public Sub New(ByVal Text As String)
        Me.Text = "Errore"
        Me.ClientSize = New Size(460, 260)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.TopMost = True
        txtMessage.Multiline = True
        txtMessage.ReadOnly = True
        txtMessage.ScrollBars = ScrollBars.Vertical
        ' The read-only box is docked to fill whatever space the button leaves.
        txtMessage.Dock = DockStyle.Fill
        txtMessage.Font = New Font("Courier New", 9)
        txtMessage.Text = Text
        btnClose.Text = "Chiudi"
        btnClose.Dock = DockStyle.Bottom
        btnClose.Height = 40
        ' This DialogResult closes a ShowDialog call without a click handler; as AcceptButton, the
        ' button also answers Enter.
        btnClose.DialogResult = DialogResult.OK
        Me.Controls.Add(txtMessage)
        ' Docking runs from the last-added control back, so the Bottom button takes its strip
        ' first and the Fill box gets the rest.
        Me.Controls.Add(btnClose)
        Me.AcceptButton = btnClose
    End Sub
End Class
