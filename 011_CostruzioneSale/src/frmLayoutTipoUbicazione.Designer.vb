<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayoutTipoUbicazione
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLayoutTipoUbicazione))
        Me.pnlProperties = New System.Windows.Forms.Panel
        Me.pnlStato = New System.Windows.Forms.Panel
        Me.pnlImageStato = New System.Windows.Forms.Panel
        Me.pnlItemStato = New System.Windows.Forms.Panel
        Me.PropertyGrid = New System.Windows.Forms.PropertyGrid
        Me.lblTitleProperties = New System.Windows.Forms.Label
        Me.pnlSelItem = New System.Windows.Forms.Panel
        Me.btnStato = New ClassiInterfaccia.clsBoxButton
        Me.btnTempo = New ClassiInterfaccia.clsBoxButton
        Me.btnPosti = New ClassiInterfaccia.clsBoxButton
        Me.btnNome = New ClassiInterfaccia.clsBoxButton
        Me.btnBackImage = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuTOP = New System.Windows.Forms.Panel
        Me.pnlEditParameter = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton
        Me.pnlDescrizione = New System.Windows.Forms.Panel
        Me.NumUpDnCapacita = New System.Windows.Forms.NumericUpDown
        Me.lblCapacità = New System.Windows.Forms.Label
        Me.chkPosti = New ClassiInterfaccia.clsCheckBox
        Me.txtDescr = New System.Windows.Forms.TextBox
        Me.lblDescTipoUbicazione = New System.Windows.Forms.Label
        Me.pnlMenuBtns = New System.Windows.Forms.Panel
        Me.pnlmenuInside = New System.Windows.Forms.Panel
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton
        Me.pnlZoom = New System.Windows.Forms.Panel
        Me.btnZoomNone = New ClassiInterfaccia.clsBoxButton
        Me.btnZoomOUT = New ClassiInterfaccia.clsBoxButton
        Me.btnZoomIN = New ClassiInterfaccia.clsBoxButton
        Me.lblZoomValue = New ClassiInterfaccia.clsLabel
        Me.pnlScreenTipoUbicazione = New System.Windows.Forms.Panel
        Me.lblStandard = New clsLabelTextUbicazione
        Me.pnlUbicazione = New clsPanelLayoutTipoUbicazione
        Me.pnlTR = New clsPanelLayoutTipoUbicazione
        Me.lblMinuti = New clsLabelTextUbicazione
        Me.pnlTC = New clsPanelLayoutTipoUbicazione
        Me.pnlTL = New clsPanelLayoutTipoUbicazione
        Me.lblPosti = New clsLabelTextUbicazione
        Me.pnlMC = New clsPanelLayoutTipoUbicazione
        Me.pnlBL = New clsPanelLayoutTipoUbicazione
        Me.pnlML = New clsPanelLayoutTipoUbicazione
        Me.lblStatoTesto = New clsLabelTextUbicazione
        Me.pnlMR = New clsPanelLayoutTipoUbicazione
        Me.pnlBR = New clsPanelLayoutTipoUbicazione
        Me.pnlTop = New clsPanelLayoutTipoUbicazione
        Me.pnlBC = New clsPanelLayoutTipoUbicazione
        Me.lblUbicazione = New clsLabelTextUbicazione
        Me.pnlMiddle = New clsPanelLayoutTipoUbicazione
        Me.pnlBottom = New clsPanelLayoutTipoUbicazione
        Me.pnlBorderTOP = New clsPanelLayoutTipoUbicazione
        Me.pnlBorderBottom = New clsPanelLayoutTipoUbicazione
        Me.pnlBorderLeft = New clsPanelLayoutTipoUbicazione
        Me.pnlBorderRight = New clsPanelLayoutTipoUbicazione
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.pnlProperties.SuspendLayout()
        Me.pnlStato.SuspendLayout()
        Me.pnlSelItem.SuspendLayout()
        Me.pnlMenuTOP.SuspendLayout()
        Me.pnlEditParameter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlDescrizione.SuspendLayout()
        CType(Me.NumUpDnCapacita, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenuBtns.SuspendLayout()
        Me.pnlmenuInside.SuspendLayout()
        Me.pnlZoom.SuspendLayout()
        Me.pnlScreenTipoUbicazione.SuspendLayout()
        Me.pnlUbicazione.SuspendLayout()
        Me.pnlTR.SuspendLayout()
        Me.pnlTL.SuspendLayout()
        Me.pnlML.SuspendLayout()
        Me.pnlBC.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlProperties
        '
        Me.pnlProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProperties.Controls.Add(Me.pnlStato)
        Me.pnlProperties.Controls.Add(Me.PropertyGrid)
        Me.pnlProperties.Controls.Add(Me.lblTitleProperties)
        Me.pnlProperties.Controls.Add(Me.pnlSelItem)
        Me.pnlProperties.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlProperties.Location = New System.Drawing.Point(518, 33)
        Me.pnlProperties.Name = "pnlProperties"
        Me.pnlProperties.Padding = New System.Windows.Forms.Padding(0, 4, 2, 2)
        Me.pnlProperties.Size = New System.Drawing.Size(500, 729)
        Me.pnlProperties.TabIndex = 3
        '
        'pnlStato
        '
        Me.pnlStato.Controls.Add(Me.pnlImageStato)
        Me.pnlStato.Controls.Add(Me.pnlItemStato)
        Me.pnlStato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStato.Location = New System.Drawing.Point(111, 360)
        Me.pnlStato.Name = "pnlStato"
        Me.pnlStato.Size = New System.Drawing.Size(383, 363)
        Me.pnlStato.TabIndex = 5
        '
        'pnlImageStato
        '
        Me.pnlImageStato.AllowDrop = True
        Me.pnlImageStato.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlImageStato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlImageStato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImageStato.Location = New System.Drawing.Point(139, 0)
        Me.pnlImageStato.Name = "pnlImageStato"
        Me.pnlImageStato.Size = New System.Drawing.Size(244, 363)
        Me.pnlImageStato.TabIndex = 1
        '
        'pnlItemStato
        '
        Me.pnlItemStato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlItemStato.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlItemStato.Location = New System.Drawing.Point(0, 0)
        Me.pnlItemStato.Name = "pnlItemStato"
        Me.pnlItemStato.Size = New System.Drawing.Size(139, 363)
        Me.pnlItemStato.TabIndex = 0
        '
        'PropertyGrid
        '
        Me.PropertyGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.PropertyGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PropertyGrid.Location = New System.Drawing.Point(111, 20)
        Me.PropertyGrid.Name = "PropertyGrid"
        Me.PropertyGrid.Size = New System.Drawing.Size(383, 340)
        Me.PropertyGrid.TabIndex = 4
        Me.PropertyGrid.Visible = False
        '
        'lblTitleProperties
        '
        Me.lblTitleProperties.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleProperties.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleProperties.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleProperties.Location = New System.Drawing.Point(111, 4)
        Me.lblTitleProperties.Name = "lblTitleProperties"
        Me.lblTitleProperties.Size = New System.Drawing.Size(383, 16)
        Me.lblTitleProperties.TabIndex = 6
        Me.lblTitleProperties.Text = "Proprieta"
        Me.lblTitleProperties.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSelItem
        '
        Me.pnlSelItem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSelItem.Controls.Add(Me.btnStato)
        Me.pnlSelItem.Controls.Add(Me.btnTempo)
        Me.pnlSelItem.Controls.Add(Me.btnPosti)
        Me.pnlSelItem.Controls.Add(Me.btnNome)
        Me.pnlSelItem.Controls.Add(Me.btnBackImage)
        Me.pnlSelItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSelItem.Location = New System.Drawing.Point(0, 4)
        Me.pnlSelItem.Name = "pnlSelItem"
        Me.pnlSelItem.Padding = New System.Windows.Forms.Padding(4, 1, 4, 4)
        Me.pnlSelItem.Size = New System.Drawing.Size(111, 719)
        Me.pnlSelItem.TabIndex = 1
        '
        'btnStato
        '
        Me.btnStato.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStato.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStato.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStato.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStato.BorderColor = System.Drawing.Color.DimGray
        Me.btnStato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStato.BorderRoundRect = 10.0!
        Me.btnStato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnStato.Debug = False
        Me.btnStato.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnStato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnStato.ForeColorDisable = System.Drawing.Color.DarkGray
        Me.btnStato.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnStato.HotWhenPressed = True
        Me.btnStato.Image = CType(resources.GetObject("btnStato.Image"), System.Drawing.Image)
        Me.btnStato.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStato.LastPressed = False
        Me.btnStato.Location = New System.Drawing.Point(4, 369)
        Me.btnStato.Name = "btnStato"
        Me.btnStato.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStato.Size = New System.Drawing.Size(99, 93)
        Me.btnStato.TabIndex = 4
        Me.btnStato.Tag = "STATE"
        Me.btnStato.Text = "Stato"
        Me.btnStato.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStato.TranslateObject = False
        Me.btnStato.UseCompatibleTextRendering = True
        Me.btnStato.UseVisualStyleBackColor = True
        Me.btnStato.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'btnTempo
        '
        Me.btnTempo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTempo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTempo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTempo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTempo.BorderColor = System.Drawing.Color.DimGray
        Me.btnTempo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTempo.BorderRoundRect = 10.0!
        Me.btnTempo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnTempo.Debug = False
        Me.btnTempo.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTempo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTempo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnTempo.ForeColorDisable = System.Drawing.Color.DarkGray
        Me.btnTempo.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnTempo.HotWhenPressed = True
        Me.btnTempo.Image = CType(resources.GetObject("btnTempo.Image"), System.Drawing.Image)
        Me.btnTempo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTempo.LastPressed = False
        Me.btnTempo.Location = New System.Drawing.Point(4, 276)
        Me.btnTempo.Name = "btnTempo"
        Me.btnTempo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTempo.Size = New System.Drawing.Size(99, 93)
        Me.btnTempo.TabIndex = 3
        Me.btnTempo.Tag = "TIME"
        Me.btnTempo.Text = "Tempo"
        Me.btnTempo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTempo.TranslateObject = False
        Me.btnTempo.UseCompatibleTextRendering = True
        Me.btnTempo.UseVisualStyleBackColor = True
        Me.btnTempo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'btnPosti
        '
        Me.btnPosti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPosti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPosti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPosti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPosti.BorderColor = System.Drawing.Color.DimGray
        Me.btnPosti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPosti.BorderRoundRect = 10.0!
        Me.btnPosti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnPosti.Debug = False
        Me.btnPosti.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPosti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPosti.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnPosti.ForeColorDisable = System.Drawing.Color.DarkGray
        Me.btnPosti.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnPosti.HotWhenPressed = True
        Me.btnPosti.Image = CType(resources.GetObject("btnPosti.Image"), System.Drawing.Image)
        Me.btnPosti.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPosti.LastPressed = False
        Me.btnPosti.Location = New System.Drawing.Point(4, 183)
        Me.btnPosti.Name = "btnPosti"
        Me.btnPosti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPosti.Size = New System.Drawing.Size(99, 93)
        Me.btnPosti.TabIndex = 2
        Me.btnPosti.Tag = "SEAT"
        Me.btnPosti.Text = "Posti"
        Me.btnPosti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPosti.TranslateObject = False
        Me.btnPosti.UseCompatibleTextRendering = True
        Me.btnPosti.UseVisualStyleBackColor = True
        Me.btnPosti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'btnNome
        '
        Me.btnNome.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNome.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNome.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNome.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNome.BorderColor = System.Drawing.Color.DimGray
        Me.btnNome.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNome.BorderRoundRect = 10.0!
        Me.btnNome.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnNome.Debug = False
        Me.btnNome.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnNome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNome.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnNome.ForeColorDisable = System.Drawing.Color.DarkGray
        Me.btnNome.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnNome.HotWhenPressed = True
        Me.btnNome.Image = CType(resources.GetObject("btnNome.Image"), System.Drawing.Image)
        Me.btnNome.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNome.LastPressed = False
        Me.btnNome.Location = New System.Drawing.Point(4, 94)
        Me.btnNome.Name = "btnNome"
        Me.btnNome.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNome.Size = New System.Drawing.Size(99, 89)
        Me.btnNome.TabIndex = 0
        Me.btnNome.Tag = "NAME"
        Me.btnNome.Text = "Nome"
        Me.btnNome.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNome.TranslateObject = False
        Me.btnNome.UseCompatibleTextRendering = True
        Me.btnNome.UseVisualStyleBackColor = True
        Me.btnNome.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'btnBackImage
        '
        Me.btnBackImage.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBackImage.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBackImage.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBackImage.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBackImage.BorderColor = System.Drawing.Color.DimGray
        Me.btnBackImage.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBackImage.BorderRoundRect = 10.0!
        Me.btnBackImage.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnBackImage.Debug = False
        Me.btnBackImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBackImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackImage.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackImage.ForeColorDisable = System.Drawing.Color.DarkGray
        Me.btnBackImage.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnBackImage.HotWhenPressed = True
        Me.btnBackImage.Image = CType(resources.GetObject("btnBackImage.Image"), System.Drawing.Image)
        Me.btnBackImage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnBackImage.LastPressed = False
        Me.btnBackImage.Location = New System.Drawing.Point(4, 1)
        Me.btnBackImage.Name = "btnBackImage"
        Me.btnBackImage.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBackImage.Size = New System.Drawing.Size(99, 93)
        Me.btnBackImage.TabIndex = 1
        Me.btnBackImage.Tag = "STANDARD"
        Me.btnBackImage.Text = "Generale"
        Me.btnBackImage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBackImage.TranslateObject = False
        Me.btnBackImage.UseCompatibleTextRendering = True
        Me.btnBackImage.UseVisualStyleBackColor = True
        Me.btnBackImage.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'pnlMenuTOP
        '
        Me.pnlMenuTOP.BackColor = System.Drawing.Color.DimGray
        Me.pnlMenuTOP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenuTOP.Controls.Add(Me.pnlEditParameter)
        Me.pnlMenuTOP.Controls.Add(Me.pnlMenuBtns)
        Me.pnlMenuTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTOP.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTOP.Name = "pnlMenuTOP"
        Me.pnlMenuTOP.Size = New System.Drawing.Size(518, 192)
        Me.pnlMenuTOP.TabIndex = 4
        '
        'pnlEditParameter
        '
        Me.pnlEditParameter.Controls.Add(Me.Panel1)
        Me.pnlEditParameter.Controls.Add(Me.pnlDescrizione)
        Me.pnlEditParameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditParameter.Location = New System.Drawing.Point(259, 0)
        Me.pnlEditParameter.Name = "pnlEditParameter"
        Me.pnlEditParameter.Size = New System.Drawing.Size(255, 188)
        Me.pnlEditParameter.TabIndex = 10
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btnSAVE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(255, 98)
        Me.Panel1.TabIndex = 10
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(0, 0)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(251, 94)
        Me.btnSAVE.TabIndex = 9
        Me.btnSAVE.Text = "          Conferma le modifiche"
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'pnlDescrizione
        '
        Me.pnlDescrizione.BackColor = System.Drawing.Color.DimGray
        Me.pnlDescrizione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDescrizione.Controls.Add(Me.NumUpDnCapacita)
        Me.pnlDescrizione.Controls.Add(Me.lblCapacità)
        Me.pnlDescrizione.Controls.Add(Me.chkPosti)
        Me.pnlDescrizione.Controls.Add(Me.txtDescr)
        Me.pnlDescrizione.Controls.Add(Me.lblDescTipoUbicazione)
        Me.pnlDescrizione.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDescrizione.Location = New System.Drawing.Point(0, 98)
        Me.pnlDescrizione.Name = "pnlDescrizione"
        Me.pnlDescrizione.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlDescrizione.Size = New System.Drawing.Size(255, 90)
        Me.pnlDescrizione.TabIndex = 7
        '
        'NumUpDnCapacita
        '
        Me.NumUpDnCapacita.Dock = System.Windows.Forms.DockStyle.Right
        Me.NumUpDnCapacita.Location = New System.Drawing.Point(180, 67)
        Me.NumUpDnCapacita.Name = "NumUpDnCapacita"
        Me.NumUpDnCapacita.Size = New System.Drawing.Size(68, 23)
        Me.NumUpDnCapacita.TabIndex = 10
        '
        'lblCapacità
        '
        Me.lblCapacità.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCapacità.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapacità.ForeColor = System.Drawing.Color.White
        Me.lblCapacità.Location = New System.Drawing.Point(122, 51)
        Me.lblCapacità.Name = "lblCapacità"
        Me.lblCapacità.Size = New System.Drawing.Size(126, 16)
        Me.lblCapacità.TabIndex = 9
        Me.lblCapacità.Text = "Capacità"
        Me.lblCapacità.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPosti
        '
        Me.chkPosti.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkPosti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPosti.ForeColor = System.Drawing.Color.White
        Me.chkPosti.Location = New System.Drawing.Point(3, 51)
        Me.chkPosti.Name = "chkPosti"
        Me.chkPosti.Size = New System.Drawing.Size(119, 32)
        Me.chkPosti.TabIndex = 8
        Me.chkPosti.Text = "Gestione Posti"
        Me.chkPosti.TranslateObject = False
        Me.chkPosti.UseVisualStyleBackColor = False
        '
        'txtDescr
        '
        Me.txtDescr.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtDescr.Location = New System.Drawing.Point(3, 28)
        Me.txtDescr.MaxLength = 50
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(245, 23)
        Me.txtDescr.TabIndex = 7
        '
        'lblDescTipoUbicazione
        '
        Me.lblDescTipoUbicazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescTipoUbicazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescTipoUbicazione.ForeColor = System.Drawing.Color.White
        Me.lblDescTipoUbicazione.Location = New System.Drawing.Point(3, 3)
        Me.lblDescTipoUbicazione.Name = "lblDescTipoUbicazione"
        Me.lblDescTipoUbicazione.Size = New System.Drawing.Size(245, 25)
        Me.lblDescTipoUbicazione.TabIndex = 6
        Me.lblDescTipoUbicazione.Text = "Descrizione tipo ubicazione"
        Me.lblDescTipoUbicazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMenuBtns
        '
        Me.pnlMenuBtns.Controls.Add(Me.pnlmenuInside)
        Me.pnlMenuBtns.Controls.Add(Me.pnlZoom)
        Me.pnlMenuBtns.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenuBtns.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenuBtns.Name = "pnlMenuBtns"
        Me.pnlMenuBtns.Size = New System.Drawing.Size(259, 188)
        Me.pnlMenuBtns.TabIndex = 11
        '
        'pnlmenuInside
        '
        Me.pnlmenuInside.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlmenuInside.Controls.Add(Me.btnABORT)
        Me.pnlmenuInside.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlmenuInside.Location = New System.Drawing.Point(0, 0)
        Me.pnlmenuInside.Name = "pnlmenuInside"
        Me.pnlmenuInside.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlmenuInside.Size = New System.Drawing.Size(259, 98)
        Me.pnlmenuInside.TabIndex = 10
        '
        'btnABORT
        '
        Me.btnABORT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnABORT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnABORT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnABORT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnABORT.BorderColor = System.Drawing.Color.DimGray
        Me.btnABORT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnABORT.BorderRoundRect = 10.0!
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnABORT.Debug = False
        Me.btnABORT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnABORT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnABORT.ForeColor = System.Drawing.Color.White
        Me.btnABORT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT.HotWhenPressed = True
        Me.btnABORT.Image = CType(resources.GetObject("btnABORT.Image"), System.Drawing.Image)
        Me.btnABORT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnABORT.LastPressed = False
        Me.btnABORT.Location = New System.Drawing.Point(2, 2)
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(251, 90)
        Me.btnABORT.TabIndex = 8
        Me.btnABORT.Text = "Abbandona"
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'pnlZoom
        '
        Me.pnlZoom.BackColor = System.Drawing.Color.DimGray
        Me.pnlZoom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlZoom.Controls.Add(Me.btnZoomNone)
        Me.pnlZoom.Controls.Add(Me.btnZoomOUT)
        Me.pnlZoom.Controls.Add(Me.btnZoomIN)
        Me.pnlZoom.Controls.Add(Me.lblZoomValue)
        Me.pnlZoom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlZoom.Location = New System.Drawing.Point(0, 98)
        Me.pnlZoom.Name = "pnlZoom"
        Me.pnlZoom.Padding = New System.Windows.Forms.Padding(1, 0, 5, 0)
        Me.pnlZoom.Size = New System.Drawing.Size(259, 90)
        Me.pnlZoom.TabIndex = 3
        '
        'btnZoomNone
        '
        Me.btnZoomNone.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnZoomNone.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnZoomNone.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnZoomNone.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnZoomNone.BorderColor = System.Drawing.Color.DimGray
        Me.btnZoomNone.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnZoomNone.BorderRoundRect = 10.0!
        Me.btnZoomNone.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnZoomNone.Debug = False
        Me.btnZoomNone.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnZoomNone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomNone.ForeColor = System.Drawing.Color.White
        Me.btnZoomNone.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnZoomNone.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnZoomNone.HotWhenPressed = True
        Me.btnZoomNone.Image = CType(resources.GetObject("btnZoomNone.Image"), System.Drawing.Image)
        Me.btnZoomNone.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnZoomNone.LastPressed = False
        Me.btnZoomNone.Location = New System.Drawing.Point(169, 0)
        Me.btnZoomNone.Name = "btnZoomNone"
        Me.btnZoomNone.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnZoomNone.Size = New System.Drawing.Size(84, 68)
        Me.btnZoomNone.TabIndex = 2
        Me.btnZoomNone.Text = "100%"
        Me.btnZoomNone.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnZoomNone.TranslateObject = False
        Me.btnZoomNone.UseCompatibleTextRendering = True
        Me.btnZoomNone.UseVisualStyleBackColor = True
        Me.btnZoomNone.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'btnZoomOUT
        '
        Me.btnZoomOUT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnZoomOUT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnZoomOUT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnZoomOUT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnZoomOUT.BorderColor = System.Drawing.Color.DimGray
        Me.btnZoomOUT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnZoomOUT.BorderRoundRect = 10.0!
        Me.btnZoomOUT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnZoomOUT.Debug = False
        Me.btnZoomOUT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnZoomOUT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomOUT.ForeColor = System.Drawing.Color.White
        Me.btnZoomOUT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnZoomOUT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnZoomOUT.HotWhenPressed = True
        Me.btnZoomOUT.Image = CType(resources.GetObject("btnZoomOUT.Image"), System.Drawing.Image)
        Me.btnZoomOUT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnZoomOUT.LastPressed = False
        Me.btnZoomOUT.Location = New System.Drawing.Point(85, 0)
        Me.btnZoomOUT.Name = "btnZoomOUT"
        Me.btnZoomOUT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnZoomOUT.Size = New System.Drawing.Size(84, 68)
        Me.btnZoomOUT.TabIndex = 1
        Me.btnZoomOUT.Text = "Zoom Out"
        Me.btnZoomOUT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnZoomOUT.TranslateObject = False
        Me.btnZoomOUT.UseCompatibleTextRendering = True
        Me.btnZoomOUT.UseVisualStyleBackColor = True
        Me.btnZoomOUT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'btnZoomIN
        '
        Me.btnZoomIN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnZoomIN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnZoomIN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnZoomIN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnZoomIN.BorderColor = System.Drawing.Color.DimGray
        Me.btnZoomIN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnZoomIN.BorderRoundRect = 10.0!
        Me.btnZoomIN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAroundRect
        Me.btnZoomIN.Debug = False
        Me.btnZoomIN.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnZoomIN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomIN.ForeColor = System.Drawing.Color.White
        Me.btnZoomIN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnZoomIN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnZoomIN.HotWhenPressed = True
        Me.btnZoomIN.Image = CType(resources.GetObject("btnZoomIN.Image"), System.Drawing.Image)
        Me.btnZoomIN.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnZoomIN.LastPressed = False
        Me.btnZoomIN.Location = New System.Drawing.Point(1, 0)
        Me.btnZoomIN.Name = "btnZoomIN"
        Me.btnZoomIN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnZoomIN.Size = New System.Drawing.Size(84, 68)
        Me.btnZoomIN.TabIndex = 0
        Me.btnZoomIN.Text = "Zoom In"
        Me.btnZoomIN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnZoomIN.TranslateObject = False
        Me.btnZoomIN.UseCompatibleTextRendering = True
        Me.btnZoomIN.UseVisualStyleBackColor = True
        Me.btnZoomIN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Flat
        '
        'lblZoomValue
        '
        Me.lblZoomValue.BackColor = System.Drawing.Color.Transparent
        Me.lblZoomValue.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblZoomValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZoomValue.ForeColor = System.Drawing.Color.White
        Me.lblZoomValue.Location = New System.Drawing.Point(1, 68)
        Me.lblZoomValue.Name = "lblZoomValue"
        Me.lblZoomValue.Size = New System.Drawing.Size(249, 18)
        Me.lblZoomValue.TabIndex = 4
        Me.lblZoomValue.Text = "Dimensione reale"
        Me.lblZoomValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblZoomValue.TranslateObject = False
        '
        'pnlScreenTipoUbicazione
        '
        Me.pnlScreenTipoUbicazione.AllowDrop = True
        Me.pnlScreenTipoUbicazione.AutoScroll = True
        Me.pnlScreenTipoUbicazione.AutoScrollMargin = New System.Drawing.Size(100, 100)
        Me.pnlScreenTipoUbicazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlScreenTipoUbicazione.Controls.Add(Me.lblStandard)
        Me.pnlScreenTipoUbicazione.Controls.Add(Me.pnlUbicazione)
        Me.pnlScreenTipoUbicazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScreenTipoUbicazione.Location = New System.Drawing.Point(0, 225)
        Me.pnlScreenTipoUbicazione.Name = "pnlScreenTipoUbicazione"
        Me.pnlScreenTipoUbicazione.Size = New System.Drawing.Size(518, 537)
        Me.pnlScreenTipoUbicazione.TabIndex = 5
        '
        'lblStandard
        '
        Me.lblStandard.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.lblStandard.BorderColorSelected = System.Drawing.Color.Orange
        Me.lblStandard.BorderSize = 0.0!
        Me.lblStandard.BorderType = System.Drawing.Drawing2D.DashStyle.Solid
        Me.lblStandard.ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.lblStandard.Extended = False
        Me.lblStandard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandard.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblStandard.ImageAlignInside = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStandard.ImageInside = Nothing
        Me.lblStandard.ImageVisible = False
        Me.lblStandard.Location = New System.Drawing.Point(368, 26)
        Me.lblStandard.MyBackColor = System.Drawing.Color.Transparent
        Me.lblStandard.MyFlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStandard.Name = "lblStandard"
        Me.lblStandard.Opacity = 100
        Me.lblStandard.Size = New System.Drawing.Size(98, 98)
        Me.lblStandard.TabIndex = 6
        Me.lblStandard.Tag = "STANDARD"
        Me.lblStandard.Text = "generale"
        Me.lblStandard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStandard.Visible = False
        '
        'pnlUbicazione
        '
        Me.pnlUbicazione.BackColor = System.Drawing.Color.DimGray
        Me.pnlUbicazione.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlUbicazione.Controls.Add(Me.pnlTR)
        Me.pnlUbicazione.Controls.Add(Me.pnlTC)
        Me.pnlUbicazione.Controls.Add(Me.pnlTL)
        Me.pnlUbicazione.Controls.Add(Me.pnlMC)
        Me.pnlUbicazione.Controls.Add(Me.pnlBL)
        Me.pnlUbicazione.Controls.Add(Me.pnlML)
        Me.pnlUbicazione.Controls.Add(Me.pnlMR)
        Me.pnlUbicazione.Controls.Add(Me.pnlBR)
        Me.pnlUbicazione.Controls.Add(Me.pnlTop)
        Me.pnlUbicazione.Controls.Add(Me.pnlBC)
        Me.pnlUbicazione.Controls.Add(Me.pnlMiddle)
        Me.pnlUbicazione.Controls.Add(Me.pnlBottom)
        Me.pnlUbicazione.Controls.Add(Me.pnlBorderTOP)
        Me.pnlUbicazione.Controls.Add(Me.pnlBorderBottom)
        Me.pnlUbicazione.Controls.Add(Me.pnlBorderLeft)
        Me.pnlUbicazione.Controls.Add(Me.pnlBorderRight)
        Me.pnlUbicazione.Location = New System.Drawing.Point(0, 0)
        Me.pnlUbicazione.MarginBase = 1.0!
        Me.pnlUbicazione.MyBackGroundImage = CType(resources.GetObject("pnlUbicazione.MyBackGroundImage"), System.Drawing.Image)
        Me.pnlUbicazione.MyForeGroundImage = Nothing
        Me.pnlUbicazione.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlUbicazione.Name = "pnlUbicazione"
        Me.pnlUbicazione.Size = New System.Drawing.Size(360, 359)
        Me.pnlUbicazione.TabIndex = 2
        '
        'pnlTR
        '
        Me.pnlTR.BackColor = System.Drawing.Color.Transparent
        Me.pnlTR.Controls.Add(Me.lblMinuti)
        Me.pnlTR.Location = New System.Drawing.Point(28, 26)
        Me.pnlTR.MarginBase = 1.0!
        Me.pnlTR.MyBackGroundImage = Nothing
        Me.pnlTR.MyForeGroundImage = Nothing
        Me.pnlTR.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlTR.Name = "pnlTR"
        Me.pnlTR.Size = New System.Drawing.Size(100, 100)
        Me.pnlTR.TabIndex = 6
        '
        'lblMinuti
        '
        Me.lblMinuti.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.lblMinuti.BorderColorSelected = System.Drawing.Color.Orange
        Me.lblMinuti.BorderSize = 0.0!
        Me.lblMinuti.BorderType = System.Drawing.Drawing2D.DashStyle.Solid
        Me.lblMinuti.ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.lblMinuti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMinuti.Extended = False
        Me.lblMinuti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinuti.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMinuti.ImageAlignInside = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMinuti.ImageInside = Nothing
        Me.lblMinuti.ImageVisible = False
        Me.lblMinuti.Location = New System.Drawing.Point(0, 0)
        Me.lblMinuti.MyBackColor = System.Drawing.Color.Transparent
        Me.lblMinuti.MyFlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMinuti.Name = "lblMinuti"
        Me.lblMinuti.Opacity = 100
        Me.lblMinuti.Size = New System.Drawing.Size(100, 100)
        Me.lblMinuti.TabIndex = 6
        Me.lblMinuti.Tag = "TIME"
        Me.lblMinuti.Text = "tempo"
        Me.lblMinuti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTC
        '
        Me.pnlTC.BackColor = System.Drawing.Color.Transparent
        Me.pnlTC.Location = New System.Drawing.Point(127, 26)
        Me.pnlTC.MarginBase = 1.0!
        Me.pnlTC.MyBackGroundImage = Nothing
        Me.pnlTC.MyForeGroundImage = Nothing
        Me.pnlTC.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlTC.Name = "pnlTC"
        Me.pnlTC.Size = New System.Drawing.Size(100, 100)
        Me.pnlTC.TabIndex = 1
        '
        'pnlTL
        '
        Me.pnlTL.BackColor = System.Drawing.Color.Transparent
        Me.pnlTL.Controls.Add(Me.lblPosti)
        Me.pnlTL.Location = New System.Drawing.Point(226, 26)
        Me.pnlTL.MarginBase = 1.0!
        Me.pnlTL.MyBackGroundImage = Nothing
        Me.pnlTL.MyForeGroundImage = Nothing
        Me.pnlTL.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlTL.Name = "pnlTL"
        Me.pnlTL.Size = New System.Drawing.Size(100, 100)
        Me.pnlTL.TabIndex = 0
        '
        'lblPosti
        '
        Me.lblPosti.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.lblPosti.BorderColorSelected = System.Drawing.Color.Orange
        Me.lblPosti.BorderSize = 0.0!
        Me.lblPosti.BorderType = System.Drawing.Drawing2D.DashStyle.Solid
        Me.lblPosti.ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.lblPosti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPosti.Extended = False
        Me.lblPosti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosti.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPosti.ImageAlignInside = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPosti.ImageInside = Nothing
        Me.lblPosti.ImageVisible = False
        Me.lblPosti.Location = New System.Drawing.Point(0, 0)
        Me.lblPosti.MyBackColor = System.Drawing.Color.Transparent
        Me.lblPosti.MyFlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPosti.Name = "lblPosti"
        Me.lblPosti.Opacity = 100
        Me.lblPosti.Size = New System.Drawing.Size(100, 100)
        Me.lblPosti.TabIndex = 5
        Me.lblPosti.Tag = "SEAT"
        Me.lblPosti.Text = "posti"
        Me.lblPosti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMC
        '
        Me.pnlMC.BackColor = System.Drawing.Color.Transparent
        Me.pnlMC.Location = New System.Drawing.Point(127, 125)
        Me.pnlMC.MarginBase = 1.0!
        Me.pnlMC.MyBackGroundImage = Nothing
        Me.pnlMC.MyForeGroundImage = Nothing
        Me.pnlMC.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlMC.Name = "pnlMC"
        Me.pnlMC.Size = New System.Drawing.Size(100, 100)
        Me.pnlMC.TabIndex = 3
        '
        'pnlBL
        '
        Me.pnlBL.BackColor = System.Drawing.Color.Transparent
        Me.pnlBL.Location = New System.Drawing.Point(28, 224)
        Me.pnlBL.MarginBase = 1.0!
        Me.pnlBL.MyBackGroundImage = Nothing
        Me.pnlBL.MyForeGroundImage = Nothing
        Me.pnlBL.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBL.Name = "pnlBL"
        Me.pnlBL.Size = New System.Drawing.Size(100, 100)
        Me.pnlBL.TabIndex = 4
        '
        'pnlML
        '
        Me.pnlML.BackColor = System.Drawing.Color.Transparent
        Me.pnlML.Controls.Add(Me.lblStatoTesto)
        Me.pnlML.Location = New System.Drawing.Point(28, 125)
        Me.pnlML.MarginBase = 1.0!
        Me.pnlML.MyBackGroundImage = Nothing
        Me.pnlML.MyForeGroundImage = Nothing
        Me.pnlML.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlML.Name = "pnlML"
        Me.pnlML.Size = New System.Drawing.Size(100, 100)
        Me.pnlML.TabIndex = 2
        '
        'lblStatoTesto
        '
        Me.lblStatoTesto.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.lblStatoTesto.BorderColorSelected = System.Drawing.Color.Orange
        Me.lblStatoTesto.BorderSize = 0.0!
        Me.lblStatoTesto.BorderType = System.Drawing.Drawing2D.DashStyle.Solid
        Me.lblStatoTesto.ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.lblStatoTesto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatoTesto.Extended = False
        Me.lblStatoTesto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatoTesto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblStatoTesto.ImageAlignInside = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatoTesto.ImageInside = Nothing
        Me.lblStatoTesto.ImageVisible = False
        Me.lblStatoTesto.Location = New System.Drawing.Point(0, 0)
        Me.lblStatoTesto.MyBackColor = System.Drawing.Color.Transparent
        Me.lblStatoTesto.MyFlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStatoTesto.Name = "lblStatoTesto"
        Me.lblStatoTesto.Opacity = 100
        Me.lblStatoTesto.Size = New System.Drawing.Size(100, 100)
        Me.lblStatoTesto.TabIndex = 6
        Me.lblStatoTesto.Tag = "STATE"
        Me.lblStatoTesto.Text = "stato"
        Me.lblStatoTesto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMR
        '
        Me.pnlMR.BackColor = System.Drawing.Color.Transparent
        Me.pnlMR.Location = New System.Drawing.Point(226, 125)
        Me.pnlMR.MarginBase = 1.0!
        Me.pnlMR.MyBackGroundImage = Nothing
        Me.pnlMR.MyForeGroundImage = Nothing
        Me.pnlMR.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlMR.Name = "pnlMR"
        Me.pnlMR.Size = New System.Drawing.Size(100, 100)
        Me.pnlMR.TabIndex = 7
        '
        'pnlBR
        '
        Me.pnlBR.BackColor = System.Drawing.Color.Transparent
        Me.pnlBR.Location = New System.Drawing.Point(226, 224)
        Me.pnlBR.MarginBase = 1.0!
        Me.pnlBR.MyBackGroundImage = Nothing
        Me.pnlBR.MyForeGroundImage = Nothing
        Me.pnlBR.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBR.Name = "pnlBR"
        Me.pnlBR.Size = New System.Drawing.Size(100, 100)
        Me.pnlBR.TabIndex = 8
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTop.Location = New System.Drawing.Point(28, 26)
        Me.pnlTop.MarginBase = 1.0!
        Me.pnlTop.MyBackGroundImage = Nothing
        Me.pnlTop.MyForeGroundImage = Nothing
        Me.pnlTop.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(298, 100)
        Me.pnlTop.TabIndex = 11
        '
        'pnlBC
        '
        Me.pnlBC.BackColor = System.Drawing.Color.Transparent
        Me.pnlBC.Controls.Add(Me.lblUbicazione)
        Me.pnlBC.Location = New System.Drawing.Point(127, 224)
        Me.pnlBC.MarginBase = 1.0!
        Me.pnlBC.MyBackGroundImage = Nothing
        Me.pnlBC.MyForeGroundImage = Nothing
        Me.pnlBC.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBC.Name = "pnlBC"
        Me.pnlBC.Size = New System.Drawing.Size(100, 100)
        Me.pnlBC.TabIndex = 5
        '
        'lblUbicazione
        '
        Me.lblUbicazione.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.lblUbicazione.BorderColorSelected = System.Drawing.Color.Orange
        Me.lblUbicazione.BorderSize = 0.0!
        Me.lblUbicazione.BorderType = System.Drawing.Drawing2D.DashStyle.Solid
        Me.lblUbicazione.ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.lblUbicazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUbicazione.Extended = False
        Me.lblUbicazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUbicazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblUbicazione.ImageAlignInside = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUbicazione.ImageInside = Nothing
        Me.lblUbicazione.ImageVisible = False
        Me.lblUbicazione.Location = New System.Drawing.Point(0, 0)
        Me.lblUbicazione.MyBackColor = System.Drawing.Color.Transparent
        Me.lblUbicazione.MyFlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUbicazione.Name = "lblUbicazione"
        Me.lblUbicazione.Opacity = 100
        Me.lblUbicazione.Size = New System.Drawing.Size(100, 100)
        Me.lblUbicazione.TabIndex = 4
        Me.lblUbicazione.Tag = "NAME"
        Me.lblUbicazione.Text = "nome"
        Me.lblUbicazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMiddle
        '
        Me.pnlMiddle.BackColor = System.Drawing.Color.Transparent
        Me.pnlMiddle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMiddle.Location = New System.Drawing.Point(28, 125)
        Me.pnlMiddle.MarginBase = 1.0!
        Me.pnlMiddle.MyBackGroundImage = Nothing
        Me.pnlMiddle.MyForeGroundImage = Nothing
        Me.pnlMiddle.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.Size = New System.Drawing.Size(298, 100)
        Me.pnlMiddle.TabIndex = 10
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.Transparent
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Location = New System.Drawing.Point(28, 224)
        Me.pnlBottom.MarginBase = 1.0!
        Me.pnlBottom.MyBackGroundImage = Nothing
        Me.pnlBottom.MyForeGroundImage = Nothing
        Me.pnlBottom.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(298, 100)
        Me.pnlBottom.TabIndex = 9
        '
        'pnlBorderTOP
        '
        Me.pnlBorderTOP.BackColor = System.Drawing.Color.Orange
        Me.pnlBorderTOP.Location = New System.Drawing.Point(3, 3)
        Me.pnlBorderTOP.MarginBase = 1.0!
        Me.pnlBorderTOP.MyBackGroundImage = Nothing
        Me.pnlBorderTOP.MyForeGroundImage = Nothing
        Me.pnlBorderTOP.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBorderTOP.Name = "pnlBorderTOP"
        Me.pnlBorderTOP.Size = New System.Drawing.Size(354, 43)
        Me.pnlBorderTOP.TabIndex = 4
        Me.pnlBorderTOP.Tag = "TOP"
        '
        'pnlBorderBottom
        '
        Me.pnlBorderBottom.BackColor = System.Drawing.Color.Orange
        Me.pnlBorderBottom.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.pnlBorderBottom.Location = New System.Drawing.Point(3, 313)
        Me.pnlBorderBottom.MarginBase = 1.0!
        Me.pnlBorderBottom.MyBackGroundImage = Nothing
        Me.pnlBorderBottom.MyForeGroundImage = Nothing
        Me.pnlBorderBottom.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBorderBottom.Name = "pnlBorderBottom"
        Me.pnlBorderBottom.Size = New System.Drawing.Size(354, 43)
        Me.pnlBorderBottom.TabIndex = 12
        Me.pnlBorderBottom.Tag = "BOTTOM"
        '
        'pnlBorderLeft
        '
        Me.pnlBorderLeft.BackColor = System.Drawing.Color.Orange
        Me.pnlBorderLeft.Location = New System.Drawing.Point(3, 52)
        Me.pnlBorderLeft.MarginBase = 1.0!
        Me.pnlBorderLeft.MyBackGroundImage = Nothing
        Me.pnlBorderLeft.MyForeGroundImage = Nothing
        Me.pnlBorderLeft.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBorderLeft.Name = "pnlBorderLeft"
        Me.pnlBorderLeft.Size = New System.Drawing.Size(20, 255)
        Me.pnlBorderLeft.TabIndex = 13
        Me.pnlBorderLeft.Tag = "LEFT"
        '
        'pnlBorderRight
        '
        Me.pnlBorderRight.BackColor = System.Drawing.Color.Orange
        Me.pnlBorderRight.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.pnlBorderRight.Location = New System.Drawing.Point(332, 52)
        Me.pnlBorderRight.MarginBase = 1.0!
        Me.pnlBorderRight.MyBackGroundImage = Nothing
        Me.pnlBorderRight.MyForeGroundImage = Nothing
        Me.pnlBorderRight.MyForeGroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlBorderRight.Name = "pnlBorderRight"
        Me.pnlBorderRight.Size = New System.Drawing.Size(19, 255)
        Me.pnlBorderRight.TabIndex = 14
        Me.pnlBorderRight.Tag = "RIGHT"
        '
        'frmLayoutTipoUbicazione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1018, 762)
        Me.Controls.Add(Me.pnlScreenTipoUbicazione)
        Me.Controls.Add(Me.pnlMenuTOP)
        Me.Controls.Add(Me.pnlProperties)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmLayoutTipoUbicazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Layout Tipo Ubicazione"
        Me.Controls.SetChildIndex(Me.pnlProperties, 0)
        Me.Controls.SetChildIndex(Me.pnlMenuTOP, 0)
        Me.Controls.SetChildIndex(Me.pnlScreenTipoUbicazione, 0)
        Me.pnlProperties.ResumeLayout(False)
        Me.pnlStato.ResumeLayout(False)
        Me.pnlSelItem.ResumeLayout(False)
        Me.pnlMenuTOP.ResumeLayout(False)
        Me.pnlEditParameter.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlDescrizione.ResumeLayout(False)
        Me.pnlDescrizione.PerformLayout()
        CType(Me.NumUpDnCapacita, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenuBtns.ResumeLayout(False)
        Me.pnlmenuInside.ResumeLayout(False)
        Me.pnlZoom.ResumeLayout(False)
        Me.pnlScreenTipoUbicazione.ResumeLayout(False)
        Me.pnlUbicazione.ResumeLayout(False)
        Me.pnlTR.ResumeLayout(False)
        Me.pnlTL.ResumeLayout(False)
        Me.pnlML.ResumeLayout(False)
        Me.pnlBC.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlUbicazione As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlProperties As System.Windows.Forms.Panel
    Friend WithEvents PropertyGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblUbicazione As CostruzioneSale.clsLabelTextUbicazione
    Friend WithEvents lblPosti As CostruzioneSale.clsLabelTextUbicazione
    Friend WithEvents lblMinuti As CostruzioneSale.clsLabelTextUbicazione
    Friend WithEvents pnlBR As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlMR As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlTR As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBC As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBL As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlMC As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlML As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlTC As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlTL As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlTop As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlMiddle As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBottom As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBorderTOP As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBorderBottom As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBorderLeft As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlBorderRight As CostruzioneSale.clsPanelLayoutTipoUbicazione
    Friend WithEvents pnlMenuTOP As System.Windows.Forms.Panel
    Friend WithEvents pnlScreenTipoUbicazione As System.Windows.Forms.Panel
    Friend WithEvents btnZoomOUT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnZoomIN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnZoomNone As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlZoom As System.Windows.Forms.Panel
    Friend WithEvents lblZoomValue As ClassiInterfaccia.clsLabel
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents lblStatoTesto As CostruzioneSale.clsLabelTextUbicazione
    Friend WithEvents pnlSelItem As System.Windows.Forms.Panel
    Friend WithEvents btnStato As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTempo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPosti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnBackImage As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNome As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlStato As System.Windows.Forms.Panel
    Friend WithEvents pnlItemStato As System.Windows.Forms.Panel
    Friend WithEvents pnlImageStato As System.Windows.Forms.Panel
    Friend WithEvents lblStandard As CostruzioneSale.clsLabelTextUbicazione
    Friend WithEvents lblTitleProperties As System.Windows.Forms.Label
    Friend WithEvents lblDescTipoUbicazione As System.Windows.Forms.Label
    Friend WithEvents txtDescr As System.Windows.Forms.TextBox
    Friend WithEvents NumUpDnCapacita As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPosti As ClassiInterfaccia.clsCheckBox
    Friend WithEvents lblCapacità As System.Windows.Forms.Label
    Friend WithEvents pnlDescrizione As System.Windows.Forms.Panel
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlEditParameter As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlmenuInside As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
