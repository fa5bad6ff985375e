<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScegliGruppo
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
        Me.lstGruppi = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstGruppi
        '
        Me.lstGruppi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstGruppi.FormattingEnabled = True
        Me.lstGruppi.ItemHeight = 16
        Me.lstGruppi.Location = New System.Drawing.Point(0, 0)
        Me.lstGruppi.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lstGruppi.Name = "lstGruppi"
        Me.lstGruppi.Size = New System.Drawing.Size(267, 244)
        Me.lstGruppi.TabIndex = 0
        '
        'frmScegliGruppo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(267, 244)
        Me.Controls.Add(Me.lstGruppi)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmScegliGruppo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seleziona un gruppo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstGruppi As System.Windows.Forms.ListBox
End Class
