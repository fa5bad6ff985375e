<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScegliOperatore
    Inherits System.Windows.Forms.Form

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstOperatori = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstOperatori
        '
        Me.lstOperatori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOperatori.FormattingEnabled = True
        Me.lstOperatori.ItemHeight = 16
        Me.lstOperatori.Location = New System.Drawing.Point(0, 0)
        Me.lstOperatori.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lstOperatori.Name = "lstOperatori"
        Me.lstOperatori.Size = New System.Drawing.Size(292, 260)
        Me.lstOperatori.TabIndex = 1
        '
        'frmScegliOperatore
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(292, 260)
        Me.Controls.Add(Me.lstOperatori)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmScegliOperatore"
        Me.Text = "Seleziona un operatore"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstOperatori As System.Windows.Forms.ListBox
End Class
