<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaitMessage
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PanelBottomMargin = New System.Windows.Forms.Panel()
        Me.PanelMessage = New System.Windows.Forms.Panel()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.TimerShowHide = New System.Windows.Forms.Timer(Me.components)
        Me.PanelMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBottomMargin
        '
        Me.PanelBottomMargin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMargin.Location = New System.Drawing.Point(0, 80)
        Me.PanelBottomMargin.Name = "PanelBottomMargin"
        Me.PanelBottomMargin.Padding = New System.Windows.Forms.Padding(5)
        Me.PanelBottomMargin.Size = New System.Drawing.Size(286, 30)
        Me.PanelBottomMargin.TabIndex = 4
        '
        'PanelMessage
        '
        Me.PanelMessage.Controls.Add(Me.LabelMessage)
        Me.PanelMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMessage.Location = New System.Drawing.Point(0, 33)
        Me.PanelMessage.Name = "PanelMessage"
        Me.PanelMessage.Padding = New System.Windows.Forms.Padding(8)
        Me.PanelMessage.Size = New System.Drawing.Size(286, 47)
        Me.PanelMessage.TabIndex = 5
        '
        'LabelMessage
        '
        Me.LabelMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMessage.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LabelMessage.Location = New System.Drawing.Point(8, 8)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(270, 31)
        Me.LabelMessage.TabIndex = 3
        Me.LabelMessage.Text = "Messaggio"
        Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerShowHide
        '
        '
        'frmWaitMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(286, 110)
        Me.Controls.Add(Me.PanelMessage)
        Me.Controls.Add(Me.PanelBottomMargin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Name = "frmWaitMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Titolo"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.PanelBottomMargin, 0)
        Me.Controls.SetChildIndex(Me.PanelMessage, 0)
        Me.PanelMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBottomMargin As System.Windows.Forms.Panel
    Friend WithEvents PanelMessage As System.Windows.Forms.Panel
    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents TimerShowHide As System.Windows.Forms.Timer
End Class
