<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemoPrinter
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemoPrinter))
        Me.TimerCutter = New System.Windows.Forms.Timer(Me.components)
        Me.pnlCutter = New System.Windows.Forms.Panel()
        Me.pctCutter = New System.Windows.Forms.PictureBox()
        Me.pctClose = New System.Windows.Forms.PictureBox()
        Me.UsrDemoPrinter = New Printers.usrDemoPrinter()
        Me.pnlCutter.SuspendLayout()
        CType(Me.pctCutter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerCutter
        '
        Me.TimerCutter.Interval = 10
        '
        'pnlCutter
        '
        Me.pnlCutter.BackColor = System.Drawing.Color.Black
        Me.pnlCutter.Controls.Add(Me.pctCutter)
        Me.pnlCutter.Controls.Add(Me.pctClose)
        Me.pnlCutter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCutter.Location = New System.Drawing.Point(0, 526)
        Me.pnlCutter.Name = "pnlCutter"
        Me.pnlCutter.Size = New System.Drawing.Size(512, 48)
        Me.pnlCutter.TabIndex = 8
        '
        'pctCutter
        '
        Me.pctCutter.BackgroundImage = CType(resources.GetObject("pctCutter.BackgroundImage"), System.Drawing.Image)
        Me.pctCutter.Location = New System.Drawing.Point(300, 0)
        Me.pctCutter.Name = "pctCutter"
        Me.pctCutter.Size = New System.Drawing.Size(48, 48)
        Me.pctCutter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctCutter.TabIndex = 6
        Me.pctCutter.TabStop = False
        '
        'pctClose
        '
        Me.pctClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pctClose.BackgroundImage = CType(resources.GetObject("pctClose.BackgroundImage"), System.Drawing.Image)
        Me.pctClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctClose.Image = CType(resources.GetObject("pctClose.Image"), System.Drawing.Image)
        Me.pctClose.Location = New System.Drawing.Point(464, 0)
        Me.pctClose.Name = "pctClose"
        Me.pctClose.Size = New System.Drawing.Size(48, 48)
        Me.pctClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctClose.TabIndex = 9
        Me.pctClose.TabStop = False
        '
        'UsrDemoPrinter
        '
        Me.UsrDemoPrinter.DisplayText = ""
        Me.UsrDemoPrinter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrDemoPrinter.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrDemoPrinter.FontBold = False
        Me.UsrDemoPrinter.FontDoubleHeight = False
        Me.UsrDemoPrinter.FontItalic = False
        Me.UsrDemoPrinter.FontNegative = False
        Me.UsrDemoPrinter.FontNumber = CType(0, Long)
        Me.UsrDemoPrinter.FontReverse = False
        Me.UsrDemoPrinter.FontSize = CType(0, Long)
        Me.UsrDemoPrinter.FontUnderLine = False
        Me.UsrDemoPrinter.Location = New System.Drawing.Point(0, 33)
        Me.UsrDemoPrinter.MaxChars = 42
        Me.UsrDemoPrinter.Name = "UsrDemoPrinter"
        Me.UsrDemoPrinter.Padding = New System.Windows.Forms.Padding(3)
        Me.UsrDemoPrinter.Size = New System.Drawing.Size(512, 493)
        Me.UsrDemoPrinter.TabIndex = 4
        '
        'frmDemoPrinter
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(512, 574)
        Me.Controls.Add(Me.UsrDemoPrinter)
        Me.Controls.Add(Me.pnlCutter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDemoPrinter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlCutter, 0)
        Me.Controls.SetChildIndex(Me.UsrDemoPrinter, 0)
        Me.pnlCutter.ResumeLayout(False)
        Me.pnlCutter.PerformLayout()
        CType(Me.pctCutter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrDemoPrinter As Printers.usrDemoPrinter
    Friend WithEvents TimerCutter As System.Windows.Forms.Timer
    Friend WithEvents pnlCutter As System.Windows.Forms.Panel
    Friend WithEvents pctCutter As System.Windows.Forms.PictureBox
    Friend WithEvents pctClose As System.Windows.Forms.PictureBox
End Class
