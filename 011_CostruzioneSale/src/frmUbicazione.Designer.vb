<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUbicazione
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUbicazione))
        Me.btnBack = New ClassiInterfaccia.clsBoxButton()
        Me.pnlChildMAIN = New System.Windows.Forms.Panel()
        Me.pnlChildTop = New System.Windows.Forms.Panel()
        Me.pnlLayout = New System.Windows.Forms.Panel()
        Me.pnlDockUbicazioni = New System.Windows.Forms.Panel()
        Me.btnLockUnlock = New ClassiInterfaccia.clsBoxButton()
        Me.btnAlignFREE = New ClassiInterfaccia.clsBoxButton()
        Me.btnAlignBOTTOM_TOP = New ClassiInterfaccia.clsBoxButton()
        Me.btnAlignTOP_BOTTOM = New ClassiInterfaccia.clsBoxButton()
        Me.btnAlignRIGHT_LEFT = New ClassiInterfaccia.clsBoxButton()
        Me.btnAlignLEFT_RIGHT = New ClassiInterfaccia.clsBoxButton()
        Me.lblTitleLayoput = New System.Windows.Forms.Label()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.btnOPEN = New ClassiInterfaccia.clsBoxButton()
        Me.btnRinomina = New ClassiInterfaccia.clsBoxButton()
        Me.btnDEL = New ClassiInterfaccia.clsBoxButton()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlScrollChild = New ClassiGestionePosti.clsPanelMainContainerUbicazioni()
        Me.pnlFlowChild = New ClassiGestionePosti.clsPanelContainerUbicazioni()
        Me.TrackBarGridSize = New System.Windows.Forms.TrackBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlChildMAIN.SuspendLayout()
        Me.pnlChildTop.SuspendLayout()
        Me.pnlLayout.SuspendLayout()
        Me.pnlDockUbicazioni.SuspendLayout()
        Me.pnlScrollChild.SuspendLayout()
        CType(Me.TrackBarGridSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBack.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBack.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBack.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBack.BorderColor = System.Drawing.Color.Silver
        Me.btnBack.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBack.BorderRoundRect = 10.0!
        Me.btnBack.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnBack.Debug = False
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBack.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBack.HotWhenPressed = True
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnBack.LastPressed = False
        Me.btnBack.Location = New System.Drawing.Point(93, 3)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Size = New System.Drawing.Size(132, 91)
        Me.btnBack.TabIndex = 5
        Me.btnBack.Text = "Precedente"
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBack.TranslateObject = False
        Me.btnBack.UseCompatibleTextRendering = True
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'pnlChildMAIN
        '
        Me.pnlChildMAIN.Controls.Add(Me.pnlScrollChild)
        Me.pnlChildMAIN.Controls.Add(Me.pnlChildTop)
        Me.pnlChildMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChildMAIN.Location = New System.Drawing.Point(0, 33)
        Me.pnlChildMAIN.Name = "pnlChildMAIN"
        Me.pnlChildMAIN.Size = New System.Drawing.Size(1016, 727)
        Me.pnlChildMAIN.TabIndex = 4
        '
        'pnlChildTop
        '
        Me.pnlChildTop.Controls.Add(Me.pnlLayout)
        Me.pnlChildTop.Controls.Add(Me.btnSAVE)
        Me.pnlChildTop.Controls.Add(Me.btnOPEN)
        Me.pnlChildTop.Controls.Add(Me.btnRinomina)
        Me.pnlChildTop.Controls.Add(Me.btnDEL)
        Me.pnlChildTop.Controls.Add(Me.btnADD)
        Me.pnlChildTop.Controls.Add(Me.btnBack)
        Me.pnlChildTop.Controls.Add(Me.btnExit)
        Me.pnlChildTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChildTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlChildTop.Name = "pnlChildTop"
        Me.pnlChildTop.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlChildTop.Size = New System.Drawing.Size(1016, 97)
        Me.pnlChildTop.TabIndex = 0
        '
        'pnlLayout
        '
        Me.pnlLayout.Controls.Add(Me.Panel1)
        Me.pnlLayout.Controls.Add(Me.lblTitleLayoput)
        Me.pnlLayout.Controls.Add(Me.pnlDockUbicazioni)
        Me.pnlLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLayout.Location = New System.Drawing.Point(585, 3)
        Me.pnlLayout.Name = "pnlLayout"
        Me.pnlLayout.Size = New System.Drawing.Size(338, 91)
        Me.pnlLayout.TabIndex = 3
        '
        'pnlDockUbicazioni
        '
        Me.pnlDockUbicazioni.Controls.Add(Me.btnLockUnlock)
        Me.pnlDockUbicazioni.Controls.Add(Me.btnAlignFREE)
        Me.pnlDockUbicazioni.Controls.Add(Me.btnAlignBOTTOM_TOP)
        Me.pnlDockUbicazioni.Controls.Add(Me.btnAlignTOP_BOTTOM)
        Me.pnlDockUbicazioni.Controls.Add(Me.btnAlignRIGHT_LEFT)
        Me.pnlDockUbicazioni.Controls.Add(Me.btnAlignLEFT_RIGHT)
        Me.pnlDockUbicazioni.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDockUbicazioni.Location = New System.Drawing.Point(0, 44)
        Me.pnlDockUbicazioni.Name = "pnlDockUbicazioni"
        Me.pnlDockUbicazioni.Size = New System.Drawing.Size(338, 47)
        Me.pnlDockUbicazioni.TabIndex = 5
        '
        'btnLockUnlock
        '
        Me.btnLockUnlock.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLockUnlock.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLockUnlock.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLockUnlock.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLockUnlock.BorderColor = System.Drawing.Color.Silver
        Me.btnLockUnlock.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLockUnlock.BorderRoundRect = 10.0!
        Me.btnLockUnlock.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnLockUnlock.Debug = False
        Me.btnLockUnlock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLockUnlock.ForeColor = System.Drawing.Color.White
        Me.btnLockUnlock.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLockUnlock.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLockUnlock.HotWhenPressed = True
        Me.btnLockUnlock.Image = CType(resources.GetObject("btnLockUnlock.Image"), System.Drawing.Image)
        Me.btnLockUnlock.LastPressed = False
        Me.btnLockUnlock.Location = New System.Drawing.Point(250, 0)
        Me.btnLockUnlock.Name = "btnLockUnlock"
        Me.btnLockUnlock.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLockUnlock.Size = New System.Drawing.Size(88, 47)
        Me.btnLockUnlock.TabIndex = 5
        Me.btnLockUnlock.TranslateObject = False
        Me.btnLockUnlock.UseCompatibleTextRendering = True
        Me.btnLockUnlock.UseVisualStyleBackColor = True
        Me.btnLockUnlock.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnAlignFREE
        '
        Me.btnAlignFREE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAlignFREE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAlignFREE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAlignFREE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAlignFREE.BorderColor = System.Drawing.Color.Silver
        Me.btnAlignFREE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAlignFREE.BorderRoundRect = 10.0!
        Me.btnAlignFREE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnAlignFREE.Debug = False
        Me.btnAlignFREE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAlignFREE.ForeColor = System.Drawing.Color.White
        Me.btnAlignFREE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAlignFREE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAlignFREE.HotWhenPressed = True
        Me.btnAlignFREE.Image = CType(resources.GetObject("btnAlignFREE.Image"), System.Drawing.Image)
        Me.btnAlignFREE.LastPressed = False
        Me.btnAlignFREE.Location = New System.Drawing.Point(200, 0)
        Me.btnAlignFREE.Name = "btnAlignFREE"
        Me.btnAlignFREE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAlignFREE.Size = New System.Drawing.Size(50, 47)
        Me.btnAlignFREE.TabIndex = 4
        Me.btnAlignFREE.TranslateObject = False
        Me.btnAlignFREE.UseCompatibleTextRendering = True
        Me.btnAlignFREE.UseVisualStyleBackColor = True
        Me.btnAlignFREE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnAlignBOTTOM_TOP
        '
        Me.btnAlignBOTTOM_TOP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAlignBOTTOM_TOP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAlignBOTTOM_TOP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAlignBOTTOM_TOP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAlignBOTTOM_TOP.BorderColor = System.Drawing.Color.Silver
        Me.btnAlignBOTTOM_TOP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAlignBOTTOM_TOP.BorderRoundRect = 10.0!
        Me.btnAlignBOTTOM_TOP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnAlignBOTTOM_TOP.Debug = False
        Me.btnAlignBOTTOM_TOP.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAlignBOTTOM_TOP.ForeColor = System.Drawing.Color.White
        Me.btnAlignBOTTOM_TOP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAlignBOTTOM_TOP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAlignBOTTOM_TOP.HotWhenPressed = True
        Me.btnAlignBOTTOM_TOP.Image = CType(resources.GetObject("btnAlignBOTTOM_TOP.Image"), System.Drawing.Image)
        Me.btnAlignBOTTOM_TOP.LastPressed = False
        Me.btnAlignBOTTOM_TOP.Location = New System.Drawing.Point(150, 0)
        Me.btnAlignBOTTOM_TOP.Name = "btnAlignBOTTOM_TOP"
        Me.btnAlignBOTTOM_TOP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAlignBOTTOM_TOP.Size = New System.Drawing.Size(50, 47)
        Me.btnAlignBOTTOM_TOP.TabIndex = 3
        Me.btnAlignBOTTOM_TOP.TranslateObject = False
        Me.btnAlignBOTTOM_TOP.UseCompatibleTextRendering = True
        Me.btnAlignBOTTOM_TOP.UseVisualStyleBackColor = True
        Me.btnAlignBOTTOM_TOP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnAlignTOP_BOTTOM
        '
        Me.btnAlignTOP_BOTTOM.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAlignTOP_BOTTOM.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAlignTOP_BOTTOM.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAlignTOP_BOTTOM.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAlignTOP_BOTTOM.BorderColor = System.Drawing.Color.Silver
        Me.btnAlignTOP_BOTTOM.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAlignTOP_BOTTOM.BorderRoundRect = 10.0!
        Me.btnAlignTOP_BOTTOM.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnAlignTOP_BOTTOM.Debug = False
        Me.btnAlignTOP_BOTTOM.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAlignTOP_BOTTOM.ForeColor = System.Drawing.Color.White
        Me.btnAlignTOP_BOTTOM.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAlignTOP_BOTTOM.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAlignTOP_BOTTOM.HotWhenPressed = True
        Me.btnAlignTOP_BOTTOM.Image = CType(resources.GetObject("btnAlignTOP_BOTTOM.Image"), System.Drawing.Image)
        Me.btnAlignTOP_BOTTOM.LastPressed = False
        Me.btnAlignTOP_BOTTOM.Location = New System.Drawing.Point(100, 0)
        Me.btnAlignTOP_BOTTOM.Name = "btnAlignTOP_BOTTOM"
        Me.btnAlignTOP_BOTTOM.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAlignTOP_BOTTOM.Size = New System.Drawing.Size(50, 47)
        Me.btnAlignTOP_BOTTOM.TabIndex = 2
        Me.btnAlignTOP_BOTTOM.TranslateObject = False
        Me.btnAlignTOP_BOTTOM.UseCompatibleTextRendering = True
        Me.btnAlignTOP_BOTTOM.UseVisualStyleBackColor = True
        Me.btnAlignTOP_BOTTOM.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnAlignRIGHT_LEFT
        '
        Me.btnAlignRIGHT_LEFT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAlignRIGHT_LEFT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAlignRIGHT_LEFT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAlignRIGHT_LEFT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAlignRIGHT_LEFT.BorderColor = System.Drawing.Color.Silver
        Me.btnAlignRIGHT_LEFT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAlignRIGHT_LEFT.BorderRoundRect = 10.0!
        Me.btnAlignRIGHT_LEFT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnAlignRIGHT_LEFT.Debug = False
        Me.btnAlignRIGHT_LEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAlignRIGHT_LEFT.ForeColor = System.Drawing.Color.White
        Me.btnAlignRIGHT_LEFT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAlignRIGHT_LEFT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAlignRIGHT_LEFT.HotWhenPressed = True
        Me.btnAlignRIGHT_LEFT.Image = CType(resources.GetObject("btnAlignRIGHT_LEFT.Image"), System.Drawing.Image)
        Me.btnAlignRIGHT_LEFT.LastPressed = False
        Me.btnAlignRIGHT_LEFT.Location = New System.Drawing.Point(50, 0)
        Me.btnAlignRIGHT_LEFT.Name = "btnAlignRIGHT_LEFT"
        Me.btnAlignRIGHT_LEFT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAlignRIGHT_LEFT.Size = New System.Drawing.Size(50, 47)
        Me.btnAlignRIGHT_LEFT.TabIndex = 1
        Me.btnAlignRIGHT_LEFT.TranslateObject = False
        Me.btnAlignRIGHT_LEFT.UseCompatibleTextRendering = True
        Me.btnAlignRIGHT_LEFT.UseVisualStyleBackColor = True
        Me.btnAlignRIGHT_LEFT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnAlignLEFT_RIGHT
        '
        Me.btnAlignLEFT_RIGHT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAlignLEFT_RIGHT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAlignLEFT_RIGHT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAlignLEFT_RIGHT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAlignLEFT_RIGHT.BorderColor = System.Drawing.Color.Silver
        Me.btnAlignLEFT_RIGHT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAlignLEFT_RIGHT.BorderRoundRect = 10.0!
        Me.btnAlignLEFT_RIGHT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnAlignLEFT_RIGHT.Debug = False
        Me.btnAlignLEFT_RIGHT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAlignLEFT_RIGHT.ForeColor = System.Drawing.Color.White
        Me.btnAlignLEFT_RIGHT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAlignLEFT_RIGHT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAlignLEFT_RIGHT.HotWhenPressed = True
        Me.btnAlignLEFT_RIGHT.Image = CType(resources.GetObject("btnAlignLEFT_RIGHT.Image"), System.Drawing.Image)
        Me.btnAlignLEFT_RIGHT.LastPressed = False
        Me.btnAlignLEFT_RIGHT.Location = New System.Drawing.Point(0, 0)
        Me.btnAlignLEFT_RIGHT.Name = "btnAlignLEFT_RIGHT"
        Me.btnAlignLEFT_RIGHT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAlignLEFT_RIGHT.Size = New System.Drawing.Size(50, 47)
        Me.btnAlignLEFT_RIGHT.TabIndex = 0
        Me.btnAlignLEFT_RIGHT.TranslateObject = False
        Me.btnAlignLEFT_RIGHT.UseCompatibleTextRendering = True
        Me.btnAlignLEFT_RIGHT.UseVisualStyleBackColor = True
        Me.btnAlignLEFT_RIGHT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'lblTitleLayoput
        '
        Me.lblTitleLayoput.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleLayoput.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTitleLayoput.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleLayoput.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleLayoput.Location = New System.Drawing.Point(0, 24)
        Me.lblTitleLayoput.Name = "lblTitleLayoput"
        Me.lblTitleLayoput.Size = New System.Drawing.Size(338, 20)
        Me.lblTitleLayoput.TabIndex = 5
        Me.lblTitleLayoput.Text = "Disposizione oggetti"
        Me.lblTitleLayoput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.Silver
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(923, 3)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(90, 91)
        Me.btnSAVE.TabIndex = 6
        Me.btnSAVE.Text = "Salva"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnOPEN
        '
        Me.btnOPEN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOPEN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOPEN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOPEN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOPEN.BorderColor = System.Drawing.Color.Silver
        Me.btnOPEN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOPEN.BorderRoundRect = 10.0!
        Me.btnOPEN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnOPEN.Debug = False
        Me.btnOPEN.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOPEN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOPEN.ForeColor = System.Drawing.Color.White
        Me.btnOPEN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOPEN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOPEN.HotWhenPressed = True
        Me.btnOPEN.Image = CType(resources.GetObject("btnOPEN.Image"), System.Drawing.Image)
        Me.btnOPEN.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOPEN.LastPressed = False
        Me.btnOPEN.Location = New System.Drawing.Point(495, 3)
        Me.btnOPEN.Name = "btnOPEN"
        Me.btnOPEN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOPEN.Size = New System.Drawing.Size(90, 91)
        Me.btnOPEN.TabIndex = 2
        Me.btnOPEN.Text = "Apri"
        Me.btnOPEN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOPEN.TranslateObject = False
        Me.btnOPEN.UseCompatibleTextRendering = True
        Me.btnOPEN.UseVisualStyleBackColor = True
        Me.btnOPEN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnRinomina
        '
        Me.btnRinomina.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRinomina.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRinomina.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRinomina.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRinomina.BorderColor = System.Drawing.Color.Silver
        Me.btnRinomina.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRinomina.BorderRoundRect = 10.0!
        Me.btnRinomina.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnRinomina.Debug = False
        Me.btnRinomina.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRinomina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRinomina.ForeColor = System.Drawing.Color.White
        Me.btnRinomina.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRinomina.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRinomina.HotWhenPressed = True
        Me.btnRinomina.Image = CType(resources.GetObject("btnRinomina.Image"), System.Drawing.Image)
        Me.btnRinomina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRinomina.LastPressed = False
        Me.btnRinomina.Location = New System.Drawing.Point(405, 3)
        Me.btnRinomina.Name = "btnRinomina"
        Me.btnRinomina.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRinomina.Size = New System.Drawing.Size(90, 91)
        Me.btnRinomina.TabIndex = 7
        Me.btnRinomina.Text = "Rinomina"
        Me.btnRinomina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRinomina.TranslateObject = False
        Me.btnRinomina.UseCompatibleTextRendering = True
        Me.btnRinomina.UseVisualStyleBackColor = True
        Me.btnRinomina.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnDEL
        '
        Me.btnDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDEL.BorderColor = System.Drawing.Color.Silver
        Me.btnDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDEL.BorderRoundRect = 10.0!
        Me.btnDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnDEL.Debug = False
        Me.btnDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDEL.ForeColor = System.Drawing.Color.White
        Me.btnDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDEL.HotWhenPressed = True
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDEL.LastPressed = False
        Me.btnDEL.Location = New System.Drawing.Point(315, 3)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDEL.Size = New System.Drawing.Size(90, 91)
        Me.btnDEL.TabIndex = 1
        Me.btnDEL.Text = "Elimina"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.TranslateObject = False
        Me.btnDEL.UseCompatibleTextRendering = True
        Me.btnDEL.UseVisualStyleBackColor = True
        Me.btnDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnADD
        '
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnADD.BorderColor = System.Drawing.Color.Silver
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnADD.Debug = False
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(225, 3)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(90, 91)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "Aggiungi"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.Silver
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ThinRoundSquare
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(90, 91)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorGradientFillAndBorder
        '
        'pnlScrollChild
        '
        Me.pnlScrollChild.Controls.Add(Me.pnlFlowChild)
        Me.pnlScrollChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollChild.Location = New System.Drawing.Point(0, 97)
        Me.pnlScrollChild.Name = "pnlScrollChild"
        Me.pnlScrollChild.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlScrollChild.Size = New System.Drawing.Size(1016, 630)
        Me.pnlScrollChild.TabIndex = 2
        '
        'pnlFlowChild
        '
        Me.pnlFlowChild.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlFlowChild.Blocked = False
        Me.pnlFlowChild.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlFlowChild.GridSize = 10.0!
        Me.pnlFlowChild.IsFlow = True
        Me.pnlFlowChild.Location = New System.Drawing.Point(0, 0)
        Me.pnlFlowChild.MinimumSize = New System.Drawing.Size(100, 100)
        Me.pnlFlowChild.Name = "pnlFlowChild"
        Me.pnlFlowChild.SelectedControls = CType(resources.GetObject("pnlFlowChild.SelectedControls"), Microsoft.VisualBasic.Collection)
        Me.pnlFlowChild.Size = New System.Drawing.Size(100, 100)
        Me.pnlFlowChild.TabIndex = 0
        '
        'TrackBarGridSize
        '
        Me.TrackBarGridSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBarGridSize.Location = New System.Drawing.Point(89, 0)
        Me.TrackBarGridSize.Maximum = 200
        Me.TrackBarGridSize.Name = "TrackBarGridSize"
        Me.TrackBarGridSize.Size = New System.Drawing.Size(249, 24)
        Me.TrackBarGridSize.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TrackBarGridSize)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(338, 24)
        Me.Panel1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 24)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Griglia"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmUbicazione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1016, 760)
        Me.Controls.Add(Me.pnlChildMAIN)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmUbicazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Gestione Ubicazioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlChildMAIN, 0)
        Me.pnlChildMAIN.ResumeLayout(False)
        Me.pnlChildTop.ResumeLayout(False)
        Me.pnlLayout.ResumeLayout(False)
        Me.pnlDockUbicazioni.ResumeLayout(False)
        Me.pnlScrollChild.ResumeLayout(False)
        CType(Me.TrackBarGridSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlChildMAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlChildTop As System.Windows.Forms.Panel
    Friend WithEvents btnDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOPEN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlLayout As System.Windows.Forms.Panel
    Friend WithEvents btnAlignLEFT_RIGHT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAlignFREE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAlignBOTTOM_TOP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAlignTOP_BOTTOM As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAlignRIGHT_LEFT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnBack As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRinomina As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTitleLayoput As System.Windows.Forms.Label
    Friend WithEvents pnlDockUbicazioni As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollChild As ClassiGestionePosti.clsPanelMainContainerUbicazioni
    Friend WithEvents pnlFlowChild As ClassiGestionePosti.clsPanelContainerUbicazioni
    Friend WithEvents btnLockUnlock As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TrackBarGridSize As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
