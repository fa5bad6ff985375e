Partial Class usrTastiera
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrTastiera))
        Me.panelTOP = New System.Windows.Forms.Panel()
        Me.pnlMenuEditTastiera = New System.Windows.Forms.Panel()
        Me.PanelSetGrid = New System.Windows.Forms.Panel()
        Me.pnlPalette = New System.Windows.Forms.Panel()
        Me.pnlPaletteColors = New System.Windows.Forms.Panel()
        Me.pnlPaletteGetColor = New System.Windows.Forms.Panel()
        Me.pnlPaletteWEB = New System.Windows.Forms.Panel()
        Me.pnlPalettePERS = New System.Windows.Forms.Panel()
        Me.pnlPaletteType = New System.Windows.Forms.Panel()
        Me.btnPaletteWEB = New ClassiInterfaccia.clsBoxButton()
        Me.btnPalettePERSONALIZZATO = New ClassiInterfaccia.clsBoxButton()
        Me.pnlPaletteLEFT = New System.Windows.Forms.Panel()
        Me.pnlPaletteForeBack = New System.Windows.Forms.Panel()
        Me.chkPaletteBACK = New ClassiInterfaccia.clsBoxCheckBox()
        Me.chkPaletteFORE = New ClassiInterfaccia.clsBoxCheckBox()
        Me.pnlSampleButton = New System.Windows.Forms.Panel()
        Me.btnSampleNode = New ClassiArticolo.clsButtonNode()
        Me.btnCountDD = New ClassiInterfaccia.clsBoxButton()
        Me.btnClosePalette = New ClassiInterfaccia.clsBoxButton()
        Me.lblNomeArticolo = New ClassiInterfaccia.clsLabel()
        Me.PanelMnu = New System.Windows.Forms.Panel()
        Me.btnSaveTastiera = New ClassiInterfaccia.clsBoxButton()
        Me.btnSelectAll = New ClassiInterfaccia.clsBoxButton()
        Me.btnBrush = New ClassiInterfaccia.clsBoxButton()
        Me.btnDefVideo = New ClassiInterfaccia.clsBoxButton()
        Me.btnProperty = New ClassiInterfaccia.clsBoxButton()
        Me.ImageListSUBMENU = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDelete = New ClassiInterfaccia.clsBoxButton()
        Me.btnMenuEnter = New ClassiInterfaccia.clsBoxButton()
        Me.btnMenuBack = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewButton = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.TrackBarTas = New System.Windows.Forms.TrackBar()
        Me.lblTrackGrids = New ClassiInterfaccia.clsLabel()
        Me.SplitterFrameTOP = New ClassiInterfaccia.SplitterFrame()
        Me.pnlMenuFIX = New System.Windows.Forms.Panel()
        Me.lblNomeCategoria = New ClassiInterfaccia.clsLabel()
        Me.PanelFixMenuBOTTOM = New System.Windows.Forms.Panel()
        Me.btnFixMenuEDT = New ClassiInterfaccia.clsBoxButton()
        Me.btnFixMenuDEL = New ClassiInterfaccia.clsBoxButton()
        Me.TrackBarFix = New System.Windows.Forms.TrackBar()
        Me.lblCategoria = New ClassiInterfaccia.clsLabel()
        Me.pnlContainerTastiera = New System.Windows.Forms.Panel()
        Me.pnlContainScrollTastiera = New System.Windows.Forms.Panel()
        Me.pnlTastieraResizeGrid = New DralaVex.clsPanelTastiera()
        Me.pnlTastiera = New DralaVex.clsPanelTastiera()
        Me.splitterTastiFissi = New ClassiInterfaccia.SplitterFrame()
        Me.pnlContainScrollTastieraFIX = New System.Windows.Forms.Panel()
        Me.pnlTastieraResizeGridFix = New DralaVex.clsPanelTastiera()
        Me.pnlFixTastiera = New DralaVex.clsPanelTastiera()
        Me.ToolTipButtons = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.panelTOP.SuspendLayout()
        Me.pnlMenuEditTastiera.SuspendLayout()
        Me.PanelSetGrid.SuspendLayout()
        Me.pnlPalette.SuspendLayout()
        Me.pnlPaletteColors.SuspendLayout()
        Me.pnlPaletteGetColor.SuspendLayout()
        Me.pnlPaletteType.SuspendLayout()
        Me.pnlPaletteLEFT.SuspendLayout()
        Me.pnlPaletteForeBack.SuspendLayout()
        Me.pnlSampleButton.SuspendLayout()
        Me.PanelMnu.SuspendLayout()
        CType(Me.TrackBarTas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenuFIX.SuspendLayout()
        Me.PanelFixMenuBOTTOM.SuspendLayout()
        CType(Me.TrackBarFix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContainerTastiera.SuspendLayout()
        Me.pnlContainScrollTastiera.SuspendLayout()
        Me.pnlContainScrollTastieraFIX.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelTOP
        '
        Me.panelTOP.Controls.Add(Me.pnlMenuEditTastiera)
        Me.panelTOP.Controls.Add(Me.SplitterFrameTOP)
        Me.panelTOP.Controls.Add(Me.pnlMenuFIX)
        Me.panelTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTOP.Location = New System.Drawing.Point(0, 0)
        Me.panelTOP.Name = "panelTOP"
        Me.panelTOP.Padding = New System.Windows.Forms.Padding(2)
        Me.panelTOP.Size = New System.Drawing.Size(1031, 149)
        Me.panelTOP.TabIndex = 0
        '
        'pnlMenuEditTastiera
        '
        Me.pnlMenuEditTastiera.BackColor = System.Drawing.Color.Teal
        Me.pnlMenuEditTastiera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMenuEditTastiera.Controls.Add(Me.PanelSetGrid)
        Me.pnlMenuEditTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuEditTastiera.Location = New System.Drawing.Point(209, 2)
        Me.pnlMenuEditTastiera.Name = "pnlMenuEditTastiera"
        Me.pnlMenuEditTastiera.Size = New System.Drawing.Size(820, 145)
        Me.pnlMenuEditTastiera.TabIndex = 1
        '
        'PanelSetGrid
        '
        Me.PanelSetGrid.BackColor = System.Drawing.Color.Black
        Me.PanelSetGrid.Controls.Add(Me.pnlPalette)
        Me.PanelSetGrid.Controls.Add(Me.lblNomeArticolo)
        Me.PanelSetGrid.Controls.Add(Me.PanelMnu)
        Me.PanelSetGrid.Controls.Add(Me.TrackBarTas)
        Me.PanelSetGrid.Controls.Add(Me.lblTrackGrids)
        Me.PanelSetGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSetGrid.Location = New System.Drawing.Point(0, 0)
        Me.PanelSetGrid.Name = "PanelSetGrid"
        Me.PanelSetGrid.Size = New System.Drawing.Size(818, 143)
        Me.PanelSetGrid.TabIndex = 10
        '
        'pnlPalette
        '
        Me.pnlPalette.Controls.Add(Me.pnlPaletteColors)
        Me.pnlPalette.Controls.Add(Me.pnlPaletteLEFT)
        Me.pnlPalette.Location = New System.Drawing.Point(17, -4)
        Me.pnlPalette.Name = "pnlPalette"
        Me.pnlPalette.Size = New System.Drawing.Size(42, 29)
        Me.pnlPalette.TabIndex = 15
        '
        'pnlPaletteColors
        '
        Me.pnlPaletteColors.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPaletteColors.Controls.Add(Me.pnlPaletteGetColor)
        Me.pnlPaletteColors.Controls.Add(Me.pnlPaletteType)
        Me.pnlPaletteColors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPaletteColors.Location = New System.Drawing.Point(357, 0)
        Me.pnlPaletteColors.Name = "pnlPaletteColors"
        Me.pnlPaletteColors.Size = New System.Drawing.Size(0, 29)
        Me.pnlPaletteColors.TabIndex = 18
        '
        'pnlPaletteGetColor
        '
        Me.pnlPaletteGetColor.Controls.Add(Me.pnlPaletteWEB)
        Me.pnlPaletteGetColor.Controls.Add(Me.pnlPalettePERS)
        Me.pnlPaletteGetColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPaletteGetColor.Location = New System.Drawing.Point(88, 0)
        Me.pnlPaletteGetColor.Name = "pnlPaletteGetColor"
        Me.pnlPaletteGetColor.Size = New System.Drawing.Size(0, 29)
        Me.pnlPaletteGetColor.TabIndex = 19
        '
        'pnlPaletteWEB
        '
        Me.pnlPaletteWEB.AutoScroll = True
        Me.pnlPaletteWEB.BackColor = System.Drawing.Color.Red
        Me.pnlPaletteWEB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlPaletteWEB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPaletteWEB.Location = New System.Drawing.Point(0, 49)
        Me.pnlPaletteWEB.Name = "pnlPaletteWEB"
        Me.pnlPaletteWEB.Size = New System.Drawing.Size(0, 0)
        Me.pnlPaletteWEB.TabIndex = 1
        Me.pnlPaletteWEB.Visible = False
        '
        'pnlPalettePERS
        '
        Me.pnlPalettePERS.AutoScroll = True
        Me.pnlPalettePERS.BackColor = System.Drawing.Color.Transparent
        Me.pnlPalettePERS.BackgroundImage = CType(resources.GetObject("pnlPalettePERS.BackgroundImage"), System.Drawing.Image)
        Me.pnlPalettePERS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlPalettePERS.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pnlPalettePERS.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPalettePERS.Location = New System.Drawing.Point(0, 0)
        Me.pnlPalettePERS.Name = "pnlPalettePERS"
        Me.pnlPalettePERS.Size = New System.Drawing.Size(0, 49)
        Me.pnlPalettePERS.TabIndex = 0
        '
        'pnlPaletteType
        '
        Me.pnlPaletteType.Controls.Add(Me.btnPaletteWEB)
        Me.pnlPaletteType.Controls.Add(Me.btnPalettePERSONALIZZATO)
        Me.pnlPaletteType.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPaletteType.Location = New System.Drawing.Point(0, 0)
        Me.pnlPaletteType.Name = "pnlPaletteType"
        Me.pnlPaletteType.Size = New System.Drawing.Size(88, 29)
        Me.pnlPaletteType.TabIndex = 18
        '
        'btnPaletteWEB
        '
        Me.btnPaletteWEB.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnPaletteWEB.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnPaletteWEB.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnPaletteWEB.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnPaletteWEB.BorderColor = System.Drawing.Color.DimGray
        Me.btnPaletteWEB.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnPaletteWEB.BorderRoundRect = 10.0!
        Me.btnPaletteWEB.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPaletteWEB.Debug = False
        Me.btnPaletteWEB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPaletteWEB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPaletteWEB.ForeColor = System.Drawing.Color.White
        Me.btnPaletteWEB.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPaletteWEB.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPaletteWEB.HotWhenPressed = True
        Me.btnPaletteWEB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPaletteWEB.LastPressed = False
        Me.btnPaletteWEB.Location = New System.Drawing.Point(0, 49)
        Me.btnPaletteWEB.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPaletteWEB.Name = "btnPaletteWEB"
        Me.btnPaletteWEB.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPaletteWEB.Size = New System.Drawing.Size(88, 0)
        Me.btnPaletteWEB.TabIndex = 18
        Me.btnPaletteWEB.Tag = "Standard"
        Me.btnPaletteWEB.Text = "Standard"
        Me.btnPaletteWEB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnPaletteWEB.TranslateObject = True
        Me.btnPaletteWEB.UseCompatibleTextRendering = True
        Me.btnPaletteWEB.UseVisualStyleBackColor = True
        Me.btnPaletteWEB.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnPalettePERSONALIZZATO
        '
        Me.btnPalettePERSONALIZZATO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnPalettePERSONALIZZATO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnPalettePERSONALIZZATO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnPalettePERSONALIZZATO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnPalettePERSONALIZZATO.BorderColor = System.Drawing.Color.DimGray
        Me.btnPalettePERSONALIZZATO.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnPalettePERSONALIZZATO.BorderRoundRect = 10.0!
        Me.btnPalettePERSONALIZZATO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPalettePERSONALIZZATO.Debug = False
        Me.btnPalettePERSONALIZZATO.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPalettePERSONALIZZATO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPalettePERSONALIZZATO.ForeColor = System.Drawing.Color.White
        Me.btnPalettePERSONALIZZATO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPalettePERSONALIZZATO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPalettePERSONALIZZATO.HotWhenPressed = True
        Me.btnPalettePERSONALIZZATO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPalettePERSONALIZZATO.LastPressed = False
        Me.btnPalettePERSONALIZZATO.Location = New System.Drawing.Point(0, 0)
        Me.btnPalettePERSONALIZZATO.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPalettePERSONALIZZATO.Name = "btnPalettePERSONALIZZATO"
        Me.btnPalettePERSONALIZZATO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPalettePERSONALIZZATO.Size = New System.Drawing.Size(88, 49)
        Me.btnPalettePERSONALIZZATO.TabIndex = 16
        Me.btnPalettePERSONALIZZATO.Tag = "Personalizzato"
        Me.btnPalettePERSONALIZZATO.Text = "Personalizzato"
        Me.btnPalettePERSONALIZZATO.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnPalettePERSONALIZZATO.TranslateObject = True
        Me.btnPalettePERSONALIZZATO.UseCompatibleTextRendering = True
        Me.btnPalettePERSONALIZZATO.UseVisualStyleBackColor = True
        Me.btnPalettePERSONALIZZATO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'pnlPaletteLEFT
        '
        Me.pnlPaletteLEFT.Controls.Add(Me.pnlPaletteForeBack)
        Me.pnlPaletteLEFT.Controls.Add(Me.pnlSampleButton)
        Me.pnlPaletteLEFT.Controls.Add(Me.btnCountDD)
        Me.pnlPaletteLEFT.Controls.Add(Me.btnClosePalette)
        Me.pnlPaletteLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPaletteLEFT.Location = New System.Drawing.Point(0, 0)
        Me.pnlPaletteLEFT.MinimumSize = New System.Drawing.Size(357, 122)
        Me.pnlPaletteLEFT.Name = "pnlPaletteLEFT"
        Me.pnlPaletteLEFT.Size = New System.Drawing.Size(357, 122)
        Me.pnlPaletteLEFT.TabIndex = 17
        '
        'pnlPaletteForeBack
        '
        Me.pnlPaletteForeBack.Controls.Add(Me.chkPaletteBACK)
        Me.pnlPaletteForeBack.Controls.Add(Me.chkPaletteFORE)
        Me.pnlPaletteForeBack.Location = New System.Drawing.Point(94, 0)
        Me.pnlPaletteForeBack.MinimumSize = New System.Drawing.Size(141, 122)
        Me.pnlPaletteForeBack.Name = "pnlPaletteForeBack"
        Me.pnlPaletteForeBack.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlPaletteForeBack.Size = New System.Drawing.Size(141, 122)
        Me.pnlPaletteForeBack.TabIndex = 17
        '
        'chkPaletteBACK
        '
        Me.chkPaletteBACK.BorderColor = System.Drawing.Color.Silver
        Me.chkPaletteBACK.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.chkPaletteBACK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rectangle
        Me.chkPaletteBACK.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkPaletteBACK.Checked = False
        Me.chkPaletteBACK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkPaletteBACK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPaletteBACK.Location = New System.Drawing.Point(2, 61)
        Me.chkPaletteBACK.Name = "chkPaletteBACK"
        Me.chkPaletteBACK.Size = New System.Drawing.Size(137, 59)
        Me.chkPaletteBACK.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkPaletteBACK.TabIndex = 1
        Me.chkPaletteBACK.Text = "Colore dello SFONDO"
        Me.chkPaletteBACK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkPaletteBACK.UseVisualStyleBackColor = True
        '
        'chkPaletteFORE
        '
        Me.chkPaletteFORE.BorderColor = System.Drawing.Color.Silver
        Me.chkPaletteFORE.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.chkPaletteFORE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rectangle
        Me.chkPaletteFORE.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkPaletteFORE.Checked = False
        Me.chkPaletteFORE.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkPaletteFORE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPaletteFORE.Location = New System.Drawing.Point(2, 2)
        Me.chkPaletteFORE.Name = "chkPaletteFORE"
        Me.chkPaletteFORE.Size = New System.Drawing.Size(137, 59)
        Me.chkPaletteFORE.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkPaletteFORE.TabIndex = 0
        Me.chkPaletteFORE.Text = "Colore del TESTO"
        Me.chkPaletteFORE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkPaletteFORE.UseVisualStyleBackColor = True
        '
        'pnlSampleButton
        '
        Me.pnlSampleButton.Controls.Add(Me.btnSampleNode)
        Me.pnlSampleButton.Location = New System.Drawing.Point(235, 0)
        Me.pnlSampleButton.MinimumSize = New System.Drawing.Size(122, 122)
        Me.pnlSampleButton.Name = "pnlSampleButton"
        Me.pnlSampleButton.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSampleButton.Size = New System.Drawing.Size(122, 122)
        Me.pnlSampleButton.TabIndex = 2
        '
        'btnSampleNode
        '
        Me.btnSampleNode.AllowDrop = True
        Me.btnSampleNode.BackColor = System.Drawing.SystemColors.Control
        Me.btnSampleNode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSampleNode.DragEnterNodes = False
        Me.btnSampleNode.Enabled = False
        Me.btnSampleNode.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.btnSampleNode.Freezed = False
        Me.btnSampleNode.GridWidth = 0.0!
        Me.btnSampleNode.ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg
        Me.btnSampleNode.LastSelected = False
        Me.btnSampleNode.LoadingChild = False
        Me.btnSampleNode.Location = New System.Drawing.Point(2, 2)
        Me.btnSampleNode.MinimumSize = New System.Drawing.Size(40, 40)
        Me.btnSampleNode.MultiSelected = False
        Me.btnSampleNode.Name = "btnSampleNode"
        Me.btnSampleNode.Node = Nothing
        Me.btnSampleNode.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.btnSampleNode.Size = New System.Drawing.Size(118, 118)
        Me.btnSampleNode.TabIndex = 2
        Me.btnSampleNode.UseCompatibleTextRendering = True
        Me.btnSampleNode.UseVisualStyleBackColor = True
        Me.btnSampleNode.ViewImageSize = New System.Drawing.Size(0, 0)
        '
        'btnCountDD
        '
        Me.btnCountDD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnCountDD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnCountDD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(2, 2, 2)
        Me.btnCountDD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(10, 10, 10)
        Me.btnCountDD.BorderColor = System.Drawing.Color.DimGray
        Me.btnCountDD.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnCountDD.BorderRoundRect = 10.0!
        Me.btnCountDD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCountDD.Debug = False
        Me.btnCountDD.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCountDD.ForeColor = System.Drawing.Color.White
        Me.btnCountDD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCountDD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCountDD.HotWhenPressed = True
        Me.btnCountDD.Image = CType(resources.GetObject("btnCountDD.Image"), System.Drawing.Image)
        Me.btnCountDD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCountDD.LastPressed = False
        Me.btnCountDD.Location = New System.Drawing.Point(15, 37)
        Me.btnCountDD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCountDD.Name = "btnCountDD"
        Me.btnCountDD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCountDD.Size = New System.Drawing.Size(65, 47)
        Me.btnCountDD.TabIndex = 18
        Me.btnCountDD.Text = "100  di  100"
        Me.btnCountDD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCountDD.TranslateObject = False
        Me.btnCountDD.UseCompatibleTextRendering = True
        Me.btnCountDD.UseVisualStyleBackColor = True
        Me.btnCountDD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnClosePalette
        '
        Me.btnClosePalette.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnClosePalette.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnClosePalette.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnClosePalette.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnClosePalette.BorderColor = System.Drawing.Color.DimGray
        Me.btnClosePalette.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnClosePalette.BorderRoundRect = 10.0!
        Me.btnClosePalette.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnClosePalette.Debug = False
        Me.btnClosePalette.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClosePalette.ForeColor = System.Drawing.Color.White
        Me.btnClosePalette.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClosePalette.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClosePalette.HotWhenPressed = True
        Me.btnClosePalette.Image = CType(resources.GetObject("btnClosePalette.Image"), System.Drawing.Image)
        Me.btnClosePalette.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClosePalette.LastPressed = False
        Me.btnClosePalette.Location = New System.Drawing.Point(0, 0)
        Me.btnClosePalette.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClosePalette.Name = "btnClosePalette"
        Me.btnClosePalette.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClosePalette.Size = New System.Drawing.Size(94, 122)
        Me.btnClosePalette.TabIndex = 15
        Me.btnClosePalette.Tag = "Chiudi"
        Me.btnClosePalette.Text = "Chiudi Tavolozza"
        Me.btnClosePalette.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClosePalette.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnClosePalette.TranslateObject = True
        Me.btnClosePalette.UseCompatibleTextRendering = True
        Me.btnClosePalette.UseVisualStyleBackColor = True
        Me.btnClosePalette.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'lblNomeArticolo
        '
        Me.lblNomeArticolo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNomeArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNomeArticolo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblNomeArticolo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNomeArticolo.Location = New System.Drawing.Point(0, 118)
        Me.lblNomeArticolo.Name = "lblNomeArticolo"
        Me.lblNomeArticolo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNomeArticolo.Size = New System.Drawing.Size(818, 25)
        Me.lblNomeArticolo.TabIndex = 14
        Me.lblNomeArticolo.Text = "..."
        Me.lblNomeArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNomeArticolo.TranslateObject = False
        '
        'PanelMnu
        '
        Me.PanelMnu.Controls.Add(Me.btnSaveTastiera)
        Me.PanelMnu.Controls.Add(Me.btnSelectAll)
        Me.PanelMnu.Controls.Add(Me.btnBrush)
        Me.PanelMnu.Controls.Add(Me.btnDefVideo)
        Me.PanelMnu.Controls.Add(Me.btnProperty)
        Me.PanelMnu.Controls.Add(Me.btnDelete)
        Me.PanelMnu.Controls.Add(Me.btnMenuEnter)
        Me.PanelMnu.Controls.Add(Me.btnMenuBack)
        Me.PanelMnu.Controls.Add(Me.btnNewButton)
        Me.PanelMnu.Controls.Add(Me.btnExit)
        Me.PanelMnu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMnu.Location = New System.Drawing.Point(0, 51)
        Me.PanelMnu.Name = "PanelMnu"
        Me.PanelMnu.Size = New System.Drawing.Size(818, 67)
        Me.PanelMnu.TabIndex = 12
        '
        'btnSaveTastiera
        '
        Me.btnSaveTastiera.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnSaveTastiera.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnSaveTastiera.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnSaveTastiera.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnSaveTastiera.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveTastiera.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnSaveTastiera.BorderRoundRect = 10.0!
        Me.btnSaveTastiera.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSaveTastiera.Debug = False
        Me.btnSaveTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSaveTastiera.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveTastiera.ForeColor = System.Drawing.Color.White
        Me.btnSaveTastiera.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveTastiera.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveTastiera.HotWhenPressed = True
        Me.btnSaveTastiera.Image = CType(resources.GetObject("btnSaveTastiera.Image"), System.Drawing.Image)
        Me.btnSaveTastiera.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveTastiera.LastPressed = False
        Me.btnSaveTastiera.Location = New System.Drawing.Point(630, 0)
        Me.btnSaveTastiera.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveTastiera.Name = "btnSaveTastiera"
        Me.btnSaveTastiera.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveTastiera.Size = New System.Drawing.Size(188, 67)
        Me.btnSaveTastiera.TabIndex = 9
        Me.btnSaveTastiera.Tag = "Salva la tastiera."
        Me.btnSaveTastiera.Text = "Salva"
        Me.btnSaveTastiera.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveTastiera.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSaveTastiera.TranslateObject = True
        Me.btnSaveTastiera.UseCompatibleTextRendering = True
        Me.btnSaveTastiera.UseVisualStyleBackColor = True
        Me.btnSaveTastiera.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnSelectAll
        '
        Me.btnSelectAll.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnSelectAll.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnSelectAll.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnSelectAll.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnSelectAll.BorderColor = System.Drawing.Color.DimGray
        Me.btnSelectAll.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnSelectAll.BorderRoundRect = 10.0!
        Me.btnSelectAll.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSelectAll.Debug = False
        Me.btnSelectAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSelectAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectAll.ForeColor = System.Drawing.Color.White
        Me.btnSelectAll.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSelectAll.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSelectAll.HotWhenPressed = True
        Me.btnSelectAll.Image = CType(resources.GetObject("btnSelectAll.Image"), System.Drawing.Image)
        Me.btnSelectAll.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSelectAll.LastPressed = False
        Me.btnSelectAll.Location = New System.Drawing.Point(560, 0)
        Me.btnSelectAll.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelectAll.Size = New System.Drawing.Size(70, 67)
        Me.btnSelectAll.TabIndex = 18
        Me.btnSelectAll.Tag = "Seleziona tutti i tasti"
        Me.btnSelectAll.Text = "Selez.Tutti"
        Me.btnSelectAll.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSelectAll.TranslateObject = True
        Me.btnSelectAll.UseCompatibleTextRendering = True
        Me.btnSelectAll.UseVisualStyleBackColor = True
        Me.btnSelectAll.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnBrush
        '
        Me.btnBrush.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnBrush.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnBrush.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnBrush.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnBrush.BorderColor = System.Drawing.Color.DimGray
        Me.btnBrush.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnBrush.BorderRoundRect = 10.0!
        Me.btnBrush.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnBrush.Debug = False
        Me.btnBrush.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBrush.Enabled = False
        Me.btnBrush.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrush.ForeColor = System.Drawing.Color.White
        Me.btnBrush.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBrush.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBrush.HotWhenPressed = True
        Me.btnBrush.Image = CType(resources.GetObject("btnBrush.Image"), System.Drawing.Image)
        Me.btnBrush.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnBrush.LastPressed = False
        Me.btnBrush.Location = New System.Drawing.Point(490, 0)
        Me.btnBrush.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBrush.Name = "btnBrush"
        Me.btnBrush.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBrush.Size = New System.Drawing.Size(70, 67)
        Me.btnBrush.TabIndex = 17
        Me.btnBrush.Tag = "Colori"
        Me.btnBrush.Text = "Colori"
        Me.btnBrush.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBrush.TranslateObject = True
        Me.btnBrush.UseCompatibleTextRendering = True
        Me.btnBrush.UseVisualStyleBackColor = True
        Me.btnBrush.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnDefVideo
        '
        Me.btnDefVideo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnDefVideo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnDefVideo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDefVideo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDefVideo.BorderColor = System.Drawing.Color.DimGray
        Me.btnDefVideo.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnDefVideo.BorderRoundRect = 10.0!
        Me.btnDefVideo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnDefVideo.Debug = False
        Me.btnDefVideo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDefVideo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefVideo.ForeColor = System.Drawing.Color.White
        Me.btnDefVideo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDefVideo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDefVideo.HotWhenPressed = True
        Me.btnDefVideo.Image = CType(resources.GetObject("btnDefVideo.Image"), System.Drawing.Image)
        Me.btnDefVideo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDefVideo.LastPressed = False
        Me.btnDefVideo.Location = New System.Drawing.Point(420, 0)
        Me.btnDefVideo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDefVideo.Name = "btnDefVideo"
        Me.btnDefVideo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDefVideo.Size = New System.Drawing.Size(70, 67)
        Me.btnDefVideo.TabIndex = 11
        Me.btnDefVideo.Tag = "Definizione video"
        Me.btnDefVideo.Text = "Def.Video"
        Me.btnDefVideo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDefVideo.TranslateObject = True
        Me.btnDefVideo.UseCompatibleTextRendering = True
        Me.btnDefVideo.UseVisualStyleBackColor = True
        Me.btnDefVideo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnProperty
        '
        Me.btnProperty.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnProperty.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnProperty.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnProperty.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnProperty.BorderColor = System.Drawing.Color.DimGray
        Me.btnProperty.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnProperty.BorderRoundRect = 10.0!
        Me.btnProperty.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnProperty.Debug = False
        Me.btnProperty.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnProperty.Enabled = False
        Me.btnProperty.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProperty.ForeColor = System.Drawing.Color.White
        Me.btnProperty.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnProperty.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnProperty.HotWhenPressed = True
        Me.btnProperty.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnProperty.ImageKey = "cookies_zoom_48_hot.png"
        Me.btnProperty.ImageList = Me.ImageListSUBMENU
        Me.btnProperty.LastPressed = False
        Me.btnProperty.Location = New System.Drawing.Point(350, 0)
        Me.btnProperty.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProperty.Name = "btnProperty"
        Me.btnProperty.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProperty.Size = New System.Drawing.Size(70, 67)
        Me.btnProperty.TabIndex = 8
        Me.btnProperty.Tag = "Visualizza le proprietà del tasto selezionato."
        Me.btnProperty.Text = "Modifica"
        Me.btnProperty.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProperty.TranslateObject = True
        Me.btnProperty.UseCompatibleTextRendering = True
        Me.btnProperty.UseVisualStyleBackColor = True
        Me.btnProperty.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'ImageListSUBMENU
        '
        Me.ImageListSUBMENU.ImageStream = CType(resources.GetObject("ImageListSUBMENU.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSUBMENU.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSUBMENU.Images.SetKeyName(0, "cookies_zoom_48_hot.png")
        Me.ImageListSUBMENU.Images.SetKeyName(1, "book_zoom_48_hot.png")
        Me.ImageListSUBMENU.Images.SetKeyName(2, "erasure_cook.png")
        Me.ImageListSUBMENU.Images.SetKeyName(3, "erasure_book.png")
        '
        'btnDelete
        '
        Me.btnDelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnDelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnDelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDelete.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelete.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnDelete.BorderRoundRect = 10.0!
        Me.btnDelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnDelete.Debug = False
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelete.Enabled = False
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelete.HotWhenPressed = True
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.ImageKey = "erasure_cook.png"
        Me.btnDelete.ImageList = Me.ImageListSUBMENU
        Me.btnDelete.LastPressed = False
        Me.btnDelete.Location = New System.Drawing.Point(280, 0)
        Me.btnDelete.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Size = New System.Drawing.Size(70, 67)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Tag = "Elimina il tasto selezionato."
        Me.btnDelete.Text = "Elimina"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.TranslateObject = True
        Me.btnDelete.UseCompatibleTextRendering = True
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnMenuEnter
        '
        Me.btnMenuEnter.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnMenuEnter.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnMenuEnter.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnMenuEnter.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnMenuEnter.BorderColor = System.Drawing.Color.DimGray
        Me.btnMenuEnter.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnMenuEnter.BorderRoundRect = 10.0!
        Me.btnMenuEnter.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMenuEnter.Debug = False
        Me.btnMenuEnter.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnMenuEnter.Enabled = False
        Me.btnMenuEnter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenuEnter.ForeColor = System.Drawing.Color.White
        Me.btnMenuEnter.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMenuEnter.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMenuEnter.HotWhenPressed = True
        Me.btnMenuEnter.Image = CType(resources.GetObject("btnMenuEnter.Image"), System.Drawing.Image)
        Me.btnMenuEnter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMenuEnter.LastPressed = False
        Me.btnMenuEnter.Location = New System.Drawing.Point(210, 0)
        Me.btnMenuEnter.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMenuEnter.Name = "btnMenuEnter"
        Me.btnMenuEnter.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMenuEnter.Size = New System.Drawing.Size(70, 67)
        Me.btnMenuEnter.TabIndex = 15
        Me.btnMenuEnter.Tag = "Apri Menu"
        Me.btnMenuEnter.Text = "Apri"
        Me.btnMenuEnter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMenuEnter.TranslateObject = True
        Me.btnMenuEnter.UseCompatibleTextRendering = True
        Me.btnMenuEnter.UseVisualStyleBackColor = True
        Me.btnMenuEnter.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnMenuBack
        '
        Me.btnMenuBack.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnMenuBack.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnMenuBack.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnMenuBack.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnMenuBack.BorderColor = System.Drawing.Color.DimGray
        Me.btnMenuBack.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnMenuBack.BorderRoundRect = 10.0!
        Me.btnMenuBack.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMenuBack.Debug = False
        Me.btnMenuBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnMenuBack.Enabled = False
        Me.btnMenuBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenuBack.ForeColor = System.Drawing.Color.White
        Me.btnMenuBack.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMenuBack.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMenuBack.HotWhenPressed = True
        Me.btnMenuBack.Image = CType(resources.GetObject("btnMenuBack.Image"), System.Drawing.Image)
        Me.btnMenuBack.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMenuBack.LastPressed = False
        Me.btnMenuBack.Location = New System.Drawing.Point(140, 0)
        Me.btnMenuBack.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMenuBack.Name = "btnMenuBack"
        Me.btnMenuBack.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMenuBack.Size = New System.Drawing.Size(70, 67)
        Me.btnMenuBack.TabIndex = 16
        Me.btnMenuBack.Tag = "Menu Precedente"
        Me.btnMenuBack.Text = "Prec."
        Me.btnMenuBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMenuBack.TranslateObject = True
        Me.btnMenuBack.UseCompatibleTextRendering = True
        Me.btnMenuBack.UseVisualStyleBackColor = True
        Me.btnMenuBack.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnNewButton
        '
        Me.btnNewButton.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnNewButton.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnNewButton.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnNewButton.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnNewButton.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewButton.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnNewButton.BorderRoundRect = 10.0!
        Me.btnNewButton.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNewButton.Debug = False
        Me.btnNewButton.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNewButton.Enabled = False
        Me.btnNewButton.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewButton.ForeColor = System.Drawing.Color.White
        Me.btnNewButton.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewButton.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewButton.HotWhenPressed = True
        Me.btnNewButton.Image = CType(resources.GetObject("btnNewButton.Image"), System.Drawing.Image)
        Me.btnNewButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewButton.LastPressed = False
        Me.btnNewButton.Location = New System.Drawing.Point(70, 0)
        Me.btnNewButton.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewButton.Name = "btnNewButton"
        Me.btnNewButton.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewButton.Size = New System.Drawing.Size(70, 67)
        Me.btnNewButton.TabIndex = 9
        Me.btnNewButton.Tag = "Aggiunge un nuovo tasto"
        Me.btnNewButton.Text = "Nuovo"
        Me.btnNewButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewButton.TranslateObject = True
        Me.btnNewButton.UseCompatibleTextRendering = True
        Me.btnNewButton.UseVisualStyleBackColor = True
        Me.btnNewButton.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(70, 67)
        Me.btnExit.TabIndex = 14
        Me.btnExit.Tag = "Chiudi"
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'TrackBarTas
        '
        Me.TrackBarTas.AutoSize = False
        Me.TrackBarTas.BackColor = System.Drawing.Color.Black
        Me.TrackBarTas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TrackBarTas.LargeChange = 20
        Me.TrackBarTas.Location = New System.Drawing.Point(0, 25)
        Me.TrackBarTas.Maximum = 4000
        Me.TrackBarTas.Minimum = 40
        Me.TrackBarTas.Name = "TrackBarTas"
        Me.TrackBarTas.Size = New System.Drawing.Size(818, 26)
        Me.TrackBarTas.TabIndex = 11
        Me.TrackBarTas.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTipButtons.SetToolTip(Me.TrackBarTas, "Dimensione griglia articoli")
        Me.TrackBarTas.Value = 40
        '
        'lblTrackGrids
        '
        Me.lblTrackGrids.BackColor = System.Drawing.Color.Transparent
        Me.lblTrackGrids.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTrackGrids.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblTrackGrids.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTrackGrids.Location = New System.Drawing.Point(0, 0)
        Me.lblTrackGrids.Name = "lblTrackGrids"
        Me.lblTrackGrids.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTrackGrids.Size = New System.Drawing.Size(818, 25)
        Me.lblTrackGrids.TabIndex = 13
        Me.lblTrackGrids.Text = "Articoli"
        Me.lblTrackGrids.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTrackGrids.TranslateObject = True
        '
        'SplitterFrameTOP
        '
        Me.SplitterFrameTOP.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Gradient
        Me.SplitterFrameTOP.Enabled = False
        Me.SplitterFrameTOP.Location = New System.Drawing.Point(197, 2)
        Me.SplitterFrameTOP.Name = "SplitterFrameTOP"
        Me.SplitterFrameTOP.Size = New System.Drawing.Size(12, 145)
        Me.SplitterFrameTOP.TabIndex = 12
        Me.SplitterFrameTOP.TabStop = False
        Me.SplitterFrameTOP.TextSplitter = ""
        '
        'pnlMenuFIX
        '
        Me.pnlMenuFIX.BackColor = System.Drawing.Color.Transparent
        Me.pnlMenuFIX.Controls.Add(Me.lblNomeCategoria)
        Me.pnlMenuFIX.Controls.Add(Me.PanelFixMenuBOTTOM)
        Me.pnlMenuFIX.Controls.Add(Me.TrackBarFix)
        Me.pnlMenuFIX.Controls.Add(Me.lblCategoria)
        Me.pnlMenuFIX.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenuFIX.Location = New System.Drawing.Point(2, 2)
        Me.pnlMenuFIX.Name = "pnlMenuFIX"
        Me.pnlMenuFIX.Size = New System.Drawing.Size(195, 145)
        Me.pnlMenuFIX.TabIndex = 0
        '
        'lblNomeCategoria
        '
        Me.lblNomeCategoria.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNomeCategoria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNomeCategoria.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblNomeCategoria.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNomeCategoria.Location = New System.Drawing.Point(0, 118)
        Me.lblNomeCategoria.Name = "lblNomeCategoria"
        Me.lblNomeCategoria.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNomeCategoria.Size = New System.Drawing.Size(195, 27)
        Me.lblNomeCategoria.TabIndex = 17
        Me.lblNomeCategoria.Text = "..."
        Me.lblNomeCategoria.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNomeCategoria.TranslateObject = False
        '
        'PanelFixMenuBOTTOM
        '
        Me.PanelFixMenuBOTTOM.Controls.Add(Me.btnFixMenuEDT)
        Me.PanelFixMenuBOTTOM.Controls.Add(Me.btnFixMenuDEL)
        Me.PanelFixMenuBOTTOM.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFixMenuBOTTOM.Location = New System.Drawing.Point(0, 51)
        Me.PanelFixMenuBOTTOM.Name = "PanelFixMenuBOTTOM"
        Me.PanelFixMenuBOTTOM.Size = New System.Drawing.Size(195, 67)
        Me.PanelFixMenuBOTTOM.TabIndex = 14
        '
        'btnFixMenuEDT
        '
        Me.btnFixMenuEDT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnFixMenuEDT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnFixMenuEDT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFixMenuEDT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFixMenuEDT.BorderColor = System.Drawing.Color.DimGray
        Me.btnFixMenuEDT.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnFixMenuEDT.BorderRoundRect = 10.0!
        Me.btnFixMenuEDT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFixMenuEDT.Debug = False
        Me.btnFixMenuEDT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFixMenuEDT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFixMenuEDT.ForeColor = System.Drawing.Color.White
        Me.btnFixMenuEDT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFixMenuEDT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFixMenuEDT.HotWhenPressed = True
        Me.btnFixMenuEDT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFixMenuEDT.ImageKey = "book_zoom_48_hot.png"
        Me.btnFixMenuEDT.ImageList = Me.ImageListSUBMENU
        Me.btnFixMenuEDT.LastPressed = False
        Me.btnFixMenuEDT.Location = New System.Drawing.Point(96, 0)
        Me.btnFixMenuEDT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFixMenuEDT.Name = "btnFixMenuEDT"
        Me.btnFixMenuEDT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFixMenuEDT.Size = New System.Drawing.Size(97, 67)
        Me.btnFixMenuEDT.TabIndex = 2
        Me.btnFixMenuEDT.Tag = "Modifica il tasto selezionato"
        Me.btnFixMenuEDT.Text = "Modifica Categ."
        Me.btnFixMenuEDT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFixMenuEDT.TranslateObject = True
        Me.btnFixMenuEDT.UseCompatibleTextRendering = True
        Me.btnFixMenuEDT.UseVisualStyleBackColor = True
        Me.btnFixMenuEDT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnFixMenuDEL
        '
        Me.btnFixMenuDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnFixMenuDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnFixMenuDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFixMenuDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFixMenuDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnFixMenuDEL.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnFixMenuDEL.BorderRoundRect = 10.0!
        Me.btnFixMenuDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFixMenuDEL.Debug = False
        Me.btnFixMenuDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFixMenuDEL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFixMenuDEL.ForeColor = System.Drawing.Color.White
        Me.btnFixMenuDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFixMenuDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFixMenuDEL.HotWhenPressed = True
        Me.btnFixMenuDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFixMenuDEL.ImageKey = "erasure_book.png"
        Me.btnFixMenuDEL.ImageList = Me.ImageListSUBMENU
        Me.btnFixMenuDEL.LastPressed = False
        Me.btnFixMenuDEL.Location = New System.Drawing.Point(0, 0)
        Me.btnFixMenuDEL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFixMenuDEL.Name = "btnFixMenuDEL"
        Me.btnFixMenuDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFixMenuDEL.Size = New System.Drawing.Size(96, 67)
        Me.btnFixMenuDEL.TabIndex = 1
        Me.btnFixMenuDEL.Tag = "Elimina il tasto selezionato"
        Me.btnFixMenuDEL.Text = "Elimina Categ."
        Me.btnFixMenuDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFixMenuDEL.TranslateObject = True
        Me.btnFixMenuDEL.UseCompatibleTextRendering = True
        Me.btnFixMenuDEL.UseVisualStyleBackColor = True
        Me.btnFixMenuDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'TrackBarFix
        '
        Me.TrackBarFix.AutoSize = False
        Me.TrackBarFix.BackColor = System.Drawing.Color.Black
        Me.TrackBarFix.Dock = System.Windows.Forms.DockStyle.Top
        Me.TrackBarFix.LargeChange = 20
        Me.TrackBarFix.Location = New System.Drawing.Point(0, 25)
        Me.TrackBarFix.Maximum = 400
        Me.TrackBarFix.Minimum = 40
        Me.TrackBarFix.Name = "TrackBarFix"
        Me.TrackBarFix.Size = New System.Drawing.Size(195, 26)
        Me.TrackBarFix.TabIndex = 13
        Me.TrackBarFix.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTipButtons.SetToolTip(Me.TrackBarFix, "Dimensione griglia Categorie")
        Me.TrackBarFix.Value = 40
        '
        'lblCategoria
        '
        Me.lblCategoria.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCategoria.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblCategoria.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCategoria.Location = New System.Drawing.Point(0, 0)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCategoria.Size = New System.Drawing.Size(195, 25)
        Me.lblCategoria.TabIndex = 16
        Me.lblCategoria.Text = "Categorie"
        Me.lblCategoria.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCategoria.TranslateObject = True
        '
        'pnlContainerTastiera
        '
        Me.pnlContainerTastiera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlContainerTastiera.Controls.Add(Me.pnlContainScrollTastiera)
        Me.pnlContainerTastiera.Controls.Add(Me.splitterTastiFissi)
        Me.pnlContainerTastiera.Controls.Add(Me.pnlContainScrollTastieraFIX)
        Me.pnlContainerTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContainerTastiera.Location = New System.Drawing.Point(0, 149)
        Me.pnlContainerTastiera.Name = "pnlContainerTastiera"
        Me.pnlContainerTastiera.Size = New System.Drawing.Size(1031, 291)
        Me.pnlContainerTastiera.TabIndex = 4
        '
        'pnlContainScrollTastiera
        '
        Me.pnlContainScrollTastiera.AutoScroll = True
        Me.pnlContainScrollTastiera.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlContainScrollTastiera.Controls.Add(Me.pnlTastieraResizeGrid)
        Me.pnlContainScrollTastiera.Controls.Add(Me.pnlTastiera)
        Me.pnlContainScrollTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContainScrollTastiera.Location = New System.Drawing.Point(208, 0)
        Me.pnlContainScrollTastiera.Name = "pnlContainScrollTastiera"
        Me.pnlContainScrollTastiera.Size = New System.Drawing.Size(821, 289)
        Me.pnlContainScrollTastiera.TabIndex = 6
        '
        'pnlTastieraResizeGrid
        '
        Me.pnlTastieraResizeGrid.BackColor = System.Drawing.Color.Transparent
        Me.pnlTastieraResizeGrid.GridColor = System.Drawing.Color.Red
        Me.pnlTastieraResizeGrid.GridSize = 100.0!
        Me.pnlTastieraResizeGrid.GridSizeVisible = 10L
        Me.pnlTastieraResizeGrid.GridVisible = True
        Me.pnlTastieraResizeGrid.LinkedfixedPanel = Nothing
        Me.pnlTastieraResizeGrid.Location = New System.Drawing.Point(231, 57)
        Me.pnlTastieraResizeGrid.MaxRight = 0.0!
        Me.pnlTastieraResizeGrid.Name = "pnlTastieraResizeGrid"
        Me.pnlTastieraResizeGrid.PanelFix = False
        Me.pnlTastieraResizeGrid.Position = New System.Drawing.Point(0, 0)
        Me.pnlTastieraResizeGrid.ResizeToParentOrToClient = False
        Me.pnlTastieraResizeGrid.Size = New System.Drawing.Size(233, 139)
        Me.pnlTastieraResizeGrid.SizeScreen = New System.Drawing.Size(0, 0)
        Me.pnlTastieraResizeGrid.TabIndex = 2
        Me.pnlTastieraResizeGrid.Tag = ""
        Me.pnlTastieraResizeGrid.TextBackGround = ""
        Me.pnlTastieraResizeGrid.Visible = False
        '
        'pnlTastiera
        '
        Me.pnlTastiera.AllowDrop = True
        Me.pnlTastiera.AutoSize = True
        Me.pnlTastiera.BackColor = System.Drawing.Color.Transparent
        Me.pnlTastiera.GridColor = System.Drawing.Color.Gray
        Me.pnlTastiera.GridSize = 10.0!
        Me.pnlTastiera.GridSizeVisible = 10L
        Me.pnlTastiera.GridVisible = False
        Me.pnlTastiera.LinkedfixedPanel = Nothing
        Me.pnlTastiera.Location = New System.Drawing.Point(0, 0)
        Me.pnlTastiera.MaxRight = 0.0!
        Me.pnlTastiera.Name = "pnlTastiera"
        Me.pnlTastiera.PanelFix = False
        Me.pnlTastiera.Position = New System.Drawing.Point(0, 0)
        Me.pnlTastiera.ResizeToParentOrToClient = True
        Me.pnlTastiera.Size = New System.Drawing.Size(111, 108)
        Me.pnlTastiera.SizeScreen = New System.Drawing.Size(0, 0)
        Me.pnlTastiera.TabIndex = 1
        Me.pnlTastiera.Tag = "Fare un click con il tasto Destro del mouse per impostare l'immagine di sfondo"
        Me.pnlTastiera.TextBackGround = ""
        '
        'splitterTastiFissi
        '
        Me.splitterTastiFissi.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Gradient
        Me.splitterTastiFissi.Location = New System.Drawing.Point(196, 0)
        Me.splitterTastiFissi.Name = "splitterTastiFissi"
        Me.splitterTastiFissi.Size = New System.Drawing.Size(12, 289)
        Me.splitterTastiFissi.TabIndex = 4
        Me.splitterTastiFissi.TabStop = False
        Me.splitterTastiFissi.TextSplitter = "Tasti Fissi"
        '
        'pnlContainScrollTastieraFIX
        '
        Me.pnlContainScrollTastieraFIX.AutoScroll = True
        Me.pnlContainScrollTastieraFIX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlContainScrollTastieraFIX.Controls.Add(Me.pnlTastieraResizeGridFix)
        Me.pnlContainScrollTastieraFIX.Controls.Add(Me.pnlFixTastiera)
        Me.pnlContainScrollTastieraFIX.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlContainScrollTastieraFIX.Location = New System.Drawing.Point(0, 0)
        Me.pnlContainScrollTastieraFIX.Name = "pnlContainScrollTastieraFIX"
        Me.pnlContainScrollTastieraFIX.Size = New System.Drawing.Size(196, 289)
        Me.pnlContainScrollTastieraFIX.TabIndex = 7
        '
        'pnlTastieraResizeGridFix
        '
        Me.pnlTastieraResizeGridFix.BackColor = System.Drawing.Color.Transparent
        Me.pnlTastieraResizeGridFix.GridColor = System.Drawing.Color.Red
        Me.pnlTastieraResizeGridFix.GridSize = 100.0!
        Me.pnlTastieraResizeGridFix.GridSizeVisible = 10L
        Me.pnlTastieraResizeGridFix.GridVisible = True
        Me.pnlTastieraResizeGridFix.LinkedfixedPanel = Nothing
        Me.pnlTastieraResizeGridFix.Location = New System.Drawing.Point(45, 143)
        Me.pnlTastieraResizeGridFix.MaxRight = 0.0!
        Me.pnlTastieraResizeGridFix.Name = "pnlTastieraResizeGridFix"
        Me.pnlTastieraResizeGridFix.PanelFix = False
        Me.pnlTastieraResizeGridFix.Position = New System.Drawing.Point(0, 0)
        Me.pnlTastieraResizeGridFix.ResizeToParentOrToClient = False
        Me.pnlTastieraResizeGridFix.Size = New System.Drawing.Size(112, 105)
        Me.pnlTastieraResizeGridFix.SizeScreen = New System.Drawing.Size(0, 0)
        Me.pnlTastieraResizeGridFix.TabIndex = 6
        Me.pnlTastieraResizeGridFix.Tag = ""
        Me.pnlTastieraResizeGridFix.TextBackGround = ""
        Me.pnlTastieraResizeGridFix.Visible = False
        '
        'pnlFixTastiera
        '
        Me.pnlFixTastiera.AllowDrop = True
        Me.pnlFixTastiera.AutoSize = True
        Me.pnlFixTastiera.BackColor = System.Drawing.Color.Transparent
        Me.pnlFixTastiera.GridColor = System.Drawing.Color.Gray
        Me.pnlFixTastiera.GridSize = 10.0!
        Me.pnlFixTastiera.GridSizeVisible = 10L
        Me.pnlFixTastiera.GridVisible = False
        Me.pnlFixTastiera.LinkedfixedPanel = Nothing
        Me.pnlFixTastiera.Location = New System.Drawing.Point(0, 0)
        Me.pnlFixTastiera.MaxRight = 0.0!
        Me.pnlFixTastiera.Name = "pnlFixTastiera"
        Me.pnlFixTastiera.PanelFix = False
        Me.pnlFixTastiera.Position = New System.Drawing.Point(0, 0)
        Me.pnlFixTastiera.ResizeToParentOrToClient = True
        Me.pnlFixTastiera.Size = New System.Drawing.Size(95, 108)
        Me.pnlFixTastiera.SizeScreen = New System.Drawing.Size(0, 0)
        Me.pnlFixTastiera.TabIndex = 5
        Me.pnlFixTastiera.TextBackGround = ""
        '
        'ToolTipButtons
        '
        Me.ToolTipButtons.AutomaticDelay = 2000
        Me.ToolTipButtons.AutoPopDelay = 4000
        Me.ToolTipButtons.InitialDelay = 1000
        Me.ToolTipButtons.IsBalloon = True
        Me.ToolTipButtons.ReshowDelay = 400
        Me.ToolTipButtons.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'usrTastiera
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlContainerTastiera)
        Me.Controls.Add(Me.panelTOP)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrTastiera"
        Me.Size = New System.Drawing.Size(1031, 440)
        Me.panelTOP.ResumeLayout(False)
        Me.pnlMenuEditTastiera.ResumeLayout(False)
        Me.PanelSetGrid.ResumeLayout(False)
        Me.pnlPalette.ResumeLayout(False)
        Me.pnlPaletteColors.ResumeLayout(False)
        Me.pnlPaletteGetColor.ResumeLayout(False)
        Me.pnlPaletteType.ResumeLayout(False)
        Me.pnlPaletteLEFT.ResumeLayout(False)
        Me.pnlPaletteForeBack.ResumeLayout(False)
        Me.pnlSampleButton.ResumeLayout(False)
        Me.PanelMnu.ResumeLayout(False)
        CType(Me.TrackBarTas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenuFIX.ResumeLayout(False)
        Me.PanelFixMenuBOTTOM.ResumeLayout(False)
        CType(Me.TrackBarFix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContainerTastiera.ResumeLayout(False)
        Me.pnlContainScrollTastiera.ResumeLayout(False)
        Me.pnlContainScrollTastiera.PerformLayout()
        Me.pnlContainScrollTastieraFIX.ResumeLayout(False)
        Me.pnlContainScrollTastieraFIX.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents panelTOP As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuFIX As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuEditTastiera As System.Windows.Forms.Panel
    Friend WithEvents btnProperty As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlContainerTastiera As System.Windows.Forms.Panel
    Friend WithEvents pnlContainScrollTastiera As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNewButton As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TrackBarTas As System.Windows.Forms.TrackBar
    Friend WithEvents pnlTastiera As DralaVex.clsPanelTastiera
    Friend WithEvents lblCategoria As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTastieraResizeGrid As clsPanelTastiera
    Friend WithEvents SplitterFrameTOP As ClassiInterfaccia.SplitterFrame
    Friend WithEvents splitterTastiFissi As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlContainScrollTastieraFIX As System.Windows.Forms.Panel
    Friend WithEvents pnlTastieraResizeGridFix As DralaVex.clsPanelTastiera
    Friend WithEvents pnlFixTastiera As DralaVex.clsPanelTastiera
    Friend WithEvents btnMenuEnter As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ToolTipButtons As System.Windows.Forms.ToolTip
    Friend WithEvents btnMenuBack As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTrackGrids As ClassiInterfaccia.clsLabel
    Friend WithEvents TrackBarFix As System.Windows.Forms.TrackBar
    Friend WithEvents ImageListSUBMENU As System.Windows.Forms.ImageList
    Friend WithEvents btnFixMenuEDT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFixMenuDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PanelFixMenuBOTTOM As System.Windows.Forms.Panel
    Friend WithEvents lblNomeCategoria As ClassiInterfaccia.clsLabel
    Friend WithEvents PanelSetGrid As System.Windows.Forms.Panel
    Friend WithEvents pnlPalette As System.Windows.Forms.Panel
    Friend WithEvents pnlPaletteColors As System.Windows.Forms.Panel
    Friend WithEvents btnClosePalette As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlSampleButton As System.Windows.Forms.Panel
    Friend WithEvents btnSampleNode As ClassiArticolo.clsButtonNode
    Friend WithEvents lblNomeArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents PanelMnu As System.Windows.Forms.Panel
    Friend WithEvents btnBrush As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDefVideo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSaveTastiera As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSelectAll As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkPaletteBACK As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkPaletteFORE As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents btnCountDD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlPaletteType As System.Windows.Forms.Panel
    Friend WithEvents btnPaletteWEB As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPalettePERSONALIZZATO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlPaletteLEFT As System.Windows.Forms.Panel
    Friend WithEvents pnlPaletteForeBack As System.Windows.Forms.Panel
    Friend WithEvents pnlPaletteWEB As System.Windows.Forms.Panel
    Friend WithEvents pnlPaletteGetColor As System.Windows.Forms.Panel
    Friend WithEvents pnlPalettePERS As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog

End Class
