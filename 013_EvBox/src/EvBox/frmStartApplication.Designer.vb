Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartApplication
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStartApplication))
        Me.TimerStartApp = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.PanelCenter = New System.Windows.Forms.Panel
        Me.PanelCenter.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerStartApp
        '
        Me.TimerStartApp.Enabled = True
        Me.TimerStartApp.Interval = 1000
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label1.Size = New System.Drawing.Size(214, 41)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Avvio Cassa..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TranslateObject = True
        '
        'PanelCenter
        '
        Me.PanelCenter.Controls.Add(Me.Label1)
        Me.PanelCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCenter.Location = New System.Drawing.Point(0, 33)
        Me.PanelCenter.Name = "PanelCenter"
        Me.PanelCenter.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelCenter.Size = New System.Drawing.Size(220, 47)
        Me.PanelCenter.TabIndex = 3
        '
        'frmStartApplication
        '
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(220, 80)
        Me.Controls.Add(Me.PanelCenter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStartApplication"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Cassa"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.PanelCenter, 0)
        Me.PanelCenter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimerStartApp As System.Windows.Forms.Timer
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents PanelCenter As System.Windows.Forms.Panel
End Class
End Namespace
