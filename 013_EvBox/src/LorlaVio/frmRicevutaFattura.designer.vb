Namespace EvBox
Partial Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicevutaFattura))
        Me.pnlItemVendite = New ClassiInterfaccia.clsPanelScroll()
        Me.pnlItemRicevuta = New ClassiInterfaccia.clsPanelScroll()
        Me.btnEMETTI = New ClassiInterfaccia.clsBoxButton()
        Me.btnRIMUOVI = New ClassiInterfaccia.clsBoxButton()
        Me.btnAGGIUNGI = New ClassiInterfaccia.clsBoxButton()
        Me.btnArchiviaRICEVUTA = New ClassiInterfaccia.clsBoxButton()
        Me.btnEliminaRICEVUTA = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlVendite = New System.Windows.Forms.Panel()
        Me.pnlFunzORDINE = New System.Windows.Forms.Panel()
        Me.btnChiudiFunzORDINE = New ClassiInterfaccia.clsBoxButton()
        Me.btnEliminaORDINE = New ClassiInterfaccia.clsBoxButton()
        Me.btnArchiviaORDINE = New ClassiInterfaccia.clsBoxButton()
        Me.pnlItemVenditeMAIN = New ClassiInterfaccia.clsPanelMainContainer()
        Me.pnlBottomVendite = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblORDINI = New ClassiInterfaccia.clsLabel()
        Me.lblDescTotaleOrdini = New ClassiInterfaccia.clsLabel()
        Me.pnlVenditeTop = New System.Windows.Forms.Panel()
        Me.lblOrdTitle = New ClassiInterfaccia.clsLabel()
        Me.pnlTitleOrdine = New System.Windows.Forms.Panel()
        Me.lblOrdTitleArticolo = New ClassiInterfaccia.clsLabel()
        Me.lblOrdTitleImporto = New ClassiInterfaccia.clsLabel()
        Me.lblOrdTitleQTA = New ClassiInterfaccia.clsLabel()
        Me.pnlTopOrdini = New System.Windows.Forms.Panel()
        Me.btnAGGIUNGI_RIGA = New ClassiInterfaccia.clsBoxButton()
        Me.btnFunctionORDINE = New ClassiInterfaccia.clsBoxButton()
        Me.pnlAnagrafica = New System.Windows.Forms.Panel()
        Me.pnlItemAnagrafica = New System.Windows.Forms.Panel()
        Me.pnlItemTavoli = New System.Windows.Forms.Panel()
        Me.pnlBottomAnagrafica = New System.Windows.Forms.Panel()
        Me.lblSALDO = New ClassiInterfaccia.clsLabel()
        Me.lblDescSaldo = New ClassiInterfaccia.clsLabel()
        Me.pnlTopAnagrafica = New System.Windows.Forms.Panel()
        Me.btnAnagrafica = New EvBox.clsBtnRicevutaFattura()
        Me.btnRICEVUTA = New EvBox.clsBtnRicevutaFattura()
        Me.btnSCONTRINO = New EvBox.clsBtnRicevutaFattura()
        Me.btnPRECONTO = New EvBox.clsBtnRicevutaFattura()
        Me.pnlRicevuta = New System.Windows.Forms.Panel()
        Me.pnlFunzRICEVUTA = New System.Windows.Forms.Panel()
        Me.btnChiudiFunzRICEVUTA = New ClassiInterfaccia.clsBoxButton()
        Me.btnContoScalare = New ClassiInterfaccia.clsBoxButton()
        Me.btnContoPerPersona = New ClassiInterfaccia.clsBoxButton()
        Me.pnlItemRicevutaMAIN = New ClassiInterfaccia.clsPanelMainContainer()
        Me.pnlBottomRicevuta = New System.Windows.Forms.Panel()
        Me.pnlBottomRicevutaImporto = New System.Windows.Forms.Panel()
        Me.lblRICEVUTA = New ClassiInterfaccia.clsLabel()
        Me.lblDescTotaleRicevuta = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblScontoTotale = New ClassiInterfaccia.clsLabel()
        Me.lblPercScontoTot = New ClassiInterfaccia.clsLabel()
        Me.btnScontoDocumento = New ClassiInterfaccia.clsBoxButton()
        Me.pnlBottomSconti = New System.Windows.Forms.Panel()
        Me.lblSCONTI = New ClassiInterfaccia.clsLabel()
        Me.lblDescSconti = New ClassiInterfaccia.clsLabel()
        Me.pnlRicevutaTop = New System.Windows.Forms.Panel()
        Me.lblRicTitle = New ClassiInterfaccia.clsLabel()
        Me.pnlTitleRicevuta = New System.Windows.Forms.Panel()
        Me.lblRicTitleArticolo = New ClassiInterfaccia.clsLabel()
        Me.lblRicTitleImporto = New ClassiInterfaccia.clsLabel()
        Me.lblRicTitleQTA = New ClassiInterfaccia.clsLabel()
        Me.pnlTopRicevuta = New System.Windows.Forms.Panel()
        Me.btnScontoDocumentoTOP = New ClassiInterfaccia.clsBoxButton()
        Me.btnFunctionRICEVUTA = New ClassiInterfaccia.clsBoxButton()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.UsrModPag = New EvBox.usrModPag()
        Me.pnlVendite.SuspendLayout()
        Me.pnlFunzORDINE.SuspendLayout()
        Me.pnlItemVenditeMAIN.SuspendLayout()
        Me.pnlBottomVendite.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.pnlVenditeTop.SuspendLayout()
        Me.pnlTitleOrdine.SuspendLayout()
        Me.pnlTopOrdini.SuspendLayout()
        Me.pnlAnagrafica.SuspendLayout()
        Me.pnlBottomAnagrafica.SuspendLayout()
        Me.pnlTopAnagrafica.SuspendLayout()
        Me.pnlRicevuta.SuspendLayout()
        Me.pnlFunzRICEVUTA.SuspendLayout()
        Me.pnlItemRicevutaMAIN.SuspendLayout()
        Me.pnlBottomRicevuta.SuspendLayout()
        Me.pnlBottomRicevutaImporto.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlBottomSconti.SuspendLayout()
        Me.pnlRicevutaTop.SuspendLayout()
        Me.pnlTitleRicevuta.SuspendLayout()
        Me.pnlTopRicevuta.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlItemVendite
        '
        Me.pnlItemVendite.BackGroundText = ""
        Me.pnlItemVendite.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlItemVendite.ExtendControlInside = True
        Me.pnlItemVendite.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItemVendite.IsComplexControlInside = True
        Me.pnlItemVendite.IsFlow = True
        Me.pnlItemVendite.IsMainPanel = False
        Me.pnlItemVendite.Location = New System.Drawing.Point(0, 0)
        Me.pnlItemVendite.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlItemVendite.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlItemVendite.Name = "pnlItemVendite"
        Me.pnlItemVendite.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlItemVendite.Size = New System.Drawing.Size(50, 50)
        Me.pnlItemVendite.TabIndex = 3
        Me.pnlItemVendite.TouchScroll = True
        Me.pnlItemVendite.TouchTollerance = 10.0!
        '
        'pnlItemRicevuta
        '
        Me.pnlItemRicevuta.BackColor = System.Drawing.Color.Gray
        Me.pnlItemRicevuta.BackGroundText = ""
        Me.pnlItemRicevuta.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlItemRicevuta.ExtendControlInside = False
        Me.pnlItemRicevuta.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItemRicevuta.IsComplexControlInside = True
        Me.pnlItemRicevuta.IsFlow = True
        Me.pnlItemRicevuta.IsMainPanel = False
        Me.pnlItemRicevuta.Location = New System.Drawing.Point(0, 0)
        Me.pnlItemRicevuta.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlItemRicevuta.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlItemRicevuta.Name = "pnlItemRicevuta"
        Me.pnlItemRicevuta.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlItemRicevuta.Size = New System.Drawing.Size(50, 50)
        Me.pnlItemRicevuta.TabIndex = 10
        Me.pnlItemRicevuta.TouchScroll = True
        Me.pnlItemRicevuta.TouchTollerance = 10.0!
        '
        'btnEMETTI
        '
        Me.btnEMETTI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEMETTI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEMETTI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEMETTI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEMETTI.BorderColor = System.Drawing.Color.DimGray
        Me.btnEMETTI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEMETTI.BorderRoundRect = 10.0!
        Me.btnEMETTI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnEMETTI.Debug = False
        Me.btnEMETTI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEMETTI.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEMETTI.ForeColor = System.Drawing.Color.White
        Me.btnEMETTI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEMETTI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEMETTI.HotWhenPressed = True
        Me.btnEMETTI.Image = CType(resources.GetObject("btnEMETTI.Image"), System.Drawing.Image)
        Me.btnEMETTI.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEMETTI.LastPressed = False
        Me.btnEMETTI.Location = New System.Drawing.Point(192, 0)
        Me.btnEMETTI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEMETTI.Name = "btnEMETTI"
        Me.btnEMETTI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEMETTI.Size = New System.Drawing.Size(139, 76)
        Me.btnEMETTI.TabIndex = 8
        Me.btnEMETTI.Text = "EMETTI"
        Me.btnEMETTI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEMETTI.TranslateObject = True
        Me.btnEMETTI.UseCompatibleTextRendering = True
        Me.btnEMETTI.UseVisualStyleBackColor = True
        Me.btnEMETTI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnRIMUOVI
        '
        Me.btnRIMUOVI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRIMUOVI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRIMUOVI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRIMUOVI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRIMUOVI.BorderColor = System.Drawing.Color.DimGray
        Me.btnRIMUOVI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRIMUOVI.BorderRoundRect = 10.0!
        Me.btnRIMUOVI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnRIMUOVI.Debug = False
        Me.btnRIMUOVI.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRIMUOVI.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRIMUOVI.ForeColor = System.Drawing.Color.White
        Me.btnRIMUOVI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRIMUOVI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRIMUOVI.HotWhenPressed = True
        Me.btnRIMUOVI.Image = CType(resources.GetObject("btnRIMUOVI.Image"), System.Drawing.Image)
        Me.btnRIMUOVI.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRIMUOVI.LastPressed = False
        Me.btnRIMUOVI.Location = New System.Drawing.Point(0, 0)
        Me.btnRIMUOVI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRIMUOVI.Name = "btnRIMUOVI"
        Me.btnRIMUOVI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRIMUOVI.Size = New System.Drawing.Size(64, 76)
        Me.btnRIMUOVI.TabIndex = 5
        Me.btnRIMUOVI.Text = "Rimuovi"
        Me.btnRIMUOVI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRIMUOVI.TranslateObject = True
        Me.btnRIMUOVI.UseCompatibleTextRendering = True
        Me.btnRIMUOVI.UseVisualStyleBackColor = True
        Me.btnRIMUOVI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnAGGIUNGI
        '
        Me.btnAGGIUNGI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAGGIUNGI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAGGIUNGI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAGGIUNGI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAGGIUNGI.BorderColor = System.Drawing.Color.DimGray
        Me.btnAGGIUNGI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAGGIUNGI.BorderRoundRect = 10.0!
        Me.btnAGGIUNGI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnAGGIUNGI.Debug = False
        Me.btnAGGIUNGI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAGGIUNGI.Enabled = False
        Me.btnAGGIUNGI.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAGGIUNGI.ForeColor = System.Drawing.Color.White
        Me.btnAGGIUNGI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAGGIUNGI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAGGIUNGI.HotWhenPressed = True
        Me.btnAGGIUNGI.Image = CType(resources.GetObject("btnAGGIUNGI.Image"), System.Drawing.Image)
        Me.btnAGGIUNGI.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAGGIUNGI.LastPressed = False
        Me.btnAGGIUNGI.Location = New System.Drawing.Point(154, 0)
        Me.btnAGGIUNGI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAGGIUNGI.Name = "btnAGGIUNGI"
        Me.btnAGGIUNGI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAGGIUNGI.Size = New System.Drawing.Size(194, 76)
        Me.btnAGGIUNGI.TabIndex = 2
        Me.btnAGGIUNGI.Text = "AGGIUNGI TUTTO"
        Me.btnAGGIUNGI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAGGIUNGI.TranslateObject = True
        Me.btnAGGIUNGI.UseCompatibleTextRendering = True
        Me.btnAGGIUNGI.UseVisualStyleBackColor = True
        Me.btnAGGIUNGI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnArchiviaRICEVUTA
        '
        Me.btnArchiviaRICEVUTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArchiviaRICEVUTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArchiviaRICEVUTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArchiviaRICEVUTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArchiviaRICEVUTA.BorderColor = System.Drawing.Color.DimGray
        Me.btnArchiviaRICEVUTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArchiviaRICEVUTA.BorderRoundRect = 10.0!
        Me.btnArchiviaRICEVUTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnArchiviaRICEVUTA.Debug = False
        Me.btnArchiviaRICEVUTA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnArchiviaRICEVUTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArchiviaRICEVUTA.ForeColor = System.Drawing.Color.White
        Me.btnArchiviaRICEVUTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArchiviaRICEVUTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArchiviaRICEVUTA.HotWhenPressed = True
        Me.btnArchiviaRICEVUTA.Image = CType(resources.GetObject("btnArchiviaRICEVUTA.Image"), System.Drawing.Image)
        Me.btnArchiviaRICEVUTA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArchiviaRICEVUTA.LastPressed = False
        Me.btnArchiviaRICEVUTA.Location = New System.Drawing.Point(2, 2)
        Me.btnArchiviaRICEVUTA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArchiviaRICEVUTA.Name = "btnArchiviaRICEVUTA"
        Me.btnArchiviaRICEVUTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArchiviaRICEVUTA.Size = New System.Drawing.Size(138, 87)
        Me.btnArchiviaRICEVUTA.TabIndex = 4
        Me.btnArchiviaRICEVUTA.Text = "Archivia"
        Me.btnArchiviaRICEVUTA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArchiviaRICEVUTA.TranslateObject = True
        Me.btnArchiviaRICEVUTA.UseCompatibleTextRendering = True
        Me.btnArchiviaRICEVUTA.UseVisualStyleBackColor = True
        Me.btnArchiviaRICEVUTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnEliminaRICEVUTA
        '
        Me.btnEliminaRICEVUTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaRICEVUTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaRICEVUTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaRICEVUTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaRICEVUTA.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaRICEVUTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaRICEVUTA.BorderRoundRect = 10.0!
        Me.btnEliminaRICEVUTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnEliminaRICEVUTA.Debug = False
        Me.btnEliminaRICEVUTA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnEliminaRICEVUTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminaRICEVUTA.ForeColor = System.Drawing.Color.White
        Me.btnEliminaRICEVUTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaRICEVUTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaRICEVUTA.HotWhenPressed = True
        Me.btnEliminaRICEVUTA.Image = CType(resources.GetObject("btnEliminaRICEVUTA.Image"), System.Drawing.Image)
        Me.btnEliminaRICEVUTA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEliminaRICEVUTA.LastPressed = False
        Me.btnEliminaRICEVUTA.Location = New System.Drawing.Point(2, 89)
        Me.btnEliminaRICEVUTA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaRICEVUTA.Name = "btnEliminaRICEVUTA"
        Me.btnEliminaRICEVUTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaRICEVUTA.Size = New System.Drawing.Size(138, 87)
        Me.btnEliminaRICEVUTA.TabIndex = 3
        Me.btnEliminaRICEVUTA.Text = "Elimina"
        Me.btnEliminaRICEVUTA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEliminaRICEVUTA.TranslateObject = True
        Me.btnEliminaRICEVUTA.UseCompatibleTextRendering = True
        Me.btnEliminaRICEVUTA.UseVisualStyleBackColor = True
        Me.btnEliminaRICEVUTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(90, 76)
        Me.btnEXIT.TabIndex = 6
        Me.btnEXIT.Text = "Annulla"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'pnlVendite
        '
        Me.pnlVendite.BackColor = System.Drawing.Color.Gray
        Me.pnlVendite.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlVendite.Controls.Add(Me.pnlFunzORDINE)
        Me.pnlVendite.Controls.Add(Me.pnlItemVenditeMAIN)
        Me.pnlVendite.Controls.Add(Me.pnlBottomVendite)
        Me.pnlVendite.Controls.Add(Me.pnlVenditeTop)
        Me.pnlVendite.Controls.Add(Me.pnlTopOrdini)
        Me.pnlVendite.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlVendite.Location = New System.Drawing.Point(0, 33)
        Me.pnlVendite.MinimumSize = New System.Drawing.Size(240, 0)
        Me.pnlVendite.Name = "pnlVendite"
        Me.pnlVendite.Size = New System.Drawing.Size(416, 729)
        Me.pnlVendite.TabIndex = 3
        '
        'pnlFunzORDINE
        '
        Me.pnlFunzORDINE.BackColor = System.Drawing.Color.Black
        Me.pnlFunzORDINE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFunzORDINE.Controls.Add(Me.btnChiudiFunzORDINE)
        Me.pnlFunzORDINE.Controls.Add(Me.btnEliminaORDINE)
        Me.pnlFunzORDINE.Controls.Add(Me.btnArchiviaORDINE)
        Me.pnlFunzORDINE.Location = New System.Drawing.Point(133, 212)
        Me.pnlFunzORDINE.Name = "pnlFunzORDINE"
        Me.pnlFunzORDINE.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlFunzORDINE.Size = New System.Drawing.Size(146, 269)
        Me.pnlFunzORDINE.TabIndex = 13
        Me.pnlFunzORDINE.Visible = False
        '
        'btnChiudiFunzORDINE
        '
        Me.btnChiudiFunzORDINE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChiudiFunzORDINE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChiudiFunzORDINE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnChiudiFunzORDINE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnChiudiFunzORDINE.BorderColor = System.Drawing.Color.DimGray
        Me.btnChiudiFunzORDINE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChiudiFunzORDINE.BorderRoundRect = 10.0!
        Me.btnChiudiFunzORDINE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnChiudiFunzORDINE.Debug = False
        Me.btnChiudiFunzORDINE.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnChiudiFunzORDINE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChiudiFunzORDINE.ForeColor = System.Drawing.Color.White
        Me.btnChiudiFunzORDINE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnChiudiFunzORDINE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnChiudiFunzORDINE.HotWhenPressed = True
        Me.btnChiudiFunzORDINE.Image = CType(resources.GetObject("btnChiudiFunzORDINE.Image"), System.Drawing.Image)
        Me.btnChiudiFunzORDINE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnChiudiFunzORDINE.LastPressed = False
        Me.btnChiudiFunzORDINE.Location = New System.Drawing.Point(2, 176)
        Me.btnChiudiFunzORDINE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudiFunzORDINE.Name = "btnChiudiFunzORDINE"
        Me.btnChiudiFunzORDINE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudiFunzORDINE.Size = New System.Drawing.Size(138, 87)
        Me.btnChiudiFunzORDINE.TabIndex = 6
        Me.btnChiudiFunzORDINE.Text = "Chiudi"
        Me.btnChiudiFunzORDINE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChiudiFunzORDINE.TranslateObject = True
        Me.btnChiudiFunzORDINE.UseCompatibleTextRendering = True
        Me.btnChiudiFunzORDINE.UseVisualStyleBackColor = True
        Me.btnChiudiFunzORDINE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnEliminaORDINE
        '
        Me.btnEliminaORDINE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaORDINE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaORDINE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaORDINE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaORDINE.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaORDINE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaORDINE.BorderRoundRect = 10.0!
        Me.btnEliminaORDINE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnEliminaORDINE.Debug = False
        Me.btnEliminaORDINE.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnEliminaORDINE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminaORDINE.ForeColor = System.Drawing.Color.White
        Me.btnEliminaORDINE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaORDINE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaORDINE.HotWhenPressed = True
        Me.btnEliminaORDINE.Image = CType(resources.GetObject("btnEliminaORDINE.Image"), System.Drawing.Image)
        Me.btnEliminaORDINE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEliminaORDINE.LastPressed = False
        Me.btnEliminaORDINE.Location = New System.Drawing.Point(2, 89)
        Me.btnEliminaORDINE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaORDINE.Name = "btnEliminaORDINE"
        Me.btnEliminaORDINE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaORDINE.Size = New System.Drawing.Size(138, 87)
        Me.btnEliminaORDINE.TabIndex = 7
        Me.btnEliminaORDINE.Text = "Elimina"
        Me.btnEliminaORDINE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEliminaORDINE.TranslateObject = True
        Me.btnEliminaORDINE.UseCompatibleTextRendering = True
        Me.btnEliminaORDINE.UseVisualStyleBackColor = True
        Me.btnEliminaORDINE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnArchiviaORDINE
        '
        Me.btnArchiviaORDINE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArchiviaORDINE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArchiviaORDINE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArchiviaORDINE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArchiviaORDINE.BorderColor = System.Drawing.Color.DimGray
        Me.btnArchiviaORDINE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArchiviaORDINE.BorderRoundRect = 10.0!
        Me.btnArchiviaORDINE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnArchiviaORDINE.Debug = False
        Me.btnArchiviaORDINE.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnArchiviaORDINE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArchiviaORDINE.ForeColor = System.Drawing.Color.White
        Me.btnArchiviaORDINE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArchiviaORDINE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArchiviaORDINE.HotWhenPressed = True
        Me.btnArchiviaORDINE.Image = CType(resources.GetObject("btnArchiviaORDINE.Image"), System.Drawing.Image)
        Me.btnArchiviaORDINE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArchiviaORDINE.LastPressed = False
        Me.btnArchiviaORDINE.Location = New System.Drawing.Point(2, 2)
        Me.btnArchiviaORDINE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArchiviaORDINE.Name = "btnArchiviaORDINE"
        Me.btnArchiviaORDINE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArchiviaORDINE.Size = New System.Drawing.Size(138, 87)
        Me.btnArchiviaORDINE.TabIndex = 8
        Me.btnArchiviaORDINE.Text = "Archivia"
        Me.btnArchiviaORDINE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArchiviaORDINE.TranslateObject = True
        Me.btnArchiviaORDINE.UseCompatibleTextRendering = True
        Me.btnArchiviaORDINE.UseVisualStyleBackColor = True
        Me.btnArchiviaORDINE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'pnlItemVenditeMAIN
        '
        Me.pnlItemVenditeMAIN.Controls.Add(Me.pnlItemVendite)
        Me.pnlItemVenditeMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItemVenditeMAIN.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItemVenditeMAIN.IsFlow = False
        Me.pnlItemVenditeMAIN.IsMainPanel = True
        Me.pnlItemVenditeMAIN.Location = New System.Drawing.Point(0, 132)
        Me.pnlItemVenditeMAIN.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlItemVenditeMAIN.Name = "pnlItemVenditeMAIN"
        Me.pnlItemVenditeMAIN.Size = New System.Drawing.Size(412, 529)
        Me.pnlItemVenditeMAIN.TabIndex = 5
        '
        'pnlBottomVendite
        '
        Me.pnlBottomVendite.Controls.Add(Me.Panel6)
        Me.pnlBottomVendite.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomVendite.Location = New System.Drawing.Point(0, 661)
        Me.pnlBottomVendite.Name = "pnlBottomVendite"
        Me.pnlBottomVendite.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlBottomVendite.Size = New System.Drawing.Size(412, 64)
        Me.pnlBottomVendite.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.lblORDINI)
        Me.Panel6.Controls.Add(Me.lblDescTotaleOrdini)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(1, 1)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(410, 62)
        Me.Panel6.TabIndex = 22
        '
        'lblORDINI
        '
        Me.lblORDINI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblORDINI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblORDINI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblORDINI.ForeColor = System.Drawing.Color.SlateGray
        Me.lblORDINI.Location = New System.Drawing.Point(0, 38)
        Me.lblORDINI.Name = "lblORDINI"
        Me.lblORDINI.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblORDINI.Size = New System.Drawing.Size(408, 22)
        Me.lblORDINI.TabIndex = 19
        Me.lblORDINI.Text = "0,00"
        Me.lblORDINI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblORDINI.TranslateObject = False
        '
        'lblDescTotaleOrdini
        '
        Me.lblDescTotaleOrdini.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescTotaleOrdini.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescTotaleOrdini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescTotaleOrdini.Location = New System.Drawing.Point(0, 0)
        Me.lblDescTotaleOrdini.Name = "lblDescTotaleOrdini"
        Me.lblDescTotaleOrdini.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescTotaleOrdini.Size = New System.Drawing.Size(408, 38)
        Me.lblDescTotaleOrdini.TabIndex = 18
        Me.lblDescTotaleOrdini.Text = "Totale Ordini"
        Me.lblDescTotaleOrdini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescTotaleOrdini.TranslateObject = True
        '
        'pnlVenditeTop
        '
        Me.pnlVenditeTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlVenditeTop.Controls.Add(Me.lblOrdTitle)
        Me.pnlVenditeTop.Controls.Add(Me.pnlTitleOrdine)
        Me.pnlVenditeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVenditeTop.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.pnlVenditeTop.Location = New System.Drawing.Point(0, 76)
        Me.pnlVenditeTop.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlVenditeTop.Name = "pnlVenditeTop"
        Me.pnlVenditeTop.Size = New System.Drawing.Size(412, 56)
        Me.pnlVenditeTop.TabIndex = 0
        '
        'lblOrdTitle
        '
        Me.lblOrdTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblOrdTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOrdTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrdTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblOrdTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrdTitle.Name = "lblOrdTitle"
        Me.lblOrdTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblOrdTitle.Size = New System.Drawing.Size(412, 20)
        Me.lblOrdTitle.TabIndex = 10
        Me.lblOrdTitle.Text = "Prodotti Ordinati"
        Me.lblOrdTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOrdTitle.TranslateObject = True
        '
        'pnlTitleOrdine
        '
        Me.pnlTitleOrdine.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitleOrdine.Controls.Add(Me.lblOrdTitleArticolo)
        Me.pnlTitleOrdine.Controls.Add(Me.lblOrdTitleImporto)
        Me.pnlTitleOrdine.Controls.Add(Me.lblOrdTitleQTA)
        Me.pnlTitleOrdine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTitleOrdine.Location = New System.Drawing.Point(0, 20)
        Me.pnlTitleOrdine.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlTitleOrdine.Name = "pnlTitleOrdine"
        Me.pnlTitleOrdine.Size = New System.Drawing.Size(412, 36)
        Me.pnlTitleOrdine.TabIndex = 9
        '
        'lblOrdTitleArticolo
        '
        Me.lblOrdTitleArticolo.BackColor = System.Drawing.Color.Transparent
        Me.lblOrdTitleArticolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOrdTitleArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrdTitleArticolo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdTitleArticolo.Location = New System.Drawing.Point(61, 0)
        Me.lblOrdTitleArticolo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrdTitleArticolo.Name = "lblOrdTitleArticolo"
        Me.lblOrdTitleArticolo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblOrdTitleArticolo.Size = New System.Drawing.Size(277, 36)
        Me.lblOrdTitleArticolo.TabIndex = 12
        Me.lblOrdTitleArticolo.Text = "Prodotti"
        Me.lblOrdTitleArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOrdTitleArticolo.TranslateObject = True
        '
        'lblOrdTitleImporto
        '
        Me.lblOrdTitleImporto.BackColor = System.Drawing.Color.Transparent
        Me.lblOrdTitleImporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOrdTitleImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblOrdTitleImporto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdTitleImporto.Location = New System.Drawing.Point(338, 0)
        Me.lblOrdTitleImporto.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrdTitleImporto.Name = "lblOrdTitleImporto"
        Me.lblOrdTitleImporto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblOrdTitleImporto.Size = New System.Drawing.Size(74, 36)
        Me.lblOrdTitleImporto.TabIndex = 13
        Me.lblOrdTitleImporto.Text = "Importo"
        Me.lblOrdTitleImporto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOrdTitleImporto.TranslateObject = True
        '
        'lblOrdTitleQTA
        '
        Me.lblOrdTitleQTA.BackColor = System.Drawing.Color.Transparent
        Me.lblOrdTitleQTA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOrdTitleQTA.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOrdTitleQTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdTitleQTA.Location = New System.Drawing.Point(0, 0)
        Me.lblOrdTitleQTA.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOrdTitleQTA.Name = "lblOrdTitleQTA"
        Me.lblOrdTitleQTA.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblOrdTitleQTA.Size = New System.Drawing.Size(61, 36)
        Me.lblOrdTitleQTA.TabIndex = 11
        Me.lblOrdTitleQTA.Text = "Q.tà"
        Me.lblOrdTitleQTA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOrdTitleQTA.TranslateObject = True
        '
        'pnlTopOrdini
        '
        Me.pnlTopOrdini.Controls.Add(Me.btnAGGIUNGI)
        Me.pnlTopOrdini.Controls.Add(Me.btnAGGIUNGI_RIGA)
        Me.pnlTopOrdini.Controls.Add(Me.btnFunctionORDINE)
        Me.pnlTopOrdini.Controls.Add(Me.btnEXIT)
        Me.pnlTopOrdini.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopOrdini.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopOrdini.Name = "pnlTopOrdini"
        Me.pnlTopOrdini.Size = New System.Drawing.Size(412, 76)
        Me.pnlTopOrdini.TabIndex = 4
        '
        'btnAGGIUNGI_RIGA
        '
        Me.btnAGGIUNGI_RIGA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAGGIUNGI_RIGA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAGGIUNGI_RIGA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAGGIUNGI_RIGA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAGGIUNGI_RIGA.BorderColor = System.Drawing.Color.DimGray
        Me.btnAGGIUNGI_RIGA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAGGIUNGI_RIGA.BorderRoundRect = 10.0!
        Me.btnAGGIUNGI_RIGA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnAGGIUNGI_RIGA.Debug = False
        Me.btnAGGIUNGI_RIGA.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAGGIUNGI_RIGA.Enabled = False
        Me.btnAGGIUNGI_RIGA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAGGIUNGI_RIGA.ForeColor = System.Drawing.Color.White
        Me.btnAGGIUNGI_RIGA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAGGIUNGI_RIGA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAGGIUNGI_RIGA.HotWhenPressed = True
        Me.btnAGGIUNGI_RIGA.Image = CType(resources.GetObject("btnAGGIUNGI_RIGA.Image"), System.Drawing.Image)
        Me.btnAGGIUNGI_RIGA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAGGIUNGI_RIGA.LastPressed = False
        Me.btnAGGIUNGI_RIGA.Location = New System.Drawing.Point(348, 0)
        Me.btnAGGIUNGI_RIGA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAGGIUNGI_RIGA.Name = "btnAGGIUNGI_RIGA"
        Me.btnAGGIUNGI_RIGA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAGGIUNGI_RIGA.Size = New System.Drawing.Size(64, 76)
        Me.btnAGGIUNGI_RIGA.TabIndex = 12
        Me.btnAGGIUNGI_RIGA.Text = "Aggiungi"
        Me.btnAGGIUNGI_RIGA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAGGIUNGI_RIGA.TranslateObject = True
        Me.btnAGGIUNGI_RIGA.UseCompatibleTextRendering = True
        Me.btnAGGIUNGI_RIGA.UseVisualStyleBackColor = True
        Me.btnAGGIUNGI_RIGA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnFunctionORDINE
        '
        Me.btnFunctionORDINE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFunctionORDINE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFunctionORDINE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFunctionORDINE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFunctionORDINE.BorderColor = System.Drawing.Color.DimGray
        Me.btnFunctionORDINE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFunctionORDINE.BorderRoundRect = 10.0!
        Me.btnFunctionORDINE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnFunctionORDINE.Debug = False
        Me.btnFunctionORDINE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFunctionORDINE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFunctionORDINE.ForeColor = System.Drawing.Color.White
        Me.btnFunctionORDINE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFunctionORDINE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFunctionORDINE.HotWhenPressed = True
        Me.btnFunctionORDINE.Image = CType(resources.GetObject("btnFunctionORDINE.Image"), System.Drawing.Image)
        Me.btnFunctionORDINE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFunctionORDINE.LastPressed = False
        Me.btnFunctionORDINE.Location = New System.Drawing.Point(90, 0)
        Me.btnFunctionORDINE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunctionORDINE.Name = "btnFunctionORDINE"
        Me.btnFunctionORDINE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunctionORDINE.Size = New System.Drawing.Size(64, 76)
        Me.btnFunctionORDINE.TabIndex = 11
        Me.btnFunctionORDINE.Text = "Altro"
        Me.btnFunctionORDINE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFunctionORDINE.TranslateObject = True
        Me.btnFunctionORDINE.UseCompatibleTextRendering = True
        Me.btnFunctionORDINE.UseVisualStyleBackColor = True
        Me.btnFunctionORDINE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'pnlAnagrafica
        '
        Me.pnlAnagrafica.BackColor = System.Drawing.Color.Gray
        Me.pnlAnagrafica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAnagrafica.Controls.Add(Me.pnlItemAnagrafica)
        Me.pnlAnagrafica.Controls.Add(Me.pnlItemTavoli)
        Me.pnlAnagrafica.Controls.Add(Me.pnlBottomAnagrafica)
        Me.pnlAnagrafica.Controls.Add(Me.pnlTopAnagrafica)
        Me.pnlAnagrafica.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAnagrafica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAnagrafica.Location = New System.Drawing.Point(416, 33)
        Me.pnlAnagrafica.Name = "pnlAnagrafica"
        Me.pnlAnagrafica.Size = New System.Drawing.Size(143, 729)
        Me.pnlAnagrafica.TabIndex = 4
        '
        'pnlItemAnagrafica
        '
        Me.pnlItemAnagrafica.BackColor = System.Drawing.Color.Gray
        Me.pnlItemAnagrafica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlItemAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItemAnagrafica.Location = New System.Drawing.Point(0, 280)
        Me.pnlItemAnagrafica.Name = "pnlItemAnagrafica"
        Me.pnlItemAnagrafica.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlItemAnagrafica.Size = New System.Drawing.Size(139, 339)
        Me.pnlItemAnagrafica.TabIndex = 2
        '
        'pnlItemTavoli
        '
        Me.pnlItemTavoli.BackColor = System.Drawing.Color.LightGray
        Me.pnlItemTavoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlItemTavoli.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlItemTavoli.Location = New System.Drawing.Point(0, 619)
        Me.pnlItemTavoli.Name = "pnlItemTavoli"
        Me.pnlItemTavoli.Padding = New System.Windows.Forms.Padding(1, 3, 1, 1)
        Me.pnlItemTavoli.Size = New System.Drawing.Size(139, 42)
        Me.pnlItemTavoli.TabIndex = 3
        Me.pnlItemTavoli.Tag = ""
        '
        'pnlBottomAnagrafica
        '
        Me.pnlBottomAnagrafica.BackColor = System.Drawing.Color.Transparent
        Me.pnlBottomAnagrafica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottomAnagrafica.Controls.Add(Me.lblSALDO)
        Me.pnlBottomAnagrafica.Controls.Add(Me.lblDescSaldo)
        Me.pnlBottomAnagrafica.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomAnagrafica.Location = New System.Drawing.Point(0, 661)
        Me.pnlBottomAnagrafica.Name = "pnlBottomAnagrafica"
        Me.pnlBottomAnagrafica.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlBottomAnagrafica.Size = New System.Drawing.Size(139, 64)
        Me.pnlBottomAnagrafica.TabIndex = 1
        '
        'lblSALDO
        '
        Me.lblSALDO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSALDO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSALDO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSALDO.ForeColor = System.Drawing.Color.SlateGray
        Me.lblSALDO.Location = New System.Drawing.Point(1, 39)
        Me.lblSALDO.Name = "lblSALDO"
        Me.lblSALDO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSALDO.Size = New System.Drawing.Size(135, 22)
        Me.lblSALDO.TabIndex = 19
        Me.lblSALDO.Text = "0,00"
        Me.lblSALDO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSALDO.TranslateObject = False
        '
        'lblDescSaldo
        '
        Me.lblDescSaldo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescSaldo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescSaldo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescSaldo.Location = New System.Drawing.Point(1, 1)
        Me.lblDescSaldo.Name = "lblDescSaldo"
        Me.lblDescSaldo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescSaldo.Size = New System.Drawing.Size(135, 38)
        Me.lblDescSaldo.TabIndex = 16
        Me.lblDescSaldo.Text = "Saldo"
        Me.lblDescSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescSaldo.TranslateObject = True
        '
        'pnlTopAnagrafica
        '
        Me.pnlTopAnagrafica.Controls.Add(Me.btnAnagrafica)
        Me.pnlTopAnagrafica.Controls.Add(Me.btnRICEVUTA)
        Me.pnlTopAnagrafica.Controls.Add(Me.btnSCONTRINO)
        Me.pnlTopAnagrafica.Controls.Add(Me.btnPRECONTO)
        Me.pnlTopAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopAnagrafica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTopAnagrafica.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopAnagrafica.Name = "pnlTopAnagrafica"
        Me.pnlTopAnagrafica.Size = New System.Drawing.Size(139, 280)
        Me.pnlTopAnagrafica.TabIndex = 1
        '
        'btnAnagrafica
        '
        Me.btnAnagrafica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAnagrafica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAnagrafica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAnagrafica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAnagrafica.BorderColor = System.Drawing.Color.DimGray
        Me.btnAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAnagrafica.BorderRoundRect = 10.0!
        Me.btnAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnAnagrafica.Debug = False
        Me.btnAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAnagrafica.FocusedButton = False
        Me.btnAnagrafica.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnAnagrafica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAnagrafica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAnagrafica.HotWhenPressed = True
        Me.btnAnagrafica.Image = CType(resources.GetObject("btnAnagrafica.Image"), System.Drawing.Image)
        Me.btnAnagrafica.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnAnagrafica.LastPressed = False
        Me.btnAnagrafica.Location = New System.Drawing.Point(0, 204)
        Me.btnAnagrafica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnagrafica.Name = "btnAnagrafica"
        Me.btnAnagrafica.PreConto = False
        Me.btnAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnagrafica.Ricevuta = False
        Me.btnAnagrafica.Scontrino = False
        Me.btnAnagrafica.Size = New System.Drawing.Size(139, 76)
        Me.btnAnagrafica.TabIndex = 3
        Me.btnAnagrafica.Text = "Fattura"
        Me.btnAnagrafica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAnagrafica.TextNextVoid = ""
        Me.btnAnagrafica.TranslateObject = True
        Me.btnAnagrafica.UseCompatibleTextRendering = True
        Me.btnAnagrafica.UseVisualStyleBackColor = True
        Me.btnAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnRICEVUTA
        '
        Me.btnRICEVUTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRICEVUTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRICEVUTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRICEVUTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRICEVUTA.BorderColor = System.Drawing.Color.DimGray
        Me.btnRICEVUTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRICEVUTA.BorderRoundRect = 10.0!
        Me.btnRICEVUTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnRICEVUTA.Debug = False
        Me.btnRICEVUTA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnRICEVUTA.FocusedButton = False
        Me.btnRICEVUTA.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRICEVUTA.ForeColor = System.Drawing.Color.White
        Me.btnRICEVUTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRICEVUTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRICEVUTA.HotWhenPressed = True
        Me.btnRICEVUTA.LastPressed = False
        Me.btnRICEVUTA.Location = New System.Drawing.Point(0, 136)
        Me.btnRICEVUTA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRICEVUTA.Name = "btnRICEVUTA"
        Me.btnRICEVUTA.PreConto = False
        Me.btnRICEVUTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRICEVUTA.Ricevuta = True
        Me.btnRICEVUTA.Scontrino = False
        Me.btnRICEVUTA.Size = New System.Drawing.Size(139, 68)
        Me.btnRICEVUTA.TabIndex = 2
        Me.btnRICEVUTA.Text = "Ricevuta"
        Me.btnRICEVUTA.TextNextVoid = ""
        Me.btnRICEVUTA.TranslateObject = True
        Me.btnRICEVUTA.UseCompatibleTextRendering = True
        Me.btnRICEVUTA.UseVisualStyleBackColor = True
        Me.btnRICEVUTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnSCONTRINO
        '
        Me.btnSCONTRINO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSCONTRINO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSCONTRINO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSCONTRINO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSCONTRINO.BorderColor = System.Drawing.Color.DimGray
        Me.btnSCONTRINO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSCONTRINO.BorderRoundRect = 10.0!
        Me.btnSCONTRINO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnSCONTRINO.Debug = False
        Me.btnSCONTRINO.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSCONTRINO.FocusedButton = False
        Me.btnSCONTRINO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSCONTRINO.ForeColor = System.Drawing.Color.White
        Me.btnSCONTRINO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSCONTRINO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSCONTRINO.HotWhenPressed = True
        Me.btnSCONTRINO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSCONTRINO.LastPressed = False
        Me.btnSCONTRINO.Location = New System.Drawing.Point(0, 68)
        Me.btnSCONTRINO.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSCONTRINO.Name = "btnSCONTRINO"
        Me.btnSCONTRINO.PreConto = False
        Me.btnSCONTRINO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSCONTRINO.Ricevuta = False
        Me.btnSCONTRINO.Scontrino = True
        Me.btnSCONTRINO.Size = New System.Drawing.Size(139, 68)
        Me.btnSCONTRINO.TabIndex = 1
        Me.btnSCONTRINO.Text = "Scontrino"
        Me.btnSCONTRINO.TextNextVoid = ""
        Me.btnSCONTRINO.TranslateObject = True
        Me.btnSCONTRINO.UseCompatibleTextRendering = True
        Me.btnSCONTRINO.UseVisualStyleBackColor = True
        Me.btnSCONTRINO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnPRECONTO
        '
        Me.btnPRECONTO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPRECONTO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPRECONTO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPRECONTO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPRECONTO.BorderColor = System.Drawing.Color.DimGray
        Me.btnPRECONTO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPRECONTO.BorderRoundRect = 10.0!
        Me.btnPRECONTO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnPRECONTO.Debug = False
        Me.btnPRECONTO.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPRECONTO.FocusedButton = True
        Me.btnPRECONTO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPRECONTO.ForeColor = System.Drawing.Color.White
        Me.btnPRECONTO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPRECONTO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPRECONTO.HotWhenPressed = True
        Me.btnPRECONTO.LastPressed = False
        Me.btnPRECONTO.Location = New System.Drawing.Point(0, 0)
        Me.btnPRECONTO.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPRECONTO.Name = "btnPRECONTO"
        Me.btnPRECONTO.PreConto = True
        Me.btnPRECONTO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPRECONTO.Ricevuta = False
        Me.btnPRECONTO.Scontrino = False
        Me.btnPRECONTO.Size = New System.Drawing.Size(139, 68)
        Me.btnPRECONTO.TabIndex = 0
        Me.btnPRECONTO.Text = "Pre Conto"
        Me.btnPRECONTO.TextNextVoid = ""
        Me.btnPRECONTO.TranslateObject = True
        Me.btnPRECONTO.UseCompatibleTextRendering = True
        Me.btnPRECONTO.UseVisualStyleBackColor = True
        Me.btnPRECONTO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'pnlRicevuta
        '
        Me.pnlRicevuta.BackColor = System.Drawing.Color.Gray
        Me.pnlRicevuta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRicevuta.Controls.Add(Me.pnlFunzRICEVUTA)
        Me.pnlRicevuta.Controls.Add(Me.pnlItemRicevutaMAIN)
        Me.pnlRicevuta.Controls.Add(Me.pnlBottomRicevuta)
        Me.pnlRicevuta.Controls.Add(Me.pnlRicevutaTop)
        Me.pnlRicevuta.Controls.Add(Me.pnlTopRicevuta)
        Me.pnlRicevuta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRicevuta.Location = New System.Drawing.Point(559, 33)
        Me.pnlRicevuta.Name = "pnlRicevuta"
        Me.pnlRicevuta.Size = New System.Drawing.Size(459, 729)
        Me.pnlRicevuta.TabIndex = 5
        '
        'pnlFunzRICEVUTA
        '
        Me.pnlFunzRICEVUTA.BackColor = System.Drawing.Color.Black
        Me.pnlFunzRICEVUTA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFunzRICEVUTA.Controls.Add(Me.btnChiudiFunzRICEVUTA)
        Me.pnlFunzRICEVUTA.Controls.Add(Me.btnContoScalare)
        Me.pnlFunzRICEVUTA.Controls.Add(Me.btnContoPerPersona)
        Me.pnlFunzRICEVUTA.Controls.Add(Me.btnEliminaRICEVUTA)
        Me.pnlFunzRICEVUTA.Controls.Add(Me.btnArchiviaRICEVUTA)
        Me.pnlFunzRICEVUTA.Location = New System.Drawing.Point(46, 195)
        Me.pnlFunzRICEVUTA.Name = "pnlFunzRICEVUTA"
        Me.pnlFunzRICEVUTA.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlFunzRICEVUTA.Size = New System.Drawing.Size(146, 445)
        Me.pnlFunzRICEVUTA.TabIndex = 12
        Me.pnlFunzRICEVUTA.Visible = False
        '
        'btnChiudiFunzRICEVUTA
        '
        Me.btnChiudiFunzRICEVUTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChiudiFunzRICEVUTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChiudiFunzRICEVUTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnChiudiFunzRICEVUTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnChiudiFunzRICEVUTA.BorderColor = System.Drawing.Color.DimGray
        Me.btnChiudiFunzRICEVUTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChiudiFunzRICEVUTA.BorderRoundRect = 10.0!
        Me.btnChiudiFunzRICEVUTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnChiudiFunzRICEVUTA.Debug = False
        Me.btnChiudiFunzRICEVUTA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnChiudiFunzRICEVUTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChiudiFunzRICEVUTA.ForeColor = System.Drawing.Color.White
        Me.btnChiudiFunzRICEVUTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnChiudiFunzRICEVUTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnChiudiFunzRICEVUTA.HotWhenPressed = True
        Me.btnChiudiFunzRICEVUTA.Image = CType(resources.GetObject("btnChiudiFunzRICEVUTA.Image"), System.Drawing.Image)
        Me.btnChiudiFunzRICEVUTA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnChiudiFunzRICEVUTA.LastPressed = False
        Me.btnChiudiFunzRICEVUTA.Location = New System.Drawing.Point(2, 350)
        Me.btnChiudiFunzRICEVUTA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudiFunzRICEVUTA.Name = "btnChiudiFunzRICEVUTA"
        Me.btnChiudiFunzRICEVUTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudiFunzRICEVUTA.Size = New System.Drawing.Size(138, 87)
        Me.btnChiudiFunzRICEVUTA.TabIndex = 6
        Me.btnChiudiFunzRICEVUTA.Text = "Chiudi"
        Me.btnChiudiFunzRICEVUTA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChiudiFunzRICEVUTA.TranslateObject = True
        Me.btnChiudiFunzRICEVUTA.UseCompatibleTextRendering = True
        Me.btnChiudiFunzRICEVUTA.UseVisualStyleBackColor = True
        Me.btnChiudiFunzRICEVUTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnContoScalare
        '
        Me.btnContoScalare.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnContoScalare.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnContoScalare.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnContoScalare.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnContoScalare.BorderColor = System.Drawing.Color.DimGray
        Me.btnContoScalare.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnContoScalare.BorderRoundRect = 10.0!
        Me.btnContoScalare.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnContoScalare.Debug = False
        Me.btnContoScalare.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnContoScalare.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContoScalare.ForeColor = System.Drawing.Color.White
        Me.btnContoScalare.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnContoScalare.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnContoScalare.HotWhenPressed = True
        Me.btnContoScalare.Image = CType(resources.GetObject("btnContoScalare.Image"), System.Drawing.Image)
        Me.btnContoScalare.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnContoScalare.LastPressed = False
        Me.btnContoScalare.Location = New System.Drawing.Point(2, 263)
        Me.btnContoScalare.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnContoScalare.Name = "btnContoScalare"
        Me.btnContoScalare.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnContoScalare.Size = New System.Drawing.Size(138, 87)
        Me.btnContoScalare.TabIndex = 7
        Me.btnContoScalare.Text = "Conto a SCALARE"
        Me.btnContoScalare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnContoScalare.TranslateObject = True
        Me.btnContoScalare.UseCompatibleTextRendering = True
        Me.btnContoScalare.UseVisualStyleBackColor = True
        Me.btnContoScalare.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnContoPerPersona
        '
        Me.btnContoPerPersona.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnContoPerPersona.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnContoPerPersona.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnContoPerPersona.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnContoPerPersona.BorderColor = System.Drawing.Color.DimGray
        Me.btnContoPerPersona.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnContoPerPersona.BorderRoundRect = 10.0!
        Me.btnContoPerPersona.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnContoPerPersona.Debug = False
        Me.btnContoPerPersona.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnContoPerPersona.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContoPerPersona.ForeColor = System.Drawing.Color.White
        Me.btnContoPerPersona.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnContoPerPersona.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnContoPerPersona.HotWhenPressed = True
        Me.btnContoPerPersona.Image = CType(resources.GetObject("btnContoPerPersona.Image"), System.Drawing.Image)
        Me.btnContoPerPersona.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnContoPerPersona.LastPressed = False
        Me.btnContoPerPersona.Location = New System.Drawing.Point(2, 176)
        Me.btnContoPerPersona.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnContoPerPersona.Name = "btnContoPerPersona"
        Me.btnContoPerPersona.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnContoPerPersona.Size = New System.Drawing.Size(138, 87)
        Me.btnContoPerPersona.TabIndex = 5
        Me.btnContoPerPersona.Text = "Conto per Persona"
        Me.btnContoPerPersona.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnContoPerPersona.TranslateObject = True
        Me.btnContoPerPersona.UseCompatibleTextRendering = True
        Me.btnContoPerPersona.UseVisualStyleBackColor = True
        Me.btnContoPerPersona.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'pnlItemRicevutaMAIN
        '
        Me.pnlItemRicevutaMAIN.Controls.Add(Me.pnlItemRicevuta)
        Me.pnlItemRicevutaMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItemRicevutaMAIN.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItemRicevutaMAIN.IsFlow = False
        Me.pnlItemRicevutaMAIN.IsMainPanel = True
        Me.pnlItemRicevutaMAIN.Location = New System.Drawing.Point(0, 131)
        Me.pnlItemRicevutaMAIN.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlItemRicevutaMAIN.Name = "pnlItemRicevutaMAIN"
        Me.pnlItemRicevutaMAIN.Size = New System.Drawing.Size(455, 530)
        Me.pnlItemRicevutaMAIN.TabIndex = 11
        '
        'pnlBottomRicevuta
        '
        Me.pnlBottomRicevuta.Controls.Add(Me.pnlBottomRicevutaImporto)
        Me.pnlBottomRicevuta.Controls.Add(Me.Panel1)
        Me.pnlBottomRicevuta.Controls.Add(Me.pnlBottomSconti)
        Me.pnlBottomRicevuta.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomRicevuta.Location = New System.Drawing.Point(0, 661)
        Me.pnlBottomRicevuta.Name = "pnlBottomRicevuta"
        Me.pnlBottomRicevuta.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlBottomRicevuta.Size = New System.Drawing.Size(455, 64)
        Me.pnlBottomRicevuta.TabIndex = 2
        '
        'pnlBottomRicevutaImporto
        '
        Me.pnlBottomRicevutaImporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottomRicevutaImporto.Controls.Add(Me.lblRICEVUTA)
        Me.pnlBottomRicevutaImporto.Controls.Add(Me.lblDescTotaleRicevuta)
        Me.pnlBottomRicevutaImporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottomRicevutaImporto.Location = New System.Drawing.Point(272, 1)
        Me.pnlBottomRicevutaImporto.Name = "pnlBottomRicevutaImporto"
        Me.pnlBottomRicevutaImporto.Size = New System.Drawing.Size(182, 62)
        Me.pnlBottomRicevutaImporto.TabIndex = 21
        '
        'lblRICEVUTA
        '
        Me.lblRICEVUTA.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblRICEVUTA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRICEVUTA.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRICEVUTA.ForeColor = System.Drawing.Color.Black
        Me.lblRICEVUTA.Location = New System.Drawing.Point(0, 38)
        Me.lblRICEVUTA.Name = "lblRICEVUTA"
        Me.lblRICEVUTA.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRICEVUTA.Size = New System.Drawing.Size(180, 22)
        Me.lblRICEVUTA.TabIndex = 19
        Me.lblRICEVUTA.Text = "0,00"
        Me.lblRICEVUTA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRICEVUTA.TranslateObject = False
        '
        'lblDescTotaleRicevuta
        '
        Me.lblDescTotaleRicevuta.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescTotaleRicevuta.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescTotaleRicevuta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescTotaleRicevuta.Location = New System.Drawing.Point(0, 0)
        Me.lblDescTotaleRicevuta.Name = "lblDescTotaleRicevuta"
        Me.lblDescTotaleRicevuta.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescTotaleRicevuta.Size = New System.Drawing.Size(180, 38)
        Me.lblDescTotaleRicevuta.TabIndex = 18
        Me.lblDescTotaleRicevuta.Text = "Totale RICEVUTA"
        Me.lblDescTotaleRicevuta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescTotaleRicevuta.TranslateObject = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Controls.Add(Me.lblScontoTotale)
        Me.Panel1.Controls.Add(Me.lblPercScontoTot)
        Me.Panel1.Controls.Add(Me.btnScontoDocumento)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(95, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(177, 62)
        Me.Panel1.TabIndex = 22
        '
        'lblScontoTotale
        '
        Me.lblScontoTotale.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblScontoTotale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblScontoTotale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontoTotale.ForeColor = System.Drawing.Color.SlateGray
        Me.lblScontoTotale.Location = New System.Drawing.Point(77, 39)
        Me.lblScontoTotale.Name = "lblScontoTotale"
        Me.lblScontoTotale.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblScontoTotale.Size = New System.Drawing.Size(100, 23)
        Me.lblScontoTotale.TabIndex = 22
        Me.lblScontoTotale.Text = "0,00"
        Me.lblScontoTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblScontoTotale.TranslateObject = False
        '
        'lblPercScontoTot
        '
        Me.lblPercScontoTot.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblPercScontoTot.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblPercScontoTot.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercScontoTot.ForeColor = System.Drawing.Color.SlateGray
        Me.lblPercScontoTot.Location = New System.Drawing.Point(0, 39)
        Me.lblPercScontoTot.Name = "lblPercScontoTot"
        Me.lblPercScontoTot.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblPercScontoTot.Size = New System.Drawing.Size(77, 23)
        Me.lblPercScontoTot.TabIndex = 24
        Me.lblPercScontoTot.Text = "0,00 %"
        Me.lblPercScontoTot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPercScontoTot.TranslateObject = False
        '
        'btnScontoDocumento
        '
        Me.btnScontoDocumento.BackColor = System.Drawing.Color.LightGray
        Me.btnScontoDocumento.BackColorFillOneBegin = System.Drawing.Color.LightGray
        Me.btnScontoDocumento.BackColorFillOneEnd = System.Drawing.Color.LightGray
        Me.btnScontoDocumento.BackColorFillTwoBegin = System.Drawing.Color.LightGray
        Me.btnScontoDocumento.BackColorFillTwoEnd = System.Drawing.Color.Silver
        Me.btnScontoDocumento.BorderColor = System.Drawing.Color.DimGray
        Me.btnScontoDocumento.BorderColorSelected = System.Drawing.Color.Orange
        Me.btnScontoDocumento.BorderRoundRect = 10.0!
        Me.btnScontoDocumento.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Dotted
        Me.btnScontoDocumento.Debug = False
        Me.btnScontoDocumento.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnScontoDocumento.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScontoDocumento.ForeColor = System.Drawing.Color.White
        Me.btnScontoDocumento.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnScontoDocumento.ForeColorEnabled = System.Drawing.Color.Black
        Me.btnScontoDocumento.HotWhenPressed = True
        Me.btnScontoDocumento.LastPressed = False
        Me.btnScontoDocumento.Location = New System.Drawing.Point(0, 0)
        Me.btnScontoDocumento.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScontoDocumento.Name = "btnScontoDocumento"
        Me.btnScontoDocumento.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScontoDocumento.Size = New System.Drawing.Size(177, 39)
        Me.btnScontoDocumento.TabIndex = 23
        Me.btnScontoDocumento.Text = "Sconto Applicato"
        Me.btnScontoDocumento.TranslateObject = False
        Me.btnScontoDocumento.UseCompatibleTextRendering = True
        Me.btnScontoDocumento.UseVisualStyleBackColor = False
        Me.btnScontoDocumento.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'pnlBottomSconti
        '
        Me.pnlBottomSconti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottomSconti.Controls.Add(Me.lblSCONTI)
        Me.pnlBottomSconti.Controls.Add(Me.lblDescSconti)
        Me.pnlBottomSconti.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBottomSconti.Location = New System.Drawing.Point(1, 1)
        Me.pnlBottomSconti.Name = "pnlBottomSconti"
        Me.pnlBottomSconti.Size = New System.Drawing.Size(94, 62)
        Me.pnlBottomSconti.TabIndex = 20
        '
        'lblSCONTI
        '
        Me.lblSCONTI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSCONTI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSCONTI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTI.ForeColor = System.Drawing.Color.SlateGray
        Me.lblSCONTI.Location = New System.Drawing.Point(0, 38)
        Me.lblSCONTI.Name = "lblSCONTI"
        Me.lblSCONTI.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSCONTI.Size = New System.Drawing.Size(92, 22)
        Me.lblSCONTI.TabIndex = 21
        Me.lblSCONTI.Text = "0,00"
        Me.lblSCONTI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSCONTI.TranslateObject = False
        '
        'lblDescSconti
        '
        Me.lblDescSconti.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescSconti.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescSconti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescSconti.Location = New System.Drawing.Point(0, 0)
        Me.lblDescSconti.Name = "lblDescSconti"
        Me.lblDescSconti.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescSconti.Size = New System.Drawing.Size(92, 38)
        Me.lblDescSconti.TabIndex = 20
        Me.lblDescSconti.Text = "Sconti righe"
        Me.lblDescSconti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescSconti.TranslateObject = True
        '
        'pnlRicevutaTop
        '
        Me.pnlRicevutaTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlRicevutaTop.Controls.Add(Me.lblRicTitle)
        Me.pnlRicevutaTop.Controls.Add(Me.pnlTitleRicevuta)
        Me.pnlRicevutaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRicevutaTop.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.pnlRicevutaTop.Location = New System.Drawing.Point(0, 76)
        Me.pnlRicevutaTop.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRicevutaTop.Name = "pnlRicevutaTop"
        Me.pnlRicevutaTop.Size = New System.Drawing.Size(455, 55)
        Me.pnlRicevutaTop.TabIndex = 1
        '
        'lblRicTitle
        '
        Me.lblRicTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblRicTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRicTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRicTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRicTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblRicTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRicTitle.Name = "lblRicTitle"
        Me.lblRicTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRicTitle.Size = New System.Drawing.Size(455, 19)
        Me.lblRicTitle.TabIndex = 10
        Me.lblRicTitle.Text = "Prodotti da Fatturare"
        Me.lblRicTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRicTitle.TranslateObject = True
        '
        'pnlTitleRicevuta
        '
        Me.pnlTitleRicevuta.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitleRicevuta.Controls.Add(Me.lblRicTitleArticolo)
        Me.pnlTitleRicevuta.Controls.Add(Me.lblRicTitleImporto)
        Me.pnlTitleRicevuta.Controls.Add(Me.lblRicTitleQTA)
        Me.pnlTitleRicevuta.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTitleRicevuta.Location = New System.Drawing.Point(0, 19)
        Me.pnlTitleRicevuta.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlTitleRicevuta.Name = "pnlTitleRicevuta"
        Me.pnlTitleRicevuta.Size = New System.Drawing.Size(455, 36)
        Me.pnlTitleRicevuta.TabIndex = 9
        '
        'lblRicTitleArticolo
        '
        Me.lblRicTitleArticolo.BackColor = System.Drawing.Color.Transparent
        Me.lblRicTitleArticolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRicTitleArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRicTitleArticolo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRicTitleArticolo.Location = New System.Drawing.Point(61, 0)
        Me.lblRicTitleArticolo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRicTitleArticolo.Name = "lblRicTitleArticolo"
        Me.lblRicTitleArticolo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRicTitleArticolo.Size = New System.Drawing.Size(320, 36)
        Me.lblRicTitleArticolo.TabIndex = 12
        Me.lblRicTitleArticolo.Text = "Prodotti"
        Me.lblRicTitleArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRicTitleArticolo.TranslateObject = True
        '
        'lblRicTitleImporto
        '
        Me.lblRicTitleImporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRicTitleImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRicTitleImporto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRicTitleImporto.Location = New System.Drawing.Point(381, 0)
        Me.lblRicTitleImporto.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRicTitleImporto.Name = "lblRicTitleImporto"
        Me.lblRicTitleImporto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRicTitleImporto.Size = New System.Drawing.Size(74, 36)
        Me.lblRicTitleImporto.TabIndex = 13
        Me.lblRicTitleImporto.Text = "Importo"
        Me.lblRicTitleImporto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRicTitleImporto.TranslateObject = True
        '
        'lblRicTitleQTA
        '
        Me.lblRicTitleQTA.BackColor = System.Drawing.Color.Transparent
        Me.lblRicTitleQTA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRicTitleQTA.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRicTitleQTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRicTitleQTA.Location = New System.Drawing.Point(0, 0)
        Me.lblRicTitleQTA.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRicTitleQTA.Name = "lblRicTitleQTA"
        Me.lblRicTitleQTA.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRicTitleQTA.Size = New System.Drawing.Size(61, 36)
        Me.lblRicTitleQTA.TabIndex = 11
        Me.lblRicTitleQTA.Text = "Q.tà"
        Me.lblRicTitleQTA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRicTitleQTA.TranslateObject = True
        '
        'pnlTopRicevuta
        '
        Me.pnlTopRicevuta.Controls.Add(Me.btnEMETTI)
        Me.pnlTopRicevuta.Controls.Add(Me.btnScontoDocumentoTOP)
        Me.pnlTopRicevuta.Controls.Add(Me.btnFunctionRICEVUTA)
        Me.pnlTopRicevuta.Controls.Add(Me.btnSave)
        Me.pnlTopRicevuta.Controls.Add(Me.btnRIMUOVI)
        Me.pnlTopRicevuta.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRicevuta.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopRicevuta.Name = "pnlTopRicevuta"
        Me.pnlTopRicevuta.Size = New System.Drawing.Size(455, 76)
        Me.pnlTopRicevuta.TabIndex = 9
        '
        'btnScontoDocumentoTOP
        '
        Me.btnScontoDocumentoTOP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnScontoDocumentoTOP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnScontoDocumentoTOP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnScontoDocumentoTOP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnScontoDocumentoTOP.BorderColor = System.Drawing.Color.DimGray
        Me.btnScontoDocumentoTOP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnScontoDocumentoTOP.BorderRoundRect = 10.0!
        Me.btnScontoDocumentoTOP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnScontoDocumentoTOP.Debug = False
        Me.btnScontoDocumentoTOP.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnScontoDocumentoTOP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScontoDocumentoTOP.ForeColor = System.Drawing.Color.White
        Me.btnScontoDocumentoTOP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnScontoDocumentoTOP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnScontoDocumentoTOP.HotWhenPressed = True
        Me.btnScontoDocumentoTOP.Image = CType(resources.GetObject("btnScontoDocumentoTOP.Image"), System.Drawing.Image)
        Me.btnScontoDocumentoTOP.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnScontoDocumentoTOP.LastPressed = False
        Me.btnScontoDocumentoTOP.Location = New System.Drawing.Point(128, 0)
        Me.btnScontoDocumentoTOP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScontoDocumentoTOP.Name = "btnScontoDocumentoTOP"
        Me.btnScontoDocumentoTOP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScontoDocumentoTOP.Size = New System.Drawing.Size(64, 76)
        Me.btnScontoDocumentoTOP.TabIndex = 11
        Me.btnScontoDocumentoTOP.Text = "Sconto"
        Me.btnScontoDocumentoTOP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnScontoDocumentoTOP.TranslateObject = True
        Me.btnScontoDocumentoTOP.UseCompatibleTextRendering = True
        Me.btnScontoDocumentoTOP.UseVisualStyleBackColor = True
        Me.btnScontoDocumentoTOP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnFunctionRICEVUTA
        '
        Me.btnFunctionRICEVUTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFunctionRICEVUTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFunctionRICEVUTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFunctionRICEVUTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFunctionRICEVUTA.BorderColor = System.Drawing.Color.DimGray
        Me.btnFunctionRICEVUTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFunctionRICEVUTA.BorderRoundRect = 10.0!
        Me.btnFunctionRICEVUTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnFunctionRICEVUTA.Debug = False
        Me.btnFunctionRICEVUTA.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFunctionRICEVUTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFunctionRICEVUTA.ForeColor = System.Drawing.Color.White
        Me.btnFunctionRICEVUTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFunctionRICEVUTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFunctionRICEVUTA.HotWhenPressed = True
        Me.btnFunctionRICEVUTA.Image = CType(resources.GetObject("btnFunctionRICEVUTA.Image"), System.Drawing.Image)
        Me.btnFunctionRICEVUTA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFunctionRICEVUTA.LastPressed = False
        Me.btnFunctionRICEVUTA.Location = New System.Drawing.Point(64, 0)
        Me.btnFunctionRICEVUTA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunctionRICEVUTA.Name = "btnFunctionRICEVUTA"
        Me.btnFunctionRICEVUTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunctionRICEVUTA.Size = New System.Drawing.Size(64, 76)
        Me.btnFunctionRICEVUTA.TabIndex = 10
        Me.btnFunctionRICEVUTA.Text = "Altro"
        Me.btnFunctionRICEVUTA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFunctionRICEVUTA.TranslateObject = True
        Me.btnFunctionRICEVUTA.UseCompatibleTextRendering = True
        Me.btnFunctionRICEVUTA.UseVisualStyleBackColor = True
        Me.btnFunctionRICEVUTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Themed
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(331, 0)
        Me.btnSave.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(124, 76)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "Conferma e Chiudi"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = True
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FlatLike
        '
        'UsrModPag
        '
        Me.UsrModPag.BackColor = System.Drawing.Color.Transparent
        Me.UsrModPag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrModPag.CanCloseModPag = True
        Me.UsrModPag.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrModPag.Location = New System.Drawing.Point(800, 200)
        Me.UsrModPag.MinimumSize = New System.Drawing.Size(0, 76)
        Me.UsrModPag.Name = "UsrModPag"
        Me.UsrModPag.Padding = New System.Windows.Forms.Padding(1)
        Me.UsrModPag.Size = New System.Drawing.Size(135, 120)
        Me.UsrModPag.TabIndex = 7
        Me.UsrModPag.Visible = False
        '
        'frmRicevutaFattura
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1018, 762)
        Me.Controls.Add(Me.pnlRicevuta)
        Me.Controls.Add(Me.pnlAnagrafica)
        Me.Controls.Add(Me.pnlVendite)
        Me.Controls.Add(Me.UsrModPag)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(0, 0)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmRicevutaFattura"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Recevuta Fiscale / Fattura"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.UsrModPag, 0)
        Me.Controls.SetChildIndex(Me.pnlVendite, 0)
        Me.Controls.SetChildIndex(Me.pnlAnagrafica, 0)
        Me.Controls.SetChildIndex(Me.pnlRicevuta, 0)
        Me.pnlVendite.ResumeLayout(False)
        Me.pnlFunzORDINE.ResumeLayout(False)
        Me.pnlItemVenditeMAIN.ResumeLayout(False)
        Me.pnlBottomVendite.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.pnlVenditeTop.ResumeLayout(False)
        Me.pnlTitleOrdine.ResumeLayout(False)
        Me.pnlTopOrdini.ResumeLayout(False)
        Me.pnlAnagrafica.ResumeLayout(False)
        Me.pnlBottomAnagrafica.ResumeLayout(False)
        Me.pnlTopAnagrafica.ResumeLayout(False)
        Me.pnlRicevuta.ResumeLayout(False)
        Me.pnlFunzRICEVUTA.ResumeLayout(False)
        Me.pnlItemRicevutaMAIN.ResumeLayout(False)
        Me.pnlBottomRicevuta.ResumeLayout(False)
        Me.pnlBottomRicevutaImporto.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlBottomSconti.ResumeLayout(False)
        Me.pnlRicevutaTop.ResumeLayout(False)
        Me.pnlTitleRicevuta.ResumeLayout(False)
        Me.pnlTopRicevuta.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
