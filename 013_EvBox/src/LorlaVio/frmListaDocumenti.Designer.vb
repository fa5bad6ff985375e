Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaDocumenti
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaDocumenti))
        Me.pnlFILTER = New System.Windows.Forms.Panel
        Me.pnlDATA = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'pnlFILTER
        '
        Me.pnlFILTER.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFILTER.Location = New System.Drawing.Point(0, 33)
        Me.pnlFILTER.Name = "pnlFILTER"
        Me.pnlFILTER.Size = New System.Drawing.Size(989, 104)
        Me.pnlFILTER.TabIndex = 2
        '
        'pnlDATA
        '
        Me.pnlDATA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDATA.Location = New System.Drawing.Point(0, 137)
        Me.pnlDATA.Name = "pnlDATA"
        Me.pnlDATA.Size = New System.Drawing.Size(989, 428)
        Me.pnlDATA.TabIndex = 3
        '
        'frmListaDocumenti
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(989, 565)
        Me.Controls.Add(Me.pnlDATA)
        Me.Controls.Add(Me.pnlFILTER)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListaDocumenti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Lista Documenti"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlFILTER, 0)
        Me.Controls.SetChildIndex(Me.pnlDATA, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlFILTER As System.Windows.Forms.Panel
    Friend WithEvents pnlDATA As System.Windows.Forms.Panel
End Class
End Namespace
