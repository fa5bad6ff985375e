Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectModPag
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectModPag))
        Me.UsrModPag = New usrModPag()
        Me.SuspendLayout()
        '
        'UsrModPag
        '
        Me.UsrModPag.BackColor = System.Drawing.Color.Transparent
        Me.UsrModPag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrModPag.CanCloseModPag = True
        Me.UsrModPag.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrModPag.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrModPag.Location = New System.Drawing.Point(0, 33)
        Me.UsrModPag.MinimumSize = New System.Drawing.Size(0, 76)
        Me.UsrModPag.Name = "UsrModPag"
        Me.UsrModPag.Padding = New System.Windows.Forms.Padding(1)
        Me.UsrModPag.Size = New System.Drawing.Size(325, 109)
        Me.UsrModPag.TabIndex = 2
        '
        'frmSelectModPag
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(325, 567)
        Me.Controls.Add(Me.UsrModPag)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectModPag"
        Me.Controls.SetChildIndex(Me.UsrModPag, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents UsrModPag As usrModPag

End Class
End Namespace
