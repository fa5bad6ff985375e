<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGalleriaArticolo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGalleriaArticolo))
        Me.lblTitleGalleria = New System.Windows.Forms.Label()
        Me.lblDescArticolo = New System.Windows.Forms.Label()
        Me.pnlMenuTop = New System.Windows.Forms.Panel()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnDEL = New ClassiInterfaccia.clsBoxButton()
        Me.btnUP = New ClassiInterfaccia.clsBoxButton()
        Me.btnDN = New ClassiInterfaccia.clsBoxButton()
        Me.btnChiudi = New ClassiInterfaccia.clsBoxButton()
        Me.pnlImagesMAIN = New System.Windows.Forms.Panel()
        Me.pnlImages = New System.Windows.Forms.Panel()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenuStripITEM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AggiungiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SostituisciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnullaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlMenuTop.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlImagesMAIN.SuspendLayout()
        Me.ContextMenuStripITEM.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitleGalleria
        '
        Me.lblTitleGalleria.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleGalleria.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleGalleria.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleGalleria.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleGalleria.Name = "lblTitleGalleria"
        Me.lblTitleGalleria.Size = New System.Drawing.Size(788, 32)
        Me.lblTitleGalleria.TabIndex = 2
        Me.lblTitleGalleria.Text = "Galleria Articolo"
        Me.lblTitleGalleria.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDescArticolo
        '
        Me.lblDescArticolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescArticolo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescArticolo.ForeColor = System.Drawing.Color.Yellow
        Me.lblDescArticolo.Location = New System.Drawing.Point(0, 32)
        Me.lblDescArticolo.Name = "lblDescArticolo"
        Me.lblDescArticolo.Size = New System.Drawing.Size(788, 22)
        Me.lblDescArticolo.TabIndex = 3
        Me.lblDescArticolo.Text = "..."
        Me.lblDescArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenuTop.Controls.Add(Me.pnlMenu)
        Me.pnlMenuTop.Controls.Add(Me.lblDescArticolo)
        Me.pnlMenuTop.Controls.Add(Me.lblTitleGalleria)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Size = New System.Drawing.Size(792, 149)
        Me.pnlMenuTop.TabIndex = 4
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnADD)
        Me.pnlMenu.Controls.Add(Me.btnDEL)
        Me.pnlMenu.Controls.Add(Me.btnUP)
        Me.pnlMenu.Controls.Add(Me.btnDN)
        Me.pnlMenu.Controls.Add(Me.btnChiudi)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenu.Location = New System.Drawing.Point(0, 54)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenu.Size = New System.Drawing.Size(788, 91)
        Me.pnlMenu.TabIndex = 4
        '
        'btnADD
        '
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_width_border_color_selected
        Me.btnADD.Debug = False
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(2, 2)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(156, 87)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "Aggiungi Immagine"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoTone
        '
        'btnDEL
        '
        Me.btnDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDEL.BorderRoundRect = 10.0!
        Me.btnDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_width_border_color_selected
        Me.btnDEL.Debug = False
        Me.btnDEL.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDEL.ForeColor = System.Drawing.Color.White
        Me.btnDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDEL.HotWhenPressed = True
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.LastPressed = False
        Me.btnDEL.Location = New System.Drawing.Point(158, 2)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDEL.Size = New System.Drawing.Size(157, 87)
        Me.btnDEL.TabIndex = 1
        Me.btnDEL.Text = "Rimuovi Immagine"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.TranslateObject = False
        Me.btnDEL.UseCompatibleTextRendering = True
        Me.btnDEL.UseVisualStyleBackColor = True
        Me.btnDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoTone
        '
        'btnUP
        '
        Me.btnUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUP.BorderRoundRect = 10.0!
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_width_border_color_selected
        Me.btnUP.Debug = False
        Me.btnUP.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnUP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(315, 2)
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(157, 87)
        Me.btnUP.TabIndex = 3
        Me.btnUP.Text = "Sposta Sù"
        Me.btnUP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUP.TranslateObject = False
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoTone
        '
        'btnDN
        '
        Me.btnDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDN.BorderRoundRect = 10.0!
        Me.btnDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_width_border_color_selected
        Me.btnDN.Debug = False
        Me.btnDN.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDN.ForeColor = System.Drawing.Color.White
        Me.btnDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDN.HotWhenPressed = True
        Me.btnDN.Image = CType(resources.GetObject("btnDN.Image"), System.Drawing.Image)
        Me.btnDN.LastPressed = False
        Me.btnDN.Location = New System.Drawing.Point(472, 2)
        Me.btnDN.Name = "btnDN"
        Me.btnDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Size = New System.Drawing.Size(157, 87)
        Me.btnDN.TabIndex = 4
        Me.btnDN.Text = "Sposta Giù"
        Me.btnDN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDN.TranslateObject = False
        Me.btnDN.UseCompatibleTextRendering = True
        Me.btnDN.UseVisualStyleBackColor = True
        Me.btnDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoTone
        '
        'btnChiudi
        '
        Me.btnChiudi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChiudi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnChiudi.BorderColor = System.Drawing.Color.DimGray
        Me.btnChiudi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChiudi.BorderRoundRect = 10.0!
        Me.btnChiudi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_width_border_color_selected
        Me.btnChiudi.Debug = False
        Me.btnChiudi.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnChiudi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChiudi.ForeColor = System.Drawing.Color.White
        Me.btnChiudi.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnChiudi.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnChiudi.HotWhenPressed = True
        Me.btnChiudi.Image = CType(resources.GetObject("btnChiudi.Image"), System.Drawing.Image)
        Me.btnChiudi.LastPressed = False
        Me.btnChiudi.Location = New System.Drawing.Point(629, 2)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudi.Size = New System.Drawing.Size(157, 87)
        Me.btnChiudi.TabIndex = 2
        Me.btnChiudi.Text = "Chiudi Galleria"
        Me.btnChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChiudi.TranslateObject = False
        Me.btnChiudi.UseCompatibleTextRendering = True
        Me.btnChiudi.UseVisualStyleBackColor = True
        Me.btnChiudi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoTone
        '
        'pnlImagesMAIN
        '
        Me.pnlImagesMAIN.AutoScroll = True
        Me.pnlImagesMAIN.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlImagesMAIN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlImagesMAIN.Controls.Add(Me.pnlImages)
        Me.pnlImagesMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImagesMAIN.Location = New System.Drawing.Point(0, 182)
        Me.pnlImagesMAIN.Name = "pnlImagesMAIN"
        Me.pnlImagesMAIN.Size = New System.Drawing.Size(792, 410)
        Me.pnlImagesMAIN.TabIndex = 5
        '
        'pnlImages
        '
        Me.pnlImages.AllowDrop = True
        Me.pnlImages.BackColor = System.Drawing.Color.Transparent
        Me.pnlImages.Location = New System.Drawing.Point(0, 0)
        Me.pnlImages.Name = "pnlImages"
        Me.pnlImages.Size = New System.Drawing.Size(100, 100)
        Me.pnlImages.TabIndex = 0
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        '
        'ContextMenuStripITEM
        '
        Me.ContextMenuStripITEM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStripITEM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AggiungiToolStripMenuItem, Me.SostituisciToolStripMenuItem, Me.AnnullaToolStripMenuItem})
        Me.ContextMenuStripITEM.Name = "ContextMenuStripITEM"
        Me.ContextMenuStripITEM.ShowImageMargin = False
        Me.ContextMenuStripITEM.Size = New System.Drawing.Size(131, 92)
        '
        'AggiungiToolStripMenuItem
        '
        Me.AggiungiToolStripMenuItem.Name = "AggiungiToolStripMenuItem"
        Me.AggiungiToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.AggiungiToolStripMenuItem.Text = "Aggiungi"
        '
        'SostituisciToolStripMenuItem
        '
        Me.SostituisciToolStripMenuItem.Name = "SostituisciToolStripMenuItem"
        Me.SostituisciToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.SostituisciToolStripMenuItem.Text = "Sostituisci"
        '
        'AnnullaToolStripMenuItem
        '
        Me.AnnullaToolStripMenuItem.Name = "AnnullaToolStripMenuItem"
        Me.AnnullaToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.AnnullaToolStripMenuItem.Text = "Annulla"
        '
        'frmGalleriaArticolo
        '
        Me.ButtonsFormCloseEnabled = False
        Me.ClientSize = New System.Drawing.Size(792, 592)
        Me.Controls.Add(Me.pnlImagesMAIN)
        Me.Controls.Add(Me.pnlMenuTop)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGalleriaArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Galleria"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlMenuTop, 0)
        Me.Controls.SetChildIndex(Me.pnlImagesMAIN, 0)
        Me.pnlMenuTop.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlImagesMAIN.ResumeLayout(False)
        Me.ContextMenuStripITEM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblTitleGalleria As System.Windows.Forms.Label
    Private WithEvents lblDescArticolo As System.Windows.Forms.Label
    Private WithEvents pnlMenuTop As System.Windows.Forms.Panel
    Private WithEvents pnlMenu As System.Windows.Forms.Panel
    Private WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnChiudi As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnDEL As ClassiInterfaccia.clsBoxButton
    Private WithEvents pnlImagesMAIN As System.Windows.Forms.Panel
    Private WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlImages As System.Windows.Forms.Panel
    Private WithEvents btnDN As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ContextMenuStripITEM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AggiungiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SostituisciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnullaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
