<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressBar
    Inherits Global.ClassiInterfaccia.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgressBar))
        Me.ClsPanelProgressBarLikeVista = New ClassiInterfaccia.clsPanelProgressBarLikeVista
        Me.pnlBar = New System.Windows.Forms.Panel
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.lblInfo = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlPicture = New System.Windows.Forms.Panel
        Me.pctWaiting = New System.Windows.Forms.PictureBox
        Me.pnlAnimation = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlBar.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.pnlPicture.SuspendLayout()
        CType(Me.pctWaiting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ClsPanelProgressBarLikeVista
        '
        Me.ClsPanelProgressBarLikeVista.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsPanelProgressBarLikeVista.Location = New System.Drawing.Point(6, 6)
        Me.ClsPanelProgressBarLikeVista.MaxValue = CType(0, Long)
        Me.ClsPanelProgressBarLikeVista.Name = "ClsPanelProgressBarLikeVista"
        Me.ClsPanelProgressBarLikeVista.Size = New System.Drawing.Size(385, 25)
        Me.ClsPanelProgressBarLikeVista.TabIndex = 2
        Me.ClsPanelProgressBarLikeVista.Value = CType(0, Long)
        '
        'pnlBar
        '
        Me.pnlBar.Controls.Add(Me.ClsPanelProgressBarLikeVista)
        Me.pnlBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBar.Location = New System.Drawing.Point(0, 98)
        Me.pnlBar.Name = "pnlBar"
        Me.pnlBar.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlBar.Size = New System.Drawing.Size(397, 37)
        Me.pnlBar.TabIndex = 3
        '
        'pnlBottom
        '
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 135)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(397, 5)
        Me.pnlBottom.TabIndex = 4
        '
        'pnlInfo
        '
        Me.pnlInfo.AutoSize = True
        Me.pnlInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Controls.Add(Me.Panel3)
        Me.pnlInfo.Controls.Add(Me.Panel2)
        Me.pnlInfo.Controls.Add(Me.pnlPicture)
        Me.pnlInfo.Controls.Add(Me.pnlAnimation)
        Me.pnlInfo.Controls.Add(Me.Panel1)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(0, 33)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(397, 65)
        Me.pnlInfo.TabIndex = 5
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblInfo.Location = New System.Drawing.Point(93, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(288, 65)
        Me.lblInfo.TabIndex = 4
        Me.lblInfo.Text = "..."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(83, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 65)
        Me.Panel3.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(381, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(16, 65)
        Me.Panel2.TabIndex = 6
        '
        'pnlPicture
        '
        Me.pnlPicture.AutoSize = True
        Me.pnlPicture.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlPicture.Controls.Add(Me.pctWaiting)
        Me.pnlPicture.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPicture.Location = New System.Drawing.Point(16, 0)
        Me.pnlPicture.Name = "pnlPicture"
        Me.pnlPicture.Size = New System.Drawing.Size(67, 65)
        Me.pnlPicture.TabIndex = 0
        '
        'pctWaiting
        '
        Me.pctWaiting.Location = New System.Drawing.Point(0, 0)
        Me.pctWaiting.MaximumSize = New System.Drawing.Size(64, 64)
        Me.pctWaiting.MinimumSize = New System.Drawing.Size(64, 64)
        Me.pctWaiting.Name = "pctWaiting"
        Me.pctWaiting.Size = New System.Drawing.Size(64, 64)
        Me.pctWaiting.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctWaiting.TabIndex = 1
        Me.pctWaiting.TabStop = False
        '
        'pnlAnimation
        '
        Me.pnlAnimation.AutoSize = True
        Me.pnlAnimation.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlAnimation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAnimation.Location = New System.Drawing.Point(16, 65)
        Me.pnlAnimation.Name = "pnlAnimation"
        Me.pnlAnimation.Size = New System.Drawing.Size(381, 0)
        Me.pnlAnimation.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(16, 65)
        Me.Panel1.TabIndex = 5
        '
        'frmProgressBar
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 140)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlBar)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProgressBar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Attendere..."
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlBottom, 0)
        Me.Controls.SetChildIndex(Me.pnlBar, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlBar.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        Me.pnlPicture.ResumeLayout(False)
        CType(Me.pctWaiting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Private WithEvents ClsPanelProgressBarLikeVista As ClassiInterfaccia.clsPanelProgressBarLikeVista
    Private WithEvents pnlBar As System.Windows.Forms.Panel
    Private WithEvents pnlInfo As System.Windows.Forms.Panel
    Private WithEvents pnlPicture As System.Windows.Forms.Panel
    Private WithEvents pctWaiting As System.Windows.Forms.PictureBox
    Private WithEvents lblInfo As System.Windows.Forms.Label
    Private WithEvents pnlAnimation As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
End Class
