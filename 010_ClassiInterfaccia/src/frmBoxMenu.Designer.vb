<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBoxMenu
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
        Me.PanelTEXT = New System.Windows.Forms.Panel
        Me.lblMessage = New System.Windows.Forms.Label
        Me.PanelMENU = New System.Windows.Forms.Panel
        Me.PanelTEXT.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTEXT
        '
        Me.PanelTEXT.Controls.Add(Me.lblMessage)
        Me.PanelTEXT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTEXT.Location = New System.Drawing.Point(0, 33)
        Me.PanelTEXT.MaximumSize = New System.Drawing.Size(397, 139)
        Me.PanelTEXT.Name = "PanelTEXT"
        Me.PanelTEXT.Padding = New System.Windows.Forms.Padding(10)
        Me.PanelTEXT.Size = New System.Drawing.Size(397, 139)
        Me.PanelTEXT.TabIndex = 2
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMessage.Location = New System.Drawing.Point(10, 10)
        Me.lblMessage.MaximumSize = New System.Drawing.Size(372, 119)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(372, 119)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Messaggio"
        '
        'PanelMENU
        '
        Me.PanelMENU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMENU.Location = New System.Drawing.Point(0, 172)
        Me.PanelMENU.Name = "PanelMENU"
        Me.PanelMENU.Padding = New System.Windows.Forms.Padding(4)
        Me.PanelMENU.Size = New System.Drawing.Size(397, 155)
        Me.PanelMENU.TabIndex = 3
        '
        'frmBoxMenu
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 327)
        Me.Controls.Add(Me.PanelMENU)
        Me.Controls.Add(Me.PanelTEXT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmBoxMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.SetChildIndex(Me.PanelTEXT, 0)
        Me.Controls.SetChildIndex(Me.PanelMENU, 0)
        Me.PanelTEXT.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelTEXT As System.Windows.Forms.Panel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents PanelMENU As System.Windows.Forms.Panel
End Class
