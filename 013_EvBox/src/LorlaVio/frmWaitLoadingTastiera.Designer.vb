Imports ClassiInterfaccia

Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaitLoadingTastiera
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWaitLoadingTastiera))
        Me.lblMsgWait = New ClassiInterfaccia.clsLabel()
        Me.PanelLoader = New System.Windows.Forms.Panel()
        Me.lblLoader = New ClassiInterfaccia.clsLabel()
        Me.pctLoader = New System.Windows.Forms.PictureBox()
        Me.PanelMarginLEFT = New System.Windows.Forms.Panel()
        Me.PanelMarginBOTTOM = New System.Windows.Forms.Panel()
        Me.PanelLoader.SuspendLayout()
        CType(Me.pctLoader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMsgWait
        '
        Me.lblMsgWait.BackColor = System.Drawing.Color.Black
        Me.lblMsgWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMsgWait.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgWait.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMsgWait.Location = New System.Drawing.Point(0, 33)
        Me.lblMsgWait.Name = "lblMsgWait"
        Me.lblMsgWait.Size = New System.Drawing.Size(295, 39)
        Me.lblMsgWait.TabIndex = 2
        Me.lblMsgWait.Text = "Attendere..."
        Me.lblMsgWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMsgWait.TranslateObject = True
        '
        'PanelLoader
        '
        Me.PanelLoader.Controls.Add(Me.lblLoader)
        Me.PanelLoader.Controls.Add(Me.pctLoader)
        Me.PanelLoader.Controls.Add(Me.PanelMarginLEFT)
        Me.PanelLoader.Controls.Add(Me.PanelMarginBOTTOM)
        Me.PanelLoader.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelLoader.Location = New System.Drawing.Point(0, 72)
        Me.PanelLoader.Name = "PanelLoader"
        Me.PanelLoader.Size = New System.Drawing.Size(295, 64)
        Me.PanelLoader.TabIndex = 3
        Me.PanelLoader.Visible = False
        '
        'lblLoader
        '
        Me.lblLoader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoader.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLoader.Location = New System.Drawing.Point(60, 0)
        Me.lblLoader.Name = "lblLoader"
        Me.lblLoader.Size = New System.Drawing.Size(235, 54)
        Me.lblLoader.TabIndex = 0
        Me.lblLoader.Text = "..."
        Me.lblLoader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLoader.TranslateObject = False
        '
        'pctLoader
        '
        Me.pctLoader.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctLoader.Location = New System.Drawing.Point(10, 0)
        Me.pctLoader.Name = "pctLoader"
        Me.pctLoader.Size = New System.Drawing.Size(50, 54)
        Me.pctLoader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctLoader.TabIndex = 1
        Me.pctLoader.TabStop = False
        '
        'PanelMarginLEFT
        '
        Me.PanelMarginLEFT.BackColor = System.Drawing.Color.Transparent
        Me.PanelMarginLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelMarginLEFT.Location = New System.Drawing.Point(0, 0)
        Me.PanelMarginLEFT.Name = "PanelMarginLEFT"
        Me.PanelMarginLEFT.Size = New System.Drawing.Size(10, 54)
        Me.PanelMarginLEFT.TabIndex = 2
        '
        'PanelMarginBOTTOM
        '
        Me.PanelMarginBOTTOM.BackColor = System.Drawing.Color.Transparent
        Me.PanelMarginBOTTOM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelMarginBOTTOM.Location = New System.Drawing.Point(0, 54)
        Me.PanelMarginBOTTOM.Name = "PanelMarginBOTTOM"
        Me.PanelMarginBOTTOM.Size = New System.Drawing.Size(295, 10)
        Me.PanelMarginBOTTOM.TabIndex = 3
        '
        'frmWaitLoadingTastiera
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(295, 136)
        Me.Controls.Add(Me.lblMsgWait)
        Me.Controls.Add(Me.PanelLoader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWaitLoadingTastiera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Caricamento..."
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.PanelLoader, 0)
        Me.Controls.SetChildIndex(Me.lblMsgWait, 0)
        Me.PanelLoader.ResumeLayout(False)
        CType(Me.pctLoader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMsgWait As clsLabel
    Friend WithEvents PanelLoader As System.Windows.Forms.Panel
    Friend WithEvents lblLoader As ClassiInterfaccia.clsLabel
    Friend WithEvents pctLoader As System.Windows.Forms.PictureBox
    Friend WithEvents PanelMarginLEFT As System.Windows.Forms.Panel
    Friend WithEvents PanelMarginBOTTOM As System.Windows.Forms.Panel
End Class
End Namespace
