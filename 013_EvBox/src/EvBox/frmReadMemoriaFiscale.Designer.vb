Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadMemoriaFiscale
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReadMemoriaFiscale))
        Me.lblDesPeriodo = New ClassiInterfaccia.clsLabel()
        Me.lblINIZIO = New ClassiInterfaccia.clsLabel()
        Me.lblFINE = New ClassiInterfaccia.clsLabel()
        Me.txtMessages = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnStop = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDesPeriodo
        '
        Me.lblDesPeriodo.AutoSize = True
        Me.lblDesPeriodo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesPeriodo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDesPeriodo.Location = New System.Drawing.Point(81, 12)
        Me.lblDesPeriodo.Name = "lblDesPeriodo"
        Me.lblDesPeriodo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDesPeriodo.Size = New System.Drawing.Size(62, 16)
        Me.lblDesPeriodo.TabIndex = 2
        Me.lblDesPeriodo.Text = "Periodo:"
        Me.lblDesPeriodo.TranslateObject = False
        '
        'lblINIZIO
        '
        Me.lblINIZIO.AutoSize = True
        Me.lblINIZIO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINIZIO.ForeColor = System.Drawing.Color.Gold
        Me.lblINIZIO.Location = New System.Drawing.Point(160, 9)
        Me.lblINIZIO.Name = "lblINIZIO"
        Me.lblINIZIO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblINIZIO.Size = New System.Drawing.Size(103, 19)
        Me.lblINIZIO.TabIndex = 3
        Me.lblINIZIO.Text = "00-00-0000"
        Me.lblINIZIO.TranslateObject = False
        '
        'lblFINE
        '
        Me.lblFINE.AutoSize = True
        Me.lblFINE.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFINE.ForeColor = System.Drawing.Color.Gold
        Me.lblFINE.Location = New System.Drawing.Point(280, 9)
        Me.lblFINE.Name = "lblFINE"
        Me.lblFINE.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblFINE.Size = New System.Drawing.Size(103, 19)
        Me.lblFINE.TabIndex = 4
        Me.lblFINE.Text = "00-00-0000"
        Me.lblFINE.TranslateObject = False
        '
        'txtMessages
        '
        Me.txtMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessages.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessages.Location = New System.Drawing.Point(3, 71)
        Me.txtMessages.Multiline = True
        Me.txtMessages.Name = "txtMessages"
        Me.txtMessages.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessages.Size = New System.Drawing.Size(464, 268)
        Me.txtMessages.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Controls.Add(Me.lblFINE)
        Me.Panel1.Controls.Add(Me.lblDesPeriodo)
        Me.Panel1.Controls.Add(Me.lblINIZIO)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 38)
        Me.Panel1.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Controls.Add(Me.btnStop)
        Me.Panel2.Controls.Add(Me.btnEXIT)
        Me.Panel2.Controls.Add(Me.prgBar)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 339)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(464, 87)
        Me.Panel2.TabIndex = 7
        '
        'btnStop
        '
        Me.btnStop.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStop.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStop.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStop.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStop.BorderColor = System.Drawing.Color.DimGray
        Me.btnStop.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStop.BorderRoundRect = 10.0!
        Me.btnStop.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRectangle
        Me.btnStop.Debug = False
        Me.btnStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStop.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.Color.White
        Me.btnStop.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnStop.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnStop.HotWhenPressed = True
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStop.LastPressed = False
        Me.btnStop.Location = New System.Drawing.Point(232, 16)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStop.Size = New System.Drawing.Size(230, 69)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "Interrompi lettura"
        Me.btnStop.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStop.TranslateObject = False
        Me.btnStop.UseCompatibleTextRendering = True
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundedRectangle
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRectangle
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Enabled = False
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(2, 16)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(230, 69)
        Me.btnEXIT.TabIndex = 0
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundedRectangle
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.prgBar.Location = New System.Drawing.Point(2, 2)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(460, 14)
        Me.prgBar.TabIndex = 2
        '
        'frmReadMemoriaFiscale
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(470, 426)
        Me.Controls.Add(Me.txtMessages)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReadMemoriaFiscale"
        Me.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Lettura Memoria Stampante Fiscale"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.txtMessages, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDesPeriodo As ClassiInterfaccia.clsLabel
    Friend WithEvents lblINIZIO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblFINE As ClassiInterfaccia.clsLabel
    Friend WithEvents txtMessages As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnStop As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar

End Class
End Namespace
