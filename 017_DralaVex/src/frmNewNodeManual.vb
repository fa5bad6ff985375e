' Dialog of the keyboard editor (usrTastiera, "NORMAL" button): asks the description of a new
' free button. OK closes with DialogResult.OK and NodeDescr holds the text typed.
Public Class frmNewNodeManual
    Inherits ClassiInterfaccia.frmBase

    Friend WithEvents lblDescr As New ClassiInterfaccia.clsLabel
    Friend WithEvents txtDescr As New TextBox
    Friend WithEvents btnOK As New ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As New ClassiInterfaccia.clsBoxButton

    Public Sub New()
        MyBase.New()
        Me.Text = "Nuovo bottone"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(340, 120)
        lblDescr.Text = "Descrizione:"
        lblDescr.SetBounds(8, 8, 320, 20)
        txtDescr.SetBounds(8, 32, 320, 23)
        btnOK.Text = "OK"
        btnOK.SetBounds(148, 68, 86, 40)
        btnExit.Text = "Annulla"
        btnExit.SetBounds(242, 68, 86, 40)
        Me.Controls.AddRange(New Control() {lblDescr, txtDescr, btnOK, btnExit})
    End Sub

    ''' <summary>
    ''' NodeDescr reads and writes the text box directly, so a value set before ShowDialog becomes
    ''' the initial text, and the getter returns whatever is typed, blank text included.
    ''' </summary>
    Public Property NodeDescr() As String
        Get
            Return txtDescr.Text
        End Get
        Set(ByVal value As String)
            txtDescr.Text = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK, so no
        ' separate Close call is needed here.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        ' Annulla closes the dialog the same way, with Cancel.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
