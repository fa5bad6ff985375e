''' <summary>
''' Asks the user whether to install the update now: OK installs, Cancel goes on without it.
''' </summary>
Public Class frmRichiestaAggiornamento
    Inherits Form

    Friend WithEvents lblMessage As New Label
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New(ByVal Stato As clsUpdateRow.DefStatoRigaUpdate)
        Me.Text = "Aggiornamenti"
        Me.ClientSize = New Size(400, 160)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        ' With no control box the dialog is answered through its two buttons, with Escape mapped
        ' to Cancel.
        Me.ControlBox = False
        lblMessage.SetBounds(12, 12, 376, 90)
        lblMessage.TextAlign = ContentAlignment.MiddleCenter
        ' The line saying the update is mandatory appears only for Obbligatorio; any other level
        ' shows the two-line question.
        lblMessage.Text = "E' disponibile un aggiornamento dell'applicazione." & vbNewLine & _
                          IIf(Stato = clsUpdateRow.DefStatoRigaUpdate.Obbligatorio, "L'aggiornamento è obbligatorio." & vbNewLine, "") & _
                          "Procedere con l'aggiornamento?"
        btnOK.SetBounds(90, 110, 100, 40)
        btnOK.Text = "Aggiorna"
        ' Each button closes the dialog with its own DialogResult, which the caller reads as the
        ' user's answer.
        btnOK.DialogResult = DialogResult.OK
        btnCancel.SetBounds(210, 110, 100, 40)
        btnCancel.Text = "Annulla"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {lblMessage, btnOK, btnCancel})
        ' Enter answers OK and Escape answers Cancel.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub
End Class
