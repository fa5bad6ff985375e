<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrTasto
  Inherits System.Windows.Forms.UserControl

  'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    Me.pnlTOP = New System.Windows.Forms.Panel()
    Me.pnlB = New System.Windows.Forms.Panel()
    Me.PanelButton = New System.Windows.Forms.Panel()
    Me.pnlL = New System.Windows.Forms.Panel()
    Me.pnlR = New System.Windows.Forms.Panel()
    Me.SuspendLayout()
    '
    'pnlTOP
    '
    Me.pnlTOP.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlTOP.Location = New System.Drawing.Point(0, 0)
    Me.pnlTOP.Margin = New System.Windows.Forms.Padding(0)
    Me.pnlTOP.MaximumSize = New System.Drawing.Size(2000, 5)
    Me.pnlTOP.MinimumSize = New System.Drawing.Size(32, 5)
    Me.pnlTOP.Name = "pnlTOP"
    Me.pnlTOP.Size = New System.Drawing.Size(32, 5)
    Me.pnlTOP.TabIndex = 8
    Me.pnlTOP.Visible = False
    '
    'pnlB
    '
    Me.pnlB.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.pnlB.Location = New System.Drawing.Point(0, 27)
    Me.pnlB.Margin = New System.Windows.Forms.Padding(0)
    Me.pnlB.MaximumSize = New System.Drawing.Size(2000, 5)
    Me.pnlB.MinimumSize = New System.Drawing.Size(32, 5)
    Me.pnlB.Name = "pnlB"
    Me.pnlB.Size = New System.Drawing.Size(32, 5)
    Me.pnlB.TabIndex = 9
    Me.pnlB.Visible = False
    '
    'PanelButton
    '
    Me.PanelButton.BackColor = System.Drawing.Color.Transparent
    Me.PanelButton.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanelButton.Location = New System.Drawing.Point(0, 5)
    Me.PanelButton.Name = "PanelButton"
    Me.PanelButton.Size = New System.Drawing.Size(32, 22)
    Me.PanelButton.TabIndex = 10
    '
    'pnlL
    '
    Me.pnlL.Dock = System.Windows.Forms.DockStyle.Left
    Me.pnlL.Location = New System.Drawing.Point(0, 5)
    Me.pnlL.Name = "pnlL"
    Me.pnlL.Size = New System.Drawing.Size(5, 22)
    Me.pnlL.TabIndex = 11
    '
    'pnlR
    '
    Me.pnlR.Dock = System.Windows.Forms.DockStyle.Right
    Me.pnlR.Location = New System.Drawing.Point(27, 5)
    Me.pnlR.Name = "pnlR"
    Me.pnlR.Size = New System.Drawing.Size(5, 22)
    Me.pnlR.TabIndex = 12
    '
    'usrTasto
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.BackColor = System.Drawing.Color.Transparent
    Me.Controls.Add(Me.pnlR)
    Me.Controls.Add(Me.pnlL)
    Me.Controls.Add(Me.PanelButton)
    Me.Controls.Add(Me.pnlTOP)
    Me.Controls.Add(Me.pnlB)
    Me.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Margin = New System.Windows.Forms.Padding(0)
    Me.MinimumSize = New System.Drawing.Size(32, 32)
    Me.Name = "usrTasto"
    Me.Size = New System.Drawing.Size(32, 32)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents pnlTOP As System.Windows.Forms.Panel
  Friend WithEvents pnlB As System.Windows.Forms.Panel
  Friend WithEvents PanelButton As System.Windows.Forms.Panel
  Friend WithEvents pnlL As System.Windows.Forms.Panel
  Friend WithEvents pnlR As System.Windows.Forms.Panel

End Class
