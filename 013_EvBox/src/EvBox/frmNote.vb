' Builds a fixed-size modal note dialog entirely in code: the constructor docks the prompt label,
' the text box and the button panel, and binds Enter and Esc to OK and Annulla.
Namespace EvBox
    ''' <summary>
    ''' Free-text reason dialog (discount note, reason of a void): TextForm is the prompt shown above
    ''' the text, Nota the text typed; OK closes it with DialogResult.OK, Annulla with Cancel.
    ''' </summary>
    Public Class frmNote
        Inherits System.Windows.Forms.Form

        Private ReadOnly lblTextForm As New Label With {.Dock = DockStyle.Top, .Height = 40, .Font = New Font("Microsoft Sans Serif", 14.0!)}
        Private ReadOnly txtNota As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .Font = New Font("Microsoft Sans Serif", 14.0!)}
        Private ReadOnly pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 70}
        Private ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Width = 140}
        Private ReadOnly btnAnnulla As New Button With {.Text = "Annulla", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Left, .Width = 140}

        Public Sub New(ByVal Nota As String)
            Me.Text = "Note"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(600, 300)
            ' Hiding the title-bar buttons leaves OK and Annulla as the visible ways to close the
            ' dialog.
            Me.ControlBox = False
            pnlButtons.Controls.Add(btnOK)
            pnlButtons.Controls.Add(btnAnnulla)
            ' The Fill text box is added before the docked label and panel, so it is laid out last
            ' and takes only the space left between them.
            Me.Controls.Add(txtNota)
            Me.Controls.Add(lblTextForm)
            Me.Controls.Add(pnlButtons)
            Me.AcceptButton = btnOK
            Me.CancelButton = btnAnnulla
            txtNota.Text = Nota
        End Sub

        Public Property TextForm() As String
            Get
                Return lblTextForm.Text
            End Get
            Set(ByVal value As String)
                ' The prompt is translated when set, so the getter returns the translated text
                ' rather than the assigned value.
                lblTextForm.Text = ClassiInterfaccia.clsCulturMessages.Translate(value)
            End Set
        End Property

        Public Property Nota() As String
            Get
                Return txtNota.Text
            End Get
            Set(ByVal value As String)
                txtNota.Text = value
            End Set
        End Property

    End Class
End Namespace
