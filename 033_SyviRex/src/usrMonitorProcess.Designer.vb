<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrMonitorProcess
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla usando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TimerRefreshMonitor = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblCustomMessage = New System.Windows.Forms.Label
        Me.lblTotalTime = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.lblProcessName = New System.Windows.Forms.Label
        Me.ToolTipMonitor = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerRefreshMonitor
        '
        Me.TimerRefreshMonitor.Enabled = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.MaximumSize = New System.Drawing.Size(32, 32)
        Me.PictureBox1.MinimumSize = New System.Drawing.Size(32, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblCustomMessage)
        Me.Panel1.Controls.Add(Me.lblTotalTime)
        Me.Panel1.Controls.Add(Me.lblStartTime)
        Me.Panel1.Controls.Add(Me.lblProcessName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(32, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(156, 79)
        Me.Panel1.TabIndex = 4
        '
        'lblCustomMessage
        '
        Me.lblCustomMessage.AutoEllipsis = True
        Me.lblCustomMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCustomMessage.Location = New System.Drawing.Point(2, 53)
        Me.lblCustomMessage.Name = "lblCustomMessage"
        Me.lblCustomMessage.Size = New System.Drawing.Size(152, 24)
        Me.lblCustomMessage.TabIndex = 6
        Me.lblCustomMessage.Text = "..."
        '
        'lblTotalTime
        '
        Me.lblTotalTime.AutoEllipsis = True
        Me.lblTotalTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTotalTime.Location = New System.Drawing.Point(2, 36)
        Me.lblTotalTime.Name = "lblTotalTime"
        Me.lblTotalTime.Size = New System.Drawing.Size(152, 17)
        Me.lblTotalTime.TabIndex = 5
        Me.lblTotalTime.Text = "Process total time"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoEllipsis = True
        Me.lblStartTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStartTime.Location = New System.Drawing.Point(2, 19)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(152, 17)
        Me.lblStartTime.TabIndex = 4
        Me.lblStartTime.Text = "Process Started at"
        '
        'lblProcessName
        '
        Me.lblProcessName.AutoEllipsis = True
        Me.lblProcessName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblProcessName.Location = New System.Drawing.Point(2, 2)
        Me.lblProcessName.Name = "lblProcessName"
        Me.lblProcessName.Size = New System.Drawing.Size(152, 17)
        Me.lblProcessName.TabIndex = 3
        Me.lblProcessName.Text = "Process"
        '
        'ToolTipMonitor
        '
        Me.ToolTipMonitor.AutoPopDelay = 10000
        Me.ToolTipMonitor.InitialDelay = 500
        Me.ToolTipMonitor.IsBalloon = True
        Me.ToolTipMonitor.ReshowDelay = 100
        Me.ToolTipMonitor.ShowAlways = True
        '
        'usrMonitorProcess
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrMonitorProcess"
        Me.Size = New System.Drawing.Size(188, 79)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimerRefreshMonitor As System.Windows.Forms.Timer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTotalTime As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblProcessName As System.Windows.Forms.Label
    Friend WithEvents lblCustomMessage As System.Windows.Forms.Label
    Friend WithEvents ToolTipMonitor As System.Windows.Forms.ToolTip

End Class
