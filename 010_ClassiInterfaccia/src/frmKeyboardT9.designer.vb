<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyboardT9
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeyboardT9))
        Me.UsrKeyT9 = New ClassiInterfaccia.usrKeyT9()
        Me.SuspendLayout()
        '
        'UsrKeyT9
        '
        Me.UsrKeyT9.BackColor = System.Drawing.Color.Black
        Me.UsrKeyT9.Location = New System.Drawing.Point(3, 39)
        Me.UsrKeyT9.MaximumSize = New System.Drawing.Size(447, 494)
        Me.UsrKeyT9.MinimumSize = New System.Drawing.Size(447, 494)
        Me.UsrKeyT9.Name = "UsrKeyT9"
        Me.UsrKeyT9.Size = New System.Drawing.Size(447, 494)
        Me.UsrKeyT9.TabIndex = 2
        '
        'frmKeyboardT9
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(449, 535)
        Me.Controls.Add(Me.UsrKeyT9)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmKeyboardT9"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Mini Tastiera"
        Me.Controls.SetChildIndex(Me.UsrKeyT9, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrKeyT9 As usrKeyT9

End Class
