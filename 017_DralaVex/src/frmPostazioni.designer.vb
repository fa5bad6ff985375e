Partial Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPostazioni))
        Me.cmbCASSE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.btnSaveCassa = New ClassiInterfaccia.clsBoxButton()
        Me.btnUndo = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelete = New ClassiInterfaccia.clsBoxButton()
        Me.btnNew = New ClassiInterfaccia.clsBoxButton()
        Me.PanelCASSA = New System.Windows.Forms.Panel()
        Me.cmbZona = New System.Windows.Forms.ComboBox()
        Me.ClsLabel8 = New ClassiInterfaccia.clsLabel()
        Me.GroupBox1 = New ClassiInterfaccia.clsGroupBox()
        Me.btnNomiIIS = New ClassiInterfaccia.clsBoxButton()
        Me.btnCaptureIdSecurity = New ClassiInterfaccia.clsBoxButton()
        Me.cmbTipoIdentificativo = New System.Windows.Forms.ComboBox()
        Me.Label15 = New ClassiInterfaccia.clsLabel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.txtIDSecurity = New System.Windows.Forms.TextBox()
        Me.txtDESCR = New System.Windows.Forms.TextBox()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.cmbTastiere = New System.Windows.Forms.ComboBox()
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.chkSESSIONE = New ClassiInterfaccia.clsCheckBox()
        Me.Label10 = New ClassiInterfaccia.clsLabel()
        Me.chkLOGIN = New ClassiInterfaccia.clsCheckBox()
        Me.Label9 = New ClassiInterfaccia.clsLabel()
        Me.panelProperties = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.cmbVenditeEsterne = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkLockOverQtaValore = New ClassiInterfaccia.clsCheckBox()
        Me.Label19 = New ClassiInterfaccia.clsLabel()
        Me.txtMaxVal = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New ClassiInterfaccia.clsLabel()
        Me.txtMaxQta = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New ClassiInterfaccia.clsLabel()
        Me.panelMODPAG = New System.Windows.Forms.Panel()
        Me.radioMODPAG_AUTO = New ClassiInterfaccia.clsRadioButton()
        Me.chkTagliValuta = New ClassiInterfaccia.clsCheckBox()
        Me.CheckedListBoxModPag = New System.Windows.Forms.CheckedListBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.radioMODPAG_CHECKED = New ClassiInterfaccia.clsRadioButton()
        Me.radioMODPAG_ALL = New ClassiInterfaccia.clsRadioButton()
        Me.Label17 = New ClassiInterfaccia.clsLabel()
        Me.PanelOPERATORE = New System.Windows.Forms.Panel()
        Me.chkCassaMANAGER_JOLLY = New ClassiInterfaccia.clsCheckBox()
        Me.chkCassaJOLLY = New ClassiInterfaccia.clsCheckBox()
        Me.grpFunzioniDiServizio = New System.Windows.Forms.GroupBox()
        Me.chkPasswordUnlockService = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel9 = New ClassiInterfaccia.clsLabel()
        Me.ListViewFunzioni = New System.Windows.Forms.ListView()
        Me.ImageListFunzioni = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New ClassiInterfaccia.clsGroupBox()
        Me.chkCouponModalitaSconto = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontoSoloRighe = New ClassiInterfaccia.clsCheckBox()
        Me.chkNotaSconto = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontoOperatore = New ClassiInterfaccia.clsCheckBox()
        Me.numPercSconto = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel()
        Me.GroupBox2 = New ClassiInterfaccia.clsGroupBox()
        Me.chkIconizzaAvvioEvBox = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel5 = New ClassiInterfaccia.clsLabel()
        Me.cmbCassaCinema = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ClsLabel23 = New ClassiInterfaccia.clsLabel()
        Me.chkRICERCA_CASSA = New ClassiInterfaccia.clsCheckBox()
        Me.chkCashDrawerOPEN_CASH = New ClassiInterfaccia.clsCheckBox()
        Me.chkCashDrawerBEFORE_PRINT = New ClassiInterfaccia.clsCheckBox()
        Me.chkCashDrawerOPEN_EXIT = New ClassiInterfaccia.clsCheckBox()
        Me.chkCashDrawerOPEN_START = New ClassiInterfaccia.clsCheckBox()
        Me.numPAUSA_AUTOMATICA = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel20 = New ClassiInterfaccia.clsLabel()
        Me.txtCashDrawer = New System.Windows.Forms.TextBox()
        Me.ClsLabel18 = New ClassiInterfaccia.clsLabel()
        Me.cmbCashDrawer = New System.Windows.Forms.ComboBox()
        Me.ClsLabel19 = New ClassiInterfaccia.clsLabel()
        Me.txtBilancia = New System.Windows.Forms.TextBox()
        Me.ClsLabel16 = New ClassiInterfaccia.clsLabel()
        Me.cmbBilancia = New System.Windows.Forms.ComboBox()
        Me.ClsLabel17 = New ClassiInterfaccia.clsLabel()
        Me.txtLoginParams = New System.Windows.Forms.TextBox()
        Me.ClsLabel15 = New ClassiInterfaccia.clsLabel()
        Me.txtBadgeReaderCassa = New System.Windows.Forms.TextBox()
        Me.ClsLabel14 = New ClassiInterfaccia.clsLabel()
        Me.cmbBadgeReaderCassa = New System.Windows.Forms.ComboBox()
        Me.ClsLabel13 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel12 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel11 = New ClassiInterfaccia.clsLabel()
        Me.txtEseguiAVVIO = New System.Windows.Forms.TextBox()
        Me.txtEseguiUSCITA = New System.Windows.Forms.TextBox()
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA = New ClassiInterfaccia.clsCheckBox()
        Me.grpStorni = New System.Windows.Forms.GroupBox()
        Me.numGiorniSTORNO = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel21 = New ClassiInterfaccia.clsLabel()
        Me.chkSTORNO_EMETTI_BUONO = New ClassiInterfaccia.clsCheckBox()
        Me.chkSTORNO_EMETTI_RESO_MERCE = New ClassiInterfaccia.clsCheckBox()
        Me.chkStornoEMETTI_NOTA_DI_CREDITO = New ClassiInterfaccia.clsCheckBox()
        Me.chkStornoSTESSA_SESSIONE = New ClassiInterfaccia.clsCheckBox()
        Me.chkStornoSTESSO_OPERATORE = New ClassiInterfaccia.clsCheckBox()
        Me.chkStornoSTESSA_POSTAZIONE = New ClassiInterfaccia.clsCheckBox()
        Me.chkPasswordStorni = New ClassiInterfaccia.clsCheckBox()
        Me.chkUnlockPausaStessoOperatore = New ClassiInterfaccia.clsCheckBox()
        Me.chkPausaDopoEmissioneAutomatica = New ClassiInterfaccia.clsCheckBox()
        Me.chkAUTOLOGON = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel7 = New ClassiInterfaccia.clsLabel()
        Me.cmbBarCodeCassa = New System.Windows.Forms.ComboBox()
        Me.ClsLabel6 = New ClassiInterfaccia.clsLabel()
        Me.cmbTipoAccesso = New System.Windows.Forms.ComboBox()
        Me.chkRichiediSemprePassword = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel4 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.chkSTATISTICHE_CASSA = New ClassiInterfaccia.clsCheckBox()
        Me.panelSTAMPA = New System.Windows.Forms.Panel()
        Me.chkViewInWindowsBar = New ClassiInterfaccia.clsCheckBox()
        Me.lblOpacity = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel10 = New ClassiInterfaccia.clsLabel()
        Me.TrackBarOPACITY = New System.Windows.Forms.TrackBar()
        Me.GroupBoxHeaderScontrino = New ClassiInterfaccia.clsGroupBox()
        Me.chkPrintCASSA = New ClassiInterfaccia.clsCheckBox()
        Me.chkPrintOPERATORE = New ClassiInterfaccia.clsCheckBox()
        Me.GroupBoxFooterScontrino = New ClassiInterfaccia.clsGroupBox()
        Me.txtFooterRicevuta2 = New System.Windows.Forms.TextBox()
        Me.Label24 = New ClassiInterfaccia.clsLabel()
        Me.txtFooterRicevuta1 = New System.Windows.Forms.TextBox()
        Me.chkFooterRicevuta = New ClassiInterfaccia.clsCheckBox()
        Me.Label23 = New ClassiInterfaccia.clsLabel()
        Me.numTolleranzaTouch = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New ClassiInterfaccia.clsLabel()
        Me.chkTouchScroll = New ClassiInterfaccia.clsCheckBox()
        Me.chkHideWindowsBar = New ClassiInterfaccia.clsCheckBox()
        Me.chkControlloCarta = New ClassiInterfaccia.clsCheckBox()
        Me.Label12 = New ClassiInterfaccia.clsLabel()
        Me.GroupBoxdisplay = New ClassiInterfaccia.clsGroupBox()
        Me.txtMsgDISPLAY = New System.Windows.Forms.TextBox()
        Me.chkDisplay = New ClassiInterfaccia.clsCheckBox()
        Me.Label8 = New ClassiInterfaccia.clsLabel()
        Me.chkCassetto = New ClassiInterfaccia.clsCheckBox()
        Me.Label7 = New ClassiInterfaccia.clsLabel()
        Me.panelTIPDOC_PRINTER = New System.Windows.Forms.Panel()
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocORDINE_RIEPILOGO = New ClassiInterfaccia.clsCheckBox()
        Me.cmbPrinterORDINI_RIEPILOGO = New System.Windows.Forms.ComboBox()
        Me.chkTipDocFATTURA_Double = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocRICEVUTA_DOUBLE = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocFATTURA_Blackmark = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocFATTURA_Prefincato = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocRICEVUTA_Blackmark = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocRICEVUTA_Prefincato = New ClassiInterfaccia.clsCheckBox()
        Me.chkFATTURA_OrdiniAltri = New ClassiInterfaccia.clsCheckBox()
        Me.grpScontrino = New ClassiInterfaccia.clsGroupBox()
        Me.cmbControlliStampante = New System.Windows.Forms.ComboBox()
        Me.ClsLabel22 = New ClassiInterfaccia.clsLabel()
        Me.chkGeneraCamande = New ClassiInterfaccia.clsCheckBox()
        Me.chkCheckDataOraStampanteFiscale = New ClassiInterfaccia.clsCheckBox()
        Me.chkComSempreAperta = New ClassiInterfaccia.clsCheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New ClassiInterfaccia.clsLabel()
        Me.chkSCONTRINO_ORDINE_TAVOLO = New ClassiInterfaccia.clsCheckBox()
        Me.chkSCONTRINO_ORDINI_CLIENTE = New ClassiInterfaccia.clsCheckBox()
        Me.cmbPrinterSCONTRINO = New System.Windows.Forms.ComboBox()
        Me.chkTipDocSCONTRINO = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocORDINE = New ClassiInterfaccia.clsCheckBox()
        Me.cmbPrinterORDINI = New System.Windows.Forms.ComboBox()
        Me.chkTipDocFATTURA = New ClassiInterfaccia.clsCheckBox()
        Me.cmbPrinterFATTURA = New System.Windows.Forms.ComboBox()
        Me.chkTipDocRICEVUTA = New ClassiInterfaccia.clsCheckBox()
        Me.cmbPrinterRICEVUTA = New System.Windows.Forms.ComboBox()
        Me.Label27 = New ClassiInterfaccia.clsLabel()
        Me.PanelTIPO_CASSA = New System.Windows.Forms.Panel()
        Me.pnlORDINI = New System.Windows.Forms.Panel()
        Me.cmbUbicazione = New System.Windows.Forms.ComboBox()
        Me.Label14 = New ClassiInterfaccia.clsLabel()
        Me.pnlTastiera = New System.Windows.Forms.Panel()
        Me.pnlModalitaAvvio = New System.Windows.Forms.Panel()
        Me.Label13 = New ClassiInterfaccia.clsLabel()
        Me.radioTIPO_FATTURA = New ClassiInterfaccia.clsRadioButton()
        Me.radioTIPO_ORDINE = New ClassiInterfaccia.clsRadioButton()
        Me.radioTIPO_CASSA = New ClassiInterfaccia.clsRadioButton()
        Me.pnlListaCASSE = New System.Windows.Forms.Panel()
        Me.btnResetUpdates = New ClassiInterfaccia.clsBoxButton()
        Me.btnLoadDefault = New ClassiInterfaccia.clsBoxButton()
        Me.chkSalvaDefault = New ClassiInterfaccia.clsCheckBox()
        Me.PanelMenu.SuspendLayout()
        Me.PanelCASSA.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panelProperties.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtMaxVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxQta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelMODPAG.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOPERATORE.SuspendLayout()
        Me.grpFunzioniDiServizio.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.numPercSconto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numPAUSA_AUTOMATICA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStorni.SuspendLayout()
        CType(Me.numGiorniSTORNO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSTAMPA.SuspendLayout()
        CType(Me.TrackBarOPACITY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxHeaderScontrino.SuspendLayout()
        Me.GroupBoxFooterScontrino.SuspendLayout()
        CType(Me.numTolleranzaTouch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxdisplay.SuspendLayout()
        Me.panelTIPDOC_PRINTER.SuspendLayout()
        Me.grpScontrino.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTIPO_CASSA.SuspendLayout()
        Me.pnlORDINI.SuspendLayout()
        Me.pnlTastiera.SuspendLayout()
        Me.pnlModalitaAvvio.SuspendLayout()
        Me.pnlListaCASSE.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbCASSE
        '
        Me.cmbCASSE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCASSE.FormattingEnabled = True
        Me.cmbCASSE.Location = New System.Drawing.Point(195, 4)
        Me.cmbCASSE.Name = "cmbCASSE"
        Me.cmbCASSE.Size = New System.Drawing.Size(348, 24)
        Me.cmbCASSE.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label1.Size = New System.Drawing.Size(162, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Selezionare una postazione"
        Me.Label1.TranslateObject = True
        '
        'PanelMenu
        '
        Me.PanelMenu.Controls.Add(Me.btnSaveCassa)
        Me.PanelMenu.Controls.Add(Me.btnUndo)
        Me.PanelMenu.Controls.Add(Me.btnExit)
        Me.PanelMenu.Controls.Add(Me.btnDelete)
        Me.PanelMenu.Controls.Add(Me.btnNew)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenu.Location = New System.Drawing.Point(0, 33)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Padding = New System.Windows.Forms.Padding(4)
        Me.PanelMenu.Size = New System.Drawing.Size(575, 47)
        Me.PanelMenu.TabIndex = 0
        '
        'btnSaveCassa
        '
        Me.btnSaveCassa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveCassa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveCassa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveCassa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveCassa.BorderColor = System.Drawing.Color.White
        Me.btnSaveCassa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveCassa.BorderRoundRect = 6.0!
        Me.btnSaveCassa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnSaveCassa.Debug = False
        Me.btnSaveCassa.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSaveCassa.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveCassa.ForeColor = System.Drawing.Color.White
        Me.btnSaveCassa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveCassa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveCassa.HotWhenPressed = True
        Me.btnSaveCassa.LastPressed = False
        Me.btnSaveCassa.Location = New System.Drawing.Point(226, 4)
        Me.btnSaveCassa.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnSaveCassa.Name = "btnSaveCassa"
        Me.btnSaveCassa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveCassa.Size = New System.Drawing.Size(74, 39)
        Me.btnSaveCassa.TabIndex = 3
        Me.btnSaveCassa.Tag = ""
        Me.btnSaveCassa.Text = "Salva"
        Me.btnSaveCassa.TranslateObject = True
        Me.btnSaveCassa.UseCompatibleTextRendering = True
        Me.btnSaveCassa.UseVisualStyleBackColor = True
        Me.btnSaveCassa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'btnUndo
        '
        Me.btnUndo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUndo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUndo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUndo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUndo.BorderColor = System.Drawing.Color.White
        Me.btnUndo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUndo.BorderRoundRect = 6.0!
        Me.btnUndo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnUndo.Debug = False
        Me.btnUndo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUndo.Enabled = False
        Me.btnUndo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndo.ForeColor = System.Drawing.Color.White
        Me.btnUndo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUndo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUndo.HotWhenPressed = True
        Me.btnUndo.LastPressed = False
        Me.btnUndo.Location = New System.Drawing.Point(152, 4)
        Me.btnUndo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndo.Size = New System.Drawing.Size(74, 39)
        Me.btnUndo.TabIndex = 2
        Me.btnUndo.Tag = ""
        Me.btnUndo.Text = "Annulla"
        Me.btnUndo.TranslateObject = True
        Me.btnUndo.UseCompatibleTextRendering = True
        Me.btnUndo.UseVisualStyleBackColor = True
        Me.btnUndo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.White
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 6.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(497, 4)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(74, 39)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Tag = ""
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'btnDelete
        '
        Me.btnDelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelete.BorderColor = System.Drawing.Color.White
        Me.btnDelete.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelete.BorderRoundRect = 6.0!
        Me.btnDelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnDelete.Debug = False
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelete.Enabled = False
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelete.HotWhenPressed = True
        Me.btnDelete.LastPressed = False
        Me.btnDelete.Location = New System.Drawing.Point(78, 4)
        Me.btnDelete.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Size = New System.Drawing.Size(74, 39)
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Tag = ""
        Me.btnDelete.Text = "Elimina"
        Me.btnDelete.TranslateObject = True
        Me.btnDelete.UseCompatibleTextRendering = True
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'btnNew
        '
        Me.btnNew.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNew.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNew.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNew.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNew.BorderColor = System.Drawing.Color.White
        Me.btnNew.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNew.BorderRoundRect = 6.0!
        Me.btnNew.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnNew.Debug = False
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNew.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNew.HotWhenPressed = True
        Me.btnNew.LastPressed = False
        Me.btnNew.Location = New System.Drawing.Point(4, 4)
        Me.btnNew.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnNew.Name = "btnNew"
        Me.btnNew.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Size = New System.Drawing.Size(74, 39)
        Me.btnNew.TabIndex = 0
        Me.btnNew.Tag = ""
        Me.btnNew.Text = "Nuova"
        Me.btnNew.TranslateObject = True
        Me.btnNew.UseCompatibleTextRendering = True
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnNew.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'PanelCASSA
        '
        Me.PanelCASSA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelCASSA.Controls.Add(Me.cmbZona)
        Me.PanelCASSA.Controls.Add(Me.ClsLabel8)
        Me.PanelCASSA.Controls.Add(Me.GroupBox1)
        Me.PanelCASSA.Controls.Add(Me.txtDESCR)
        Me.PanelCASSA.Controls.Add(Me.Label2)
        Me.PanelCASSA.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelCASSA.Location = New System.Drawing.Point(0, 171)
        Me.PanelCASSA.Name = "PanelCASSA"
        Me.PanelCASSA.Size = New System.Drawing.Size(575, 159)
        Me.PanelCASSA.TabIndex = 2
        '
        'cmbZona
        '
        Me.cmbZona.FormattingEnabled = True
        Me.cmbZona.Location = New System.Drawing.Point(176, 121)
        Me.cmbZona.Name = "cmbZona"
        Me.cmbZona.Size = New System.Drawing.Size(366, 24)
        Me.cmbZona.TabIndex = 4
        '
        'ClsLabel8
        '
        Me.ClsLabel8.AutoSize = True
        Me.ClsLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel8.Location = New System.Drawing.Point(12, 129)
        Me.ClsLabel8.Name = "ClsLabel8"
        Me.ClsLabel8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel8.Size = New System.Drawing.Size(103, 13)
        Me.ClsLabel8.TabIndex = 3
        Me.ClsLabel8.Text = "Descrizione Zona"
        Me.ClsLabel8.TranslateObject = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnNomiIIS)
        Me.GroupBox1.Controls.Add(Me.btnCaptureIdSecurity)
        Me.GroupBox1.Controls.Add(Me.cmbTipoIdentificativo)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtIDSecurity)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Location = New System.Drawing.Point(10, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(539, 77)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Identificativo di protezione"
        Me.GroupBox1.TranslateObject = True
        '
        'btnNomiIIS
        '
        Me.btnNomiIIS.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNomiIIS.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNomiIIS.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNomiIIS.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNomiIIS.BorderColor = System.Drawing.Color.DimGray
        Me.btnNomiIIS.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNomiIIS.BorderRoundRect = 10.0!
        Me.btnNomiIIS.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sub
        Me.btnNomiIIS.Debug = False
        Me.btnNomiIIS.ForeColor = System.Drawing.Color.White
        Me.btnNomiIIS.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNomiIIS.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNomiIIS.HotWhenPressed = True
        Me.btnNomiIIS.LastPressed = False
        Me.btnNomiIIS.Location = New System.Drawing.Point(61, 48)
        Me.btnNomiIIS.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnNomiIIS.Name = "btnNomiIIS"
        Me.btnNomiIIS.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomiIIS.Size = New System.Drawing.Size(27, 23)
        Me.btnNomiIIS.TabIndex = 5
        Me.btnNomiIIS.Text = "IIS"
        Me.btnNomiIIS.TranslateObject = True
        Me.btnNomiIIS.UseCompatibleTextRendering = True
        Me.btnNomiIIS.UseVisualStyleBackColor = True
        Me.btnNomiIIS.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'btnCaptureIdSecurity
        '
        Me.btnCaptureIdSecurity.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCaptureIdSecurity.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCaptureIdSecurity.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCaptureIdSecurity.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCaptureIdSecurity.BorderColor = System.Drawing.Color.DimGray
        Me.btnCaptureIdSecurity.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCaptureIdSecurity.BorderRoundRect = 10.0!
        Me.btnCaptureIdSecurity.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sub
        Me.btnCaptureIdSecurity.Debug = False
        Me.btnCaptureIdSecurity.ForeColor = System.Drawing.Color.White
        Me.btnCaptureIdSecurity.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCaptureIdSecurity.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCaptureIdSecurity.HotWhenPressed = True
        Me.btnCaptureIdSecurity.LastPressed = False
        Me.btnCaptureIdSecurity.Location = New System.Drawing.Point(88, 48)
        Me.btnCaptureIdSecurity.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnCaptureIdSecurity.Name = "btnCaptureIdSecurity"
        Me.btnCaptureIdSecurity.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureIdSecurity.Size = New System.Drawing.Size(70, 23)
        Me.btnCaptureIdSecurity.TabIndex = 3
        Me.btnCaptureIdSecurity.Text = "Cattura"
        Me.btnCaptureIdSecurity.TranslateObject = True
        Me.btnCaptureIdSecurity.UseCompatibleTextRendering = True
        Me.btnCaptureIdSecurity.UseVisualStyleBackColor = True
        Me.btnCaptureIdSecurity.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'cmbTipoIdentificativo
        '
        Me.cmbTipoIdentificativo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoIdentificativo.FormattingEnabled = True
        Me.cmbTipoIdentificativo.Location = New System.Drawing.Point(166, 18)
        Me.cmbTipoIdentificativo.Name = "cmbTipoIdentificativo"
        Me.cmbTipoIdentificativo.Size = New System.Drawing.Size(366, 24)
        Me.cmbTipoIdentificativo.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(8, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Tipo"
        Me.Label15.TranslateObject = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(8, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Valore"
        Me.Label3.TranslateObject = True
        '
        'txtIDSecurity
        '
        Me.txtIDSecurity.Location = New System.Drawing.Point(166, 48)
        Me.txtIDSecurity.Name = "txtIDSecurity"
        Me.txtIDSecurity.Size = New System.Drawing.Size(366, 23)
        Me.txtIDSecurity.TabIndex = 4
        '
        'txtDESCR
        '
        Me.txtDESCR.Location = New System.Drawing.Point(176, 6)
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(367, 23)
        Me.txtDESCR.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Descrizione"
        Me.Label2.TranslateObject = True
        '
        'cmbTastiere
        '
        Me.cmbTastiere.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTastiere.FormattingEnabled = True
        Me.cmbTastiere.Location = New System.Drawing.Point(176, 6)
        Me.cmbTastiere.Name = "cmbTastiere"
        Me.cmbTastiere.Size = New System.Drawing.Size(367, 24)
        Me.cmbTastiere.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(6, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Tastiera associata"
        Me.Label4.TranslateObject = True
        '
        'chkSESSIONE
        '
        Me.chkSESSIONE.AutoSize = True
        Me.chkSESSIONE.BackColor = System.Drawing.Color.Transparent
        Me.chkSESSIONE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSESSIONE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSESSIONE.Location = New System.Drawing.Point(121, 41)
        Me.chkSESSIONE.Name = "chkSESSIONE"
        Me.chkSESSIONE.Size = New System.Drawing.Size(95, 20)
        Me.chkSESSIONE.TabIndex = 5
        Me.chkSESSIONE.Text = "ABILITATO"
        Me.chkSESSIONE.TranslateObject = True
        Me.chkSESSIONE.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(1, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label10.Size = New System.Drawing.Size(106, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Gestione Sessioni"
        Me.Label10.TranslateObject = True
        '
        'chkLOGIN
        '
        Me.chkLOGIN.AutoSize = True
        Me.chkLOGIN.BackColor = System.Drawing.Color.Transparent
        Me.chkLOGIN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLOGIN.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkLOGIN.Location = New System.Drawing.Point(121, 15)
        Me.chkLOGIN.Name = "chkLOGIN"
        Me.chkLOGIN.Size = New System.Drawing.Size(95, 20)
        Me.chkLOGIN.TabIndex = 1
        Me.chkLOGIN.Text = "ABILITATO"
        Me.chkLOGIN.TranslateObject = True
        Me.chkLOGIN.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(5, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Login Operatore"
        Me.Label9.TranslateObject = True
        '
        'panelProperties
        '
        Me.panelProperties.AutoScroll = True
        Me.panelProperties.Controls.Add(Me.Panel2)
        Me.panelProperties.Controls.Add(Me.Panel1)
        Me.panelProperties.Controls.Add(Me.panelMODPAG)
        Me.panelProperties.Controls.Add(Me.PanelOPERATORE)
        Me.panelProperties.Controls.Add(Me.panelSTAMPA)
        Me.panelProperties.Controls.Add(Me.panelTIPDOC_PRINTER)
        Me.panelProperties.Controls.Add(Me.PanelTIPO_CASSA)
        Me.panelProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelProperties.Location = New System.Drawing.Point(0, 330)
        Me.panelProperties.Name = "panelProperties"
        Me.panelProperties.Size = New System.Drawing.Size(575, 364)
        Me.panelProperties.TabIndex = 14
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.ClsLabel1)
        Me.Panel2.Controls.Add(Me.cmbVenditeEsterne)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 2330)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(558, 37)
        Me.Panel2.TabIndex = 5
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(7, 7)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(169, 13)
        Me.ClsLabel1.TabIndex = 0
        Me.ClsLabel1.Text = "Abilita vendita da terze parti"
        Me.ClsLabel1.TranslateObject = True
        '
        'cmbVenditeEsterne
        '
        Me.cmbVenditeEsterne.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVenditeEsterne.FormattingEnabled = True
        Me.cmbVenditeEsterne.Location = New System.Drawing.Point(230, 4)
        Me.cmbVenditeEsterne.Name = "cmbVenditeEsterne"
        Me.cmbVenditeEsterne.Size = New System.Drawing.Size(319, 24)
        Me.cmbVenditeEsterne.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.chkLockOverQtaValore)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.txtMaxVal)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.txtMaxQta)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 2229)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(558, 101)
        Me.Panel1.TabIndex = 4
        '
        'chkLockOverQtaValore
        '
        Me.chkLockOverQtaValore.AutoSize = True
        Me.chkLockOverQtaValore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockOverQtaValore.ForeColor = System.Drawing.Color.White
        Me.chkLockOverQtaValore.Location = New System.Drawing.Point(146, 74)
        Me.chkLockOverQtaValore.Name = "chkLockOverQtaValore"
        Me.chkLockOverQtaValore.Size = New System.Drawing.Size(262, 20)
        Me.chkLockOverQtaValore.TabIndex = 5
        Me.chkLockOverQtaValore.Text = "Blocca l'emissione se limite superato"
        Me.chkLockOverQtaValore.TranslateObject = False
        Me.chkLockOverQtaValore.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label19.Location = New System.Drawing.Point(338, 26)
        Me.Label19.Name = "Label19"
        Me.Label19.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label19.Size = New System.Drawing.Size(183, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Avverti se importo superiore a:"
        Me.Label19.TranslateObject = True
        '
        'txtMaxVal
        '
        Me.txtMaxVal.DecimalPlaces = 2
        Me.txtMaxVal.Location = New System.Drawing.Point(391, 45)
        Me.txtMaxVal.Maximum = New Decimal(New Integer() {999999, 0, 0, 131072})
        Me.txtMaxVal.Name = "txtMaxVal"
        Me.txtMaxVal.Size = New System.Drawing.Size(92, 23)
        Me.txtMaxVal.TabIndex = 4
        Me.txtMaxVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label18.Location = New System.Drawing.Point(9, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label18.Size = New System.Drawing.Size(232, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Avverti se quantità articolo superiore a:"
        Me.Label18.TranslateObject = True
        '
        'txtMaxQta
        '
        Me.txtMaxQta.Location = New System.Drawing.Point(76, 45)
        Me.txtMaxQta.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtMaxQta.Name = "txtMaxQta"
        Me.txtMaxQta.Size = New System.Drawing.Size(92, 23)
        Me.txtMaxQta.TabIndex = 2
        Me.txtMaxQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Location = New System.Drawing.Point(10, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label16.Size = New System.Drawing.Size(539, 15)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Messaggi di avviso per Quantità e Valore"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label16.TranslateObject = True
        '
        'panelMODPAG
        '
        Me.panelMODPAG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelMODPAG.Controls.Add(Me.radioMODPAG_AUTO)
        Me.panelMODPAG.Controls.Add(Me.chkTagliValuta)
        Me.panelMODPAG.Controls.Add(Me.CheckedListBoxModPag)
        Me.panelMODPAG.Controls.Add(Me.PictureBox1)
        Me.panelMODPAG.Controls.Add(Me.radioMODPAG_CHECKED)
        Me.panelMODPAG.Controls.Add(Me.radioMODPAG_ALL)
        Me.panelMODPAG.Controls.Add(Me.Label17)
        Me.panelMODPAG.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelMODPAG.Location = New System.Drawing.Point(0, 2102)
        Me.panelMODPAG.Name = "panelMODPAG"
        Me.panelMODPAG.Size = New System.Drawing.Size(558, 127)
        Me.panelMODPAG.TabIndex = 3
        '
        'radioMODPAG_AUTO
        '
        Me.radioMODPAG_AUTO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioMODPAG_AUTO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioMODPAG_AUTO.Location = New System.Drawing.Point(15, 65)
        Me.radioMODPAG_AUTO.Name = "radioMODPAG_AUTO"
        Me.radioMODPAG_AUTO.Size = New System.Drawing.Size(174, 54)
        Me.radioMODPAG_AUTO.TabIndex = 16
        Me.radioMODPAG_AUTO.TabStop = True
        Me.radioMODPAG_AUTO.Text = "Sempre Contanti senza richiesta del totale pagato"
        Me.radioMODPAG_AUTO.TranslateObject = True
        Me.radioMODPAG_AUTO.UseVisualStyleBackColor = True
        '
        'chkTagliValuta
        '
        Me.chkTagliValuta.AutoSize = True
        Me.chkTagliValuta.BackColor = System.Drawing.Color.Transparent
        Me.chkTagliValuta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTagliValuta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTagliValuta.Location = New System.Drawing.Point(231, 103)
        Me.chkTagliValuta.Name = "chkTagliValuta"
        Me.chkTagliValuta.Size = New System.Drawing.Size(168, 20)
        Me.chkTagliValuta.TabIndex = 4
        Me.chkTagliValuta.Text = "Visualizza Tagli valuta"
        Me.chkTagliValuta.TranslateObject = True
        Me.chkTagliValuta.UseVisualStyleBackColor = False
        '
        'CheckedListBoxModPag
        '
        Me.CheckedListBoxModPag.CheckOnClick = True
        Me.CheckedListBoxModPag.FormattingEnabled = True
        Me.CheckedListBoxModPag.Location = New System.Drawing.Point(231, 6)
        Me.CheckedListBoxModPag.Name = "CheckedListBoxModPag"
        Me.CheckedListBoxModPag.ScrollAlwaysVisible = True
        Me.CheckedListBoxModPag.Size = New System.Drawing.Size(312, 94)
        Me.CheckedListBoxModPag.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(174, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'radioMODPAG_CHECKED
        '
        Me.radioMODPAG_CHECKED.AutoSize = True
        Me.radioMODPAG_CHECKED.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioMODPAG_CHECKED.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioMODPAG_CHECKED.Location = New System.Drawing.Point(100, 39)
        Me.radioMODPAG_CHECKED.Name = "radioMODPAG_CHECKED"
        Me.radioMODPAG_CHECKED.Size = New System.Drawing.Size(70, 20)
        Me.radioMODPAG_CHECKED.TabIndex = 2
        Me.radioMODPAG_CHECKED.TabStop = True
        Me.radioMODPAG_CHECKED.Text = "Alcune"
        Me.radioMODPAG_CHECKED.TranslateObject = True
        Me.radioMODPAG_CHECKED.UseVisualStyleBackColor = True
        '
        'radioMODPAG_ALL
        '
        Me.radioMODPAG_ALL.AutoSize = True
        Me.radioMODPAG_ALL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioMODPAG_ALL.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioMODPAG_ALL.Location = New System.Drawing.Point(15, 39)
        Me.radioMODPAG_ALL.Name = "radioMODPAG_ALL"
        Me.radioMODPAG_ALL.Size = New System.Drawing.Size(61, 20)
        Me.radioMODPAG_ALL.TabIndex = 1
        Me.radioMODPAG_ALL.TabStop = True
        Me.radioMODPAG_ALL.Text = "Tutte"
        Me.radioMODPAG_ALL.TranslateObject = True
        Me.radioMODPAG_ALL.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Location = New System.Drawing.Point(12, 6)
        Me.Label17.Name = "Label17"
        Me.Label17.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label17.Size = New System.Drawing.Size(187, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Modalità di pagamento previste"
        Me.Label17.TranslateObject = True
        '
        'PanelOPERATORE
        '
        Me.PanelOPERATORE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelOPERATORE.Controls.Add(Me.chkCassaMANAGER_JOLLY)
        Me.PanelOPERATORE.Controls.Add(Me.chkCassaJOLLY)
        Me.PanelOPERATORE.Controls.Add(Me.grpFunzioniDiServizio)
        Me.PanelOPERATORE.Controls.Add(Me.Panel4)
        Me.PanelOPERATORE.Controls.Add(Me.GroupBox3)
        Me.PanelOPERATORE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOPERATORE.Location = New System.Drawing.Point(0, 930)
        Me.PanelOPERATORE.Name = "PanelOPERATORE"
        Me.PanelOPERATORE.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelOPERATORE.Size = New System.Drawing.Size(558, 1172)
        Me.PanelOPERATORE.TabIndex = 2
        '
        'chkCassaMANAGER_JOLLY
        '
        Me.chkCassaMANAGER_JOLLY.AutoSize = True
        Me.chkCassaMANAGER_JOLLY.BackColor = System.Drawing.Color.Transparent
        Me.chkCassaMANAGER_JOLLY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCassaMANAGER_JOLLY.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCassaMANAGER_JOLLY.Location = New System.Drawing.Point(7, 1143)
        Me.chkCassaMANAGER_JOLLY.Name = "chkCassaMANAGER_JOLLY"
        Me.chkCassaMANAGER_JOLLY.Size = New System.Drawing.Size(471, 20)
        Me.chkCassaMANAGER_JOLLY.TabIndex = 16
        Me.chkCassaMANAGER_JOLLY.Text = "Cassa Manager dei Jolly: cassa che vende come una delle casse Jolly"
        Me.chkCassaMANAGER_JOLLY.TranslateObject = True
        Me.chkCassaMANAGER_JOLLY.UseVisualStyleBackColor = False
        '
        'chkCassaJOLLY
        '
        Me.chkCassaJOLLY.AutoSize = True
        Me.chkCassaJOLLY.BackColor = System.Drawing.Color.Transparent
        Me.chkCassaJOLLY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCassaJOLLY.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCassaJOLLY.Location = New System.Drawing.Point(7, 1120)
        Me.chkCassaJOLLY.Name = "chkCassaJOLLY"
        Me.chkCassaJOLLY.Size = New System.Drawing.Size(454, 20)
        Me.chkCassaJOLLY.TabIndex = 15
        Me.chkCassaJOLLY.Text = "Cassa Jolly: cassa che può essere simulata da un'altra postazione"
        Me.chkCassaJOLLY.TranslateObject = True
        Me.chkCassaJOLLY.UseVisualStyleBackColor = False
        '
        'grpFunzioniDiServizio
        '
        Me.grpFunzioniDiServizio.Controls.Add(Me.chkPasswordUnlockService)
        Me.grpFunzioniDiServizio.Controls.Add(Me.ClsLabel9)
        Me.grpFunzioniDiServizio.Controls.Add(Me.ListViewFunzioni)
        Me.grpFunzioniDiServizio.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFunzioniDiServizio.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFunzioniDiServizio.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpFunzioniDiServizio.Location = New System.Drawing.Point(3, 884)
        Me.grpFunzioniDiServizio.Name = "grpFunzioniDiServizio"
        Me.grpFunzioniDiServizio.Size = New System.Drawing.Size(548, 233)
        Me.grpFunzioniDiServizio.TabIndex = 2
        Me.grpFunzioniDiServizio.TabStop = False
        Me.grpFunzioniDiServizio.Text = "Funzioni Di Servizio"
        '
        'chkPasswordUnlockService
        '
        Me.chkPasswordUnlockService.AutoSize = True
        Me.chkPasswordUnlockService.Location = New System.Drawing.Point(5, 207)
        Me.chkPasswordUnlockService.Name = "chkPasswordUnlockService"
        Me.chkPasswordUnlockService.Size = New System.Drawing.Size(241, 20)
        Me.chkPasswordUnlockService.TabIndex = 3
        Me.chkPasswordUnlockService.Text = "Sblocco operazioni con Password"
        Me.chkPasswordUnlockService.TranslateObject = True
        Me.chkPasswordUnlockService.UseVisualStyleBackColor = True
        '
        'ClsLabel9
        '
        Me.ClsLabel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel9.Location = New System.Drawing.Point(438, 22)
        Me.ClsLabel9.Name = "ClsLabel9"
        Me.ClsLabel9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel9.Size = New System.Drawing.Size(95, 175)
        Me.ClsLabel9.TabIndex = 2
        Me.ClsLabel9.Text = "Indicare quali sono le funzioni di servizio Abilitate"
        Me.ClsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel9.TranslateObject = True
        '
        'ListViewFunzioni
        '
        Me.ListViewFunzioni.CheckBoxes = True
        Me.ListViewFunzioni.LargeImageList = Me.ImageListFunzioni
        Me.ListViewFunzioni.Location = New System.Drawing.Point(10, 22)
        Me.ListViewFunzioni.Name = "ListViewFunzioni"
        Me.ListViewFunzioni.Size = New System.Drawing.Size(422, 175)
        Me.ListViewFunzioni.SmallImageList = Me.ImageListFunzioni
        Me.ListViewFunzioni.TabIndex = 0
        Me.ListViewFunzioni.UseCompatibleStateImageBehavior = False
        '
        'ImageListFunzioni
        '
        Me.ImageListFunzioni.ImageStream = CType(resources.GetObject("ImageListFunzioni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFunzioni.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListFunzioni.Images.SetKeyName(0, "ok_32.png")
        Me.ImageListFunzioni.Images.SetKeyName(1, "Yellow light.ico")
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.GroupBox4)
        Me.Panel4.Controls.Add(Me.GroupBox2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 719)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(548, 165)
        Me.Panel4.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkCouponModalitaSconto)
        Me.GroupBox4.Controls.Add(Me.chkScontoSoloRighe)
        Me.GroupBox4.Controls.Add(Me.chkNotaSconto)
        Me.GroupBox4.Controls.Add(Me.chkScontoOperatore)
        Me.GroupBox4.Controls.Add(Me.numPercSconto)
        Me.GroupBox4.Controls.Add(Me.ClsLabel3)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(308, 165)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Sconti"
        Me.GroupBox4.TranslateObject = True
        '
        'chkCouponModalitaSconto
        '
        Me.chkCouponModalitaSconto.BackColor = System.Drawing.Color.Transparent
        Me.chkCouponModalitaSconto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCouponModalitaSconto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCouponModalitaSconto.Location = New System.Drawing.Point(6, 120)
        Me.chkCouponModalitaSconto.Name = "chkCouponModalitaSconto"
        Me.chkCouponModalitaSconto.Size = New System.Drawing.Size(295, 39)
        Me.chkCouponModalitaSconto.TabIndex = 5
        Me.chkCouponModalitaSconto.Text = "Accetta i coupon di pagamento come sconti"
        Me.chkCouponModalitaSconto.TranslateObject = True
        Me.chkCouponModalitaSconto.UseVisualStyleBackColor = False
        '
        'chkScontoSoloRighe
        '
        Me.chkScontoSoloRighe.BackColor = System.Drawing.Color.Transparent
        Me.chkScontoSoloRighe.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScontoSoloRighe.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkScontoSoloRighe.Location = New System.Drawing.Point(6, 98)
        Me.chkScontoSoloRighe.Name = "chkScontoSoloRighe"
        Me.chkScontoSoloRighe.Size = New System.Drawing.Size(295, 22)
        Me.chkScontoSoloRighe.TabIndex = 4
        Me.chkScontoSoloRighe.Text = "Sconto solo sulle righe per Articolo"
        Me.chkScontoSoloRighe.TranslateObject = True
        Me.chkScontoSoloRighe.UseVisualStyleBackColor = False
        '
        'chkNotaSconto
        '
        Me.chkNotaSconto.BackColor = System.Drawing.Color.Transparent
        Me.chkNotaSconto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotaSconto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkNotaSconto.Location = New System.Drawing.Point(6, 76)
        Me.chkNotaSconto.Name = "chkNotaSconto"
        Me.chkNotaSconto.Size = New System.Drawing.Size(295, 22)
        Me.chkNotaSconto.TabIndex = 3
        Me.chkNotaSconto.Text = "Richiedere nota per sconto"
        Me.chkNotaSconto.TranslateObject = True
        Me.chkNotaSconto.UseVisualStyleBackColor = False
        '
        'chkScontoOperatore
        '
        Me.chkScontoOperatore.BackColor = System.Drawing.Color.Transparent
        Me.chkScontoOperatore.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScontoOperatore.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkScontoOperatore.Location = New System.Drawing.Point(6, 43)
        Me.chkScontoOperatore.Name = "chkScontoOperatore"
        Me.chkScontoOperatore.Size = New System.Drawing.Size(295, 36)
        Me.chkScontoOperatore.TabIndex = 2
        Me.chkScontoOperatore.Text = "Possibilità di applicare sconti in base all'operatore"
        Me.chkScontoOperatore.TranslateObject = True
        Me.chkScontoOperatore.UseVisualStyleBackColor = False
        '
        'numPercSconto
        '
        Me.numPercSconto.Location = New System.Drawing.Point(252, 21)
        Me.numPercSconto.Name = "numPercSconto"
        Me.numPercSconto.Size = New System.Drawing.Size(49, 23)
        Me.numPercSconto.TabIndex = 1
        Me.numPercSconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel3
        '
        Me.ClsLabel3.AutoSize = True
        Me.ClsLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(4, 25)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel3.Size = New System.Drawing.Size(237, 13)
        Me.ClsLabel3.TabIndex = 0
        Me.ClsLabel3.Text = "Sconto massimo applicabile in cassa (%)"
        Me.ClsLabel3.TranslateObject = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkIconizzaAvvioEvBox)
        Me.GroupBox2.Controls.Add(Me.ClsLabel5)
        Me.GroupBox2.Controls.Add(Me.cmbCassaCinema)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox2.Location = New System.Drawing.Point(314, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(234, 165)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cassa cinema se cassetto unico"
        Me.GroupBox2.TranslateObject = True
        '
        'chkIconizzaAvvioEvBox
        '
        Me.chkIconizzaAvvioEvBox.AutoSize = True
        Me.chkIconizzaAvvioEvBox.BackColor = System.Drawing.Color.Transparent
        Me.chkIconizzaAvvioEvBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIconizzaAvvioEvBox.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkIconizzaAvvioEvBox.Location = New System.Drawing.Point(15, 102)
        Me.chkIconizzaAvvioEvBox.Name = "chkIconizzaAvvioEvBox"
        Me.chkIconizzaAvvioEvBox.Size = New System.Drawing.Size(181, 20)
        Me.chkIconizzaAvvioEvBox.TabIndex = 3
        Me.chkIconizzaAvvioEvBox.Text = "Iconizza EvBox All'avvio"
        Me.chkIconizzaAvvioEvBox.TranslateObject = True
        Me.chkIconizzaAvvioEvBox.UseVisualStyleBackColor = False
        '
        'ClsLabel5
        '
        Me.ClsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel5.Location = New System.Drawing.Point(12, 51)
        Me.ClsLabel5.Name = "ClsLabel5"
        Me.ClsLabel5.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel5.Size = New System.Drawing.Size(200, 48)
        Me.ClsLabel5.TabIndex = 1
        Me.ClsLabel5.Text = "Indicare la corrispondente cassa Cinema se viene utilizzato uno stesso cassetto."
        Me.ClsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel5.TranslateObject = True
        '
        'cmbCassaCinema
        '
        Me.cmbCassaCinema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCassaCinema.FormattingEnabled = True
        Me.cmbCassaCinema.Location = New System.Drawing.Point(8, 21)
        Me.cmbCassaCinema.Name = "cmbCassaCinema"
        Me.cmbCassaCinema.Size = New System.Drawing.Size(204, 24)
        Me.cmbCassaCinema.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ClsLabel23)
        Me.GroupBox3.Controls.Add(Me.chkRICERCA_CASSA)
        Me.GroupBox3.Controls.Add(Me.chkCashDrawerOPEN_CASH)
        Me.GroupBox3.Controls.Add(Me.chkCashDrawerBEFORE_PRINT)
        Me.GroupBox3.Controls.Add(Me.chkCashDrawerOPEN_EXIT)
        Me.GroupBox3.Controls.Add(Me.chkCashDrawerOPEN_START)
        Me.GroupBox3.Controls.Add(Me.numPAUSA_AUTOMATICA)
        Me.GroupBox3.Controls.Add(Me.ClsLabel20)
        Me.GroupBox3.Controls.Add(Me.txtCashDrawer)
        Me.GroupBox3.Controls.Add(Me.ClsLabel18)
        Me.GroupBox3.Controls.Add(Me.cmbCashDrawer)
        Me.GroupBox3.Controls.Add(Me.ClsLabel19)
        Me.GroupBox3.Controls.Add(Me.txtBilancia)
        Me.GroupBox3.Controls.Add(Me.ClsLabel16)
        Me.GroupBox3.Controls.Add(Me.cmbBilancia)
        Me.GroupBox3.Controls.Add(Me.ClsLabel17)
        Me.GroupBox3.Controls.Add(Me.txtLoginParams)
        Me.GroupBox3.Controls.Add(Me.ClsLabel15)
        Me.GroupBox3.Controls.Add(Me.txtBadgeReaderCassa)
        Me.GroupBox3.Controls.Add(Me.ClsLabel14)
        Me.GroupBox3.Controls.Add(Me.cmbBadgeReaderCassa)
        Me.GroupBox3.Controls.Add(Me.ClsLabel13)
        Me.GroupBox3.Controls.Add(Me.ClsLabel12)
        Me.GroupBox3.Controls.Add(Me.ClsLabel11)
        Me.GroupBox3.Controls.Add(Me.txtEseguiAVVIO)
        Me.GroupBox3.Controls.Add(Me.txtEseguiUSCITA)
        Me.GroupBox3.Controls.Add(Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA)
        Me.GroupBox3.Controls.Add(Me.grpStorni)
        Me.GroupBox3.Controls.Add(Me.chkUnlockPausaStessoOperatore)
        Me.GroupBox3.Controls.Add(Me.chkPausaDopoEmissioneAutomatica)
        Me.GroupBox3.Controls.Add(Me.chkAUTOLOGON)
        Me.GroupBox3.Controls.Add(Me.ClsLabel7)
        Me.GroupBox3.Controls.Add(Me.cmbBarCodeCassa)
        Me.GroupBox3.Controls.Add(Me.ClsLabel6)
        Me.GroupBox3.Controls.Add(Me.cmbTipoAccesso)
        Me.GroupBox3.Controls.Add(Me.chkLOGIN)
        Me.GroupBox3.Controls.Add(Me.chkRichiediSemprePassword)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.ClsLabel4)
        Me.GroupBox3.Controls.Add(Me.chkSESSIONE)
        Me.GroupBox3.Controls.Add(Me.ClsLabel2)
        Me.GroupBox3.Controls.Add(Me.chkSTATISTICHE_CASSA)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(548, 716)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'ClsLabel23
        '
        Me.ClsLabel23.AutoSize = True
        Me.ClsLabel23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel23.Location = New System.Drawing.Point(313, 428)
        Me.ClsLabel23.Name = "ClsLabel23"
        Me.ClsLabel23.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel23.Size = New System.Drawing.Size(100, 13)
        Me.ClsLabel23.TabIndex = 55
        Me.ClsLabel23.Text = "Ricerca In Cassa"
        Me.ClsLabel23.TranslateObject = True
        '
        'chkRICERCA_CASSA
        '
        Me.chkRICERCA_CASSA.AutoSize = True
        Me.chkRICERCA_CASSA.BackColor = System.Drawing.Color.Transparent
        Me.chkRICERCA_CASSA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRICERCA_CASSA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkRICERCA_CASSA.Location = New System.Drawing.Point(438, 425)
        Me.chkRICERCA_CASSA.Name = "chkRICERCA_CASSA"
        Me.chkRICERCA_CASSA.Size = New System.Drawing.Size(95, 20)
        Me.chkRICERCA_CASSA.TabIndex = 56
        Me.chkRICERCA_CASSA.Text = "ABILITATO"
        Me.chkRICERCA_CASSA.TranslateObject = True
        Me.chkRICERCA_CASSA.UseVisualStyleBackColor = False
        '
        'chkCashDrawerOPEN_CASH
        '
        Me.chkCashDrawerOPEN_CASH.AutoSize = True
        Me.chkCashDrawerOPEN_CASH.BackColor = System.Drawing.Color.Transparent
        Me.chkCashDrawerOPEN_CASH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCashDrawerOPEN_CASH.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCashDrawerOPEN_CASH.Location = New System.Drawing.Point(16, 690)
        Me.chkCashDrawerOPEN_CASH.Name = "chkCashDrawerOPEN_CASH"
        Me.chkCashDrawerOPEN_CASH.Size = New System.Drawing.Size(316, 20)
        Me.chkCashDrawerOPEN_CASH.TabIndex = 54
        Me.chkCashDrawerOPEN_CASH.Text = "Apri solo se esiste un pagamento in contanti"
        Me.chkCashDrawerOPEN_CASH.TranslateObject = True
        Me.chkCashDrawerOPEN_CASH.UseVisualStyleBackColor = False
        '
        'chkCashDrawerBEFORE_PRINT
        '
        Me.chkCashDrawerBEFORE_PRINT.AutoSize = True
        Me.chkCashDrawerBEFORE_PRINT.BackColor = System.Drawing.Color.Transparent
        Me.chkCashDrawerBEFORE_PRINT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCashDrawerBEFORE_PRINT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCashDrawerBEFORE_PRINT.Location = New System.Drawing.Point(16, 664)
        Me.chkCashDrawerBEFORE_PRINT.Name = "chkCashDrawerBEFORE_PRINT"
        Me.chkCashDrawerBEFORE_PRINT.Size = New System.Drawing.Size(175, 20)
        Me.chkCashDrawerBEFORE_PRINT.TabIndex = 53
        Me.chkCashDrawerBEFORE_PRINT.Text = "Apri prima di stampare"
        Me.chkCashDrawerBEFORE_PRINT.TranslateObject = True
        Me.chkCashDrawerBEFORE_PRINT.UseVisualStyleBackColor = False
        '
        'chkCashDrawerOPEN_EXIT
        '
        Me.chkCashDrawerOPEN_EXIT.AutoSize = True
        Me.chkCashDrawerOPEN_EXIT.BackColor = System.Drawing.Color.Transparent
        Me.chkCashDrawerOPEN_EXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCashDrawerOPEN_EXIT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCashDrawerOPEN_EXIT.Location = New System.Drawing.Point(398, 664)
        Me.chkCashDrawerOPEN_EXIT.Name = "chkCashDrawerOPEN_EXIT"
        Me.chkCashDrawerOPEN_EXIT.Size = New System.Drawing.Size(128, 20)
        Me.chkCashDrawerOPEN_EXIT.TabIndex = 52
        Me.chkCashDrawerOPEN_EXIT.Text = "Apri in chiusura"
        Me.chkCashDrawerOPEN_EXIT.TranslateObject = True
        Me.chkCashDrawerOPEN_EXIT.UseVisualStyleBackColor = False
        '
        'chkCashDrawerOPEN_START
        '
        Me.chkCashDrawerOPEN_START.AutoSize = True
        Me.chkCashDrawerOPEN_START.BackColor = System.Drawing.Color.Transparent
        Me.chkCashDrawerOPEN_START.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCashDrawerOPEN_START.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCashDrawerOPEN_START.Location = New System.Drawing.Point(241, 664)
        Me.chkCashDrawerOPEN_START.Name = "chkCashDrawerOPEN_START"
        Me.chkCashDrawerOPEN_START.Size = New System.Drawing.Size(113, 20)
        Me.chkCashDrawerOPEN_START.TabIndex = 51
        Me.chkCashDrawerOPEN_START.Text = "Apri all'Avvio"
        Me.chkCashDrawerOPEN_START.TranslateObject = True
        Me.chkCashDrawerOPEN_START.UseVisualStyleBackColor = False
        '
        'numPAUSA_AUTOMATICA
        '
        Me.numPAUSA_AUTOMATICA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPAUSA_AUTOMATICA.Location = New System.Drawing.Point(282, 112)
        Me.numPAUSA_AUTOMATICA.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.numPAUSA_AUTOMATICA.Name = "numPAUSA_AUTOMATICA"
        Me.numPAUSA_AUTOMATICA.Size = New System.Drawing.Size(120, 23)
        Me.numPAUSA_AUTOMATICA.TabIndex = 50
        Me.numPAUSA_AUTOMATICA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel20
        '
        Me.ClsLabel20.AutoSize = True
        Me.ClsLabel20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel20.Location = New System.Drawing.Point(94, 114)
        Me.ClsLabel20.Name = "ClsLabel20"
        Me.ClsLabel20.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel20.Size = New System.Drawing.Size(182, 13)
        Me.ClsLabel20.TabIndex = 49
        Me.ClsLabel20.Text = "Secondi per Pausa Automatica:"
        Me.ClsLabel20.TranslateObject = True
        '
        'txtCashDrawer
        '
        Me.txtCashDrawer.Location = New System.Drawing.Point(209, 629)
        Me.txtCashDrawer.Name = "txtCashDrawer"
        Me.txtCashDrawer.Size = New System.Drawing.Size(318, 23)
        Me.txtCashDrawer.TabIndex = 48
        '
        'ClsLabel18
        '
        Me.ClsLabel18.AutoSize = True
        Me.ClsLabel18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel18.Location = New System.Drawing.Point(209, 611)
        Me.ClsLabel18.Name = "ClsLabel18"
        Me.ClsLabel18.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel18.Size = New System.Drawing.Size(220, 13)
        Me.ClsLabel18.TabIndex = 47
        Me.ClsLabel18.Text = "Cassetto: parametri di comunicazione"
        Me.ClsLabel18.TranslateObject = True
        '
        'cmbCashDrawer
        '
        Me.cmbCashDrawer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCashDrawer.FormattingEnabled = True
        Me.cmbCashDrawer.Location = New System.Drawing.Point(16, 628)
        Me.cmbCashDrawer.Name = "cmbCashDrawer"
        Me.cmbCashDrawer.Size = New System.Drawing.Size(181, 24)
        Me.cmbCashDrawer.TabIndex = 46
        '
        'ClsLabel19
        '
        Me.ClsLabel19.AutoSize = True
        Me.ClsLabel19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel19.Location = New System.Drawing.Point(14, 611)
        Me.ClsLabel19.Name = "ClsLabel19"
        Me.ClsLabel19.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel19.Size = New System.Drawing.Size(104, 13)
        Me.ClsLabel19.TabIndex = 45
        Me.ClsLabel19.Text = "Modello Cassetto"
        Me.ClsLabel19.TranslateObject = True
        '
        'txtBilancia
        '
        Me.txtBilancia.Location = New System.Drawing.Point(208, 583)
        Me.txtBilancia.Name = "txtBilancia"
        Me.txtBilancia.Size = New System.Drawing.Size(318, 23)
        Me.txtBilancia.TabIndex = 44
        '
        'ClsLabel16
        '
        Me.ClsLabel16.AutoSize = True
        Me.ClsLabel16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel16.Location = New System.Drawing.Point(208, 565)
        Me.ClsLabel16.Name = "ClsLabel16"
        Me.ClsLabel16.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel16.Size = New System.Drawing.Size(213, 13)
        Me.ClsLabel16.TabIndex = 43
        Me.ClsLabel16.Text = "Bilancia: parametri di comunicazione"
        Me.ClsLabel16.TranslateObject = True
        '
        'cmbBilancia
        '
        Me.cmbBilancia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBilancia.FormattingEnabled = True
        Me.cmbBilancia.Location = New System.Drawing.Point(15, 582)
        Me.cmbBilancia.Name = "cmbBilancia"
        Me.cmbBilancia.Size = New System.Drawing.Size(181, 24)
        Me.cmbBilancia.TabIndex = 42
        '
        'ClsLabel17
        '
        Me.ClsLabel17.AutoSize = True
        Me.ClsLabel17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel17.Location = New System.Drawing.Point(13, 565)
        Me.ClsLabel17.Name = "ClsLabel17"
        Me.ClsLabel17.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel17.Size = New System.Drawing.Size(97, 13)
        Me.ClsLabel17.TabIndex = 41
        Me.ClsLabel17.Text = "Modello Bilancia"
        Me.ClsLabel17.TranslateObject = True
        '
        'txtLoginParams
        '
        Me.txtLoginParams.Location = New System.Drawing.Point(282, 141)
        Me.txtLoginParams.Name = "txtLoginParams"
        Me.txtLoginParams.Size = New System.Drawing.Size(252, 23)
        Me.txtLoginParams.TabIndex = 40
        '
        'ClsLabel15
        '
        Me.ClsLabel15.AutoSize = True
        Me.ClsLabel15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel15.Location = New System.Drawing.Point(6, 146)
        Me.ClsLabel15.Name = "ClsLabel15"
        Me.ClsLabel15.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel15.Size = New System.Drawing.Size(274, 13)
        Me.ClsLabel15.TabIndex = 39
        Me.ClsLabel15.Text = "Parametri interpretazione login automatizzato:"
        Me.ClsLabel15.TranslateObject = True
        '
        'txtBadgeReaderCassa
        '
        Me.txtBadgeReaderCassa.Location = New System.Drawing.Point(208, 541)
        Me.txtBadgeReaderCassa.Name = "txtBadgeReaderCassa"
        Me.txtBadgeReaderCassa.Size = New System.Drawing.Size(318, 23)
        Me.txtBadgeReaderCassa.TabIndex = 38
        '
        'ClsLabel14
        '
        Me.ClsLabel14.AutoSize = True
        Me.ClsLabel14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel14.Location = New System.Drawing.Point(208, 523)
        Me.ClsLabel14.Name = "ClsLabel14"
        Me.ClsLabel14.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel14.Size = New System.Drawing.Size(246, 13)
        Me.ClsLabel14.TabIndex = 37
        Me.ClsLabel14.Text = "BadgeReader: parametri di comunicazione"
        Me.ClsLabel14.TranslateObject = True
        '
        'cmbBadgeReaderCassa
        '
        Me.cmbBadgeReaderCassa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBadgeReaderCassa.FormattingEnabled = True
        Me.cmbBadgeReaderCassa.Location = New System.Drawing.Point(15, 540)
        Me.cmbBadgeReaderCassa.Name = "cmbBadgeReaderCassa"
        Me.cmbBadgeReaderCassa.Size = New System.Drawing.Size(181, 24)
        Me.cmbBadgeReaderCassa.TabIndex = 36
        '
        'ClsLabel13
        '
        Me.ClsLabel13.AutoSize = True
        Me.ClsLabel13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel13.Location = New System.Drawing.Point(13, 523)
        Me.ClsLabel13.Name = "ClsLabel13"
        Me.ClsLabel13.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel13.Size = New System.Drawing.Size(131, 13)
        Me.ClsLabel13.TabIndex = 35
        Me.ClsLabel13.Text = "BadgeReader in cassa"
        Me.ClsLabel13.TranslateObject = True
        '
        'ClsLabel12
        '
        Me.ClsLabel12.AutoSize = True
        Me.ClsLabel12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel12.Location = New System.Drawing.Point(12, 208)
        Me.ClsLabel12.Name = "ClsLabel12"
        Me.ClsLabel12.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel12.Size = New System.Drawing.Size(93, 13)
        Me.ClsLabel12.TabIndex = 33
        Me.ClsLabel12.Text = "Esegui in uscita"
        Me.ClsLabel12.TranslateObject = True
        '
        'ClsLabel11
        '
        Me.ClsLabel11.AutoSize = True
        Me.ClsLabel11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel11.Location = New System.Drawing.Point(12, 177)
        Me.ClsLabel11.Name = "ClsLabel11"
        Me.ClsLabel11.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel11.Size = New System.Drawing.Size(93, 13)
        Me.ClsLabel11.TabIndex = 31
        Me.ClsLabel11.Text = "Esegui all'avvio"
        Me.ClsLabel11.TranslateObject = True
        '
        'txtEseguiAVVIO
        '
        Me.txtEseguiAVVIO.Location = New System.Drawing.Point(123, 172)
        Me.txtEseguiAVVIO.Name = "txtEseguiAVVIO"
        Me.txtEseguiAVVIO.Size = New System.Drawing.Size(412, 23)
        Me.txtEseguiAVVIO.TabIndex = 32
        '
        'txtEseguiUSCITA
        '
        Me.txtEseguiUSCITA.Location = New System.Drawing.Point(123, 203)
        Me.txtEseguiUSCITA.Name = "txtEseguiUSCITA"
        Me.txtEseguiUSCITA.Size = New System.Drawing.Size(412, 23)
        Me.txtEseguiUSCITA.TabIndex = 34
        '
        'chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA
        '
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.AutoSize = True
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Location = New System.Drawing.Point(15, 453)
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Name = "chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA"
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Size = New System.Drawing.Size(494, 20)
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.TabIndex = 30
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Text = "Chiusura Fiscale Obbligatoria Alla chiusura dell'applicazione con sessione"
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.TranslateObject = True
        Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.UseVisualStyleBackColor = True
        '
        'grpStorni
        '
        Me.grpStorni.Controls.Add(Me.numGiorniSTORNO)
        Me.grpStorni.Controls.Add(Me.ClsLabel21)
        Me.grpStorni.Controls.Add(Me.chkSTORNO_EMETTI_BUONO)
        Me.grpStorni.Controls.Add(Me.chkSTORNO_EMETTI_RESO_MERCE)
        Me.grpStorni.Controls.Add(Me.chkStornoEMETTI_NOTA_DI_CREDITO)
        Me.grpStorni.Controls.Add(Me.chkStornoSTESSA_SESSIONE)
        Me.grpStorni.Controls.Add(Me.chkStornoSTESSO_OPERATORE)
        Me.grpStorni.Controls.Add(Me.chkStornoSTESSA_POSTAZIONE)
        Me.grpStorni.Controls.Add(Me.chkPasswordStorni)
        Me.grpStorni.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStorni.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpStorni.Location = New System.Drawing.Point(9, 230)
        Me.grpStorni.Name = "grpStorni"
        Me.grpStorni.Size = New System.Drawing.Size(525, 189)
        Me.grpStorni.TabIndex = 18
        Me.grpStorni.TabStop = False
        Me.grpStorni.Text = "Storni"
        '
        'numGiorniSTORNO
        '
        Me.numGiorniSTORNO.Location = New System.Drawing.Point(87, 157)
        Me.numGiorniSTORNO.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numGiorniSTORNO.Name = "numGiorniSTORNO"
        Me.numGiorniSTORNO.Size = New System.Drawing.Size(66, 23)
        Me.numGiorniSTORNO.TabIndex = 25
        Me.numGiorniSTORNO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel21
        '
        Me.ClsLabel21.AutoSize = True
        Me.ClsLabel21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel21.Location = New System.Drawing.Point(6, 161)
        Me.ClsLabel21.Name = "ClsLabel21"
        Me.ClsLabel21.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel21.Size = New System.Drawing.Size(275, 13)
        Me.ClsLabel21.TabIndex = 24
        Me.ClsLabel21.Text = "Storno entro                           giorni dall'emissione"
        Me.ClsLabel21.TranslateObject = True
        '
        'chkSTORNO_EMETTI_BUONO
        '
        Me.chkSTORNO_EMETTI_BUONO.AutoSize = True
        Me.chkSTORNO_EMETTI_BUONO.BackColor = System.Drawing.Color.Transparent
        Me.chkSTORNO_EMETTI_BUONO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSTORNO_EMETTI_BUONO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSTORNO_EMETTI_BUONO.Location = New System.Drawing.Point(268, 137)
        Me.chkSTORNO_EMETTI_BUONO.Name = "chkSTORNO_EMETTI_BUONO"
        Me.chkSTORNO_EMETTI_BUONO.Size = New System.Drawing.Size(223, 20)
        Me.chkSTORNO_EMETTI_BUONO.TabIndex = 23
        Me.chkSTORNO_EMETTI_BUONO.Text = "Emettere buono di pagamento"
        Me.chkSTORNO_EMETTI_BUONO.TranslateObject = True
        Me.chkSTORNO_EMETTI_BUONO.UseVisualStyleBackColor = False
        '
        'chkSTORNO_EMETTI_RESO_MERCE
        '
        Me.chkSTORNO_EMETTI_RESO_MERCE.AutoSize = True
        Me.chkSTORNO_EMETTI_RESO_MERCE.BackColor = System.Drawing.Color.Transparent
        Me.chkSTORNO_EMETTI_RESO_MERCE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSTORNO_EMETTI_RESO_MERCE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSTORNO_EMETTI_RESO_MERCE.Location = New System.Drawing.Point(6, 137)
        Me.chkSTORNO_EMETTI_RESO_MERCE.Name = "chkSTORNO_EMETTI_RESO_MERCE"
        Me.chkSTORNO_EMETTI_RESO_MERCE.Size = New System.Drawing.Size(245, 20)
        Me.chkSTORNO_EMETTI_RESO_MERCE.TabIndex = 22
        Me.chkSTORNO_EMETTI_RESO_MERCE.Text = "Emettere Scontrino di reso merce"
        Me.chkSTORNO_EMETTI_RESO_MERCE.TranslateObject = True
        Me.chkSTORNO_EMETTI_RESO_MERCE.UseVisualStyleBackColor = False
        '
        'chkStornoEMETTI_NOTA_DI_CREDITO
        '
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.AutoSize = True
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.BackColor = System.Drawing.Color.Transparent
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.Location = New System.Drawing.Point(6, 113)
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.Name = "chkStornoEMETTI_NOTA_DI_CREDITO"
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.Size = New System.Drawing.Size(297, 20)
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.TabIndex = 21
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.Text = "Emettere Nota di credito in caso di storno"
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.TranslateObject = True
        Me.chkStornoEMETTI_NOTA_DI_CREDITO.UseVisualStyleBackColor = False
        '
        'chkStornoSTESSA_SESSIONE
        '
        Me.chkStornoSTESSA_SESSIONE.AutoSize = True
        Me.chkStornoSTESSA_SESSIONE.BackColor = System.Drawing.Color.Transparent
        Me.chkStornoSTESSA_SESSIONE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStornoSTESSA_SESSIONE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStornoSTESSA_SESSIONE.Location = New System.Drawing.Point(6, 87)
        Me.chkStornoSTESSA_SESSIONE.Name = "chkStornoSTESSA_SESSIONE"
        Me.chkStornoSTESSA_SESSIONE.Size = New System.Drawing.Size(447, 20)
        Me.chkStornoSTESSA_SESSIONE.TabIndex = 20
        Me.chkStornoSTESSA_SESSIONE.Text = "Abilita lo storno solo degli scontrini emessi dalla stessa SESSIONE"
        Me.chkStornoSTESSA_SESSIONE.TranslateObject = True
        Me.chkStornoSTESSA_SESSIONE.UseVisualStyleBackColor = False
        '
        'chkStornoSTESSO_OPERATORE
        '
        Me.chkStornoSTESSO_OPERATORE.AutoSize = True
        Me.chkStornoSTESSO_OPERATORE.BackColor = System.Drawing.Color.Transparent
        Me.chkStornoSTESSO_OPERATORE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStornoSTESSO_OPERATORE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStornoSTESSO_OPERATORE.Location = New System.Drawing.Point(6, 65)
        Me.chkStornoSTESSO_OPERATORE.Name = "chkStornoSTESSO_OPERATORE"
        Me.chkStornoSTESSO_OPERATORE.Size = New System.Drawing.Size(462, 20)
        Me.chkStornoSTESSO_OPERATORE.TabIndex = 19
        Me.chkStornoSTESSO_OPERATORE.Text = "Abilita lo storno solo degli scontrini emessi dallo stesso OPERATORE"
        Me.chkStornoSTESSO_OPERATORE.TranslateObject = True
        Me.chkStornoSTESSO_OPERATORE.UseVisualStyleBackColor = False
        '
        'chkStornoSTESSA_POSTAZIONE
        '
        Me.chkStornoSTESSA_POSTAZIONE.AutoSize = True
        Me.chkStornoSTESSA_POSTAZIONE.BackColor = System.Drawing.Color.Transparent
        Me.chkStornoSTESSA_POSTAZIONE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStornoSTESSA_POSTAZIONE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStornoSTESSA_POSTAZIONE.Location = New System.Drawing.Point(6, 43)
        Me.chkStornoSTESSA_POSTAZIONE.Name = "chkStornoSTESSA_POSTAZIONE"
        Me.chkStornoSTESSA_POSTAZIONE.Size = New System.Drawing.Size(465, 20)
        Me.chkStornoSTESSA_POSTAZIONE.TabIndex = 18
        Me.chkStornoSTESSA_POSTAZIONE.Text = "Abilita lo storno solo degli scontrini emessi dalla stessa POSTAZIONE"
        Me.chkStornoSTESSA_POSTAZIONE.TranslateObject = True
        Me.chkStornoSTESSA_POSTAZIONE.UseVisualStyleBackColor = False
        '
        'chkPasswordStorni
        '
        Me.chkPasswordStorni.AutoSize = True
        Me.chkPasswordStorni.BackColor = System.Drawing.Color.Transparent
        Me.chkPasswordStorni.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPasswordStorni.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkPasswordStorni.Location = New System.Drawing.Point(6, 21)
        Me.chkPasswordStorni.Name = "chkPasswordStorni"
        Me.chkPasswordStorni.Size = New System.Drawing.Size(396, 20)
        Me.chkPasswordStorni.TabIndex = 17
        Me.chkPasswordStorni.Text = "Richiedi Password per Storni Scontrini a livello Gestionale"
        Me.chkPasswordStorni.TranslateObject = True
        Me.chkPasswordStorni.UseVisualStyleBackColor = False
        '
        'chkUnlockPausaStessoOperatore
        '
        Me.chkUnlockPausaStessoOperatore.AutoSize = True
        Me.chkUnlockPausaStessoOperatore.BackColor = System.Drawing.Color.Transparent
        Me.chkUnlockPausaStessoOperatore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnlockPausaStessoOperatore.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkUnlockPausaStessoOperatore.Location = New System.Drawing.Point(84, 91)
        Me.chkUnlockPausaStessoOperatore.Name = "chkUnlockPausaStessoOperatore"
        Me.chkUnlockPausaStessoOperatore.Size = New System.Drawing.Size(380, 20)
        Me.chkUnlockPausaStessoOperatore.TabIndex = 16
        Me.chkUnlockPausaStessoOperatore.Text = "Sblocco dalla pausa con login ultimo operatore loggato"
        Me.chkUnlockPausaStessoOperatore.TranslateObject = True
        Me.chkUnlockPausaStessoOperatore.UseVisualStyleBackColor = False
        '
        'chkPausaDopoEmissioneAutomatica
        '
        Me.chkPausaDopoEmissioneAutomatica.AutoSize = True
        Me.chkPausaDopoEmissioneAutomatica.BackColor = System.Drawing.Color.Transparent
        Me.chkPausaDopoEmissioneAutomatica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPausaDopoEmissioneAutomatica.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkPausaDopoEmissioneAutomatica.Location = New System.Drawing.Point(237, 65)
        Me.chkPausaDopoEmissioneAutomatica.Name = "chkPausaDopoEmissioneAutomatica"
        Me.chkPausaDopoEmissioneAutomatica.Size = New System.Drawing.Size(294, 20)
        Me.chkPausaDopoEmissioneAutomatica.TabIndex = 14
        Me.chkPausaDopoEmissioneAutomatica.Text = "Pausa Operatore dopo emissione Esterna"
        Me.chkPausaDopoEmissioneAutomatica.TranslateObject = True
        Me.chkPausaDopoEmissioneAutomatica.UseVisualStyleBackColor = False
        '
        'chkAUTOLOGON
        '
        Me.chkAUTOLOGON.AutoSize = True
        Me.chkAUTOLOGON.BackColor = System.Drawing.Color.Transparent
        Me.chkAUTOLOGON.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAUTOLOGON.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkAUTOLOGON.Location = New System.Drawing.Point(121, 65)
        Me.chkAUTOLOGON.Name = "chkAUTOLOGON"
        Me.chkAUTOLOGON.Size = New System.Drawing.Size(95, 20)
        Me.chkAUTOLOGON.TabIndex = 8
        Me.chkAUTOLOGON.Text = "ABILITATO"
        Me.chkAUTOLOGON.TranslateObject = True
        Me.chkAUTOLOGON.UseVisualStyleBackColor = False
        '
        'ClsLabel7
        '
        Me.ClsLabel7.AutoSize = True
        Me.ClsLabel7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel7.Location = New System.Drawing.Point(32, 66)
        Me.ClsLabel7.Name = "ClsLabel7"
        Me.ClsLabel7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel7.Size = New System.Drawing.Size(71, 13)
        Me.ClsLabel7.TabIndex = 7
        Me.ClsLabel7.Text = "Auto Logon"
        Me.ClsLabel7.TranslateObject = True
        '
        'cmbBarCodeCassa
        '
        Me.cmbBarCodeCassa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBarCodeCassa.FormattingEnabled = True
        Me.cmbBarCodeCassa.Location = New System.Drawing.Point(16, 493)
        Me.cmbBarCodeCassa.Name = "cmbBarCodeCassa"
        Me.cmbBarCodeCassa.Size = New System.Drawing.Size(348, 24)
        Me.cmbBarCodeCassa.TabIndex = 13
        '
        'ClsLabel6
        '
        Me.ClsLabel6.AutoSize = True
        Me.ClsLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel6.Location = New System.Drawing.Point(14, 476)
        Me.ClsLabel6.Name = "ClsLabel6"
        Me.ClsLabel6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel6.Size = New System.Drawing.Size(102, 13)
        Me.ClsLabel6.TabIndex = 12
        Me.ClsLabel6.Text = "BarCode in cassa"
        Me.ClsLabel6.TranslateObject = True
        '
        'cmbTipoAccesso
        '
        Me.cmbTipoAccesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoAccesso.FormattingEnabled = True
        Me.cmbTipoAccesso.Location = New System.Drawing.Point(362, 14)
        Me.cmbTipoAccesso.Name = "cmbTipoAccesso"
        Me.cmbTipoAccesso.Size = New System.Drawing.Size(170, 24)
        Me.cmbTipoAccesso.TabIndex = 3
        '
        'chkRichiediSemprePassword
        '
        Me.chkRichiediSemprePassword.AutoSize = True
        Me.chkRichiediSemprePassword.BackColor = System.Drawing.Color.Transparent
        Me.chkRichiediSemprePassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRichiediSemprePassword.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkRichiediSemprePassword.Location = New System.Drawing.Point(237, 40)
        Me.chkRichiediSemprePassword.Name = "chkRichiediSemprePassword"
        Me.chkRichiediSemprePassword.Size = New System.Drawing.Size(229, 20)
        Me.chkRichiediSemprePassword.TabIndex = 6
        Me.chkRichiediSemprePassword.Text = "Richiedi Comunque la password"
        Me.chkRichiediSemprePassword.TranslateObject = True
        Me.chkRichiediSemprePassword.UseVisualStyleBackColor = False
        '
        'ClsLabel4
        '
        Me.ClsLabel4.AutoSize = True
        Me.ClsLabel4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel4.Location = New System.Drawing.Point(225, 17)
        Me.ClsLabel4.Name = "ClsLabel4"
        Me.ClsLabel4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel4.Size = New System.Drawing.Size(118, 13)
        Me.ClsLabel4.TabIndex = 2
        Me.ClsLabel4.Text = "Modalità di Accesso"
        Me.ClsLabel4.TranslateObject = True
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(14, 428)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(119, 13)
        Me.ClsLabel2.TabIndex = 10
        Me.ClsLabel2.Text = "Statistiche In Cassa"
        Me.ClsLabel2.TranslateObject = True
        '
        'chkSTATISTICHE_CASSA
        '
        Me.chkSTATISTICHE_CASSA.AutoSize = True
        Me.chkSTATISTICHE_CASSA.BackColor = System.Drawing.Color.Transparent
        Me.chkSTATISTICHE_CASSA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSTATISTICHE_CASSA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSTATISTICHE_CASSA.Location = New System.Drawing.Point(139, 425)
        Me.chkSTATISTICHE_CASSA.Name = "chkSTATISTICHE_CASSA"
        Me.chkSTATISTICHE_CASSA.Size = New System.Drawing.Size(95, 20)
        Me.chkSTATISTICHE_CASSA.TabIndex = 11
        Me.chkSTATISTICHE_CASSA.Text = "ABILITATO"
        Me.chkSTATISTICHE_CASSA.TranslateObject = True
        Me.chkSTATISTICHE_CASSA.UseVisualStyleBackColor = False
        '
        'panelSTAMPA
        '
        Me.panelSTAMPA.BackColor = System.Drawing.Color.Black
        Me.panelSTAMPA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSTAMPA.Controls.Add(Me.chkViewInWindowsBar)
        Me.panelSTAMPA.Controls.Add(Me.lblOpacity)
        Me.panelSTAMPA.Controls.Add(Me.ClsLabel10)
        Me.panelSTAMPA.Controls.Add(Me.TrackBarOPACITY)
        Me.panelSTAMPA.Controls.Add(Me.GroupBoxHeaderScontrino)
        Me.panelSTAMPA.Controls.Add(Me.GroupBoxFooterScontrino)
        Me.panelSTAMPA.Controls.Add(Me.numTolleranzaTouch)
        Me.panelSTAMPA.Controls.Add(Me.Label22)
        Me.panelSTAMPA.Controls.Add(Me.chkTouchScroll)
        Me.panelSTAMPA.Controls.Add(Me.chkHideWindowsBar)
        Me.panelSTAMPA.Controls.Add(Me.chkControlloCarta)
        Me.panelSTAMPA.Controls.Add(Me.Label12)
        Me.panelSTAMPA.Controls.Add(Me.GroupBoxdisplay)
        Me.panelSTAMPA.Controls.Add(Me.chkCassetto)
        Me.panelSTAMPA.Controls.Add(Me.Label7)
        Me.panelSTAMPA.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSTAMPA.Location = New System.Drawing.Point(0, 552)
        Me.panelSTAMPA.Name = "panelSTAMPA"
        Me.panelSTAMPA.Size = New System.Drawing.Size(558, 378)
        Me.panelSTAMPA.TabIndex = 1
        '
        'chkViewInWindowsBar
        '
        Me.chkViewInWindowsBar.AutoSize = True
        Me.chkViewInWindowsBar.BackColor = System.Drawing.Color.Transparent
        Me.chkViewInWindowsBar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkViewInWindowsBar.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkViewInWindowsBar.Location = New System.Drawing.Point(20, 344)
        Me.chkViewInWindowsBar.Name = "chkViewInWindowsBar"
        Me.chkViewInWindowsBar.Size = New System.Drawing.Size(372, 20)
        Me.chkViewInWindowsBar.TabIndex = 14
        Me.chkViewInWindowsBar.Text = "Non visualizzare l'applicazione nella barra di Windows"
        Me.chkViewInWindowsBar.TranslateObject = True
        Me.chkViewInWindowsBar.UseVisualStyleBackColor = False
        '
        'lblOpacity
        '
        Me.lblOpacity.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblOpacity.ForeColor = System.Drawing.Color.Gold
        Me.lblOpacity.Location = New System.Drawing.Point(501, 295)
        Me.lblOpacity.Name = "lblOpacity"
        Me.lblOpacity.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblOpacity.Size = New System.Drawing.Size(50, 18)
        Me.lblOpacity.TabIndex = 13
        Me.lblOpacity.Text = "100 %"
        Me.lblOpacity.TranslateObject = True
        '
        'ClsLabel10
        '
        Me.ClsLabel10.AutoSize = True
        Me.ClsLabel10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel10.Location = New System.Drawing.Point(406, 294)
        Me.ClsLabel10.Name = "ClsLabel10"
        Me.ClsLabel10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel10.Size = New System.Drawing.Size(86, 13)
        Me.ClsLabel10.TabIndex = 12
        Me.ClsLabel10.Text = "Opacità Cassa"
        Me.ClsLabel10.TranslateObject = True
        '
        'TrackBarOPACITY
        '
        Me.TrackBarOPACITY.AutoSize = False
        Me.TrackBarOPACITY.Location = New System.Drawing.Point(397, 318)
        Me.TrackBarOPACITY.Maximum = 100
        Me.TrackBarOPACITY.Name = "TrackBarOPACITY"
        Me.TrackBarOPACITY.Size = New System.Drawing.Size(139, 30)
        Me.TrackBarOPACITY.TabIndex = 11
        Me.TrackBarOPACITY.TickFrequency = 10
        Me.TrackBarOPACITY.Value = 100
        '
        'GroupBoxHeaderScontrino
        '
        Me.GroupBoxHeaderScontrino.Controls.Add(Me.chkPrintCASSA)
        Me.GroupBoxHeaderScontrino.Controls.Add(Me.chkPrintOPERATORE)
        Me.GroupBoxHeaderScontrino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxHeaderScontrino.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBoxHeaderScontrino.Location = New System.Drawing.Point(8, 107)
        Me.GroupBoxHeaderScontrino.Name = "GroupBoxHeaderScontrino"
        Me.GroupBoxHeaderScontrino.Size = New System.Drawing.Size(539, 87)
        Me.GroupBoxHeaderScontrino.TabIndex = 10
        Me.GroupBoxHeaderScontrino.TabStop = False
        Me.GroupBoxHeaderScontrino.Text = "Intestazioni Aggiuntive Scontrino/Ricevuta/Fattura"
        Me.GroupBoxHeaderScontrino.TranslateObject = True
        '
        'chkPrintCASSA
        '
        Me.chkPrintCASSA.AutoSize = True
        Me.chkPrintCASSA.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintCASSA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintCASSA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkPrintCASSA.Location = New System.Drawing.Point(10, 52)
        Me.chkPrintCASSA.Name = "chkPrintCASSA"
        Me.chkPrintCASSA.Size = New System.Drawing.Size(164, 20)
        Me.chkPrintCASSA.TabIndex = 1
        Me.chkPrintCASSA.Text = "Identificazione Cassa"
        Me.chkPrintCASSA.TranslateObject = True
        Me.chkPrintCASSA.UseVisualStyleBackColor = False
        '
        'chkPrintOPERATORE
        '
        Me.chkPrintOPERATORE.AutoSize = True
        Me.chkPrintOPERATORE.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintOPERATORE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintOPERATORE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkPrintOPERATORE.Location = New System.Drawing.Point(10, 27)
        Me.chkPrintOPERATORE.Name = "chkPrintOPERATORE"
        Me.chkPrintOPERATORE.Size = New System.Drawing.Size(193, 20)
        Me.chkPrintOPERATORE.TabIndex = 0
        Me.chkPrintOPERATORE.Text = "Identificazione Operatore"
        Me.chkPrintOPERATORE.TranslateObject = True
        Me.chkPrintOPERATORE.UseVisualStyleBackColor = False
        '
        'GroupBoxFooterScontrino
        '
        Me.GroupBoxFooterScontrino.Controls.Add(Me.txtFooterRicevuta2)
        Me.GroupBoxFooterScontrino.Controls.Add(Me.Label24)
        Me.GroupBoxFooterScontrino.Controls.Add(Me.txtFooterRicevuta1)
        Me.GroupBoxFooterScontrino.Controls.Add(Me.chkFooterRicevuta)
        Me.GroupBoxFooterScontrino.Controls.Add(Me.Label23)
        Me.GroupBoxFooterScontrino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxFooterScontrino.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBoxFooterScontrino.Location = New System.Drawing.Point(10, 200)
        Me.GroupBoxFooterScontrino.Name = "GroupBoxFooterScontrino"
        Me.GroupBoxFooterScontrino.Size = New System.Drawing.Size(539, 87)
        Me.GroupBoxFooterScontrino.TabIndex = 5
        Me.GroupBoxFooterScontrino.TabStop = False
        Me.GroupBoxFooterScontrino.Text = "Messaggio di CHIUSURA Scontrino/Ricevuta/Fattura"
        Me.GroupBoxFooterScontrino.TranslateObject = True
        '
        'txtFooterRicevuta2
        '
        Me.txtFooterRicevuta2.Location = New System.Drawing.Point(161, 52)
        Me.txtFooterRicevuta2.MaxLength = 40
        Me.txtFooterRicevuta2.Name = "txtFooterRicevuta2"
        Me.txtFooterRicevuta2.Size = New System.Drawing.Size(367, 23)
        Me.txtFooterRicevuta2.TabIndex = 4
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label24.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label24.Location = New System.Drawing.Point(114, 55)
        Me.Label24.Name = "Label24"
        Me.Label24.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label24.Size = New System.Drawing.Size(38, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Riga 2"
        Me.Label24.TranslateObject = True
        '
        'txtFooterRicevuta1
        '
        Me.txtFooterRicevuta1.Location = New System.Drawing.Point(161, 23)
        Me.txtFooterRicevuta1.MaxLength = 40
        Me.txtFooterRicevuta1.Name = "txtFooterRicevuta1"
        Me.txtFooterRicevuta1.Size = New System.Drawing.Size(367, 23)
        Me.txtFooterRicevuta1.TabIndex = 2
        '
        'chkFooterRicevuta
        '
        Me.chkFooterRicevuta.AutoSize = True
        Me.chkFooterRicevuta.BackColor = System.Drawing.Color.Transparent
        Me.chkFooterRicevuta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFooterRicevuta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkFooterRicevuta.Location = New System.Drawing.Point(10, 36)
        Me.chkFooterRicevuta.Name = "chkFooterRicevuta"
        Me.chkFooterRicevuta.Size = New System.Drawing.Size(95, 20)
        Me.chkFooterRicevuta.TabIndex = 0
        Me.chkFooterRicevuta.Text = "ABILITATO"
        Me.chkFooterRicevuta.TranslateObject = True
        Me.chkFooterRicevuta.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label23.Location = New System.Drawing.Point(114, 26)
        Me.Label23.Name = "Label23"
        Me.Label23.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label23.Size = New System.Drawing.Size(38, 13)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Riga 1"
        Me.Label23.TranslateObject = True
        '
        'numTolleranzaTouch
        '
        Me.numTolleranzaTouch.Location = New System.Drawing.Point(320, 318)
        Me.numTolleranzaTouch.Name = "numTolleranzaTouch"
        Me.numTolleranzaTouch.Size = New System.Drawing.Size(71, 23)
        Me.numTolleranzaTouch.TabIndex = 9
        Me.numTolleranzaTouch.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label22.Location = New System.Drawing.Point(202, 320)
        Me.Label22.Name = "Label22"
        Me.Label22.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label22.Size = New System.Drawing.Size(92, 13)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Tolleranza in Pixel"
        Me.Label22.TranslateObject = True
        '
        'chkTouchScroll
        '
        Me.chkTouchScroll.AutoSize = True
        Me.chkTouchScroll.BackColor = System.Drawing.Color.Transparent
        Me.chkTouchScroll.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTouchScroll.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTouchScroll.Location = New System.Drawing.Point(20, 318)
        Me.chkTouchScroll.Name = "chkTouchScroll"
        Me.chkTouchScroll.Size = New System.Drawing.Size(148, 20)
        Me.chkTouchScroll.TabIndex = 7
        Me.chkTouchScroll.Text = "Scorrimento Touch"
        Me.chkTouchScroll.TranslateObject = True
        Me.chkTouchScroll.UseVisualStyleBackColor = False
        '
        'chkHideWindowsBar
        '
        Me.chkHideWindowsBar.AutoSize = True
        Me.chkHideWindowsBar.BackColor = System.Drawing.Color.Transparent
        Me.chkHideWindowsBar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideWindowsBar.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkHideWindowsBar.Location = New System.Drawing.Point(20, 293)
        Me.chkHideWindowsBar.Name = "chkHideWindowsBar"
        Me.chkHideWindowsBar.Size = New System.Drawing.Size(371, 20)
        Me.chkHideWindowsBar.TabIndex = 6
        Me.chkHideWindowsBar.Text = "Nascondere la Barra di Windows all'apertura di cassa"
        Me.chkHideWindowsBar.TranslateObject = True
        Me.chkHideWindowsBar.UseVisualStyleBackColor = False
        '
        'chkControlloCarta
        '
        Me.chkControlloCarta.AutoSize = True
        Me.chkControlloCarta.BackColor = System.Drawing.Color.Transparent
        Me.chkControlloCarta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkControlloCarta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkControlloCarta.Location = New System.Drawing.Point(448, 7)
        Me.chkControlloCarta.Name = "chkControlloCarta"
        Me.chkControlloCarta.Size = New System.Drawing.Size(95, 20)
        Me.chkControlloCarta.TabIndex = 3
        Me.chkControlloCarta.Text = "ABILITATO"
        Me.chkControlloCarta.TranslateObject = True
        Me.chkControlloCarta.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(338, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label12.Size = New System.Drawing.Size(92, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Controllo Carta"
        Me.Label12.TranslateObject = True
        '
        'GroupBoxdisplay
        '
        Me.GroupBoxdisplay.Controls.Add(Me.txtMsgDISPLAY)
        Me.GroupBoxdisplay.Controls.Add(Me.chkDisplay)
        Me.GroupBoxdisplay.Controls.Add(Me.Label8)
        Me.GroupBoxdisplay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxdisplay.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBoxdisplay.Location = New System.Drawing.Point(10, 34)
        Me.GroupBoxdisplay.Name = "GroupBoxdisplay"
        Me.GroupBoxdisplay.Size = New System.Drawing.Size(539, 62)
        Me.GroupBoxdisplay.TabIndex = 4
        Me.GroupBoxdisplay.TabStop = False
        Me.GroupBoxdisplay.Text = "Display"
        Me.GroupBoxdisplay.TranslateObject = True
        '
        'txtMsgDISPLAY
        '
        Me.txtMsgDISPLAY.Location = New System.Drawing.Point(161, 33)
        Me.txtMsgDISPLAY.Name = "txtMsgDISPLAY"
        Me.txtMsgDISPLAY.Size = New System.Drawing.Size(367, 23)
        Me.txtMsgDISPLAY.TabIndex = 2
        '
        'chkDisplay
        '
        Me.chkDisplay.AutoSize = True
        Me.chkDisplay.BackColor = System.Drawing.Color.Transparent
        Me.chkDisplay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplay.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkDisplay.Location = New System.Drawing.Point(10, 25)
        Me.chkDisplay.Name = "chkDisplay"
        Me.chkDisplay.Size = New System.Drawing.Size(95, 20)
        Me.chkDisplay.TabIndex = 0
        Me.chkDisplay.Text = "ABILITATO"
        Me.chkDisplay.TranslateObject = True
        Me.chkDisplay.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(158, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label8.Size = New System.Drawing.Size(124, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Messaggio di Benvenuto"
        Me.Label8.TranslateObject = True
        '
        'chkCassetto
        '
        Me.chkCassetto.AutoSize = True
        Me.chkCassetto.BackColor = System.Drawing.Color.Transparent
        Me.chkCassetto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCassetto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCassetto.Location = New System.Drawing.Point(146, 7)
        Me.chkCassetto.Name = "chkCassetto"
        Me.chkCassetto.Size = New System.Drawing.Size(95, 20)
        Me.chkCassetto.TabIndex = 1
        Me.chkCassetto.Text = "ABILITATO"
        Me.chkCassetto.TranslateObject = True
        Me.chkCassetto.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(12, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label7.Size = New System.Drawing.Size(110, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Apertura cassetto"
        Me.Label7.TranslateObject = True
        '
        'panelTIPDOC_PRINTER
        '
        Me.panelTIPDOC_PRINTER.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocORDINE_RIEPILOGO)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.cmbPrinterORDINI_RIEPILOGO)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocFATTURA_Double)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocRICEVUTA_DOUBLE)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocFATTURA_Blackmark)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocFATTURA_Prefincato)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocRICEVUTA_Blackmark)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocRICEVUTA_Prefincato)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkFATTURA_OrdiniAltri)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.grpScontrino)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocORDINE)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.cmbPrinterORDINI)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocFATTURA)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.cmbPrinterFATTURA)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.chkTipDocRICEVUTA)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.cmbPrinterRICEVUTA)
        Me.panelTIPDOC_PRINTER.Controls.Add(Me.Label27)
        Me.panelTIPDOC_PRINTER.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTIPDOC_PRINTER.Location = New System.Drawing.Point(0, 102)
        Me.panelTIPDOC_PRINTER.Name = "panelTIPDOC_PRINTER"
        Me.panelTIPDOC_PRINTER.Padding = New System.Windows.Forms.Padding(3)
        Me.panelTIPDOC_PRINTER.Size = New System.Drawing.Size(558, 450)
        Me.panelTIPDOC_PRINTER.TabIndex = 0
        '
        'chkORDINI_CANDELETERIGAORDINE_CONSEGNATO
        '
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.BackColor = System.Drawing.Color.Transparent
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Location = New System.Drawing.Point(346, 372)
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Name = "chkORDINI_CANDELETERIGAORDINE_CONSEGNATO"
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Size = New System.Drawing.Size(205, 57)
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.TabIndex = 17
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Text = "Possibilità di eliminare dall'ordine prodotti consegnati."
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.TranslateObject = True
        Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.UseVisualStyleBackColor = False
        '
        'chkTipDocORDINE_RIEPILOGO
        '
        Me.chkTipDocORDINE_RIEPILOGO.AutoSize = True
        Me.chkTipDocORDINE_RIEPILOGO.BackColor = System.Drawing.Color.Transparent
        Me.chkTipDocORDINE_RIEPILOGO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocORDINE_RIEPILOGO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocORDINE_RIEPILOGO.Location = New System.Drawing.Point(12, 380)
        Me.chkTipDocORDINE_RIEPILOGO.Name = "chkTipDocORDINE_RIEPILOGO"
        Me.chkTipDocORDINE_RIEPILOGO.Size = New System.Drawing.Size(280, 20)
        Me.chkTipDocORDINE_RIEPILOGO.TabIndex = 15
        Me.chkTipDocORDINE_RIEPILOGO.Text = "Ordini/Comande Stampante di riepilogo"
        Me.chkTipDocORDINE_RIEPILOGO.TranslateObject = True
        Me.chkTipDocORDINE_RIEPILOGO.UseVisualStyleBackColor = False
        '
        'cmbPrinterORDINI_RIEPILOGO
        '
        Me.cmbPrinterORDINI_RIEPILOGO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterORDINI_RIEPILOGO.FormattingEnabled = True
        Me.cmbPrinterORDINI_RIEPILOGO.Location = New System.Drawing.Point(12, 406)
        Me.cmbPrinterORDINI_RIEPILOGO.Name = "cmbPrinterORDINI_RIEPILOGO"
        Me.cmbPrinterORDINI_RIEPILOGO.Size = New System.Drawing.Size(260, 24)
        Me.cmbPrinterORDINI_RIEPILOGO.TabIndex = 16
        '
        'chkTipDocFATTURA_Double
        '
        Me.chkTipDocFATTURA_Double.AutoSize = True
        Me.chkTipDocFATTURA_Double.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocFATTURA_Double.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocFATTURA_Double.Location = New System.Drawing.Point(455, 241)
        Me.chkTipDocFATTURA_Double.Name = "chkTipDocFATTURA_Double"
        Me.chkTipDocFATTURA_Double.Size = New System.Drawing.Size(98, 17)
        Me.chkTipDocFATTURA_Double.TabIndex = 14
        Me.chkTipDocFATTURA_Double.Text = "Doppia copia"
        Me.chkTipDocFATTURA_Double.TranslateObject = False
        Me.chkTipDocFATTURA_Double.UseVisualStyleBackColor = True
        '
        'chkTipDocRICEVUTA_DOUBLE
        '
        Me.chkTipDocRICEVUTA_DOUBLE.AutoSize = True
        Me.chkTipDocRICEVUTA_DOUBLE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocRICEVUTA_DOUBLE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocRICEVUTA_DOUBLE.Location = New System.Drawing.Point(179, 264)
        Me.chkTipDocRICEVUTA_DOUBLE.Name = "chkTipDocRICEVUTA_DOUBLE"
        Me.chkTipDocRICEVUTA_DOUBLE.Size = New System.Drawing.Size(98, 17)
        Me.chkTipDocRICEVUTA_DOUBLE.TabIndex = 13
        Me.chkTipDocRICEVUTA_DOUBLE.Text = "Doppia copia"
        Me.chkTipDocRICEVUTA_DOUBLE.TranslateObject = False
        Me.chkTipDocRICEVUTA_DOUBLE.UseVisualStyleBackColor = True
        '
        'chkTipDocFATTURA_Blackmark
        '
        Me.chkTipDocFATTURA_Blackmark.AutoSize = True
        Me.chkTipDocFATTURA_Blackmark.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocFATTURA_Blackmark.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocFATTURA_Blackmark.Location = New System.Drawing.Point(286, 264)
        Me.chkTipDocFATTURA_Blackmark.Name = "chkTipDocFATTURA_Blackmark"
        Me.chkTipDocFATTURA_Blackmark.Size = New System.Drawing.Size(86, 17)
        Me.chkTipDocFATTURA_Blackmark.TabIndex = 12
        Me.chkTipDocFATTURA_Blackmark.Text = "Blackmark"
        Me.chkTipDocFATTURA_Blackmark.TranslateObject = False
        Me.chkTipDocFATTURA_Blackmark.UseVisualStyleBackColor = True
        '
        'chkTipDocFATTURA_Prefincato
        '
        Me.chkTipDocFATTURA_Prefincato.AutoSize = True
        Me.chkTipDocFATTURA_Prefincato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocFATTURA_Prefincato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocFATTURA_Prefincato.Location = New System.Drawing.Point(371, 264)
        Me.chkTipDocFATTURA_Prefincato.Name = "chkTipDocFATTURA_Prefincato"
        Me.chkTipDocFATTURA_Prefincato.Size = New System.Drawing.Size(84, 17)
        Me.chkTipDocFATTURA_Prefincato.TabIndex = 11
        Me.chkTipDocFATTURA_Prefincato.Text = "Prefincato"
        Me.chkTipDocFATTURA_Prefincato.TranslateObject = False
        Me.chkTipDocFATTURA_Prefincato.UseVisualStyleBackColor = True
        '
        'chkTipDocRICEVUTA_Blackmark
        '
        Me.chkTipDocRICEVUTA_Blackmark.AutoSize = True
        Me.chkTipDocRICEVUTA_Blackmark.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocRICEVUTA_Blackmark.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocRICEVUTA_Blackmark.Location = New System.Drawing.Point(11, 264)
        Me.chkTipDocRICEVUTA_Blackmark.Name = "chkTipDocRICEVUTA_Blackmark"
        Me.chkTipDocRICEVUTA_Blackmark.Size = New System.Drawing.Size(86, 17)
        Me.chkTipDocRICEVUTA_Blackmark.TabIndex = 10
        Me.chkTipDocRICEVUTA_Blackmark.Text = "Blackmark"
        Me.chkTipDocRICEVUTA_Blackmark.TranslateObject = False
        Me.chkTipDocRICEVUTA_Blackmark.UseVisualStyleBackColor = True
        '
        'chkTipDocRICEVUTA_Prefincato
        '
        Me.chkTipDocRICEVUTA_Prefincato.AutoSize = True
        Me.chkTipDocRICEVUTA_Prefincato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocRICEVUTA_Prefincato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocRICEVUTA_Prefincato.Location = New System.Drawing.Point(96, 264)
        Me.chkTipDocRICEVUTA_Prefincato.Name = "chkTipDocRICEVUTA_Prefincato"
        Me.chkTipDocRICEVUTA_Prefincato.Size = New System.Drawing.Size(84, 17)
        Me.chkTipDocRICEVUTA_Prefincato.TabIndex = 9
        Me.chkTipDocRICEVUTA_Prefincato.Text = "Prefincato"
        Me.chkTipDocRICEVUTA_Prefincato.TranslateObject = False
        Me.chkTipDocRICEVUTA_Prefincato.UseVisualStyleBackColor = True
        '
        'chkFATTURA_OrdiniAltri
        '
        Me.chkFATTURA_OrdiniAltri.BackColor = System.Drawing.Color.Transparent
        Me.chkFATTURA_OrdiniAltri.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFATTURA_OrdiniAltri.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkFATTURA_OrdiniAltri.Location = New System.Drawing.Point(346, 317)
        Me.chkFATTURA_OrdiniAltri.Name = "chkFATTURA_OrdiniAltri"
        Me.chkFATTURA_OrdiniAltri.Size = New System.Drawing.Size(205, 57)
        Me.chkFATTURA_OrdiniAltri.TabIndex = 8
        Me.chkFATTURA_OrdiniAltri.Text = "Fatturazione di Ordini/Comande di altre Postazioni (tipo Mobile)"
        Me.chkFATTURA_OrdiniAltri.TranslateObject = True
        Me.chkFATTURA_OrdiniAltri.UseVisualStyleBackColor = False
        '
        'grpScontrino
        '
        Me.grpScontrino.Controls.Add(Me.cmbControlliStampante)
        Me.grpScontrino.Controls.Add(Me.ClsLabel22)
        Me.grpScontrino.Controls.Add(Me.chkGeneraCamande)
        Me.grpScontrino.Controls.Add(Me.chkCheckDataOraStampanteFiscale)
        Me.grpScontrino.Controls.Add(Me.chkComSempreAperta)
        Me.grpScontrino.Controls.Add(Me.PictureBox2)
        Me.grpScontrino.Controls.Add(Me.Label5)
        Me.grpScontrino.Controls.Add(Me.chkSCONTRINO_ORDINE_TAVOLO)
        Me.grpScontrino.Controls.Add(Me.chkSCONTRINO_ORDINI_CLIENTE)
        Me.grpScontrino.Controls.Add(Me.cmbPrinterSCONTRINO)
        Me.grpScontrino.Controls.Add(Me.chkTipDocSCONTRINO)
        Me.grpScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpScontrino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScontrino.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpScontrino.Location = New System.Drawing.Point(3, 27)
        Me.grpScontrino.Name = "grpScontrino"
        Me.grpScontrino.Size = New System.Drawing.Size(548, 208)
        Me.grpScontrino.TabIndex = 1
        Me.grpScontrino.TabStop = False
        Me.grpScontrino.Text = "Scontrini"
        Me.grpScontrino.TranslateObject = True
        '
        'cmbControlliStampante
        '
        Me.cmbControlliStampante.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbControlliStampante.FormattingEnabled = True
        Me.cmbControlliStampante.Location = New System.Drawing.Point(283, 178)
        Me.cmbControlliStampante.Name = "cmbControlliStampante"
        Me.cmbControlliStampante.Size = New System.Drawing.Size(250, 24)
        Me.cmbControlliStampante.TabIndex = 32
        '
        'ClsLabel22
        '
        Me.ClsLabel22.AutoSize = True
        Me.ClsLabel22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel22.Location = New System.Drawing.Point(9, 181)
        Me.ClsLabel22.Name = "ClsLabel22"
        Me.ClsLabel22.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel22.Size = New System.Drawing.Size(267, 16)
        Me.ClsLabel22.TabIndex = 31
        Me.ClsLabel22.Text = "Controlli stampante in selezione articoli:"
        Me.ClsLabel22.TranslateObject = True
        '
        'chkGeneraCamande
        '
        Me.chkGeneraCamande.AutoSize = True
        Me.chkGeneraCamande.BackColor = System.Drawing.Color.Transparent
        Me.chkGeneraCamande.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeneraCamande.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkGeneraCamande.Location = New System.Drawing.Point(8, 156)
        Me.chkGeneraCamande.Name = "chkGeneraCamande"
        Me.chkGeneraCamande.Size = New System.Drawing.Size(389, 20)
        Me.chkGeneraCamande.TabIndex = 30
        Me.chkGeneraCamande.Text = "Crea Ordine di comanda dopo l'emissione dello scontrino"
        Me.chkGeneraCamande.TranslateObject = True
        Me.chkGeneraCamande.UseVisualStyleBackColor = False
        '
        'chkCheckDataOraStampanteFiscale
        '
        Me.chkCheckDataOraStampanteFiscale.AutoSize = True
        Me.chkCheckDataOraStampanteFiscale.BackColor = System.Drawing.Color.Transparent
        Me.chkCheckDataOraStampanteFiscale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckDataOraStampanteFiscale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCheckDataOraStampanteFiscale.Location = New System.Drawing.Point(8, 68)
        Me.chkCheckDataOraStampanteFiscale.Name = "chkCheckDataOraStampanteFiscale"
        Me.chkCheckDataOraStampanteFiscale.Size = New System.Drawing.Size(359, 20)
        Me.chkCheckDataOraStampanteFiscale.TabIndex = 29
        Me.chkCheckDataOraStampanteFiscale.Text = "Controlla data/ora della stampante fiscale all’avvio"
        Me.chkCheckDataOraStampanteFiscale.TranslateObject = True
        Me.chkCheckDataOraStampanteFiscale.UseVisualStyleBackColor = False
        '
        'chkComSempreAperta
        '
        Me.chkComSempreAperta.AutoSize = True
        Me.chkComSempreAperta.BackColor = System.Drawing.Color.Transparent
        Me.chkComSempreAperta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComSempreAperta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkComSempreAperta.Location = New System.Drawing.Point(8, 45)
        Me.chkComSempreAperta.Name = "chkComSempreAperta"
        Me.chkComSempreAperta.Size = New System.Drawing.Size(456, 20)
        Me.chkComSempreAperta.TabIndex = 28
        Me.chkComSempreAperta.Text = "Mantieni sempre aperta la comunicazione con la stampante fiscale"
        Me.chkComSempreAperta.TranslateObject = True
        Me.chkComSempreAperta.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(277, 103)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(56, 44)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 27
        Me.PictureBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.Location = New System.Drawing.Point(335, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label5.Size = New System.Drawing.Size(200, 56)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "E' possibile archiviare ordini cliente e/o ordini al tavolo stampando o meno lo s" & _
    "contrino di cortesia ed in seguito emettere un conto unico."
        Me.Label5.TranslateObject = True
        '
        'chkSCONTRINO_ORDINE_TAVOLO
        '
        Me.chkSCONTRINO_ORDINE_TAVOLO.AutoSize = True
        Me.chkSCONTRINO_ORDINE_TAVOLO.BackColor = System.Drawing.Color.Transparent
        Me.chkSCONTRINO_ORDINE_TAVOLO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSCONTRINO_ORDINE_TAVOLO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSCONTRINO_ORDINE_TAVOLO.Location = New System.Drawing.Point(8, 128)
        Me.chkSCONTRINO_ORDINE_TAVOLO.Name = "chkSCONTRINO_ORDINE_TAVOLO"
        Me.chkSCONTRINO_ORDINE_TAVOLO.Size = New System.Drawing.Size(276, 20)
        Me.chkSCONTRINO_ORDINE_TAVOLO.TabIndex = 5
        Me.chkSCONTRINO_ORDINE_TAVOLO.Text = "Consenti Archiviazione Ordini al Tavolo"
        Me.chkSCONTRINO_ORDINE_TAVOLO.TranslateObject = True
        Me.chkSCONTRINO_ORDINE_TAVOLO.UseVisualStyleBackColor = False
        '
        'chkSCONTRINO_ORDINI_CLIENTE
        '
        Me.chkSCONTRINO_ORDINI_CLIENTE.AutoSize = True
        Me.chkSCONTRINO_ORDINI_CLIENTE.BackColor = System.Drawing.Color.Transparent
        Me.chkSCONTRINO_ORDINI_CLIENTE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSCONTRINO_ORDINI_CLIENTE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSCONTRINO_ORDINI_CLIENTE.Location = New System.Drawing.Point(8, 100)
        Me.chkSCONTRINO_ORDINI_CLIENTE.Name = "chkSCONTRINO_ORDINI_CLIENTE"
        Me.chkSCONTRINO_ORDINI_CLIENTE.Size = New System.Drawing.Size(263, 20)
        Me.chkSCONTRINO_ORDINI_CLIENTE.TabIndex = 4
        Me.chkSCONTRINO_ORDINI_CLIENTE.Text = "Consenti Archiviazione Ordini Cliente"
        Me.chkSCONTRINO_ORDINI_CLIENTE.TranslateObject = True
        Me.chkSCONTRINO_ORDINI_CLIENTE.UseVisualStyleBackColor = False
        '
        'cmbPrinterSCONTRINO
        '
        Me.cmbPrinterSCONTRINO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterSCONTRINO.FormattingEnabled = True
        Me.cmbPrinterSCONTRINO.Location = New System.Drawing.Point(283, 18)
        Me.cmbPrinterSCONTRINO.Name = "cmbPrinterSCONTRINO"
        Me.cmbPrinterSCONTRINO.Size = New System.Drawing.Size(250, 24)
        Me.cmbPrinterSCONTRINO.TabIndex = 1
        '
        'chkTipDocSCONTRINO
        '
        Me.chkTipDocSCONTRINO.AutoSize = True
        Me.chkTipDocSCONTRINO.BackColor = System.Drawing.Color.Transparent
        Me.chkTipDocSCONTRINO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocSCONTRINO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocSCONTRINO.Location = New System.Drawing.Point(8, 20)
        Me.chkTipDocSCONTRINO.Name = "chkTipDocSCONTRINO"
        Me.chkTipDocSCONTRINO.Size = New System.Drawing.Size(135, 20)
        Me.chkTipDocSCONTRINO.TabIndex = 0
        Me.chkTipDocSCONTRINO.Text = "Scontrino Fiscale"
        Me.chkTipDocSCONTRINO.TranslateObject = True
        Me.chkTipDocSCONTRINO.UseVisualStyleBackColor = False
        '
        'chkTipDocORDINE
        '
        Me.chkTipDocORDINE.AutoSize = True
        Me.chkTipDocORDINE.BackColor = System.Drawing.Color.Transparent
        Me.chkTipDocORDINE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocORDINE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocORDINE.Location = New System.Drawing.Point(11, 321)
        Me.chkTipDocORDINE.Name = "chkTipDocORDINE"
        Me.chkTipDocORDINE.Size = New System.Drawing.Size(339, 20)
        Me.chkTipDocORDINE.TabIndex = 6
        Me.chkTipDocORDINE.Text = "Ordini/Comande per categorie senza stampante"
        Me.chkTipDocORDINE.TranslateObject = True
        Me.chkTipDocORDINE.UseVisualStyleBackColor = False
        '
        'cmbPrinterORDINI
        '
        Me.cmbPrinterORDINI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterORDINI.FormattingEnabled = True
        Me.cmbPrinterORDINI.Location = New System.Drawing.Point(11, 347)
        Me.cmbPrinterORDINI.Name = "cmbPrinterORDINI"
        Me.cmbPrinterORDINI.Size = New System.Drawing.Size(260, 24)
        Me.cmbPrinterORDINI.TabIndex = 7
        '
        'chkTipDocFATTURA
        '
        Me.chkTipDocFATTURA.AutoSize = True
        Me.chkTipDocFATTURA.BackColor = System.Drawing.Color.Transparent
        Me.chkTipDocFATTURA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocFATTURA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocFATTURA.Location = New System.Drawing.Point(286, 238)
        Me.chkTipDocFATTURA.Name = "chkTipDocFATTURA"
        Me.chkTipDocFATTURA.Size = New System.Drawing.Size(75, 20)
        Me.chkTipDocFATTURA.TabIndex = 4
        Me.chkTipDocFATTURA.Text = "Fattura"
        Me.chkTipDocFATTURA.TranslateObject = True
        Me.chkTipDocFATTURA.UseVisualStyleBackColor = False
        '
        'cmbPrinterFATTURA
        '
        Me.cmbPrinterFATTURA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterFATTURA.FormattingEnabled = True
        Me.cmbPrinterFATTURA.Location = New System.Drawing.Point(285, 287)
        Me.cmbPrinterFATTURA.Name = "cmbPrinterFATTURA"
        Me.cmbPrinterFATTURA.Size = New System.Drawing.Size(251, 24)
        Me.cmbPrinterFATTURA.TabIndex = 5
        '
        'chkTipDocRICEVUTA
        '
        Me.chkTipDocRICEVUTA.AutoSize = True
        Me.chkTipDocRICEVUTA.BackColor = System.Drawing.Color.Transparent
        Me.chkTipDocRICEVUTA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocRICEVUTA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkTipDocRICEVUTA.Location = New System.Drawing.Point(11, 238)
        Me.chkTipDocRICEVUTA.Name = "chkTipDocRICEVUTA"
        Me.chkTipDocRICEVUTA.Size = New System.Drawing.Size(130, 20)
        Me.chkTipDocRICEVUTA.TabIndex = 2
        Me.chkTipDocRICEVUTA.Text = "Ricevuta Fiscale"
        Me.chkTipDocRICEVUTA.TranslateObject = True
        Me.chkTipDocRICEVUTA.UseVisualStyleBackColor = False
        '
        'cmbPrinterRICEVUTA
        '
        Me.cmbPrinterRICEVUTA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterRICEVUTA.FormattingEnabled = True
        Me.cmbPrinterRICEVUTA.Location = New System.Drawing.Point(11, 287)
        Me.cmbPrinterRICEVUTA.Name = "cmbPrinterRICEVUTA"
        Me.cmbPrinterRICEVUTA.Size = New System.Drawing.Size(260, 24)
        Me.cmbPrinterRICEVUTA.TabIndex = 3
        '
        'Label27
        '
        Me.Label27.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label27.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label27.Location = New System.Drawing.Point(3, 3)
        Me.Label27.Name = "Label27"
        Me.Label27.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label27.Size = New System.Drawing.Size(548, 24)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Tipi Documento abilitati e relative stampanti di emissione"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label27.TranslateObject = True
        '
        'PanelTIPO_CASSA
        '
        Me.PanelTIPO_CASSA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelTIPO_CASSA.Controls.Add(Me.pnlORDINI)
        Me.PanelTIPO_CASSA.Controls.Add(Me.pnlTastiera)
        Me.PanelTIPO_CASSA.Controls.Add(Me.pnlModalitaAvvio)
        Me.PanelTIPO_CASSA.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTIPO_CASSA.Location = New System.Drawing.Point(0, 0)
        Me.PanelTIPO_CASSA.Name = "PanelTIPO_CASSA"
        Me.PanelTIPO_CASSA.Size = New System.Drawing.Size(558, 102)
        Me.PanelTIPO_CASSA.TabIndex = 2
        '
        'pnlORDINI
        '
        Me.pnlORDINI.Controls.Add(Me.cmbUbicazione)
        Me.pnlORDINI.Controls.Add(Me.Label14)
        Me.pnlORDINI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlORDINI.Location = New System.Drawing.Point(0, 67)
        Me.pnlORDINI.Name = "pnlORDINI"
        Me.pnlORDINI.Size = New System.Drawing.Size(554, 31)
        Me.pnlORDINI.TabIndex = 2
        '
        'cmbUbicazione
        '
        Me.cmbUbicazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUbicazione.FormattingEnabled = True
        Me.cmbUbicazione.Location = New System.Drawing.Point(176, 4)
        Me.cmbUbicazione.Name = "cmbUbicazione"
        Me.cmbUbicazione.Size = New System.Drawing.Size(367, 24)
        Me.cmbUbicazione.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(7, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label14.Size = New System.Drawing.Size(132, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Ubicazione di ingresso"
        Me.Label14.TranslateObject = True
        '
        'pnlTastiera
        '
        Me.pnlTastiera.Controls.Add(Me.Label4)
        Me.pnlTastiera.Controls.Add(Me.cmbTastiere)
        Me.pnlTastiera.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTastiera.Location = New System.Drawing.Point(0, 31)
        Me.pnlTastiera.Name = "pnlTastiera"
        Me.pnlTastiera.Size = New System.Drawing.Size(554, 36)
        Me.pnlTastiera.TabIndex = 1
        '
        'pnlModalitaAvvio
        '
        Me.pnlModalitaAvvio.Controls.Add(Me.Label13)
        Me.pnlModalitaAvvio.Controls.Add(Me.radioTIPO_FATTURA)
        Me.pnlModalitaAvvio.Controls.Add(Me.radioTIPO_ORDINE)
        Me.pnlModalitaAvvio.Controls.Add(Me.radioTIPO_CASSA)
        Me.pnlModalitaAvvio.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlModalitaAvvio.Location = New System.Drawing.Point(0, 0)
        Me.pnlModalitaAvvio.Name = "pnlModalitaAvvio"
        Me.pnlModalitaAvvio.Size = New System.Drawing.Size(554, 31)
        Me.pnlModalitaAvvio.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(4, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label13.Size = New System.Drawing.Size(103, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Modalità di avvio"
        Me.Label13.TranslateObject = True
        '
        'radioTIPO_FATTURA
        '
        Me.radioTIPO_FATTURA.AutoSize = True
        Me.radioTIPO_FATTURA.BackColor = System.Drawing.Color.Transparent
        Me.radioTIPO_FATTURA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTIPO_FATTURA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioTIPO_FATTURA.Location = New System.Drawing.Point(310, 5)
        Me.radioTIPO_FATTURA.Name = "radioTIPO_FATTURA"
        Me.radioTIPO_FATTURA.Size = New System.Drawing.Size(108, 20)
        Me.radioTIPO_FATTURA.TabIndex = 3
        Me.radioTIPO_FATTURA.Text = "Fatturazione"
        Me.radioTIPO_FATTURA.TranslateObject = True
        Me.radioTIPO_FATTURA.UseVisualStyleBackColor = False
        '
        'radioTIPO_ORDINE
        '
        Me.radioTIPO_ORDINE.AutoSize = True
        Me.radioTIPO_ORDINE.BackColor = System.Drawing.Color.Transparent
        Me.radioTIPO_ORDINE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTIPO_ORDINE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioTIPO_ORDINE.Location = New System.Drawing.Point(214, 5)
        Me.radioTIPO_ORDINE.Name = "radioTIPO_ORDINE"
        Me.radioTIPO_ORDINE.Size = New System.Drawing.Size(97, 20)
        Me.radioTIPO_ORDINE.TabIndex = 2
        Me.radioTIPO_ORDINE.Text = "Ordinazioni"
        Me.radioTIPO_ORDINE.TranslateObject = True
        Me.radioTIPO_ORDINE.UseVisualStyleBackColor = False
        '
        'radioTIPO_CASSA
        '
        Me.radioTIPO_CASSA.AutoSize = True
        Me.radioTIPO_CASSA.BackColor = System.Drawing.Color.Transparent
        Me.radioTIPO_CASSA.Checked = True
        Me.radioTIPO_CASSA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTIPO_CASSA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioTIPO_CASSA.Location = New System.Drawing.Point(148, 5)
        Me.radioTIPO_CASSA.Name = "radioTIPO_CASSA"
        Me.radioTIPO_CASSA.Size = New System.Drawing.Size(64, 20)
        Me.radioTIPO_CASSA.TabIndex = 1
        Me.radioTIPO_CASSA.TabStop = True
        Me.radioTIPO_CASSA.Text = "Cassa"
        Me.radioTIPO_CASSA.TranslateObject = True
        Me.radioTIPO_CASSA.UseVisualStyleBackColor = False
        '
        'pnlListaCASSE
        '
        Me.pnlListaCASSE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlListaCASSE.Controls.Add(Me.btnResetUpdates)
        Me.pnlListaCASSE.Controls.Add(Me.btnLoadDefault)
        Me.pnlListaCASSE.Controls.Add(Me.chkSalvaDefault)
        Me.pnlListaCASSE.Controls.Add(Me.cmbCASSE)
        Me.pnlListaCASSE.Controls.Add(Me.Label1)
        Me.pnlListaCASSE.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlListaCASSE.Location = New System.Drawing.Point(0, 80)
        Me.pnlListaCASSE.Name = "pnlListaCASSE"
        Me.pnlListaCASSE.Size = New System.Drawing.Size(575, 91)
        Me.pnlListaCASSE.TabIndex = 1
        '
        'btnResetUpdates
        '
        Me.btnResetUpdates.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnResetUpdates.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnResetUpdates.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnResetUpdates.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnResetUpdates.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnResetUpdates.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnResetUpdates.BorderRoundRect = 10.0!
        Me.btnResetUpdates.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sub
        Me.btnResetUpdates.Debug = False
        Me.btnResetUpdates.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetUpdates.ForeColor = System.Drawing.Color.White
        Me.btnResetUpdates.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnResetUpdates.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnResetUpdates.HotWhenPressed = True
        Me.btnResetUpdates.LastPressed = False
        Me.btnResetUpdates.Location = New System.Drawing.Point(391, 58)
        Me.btnResetUpdates.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnResetUpdates.Name = "btnResetUpdates"
        Me.btnResetUpdates.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnResetUpdates.Size = New System.Drawing.Size(177, 25)
        Me.btnResetUpdates.TabIndex = 4
        Me.btnResetUpdates.Tag = ""
        Me.btnResetUpdates.Text = "Reset Aggiornamenti"
        Me.btnResetUpdates.TranslateObject = True
        Me.btnResetUpdates.UseCompatibleTextRendering = True
        Me.btnResetUpdates.UseVisualStyleBackColor = True
        Me.btnResetUpdates.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'btnLoadDefault
        '
        Me.btnLoadDefault.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLoadDefault.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLoadDefault.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLoadDefault.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLoadDefault.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnLoadDefault.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLoadDefault.BorderRoundRect = 10.0!
        Me.btnLoadDefault.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sub
        Me.btnLoadDefault.Debug = False
        Me.btnLoadDefault.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadDefault.ForeColor = System.Drawing.Color.White
        Me.btnLoadDefault.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLoadDefault.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLoadDefault.HotWhenPressed = True
        Me.btnLoadDefault.LastPressed = False
        Me.btnLoadDefault.Location = New System.Drawing.Point(6, 58)
        Me.btnLoadDefault.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.[Normal]
        Me.btnLoadDefault.Name = "btnLoadDefault"
        Me.btnLoadDefault.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLoadDefault.Size = New System.Drawing.Size(347, 25)
        Me.btnLoadDefault.TabIndex = 3
        Me.btnLoadDefault.Tag = ""
        Me.btnLoadDefault.Text = "Carica Impostazioni di Default"
        Me.btnLoadDefault.TranslateObject = True
        Me.btnLoadDefault.UseCompatibleTextRendering = True
        Me.btnLoadDefault.UseVisualStyleBackColor = True
        Me.btnLoadDefault.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ThreeColors
        '
        'chkSalvaDefault
        '
        Me.chkSalvaDefault.AutoSize = True
        Me.chkSalvaDefault.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSalvaDefault.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSalvaDefault.Location = New System.Drawing.Point(6, 36)
        Me.chkSalvaDefault.Name = "chkSalvaDefault"
        Me.chkSalvaDefault.Size = New System.Drawing.Size(355, 20)
        Me.chkSalvaDefault.TabIndex = 2
        Me.chkSalvaDefault.Text = "Salva le impostazioni di questa cassa come Default"
        Me.chkSalvaDefault.TranslateObject = True
        Me.chkSalvaDefault.UseVisualStyleBackColor = True
        '
        'frmPostazioni
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(575, 694)
        Me.Controls.Add(Me.panelProperties)
        Me.Controls.Add(Me.PanelCASSA)
        Me.Controls.Add(Me.pnlListaCASSE)
        Me.Controls.Add(Me.PanelMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(581, 768)
        Me.MinimumSize = New System.Drawing.Size(581, 0)
        Me.Name = "frmPostazioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Postazioni di vendita"
        Me.Controls.SetChildIndex(Me.PanelMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlListaCASSE, 0)
        Me.Controls.SetChildIndex(Me.PanelCASSA, 0)
        Me.Controls.SetChildIndex(Me.panelProperties, 0)
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelCASSA.ResumeLayout(False)
        Me.PanelCASSA.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panelProperties.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtMaxVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxQta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelMODPAG.ResumeLayout(False)
        Me.panelMODPAG.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOPERATORE.ResumeLayout(False)
        Me.PanelOPERATORE.PerformLayout()
        Me.grpFunzioniDiServizio.ResumeLayout(False)
        Me.grpFunzioniDiServizio.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.numPercSconto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.numPAUSA_AUTOMATICA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStorni.ResumeLayout(False)
        Me.grpStorni.PerformLayout()
        CType(Me.numGiorniSTORNO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSTAMPA.ResumeLayout(False)
        Me.panelSTAMPA.PerformLayout()
        CType(Me.TrackBarOPACITY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxHeaderScontrino.ResumeLayout(False)
        Me.GroupBoxHeaderScontrino.PerformLayout()
        Me.GroupBoxFooterScontrino.ResumeLayout(False)
        Me.GroupBoxFooterScontrino.PerformLayout()
        CType(Me.numTolleranzaTouch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxdisplay.ResumeLayout(False)
        Me.GroupBoxdisplay.PerformLayout()
        Me.panelTIPDOC_PRINTER.ResumeLayout(False)
        Me.panelTIPDOC_PRINTER.PerformLayout()
        Me.grpScontrino.ResumeLayout(False)
        Me.grpScontrino.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTIPO_CASSA.ResumeLayout(False)
        Me.pnlORDINI.ResumeLayout(False)
        Me.pnlORDINI.PerformLayout()
        Me.pnlTastiera.ResumeLayout(False)
        Me.pnlTastiera.PerformLayout()
        Me.pnlModalitaAvvio.ResumeLayout(False)
        Me.pnlModalitaAvvio.PerformLayout()
        Me.pnlListaCASSE.ResumeLayout(False)
        Me.pnlListaCASSE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
