Partial Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modifica in Progettazione Window Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditArticolo))
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.cmbCATEGORIA = New System.Windows.Forms.ComboBox()
        Me.grpUDM = New ClassiInterfaccia.clsGroupBox()
        Me.txtQtaConfezione = New ClassiInterfaccia.clsTextBoxNumber()
        Me.ClsLabel13 = New ClassiInterfaccia.clsLabel()
        Me.chkBilancia = New ClassiInterfaccia.clsCheckBox()
        Me.lblSIGLA_UDM = New ClassiInterfaccia.clsLabel()
        Me.cmbSCALA_UDM = New System.Windows.Forms.ComboBox()
        Me.Label5 = New ClassiInterfaccia.clsLabel()
        Me.cmbUDM = New System.Windows.Forms.ComboBox()
        Me.txtDESCR = New System.Windows.Forms.TextBox()
        Me.txtNOME = New System.Windows.Forms.TextBox()
        Me.grpGIACENZA = New ClassiInterfaccia.clsGroupBox()
        Me.pnlFlagsGiacenza = New System.Windows.Forms.Panel()
        Me.txtQtaScortaMassima = New ClassiInterfaccia.clsTextBoxNumber()
        Me.lblQtaScortaMassima = New ClassiInterfaccia.clsLabel()
        Me.btnHideFlagsGiacenza = New ClassiInterfaccia.clsBoxButton()
        Me.grpRiordino = New System.Windows.Forms.GroupBox()
        Me.lblRiordinoMI = New ClassiInterfaccia.clsLabel()
        Me.numRiordinoMI = New System.Windows.Forms.NumericUpDown()
        Me.lblRiordinoHH = New ClassiInterfaccia.clsLabel()
        Me.numRiordinoHH = New System.Windows.Forms.NumericUpDown()
        Me.lblRiordinoGG = New ClassiInterfaccia.clsLabel()
        Me.numRiordinoGG = New System.Windows.Forms.NumericUpDown()
        Me.txtQtaScortaMinima = New ClassiInterfaccia.clsTextBoxNumber()
        Me.chkScaricoImmediato = New ClassiInterfaccia.clsCheckBox()
        Me.lblQtaScortaMinima = New ClassiInterfaccia.clsLabel()
        Me.btnParametriGiacenza = New ClassiInterfaccia.clsBoxButton()
        Me.chkEntrataAutomaticaGiacenzaNegativa = New ClassiInterfaccia.clsCheckBox()
        Me.cmbScarico = New System.Windows.Forms.ComboBox()
        Me.cmbCarico = New System.Windows.Forms.ComboBox()
        Me.Label17 = New ClassiInterfaccia.clsLabel()
        Me.Label16 = New ClassiInterfaccia.clsLabel()
        Me.txtGiacenza = New ClassiInterfaccia.clsTextBoxNumber()
        Me.btnGiacenza = New ClassiInterfaccia.clsBoxButton()
        Me.lblNumDec = New ClassiInterfaccia.clsLabel()
        Me.Label12 = New ClassiInterfaccia.clsLabel()
        Me.chkFLAG_SERIALE = New ClassiInterfaccia.clsCheckBox()
        Me.TrackBarPrecisione = New System.Windows.Forms.TrackBar()
        Me.chkGIACENZA = New ClassiInterfaccia.clsCheckBox()
        Me.btnVarianti = New frmEditArticolo.clsButtonVariantiEdit()
        Me.btnDistintaBase = New ClassiInterfaccia.clsBoxButton()
        Me.btnSAVE = New frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.pctARTICOLO = New System.Windows.Forms.PictureBox()
        Me.chkVendibile = New ClassiInterfaccia.clsCheckBox()
        Me.grpPicture = New ClassiInterfaccia.clsGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnGalleria = New ClassiInterfaccia.clsBoxButton()
        Me.btnClearImage = New ClassiInterfaccia.clsBoxButton()
        Me.btnBrowseImageFile = New ClassiInterfaccia.clsBoxButton()
        Me.grpValori = New ClassiInterfaccia.clsGroupBox()
        Me.btnCodiciSconto = New ClassiInterfaccia.clsBoxButton()
        Me.pnlCalcoli = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.lblRICARICO_VAL = New ClassiInterfaccia.clsLabel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblCOGS_PERC = New ClassiInterfaccia.clsLabel()
        Me.lblRICARICO_PERC = New ClassiInterfaccia.clsLabel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblCOGS = New ClassiInterfaccia.clsLabel()
        Me.lblRicarico = New ClassiInterfaccia.clsLabel()
        Me.NumericUpDownSconto = New System.Windows.Forms.NumericUpDown()
        Me.pnlListinoAcquisto = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtCodiceFornitoreBarCode = New System.Windows.Forms.TextBox()
        Me.txtCodiceFornitoreCatalogo = New System.Windows.Forms.TextBox()
        Me.txtCodiceFornitore = New System.Windows.Forms.TextBox()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel9 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel10 = New ClassiInterfaccia.clsLabel()
        Me.btnFornitore = New ClassiInterfaccia.clsBoxButton()
        Me.lblFornitore = New ClassiInterfaccia.clsLabel()
        Me.cmbFornitore = New System.Windows.Forms.ComboBox()
        Me.ClsLabel11 = New ClassiInterfaccia.clsLabel()
        Me.txtCostoLordo = New ClassiInterfaccia.clsTextBoxNumber()
        Me.ClsLabel4 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel5 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel6 = New ClassiInterfaccia.clsLabel()
        Me.txtValIVACosto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtCostoNetto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.ClsLabel7 = New ClassiInterfaccia.clsLabel()
        Me.cmbIVACosto = New System.Windows.Forms.ComboBox()
        Me.ClsLabel8 = New ClassiInterfaccia.clsLabel()
        Me.txtQtaUnitariaCosto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.NumericUpDownCoupon = New System.Windows.Forms.NumericUpDown()
        Me.pnlListinoVendita = New System.Windows.Forms.Panel()
        Me.pnlListinoSemplice = New System.Windows.Forms.Panel()
        Me.txtPrezzoLordo = New ClassiInterfaccia.clsTextBoxNumber()
        Me.Label7 = New ClassiInterfaccia.clsLabel()
        Me.NumericUpDownArrotondamento = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.Label8 = New ClassiInterfaccia.clsLabel()
        Me.Label9 = New ClassiInterfaccia.clsLabel()
        Me.chkArrotonda5cent = New ClassiInterfaccia.clsCheckBox()
        Me.txtValIVA = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtPrezzoNetto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.ClsLabel12 = New ClassiInterfaccia.clsLabel()
        Me.chkVariabile = New ClassiInterfaccia.clsCheckBox()
        Me.Label13 = New ClassiInterfaccia.clsLabel()
        Me.cmbIVA = New System.Windows.Forms.ComboBox()
        Me.Label10 = New ClassiInterfaccia.clsLabel()
        Me.txtQtaUnitaria = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtValCoupon = New ClassiInterfaccia.clsTextBoxNumber()
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel()
        Me.chkCouponArticolo = New ClassiInterfaccia.clsCheckBox()
        Me.btnDettagliPrezzo = New ClassiInterfaccia.clsBoxButton()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.cmbValuta = New System.Windows.Forms.ComboBox()
        Me.chkSconto = New ClassiInterfaccia.clsCheckBox()
        Me.chkValoreBollato = New ClassiInterfaccia.clsCheckBox()
        Me.grpStampanteOrdini = New ClassiInterfaccia.clsGroupBox()
        Me.Label14 = New ClassiInterfaccia.clsLabel()
        Me.cmbPrint = New System.Windows.Forms.ComboBox()
        Me.chkProtect = New ClassiInterfaccia.clsCheckBox()
        Me.chkViewDibaVendita = New ClassiInterfaccia.clsCheckBox()
        Me.GroupBox1 = New ClassiInterfaccia.clsGroupBox()
        Me.OpenFileDialogArticolo = New System.Windows.Forms.OpenFileDialog()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.grpAltro = New ClassiInterfaccia.clsGroupBox()
        Me.cmbProponiMenu = New System.Windows.Forms.ComboBox()
        Me.TimerBordoDettaglioListino = New System.Windows.Forms.Timer(Me.components)
        Me.txtBarCode = New System.Windows.Forms.TextBox()
        Me.lblBARCODE = New ClassiInterfaccia.clsLabel()
        Me.btkVirtualKeyboard = New ClassiInterfaccia.clsBoxButton()
        Me.UsrStandardKeyboard = New ClassiInterfaccia.usrStandardKeyboard()
        Me.pnlMainControls = New System.Windows.Forms.Panel()
        Me.usrEditFlagMacroArticolo = New MelnoTia.usrEditFlagMacroArticolo()
        Me.pnlProperties = New System.Windows.Forms.Panel()
        Me.btnOpenCloseProperties = New ClassiInterfaccia.clsBoxButton()
        Me.GridModello = New ClassiInterfaccia.clsGrid()
        Me.UsrCodArt = New MelnoTia.usrCodArt()
        Me.btnValiditaArticolo = New ClassiInterfaccia.clsBoxButton()
        Me.PanelCenterControls = New System.Windows.Forms.Panel()
        Me.pnlMarginLeft = New System.Windows.Forms.Panel()
        Me.pnlKeyboard = New System.Windows.Forms.Panel()
        Me.ToolTipEditArticolo = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerCodiciSconto = New System.Windows.Forms.Timer(Me.components)
        Me.grpUDM.SuspendLayout()
        Me.grpGIACENZA.SuspendLayout()
        Me.pnlFlagsGiacenza.SuspendLayout()
        Me.grpRiordino.SuspendLayout()
        CType(Me.numRiordinoMI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRiordinoHH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRiordinoGG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarPrecisione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctARTICOLO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPicture.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpValori.SuspendLayout()
        Me.pnlCalcoli.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.NumericUpDownSconto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListinoAcquisto.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.NumericUpDownCoupon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListinoVendita.SuspendLayout()
        Me.pnlListinoSemplice.SuspendLayout()
        CType(Me.NumericUpDownArrotondamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStampanteOrdini.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpAltro.SuspendLayout()
        Me.pnlMainControls.SuspendLayout()
        Me.pnlProperties.SuspendLayout()
        Me.PanelCenterControls.SuspendLayout()
        Me.pnlKeyboard.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(7, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Descrizione"
        Me.Label1.TranslateObject = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(4, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Tipo"
        Me.Label3.TranslateObject = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(7, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Categoria"
        Me.Label4.TranslateObject = True
        '
        'cmbCATEGORIA
        '
        Me.cmbCATEGORIA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCATEGORIA.FormattingEnabled = True
        Me.cmbCATEGORIA.Location = New System.Drawing.Point(81, 6)
        Me.cmbCATEGORIA.Name = "cmbCATEGORIA"
        Me.cmbCATEGORIA.Size = New System.Drawing.Size(237, 21)
        Me.cmbCATEGORIA.TabIndex = 1
        '
        'grpUDM
        '
        Me.grpUDM.BackColor = System.Drawing.Color.Transparent
        Me.grpUDM.Controls.Add(Me.txtQtaConfezione)
        Me.grpUDM.Controls.Add(Me.ClsLabel13)
        Me.grpUDM.Controls.Add(Me.chkBilancia)
        Me.grpUDM.Controls.Add(Me.lblSIGLA_UDM)
        Me.grpUDM.Controls.Add(Me.cmbSCALA_UDM)
        Me.grpUDM.Controls.Add(Me.Label5)
        Me.grpUDM.Controls.Add(Me.cmbUDM)
        Me.grpUDM.Controls.Add(Me.Label3)
        Me.grpUDM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpUDM.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpUDM.Location = New System.Drawing.Point(6, 105)
        Me.grpUDM.Name = "grpUDM"
        Me.grpUDM.Size = New System.Drawing.Size(169, 135)
        Me.grpUDM.TabIndex = 9
        Me.grpUDM.TabStop = False
        Me.grpUDM.Text = "Unità di misura"
        Me.grpUDM.TranslateObject = True
        '
        'txtQtaConfezione
        '
        Me.txtQtaConfezione.EnterRaisesEvents = False
        Me.txtQtaConfezione.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtaConfezione.Location = New System.Drawing.Point(78, 105)
        Me.txtQtaConfezione.Mask = "###,###,##0.00"
        Me.txtQtaConfezione.Name = "txtQtaConfezione"
        Me.txtQtaConfezione.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQtaConfezione.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaConfezione.Size = New System.Drawing.Size(85, 22)
        Me.txtQtaConfezione.TabIndex = 7
        Me.txtQtaConfezione.TabRaisesEvents = False
        Me.txtQtaConfezione.Text = "         00"
        Me.txtQtaConfezione.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel13
        '
        Me.ClsLabel13.AutoSize = True
        Me.ClsLabel13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel13.Location = New System.Drawing.Point(4, 109)
        Me.ClsLabel13.Name = "ClsLabel13"
        Me.ClsLabel13.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel13.Size = New System.Drawing.Size(74, 13)
        Me.ClsLabel13.TabIndex = 6
        Me.ClsLabel13.Text = "Q.tà x Conf.:"
        Me.ClsLabel13.TranslateObject = True
        '
        'chkBilancia
        '
        Me.chkBilancia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBilancia.Image = CType(resources.GetObject("chkBilancia.Image"), System.Drawing.Image)
        Me.chkBilancia.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkBilancia.Location = New System.Drawing.Point(114, 71)
        Me.chkBilancia.Name = "chkBilancia"
        Me.chkBilancia.Size = New System.Drawing.Size(52, 24)
        Me.chkBilancia.TabIndex = 5
        Me.chkBilancia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkBilancia.TranslateObject = False
        Me.chkBilancia.UseVisualStyleBackColor = True
        Me.chkBilancia.Visible = False
        '
        'lblSIGLA_UDM
        '
        Me.lblSIGLA_UDM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblSIGLA_UDM.ForeColor = System.Drawing.Color.Yellow
        Me.lblSIGLA_UDM.Location = New System.Drawing.Point(44, 73)
        Me.lblSIGLA_UDM.Name = "lblSIGLA_UDM"
        Me.lblSIGLA_UDM.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSIGLA_UDM.Size = New System.Drawing.Size(64, 22)
        Me.lblSIGLA_UDM.TabIndex = 4
        Me.lblSIGLA_UDM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSIGLA_UDM.TranslateObject = False
        '
        'cmbSCALA_UDM
        '
        Me.cmbSCALA_UDM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSCALA_UDM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSCALA_UDM.FormattingEnabled = True
        Me.cmbSCALA_UDM.Location = New System.Drawing.Point(44, 49)
        Me.cmbSCALA_UDM.Name = "cmbSCALA_UDM"
        Me.cmbSCALA_UDM.Size = New System.Drawing.Size(119, 21)
        Me.cmbSCALA_UDM.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(5, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "U.M."
        Me.Label5.TranslateObject = True
        '
        'cmbUDM
        '
        Me.cmbUDM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUDM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUDM.FormattingEnabled = True
        Me.cmbUDM.Location = New System.Drawing.Point(44, 21)
        Me.cmbUDM.Name = "cmbUDM"
        Me.cmbUDM.Size = New System.Drawing.Size(119, 21)
        Me.cmbUDM.TabIndex = 1
        '
        'txtDESCR
        '
        Me.txtDESCR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDESCR.Location = New System.Drawing.Point(81, 31)
        Me.txtDESCR.MaxLength = 30
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(237, 22)
        Me.txtDESCR.TabIndex = 3
        '
        'txtNOME
        '
        Me.txtNOME.Location = New System.Drawing.Point(5, 17)
        Me.txtNOME.MaxLength = 100
        Me.txtNOME.Multiline = True
        Me.txtNOME.Name = "txtNOME"
        Me.txtNOME.Size = New System.Drawing.Size(186, 87)
        Me.txtNOME.TabIndex = 0
        '
        'grpGIACENZA
        '
        Me.grpGIACENZA.Controls.Add(Me.pnlFlagsGiacenza)
        Me.grpGIACENZA.Controls.Add(Me.btnParametriGiacenza)
        Me.grpGIACENZA.Controls.Add(Me.chkEntrataAutomaticaGiacenzaNegativa)
        Me.grpGIACENZA.Controls.Add(Me.cmbScarico)
        Me.grpGIACENZA.Controls.Add(Me.cmbCarico)
        Me.grpGIACENZA.Controls.Add(Me.Label17)
        Me.grpGIACENZA.Controls.Add(Me.Label16)
        Me.grpGIACENZA.Controls.Add(Me.txtGiacenza)
        Me.grpGIACENZA.Controls.Add(Me.btnGiacenza)
        Me.grpGIACENZA.Controls.Add(Me.lblNumDec)
        Me.grpGIACENZA.Controls.Add(Me.Label12)
        Me.grpGIACENZA.Controls.Add(Me.chkFLAG_SERIALE)
        Me.grpGIACENZA.Controls.Add(Me.TrackBarPrecisione)
        Me.grpGIACENZA.Controls.Add(Me.chkGIACENZA)
        Me.grpGIACENZA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGIACENZA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpGIACENZA.Location = New System.Drawing.Point(181, 105)
        Me.grpGIACENZA.Name = "grpGIACENZA"
        Me.grpGIACENZA.Size = New System.Drawing.Size(344, 135)
        Me.grpGIACENZA.TabIndex = 10
        Me.grpGIACENZA.TabStop = False
        Me.grpGIACENZA.Text = "Gestione Giacenza"
        Me.grpGIACENZA.TranslateObject = True
        '
        'pnlFlagsGiacenza
        '
        Me.pnlFlagsGiacenza.Controls.Add(Me.txtQtaScortaMassima)
        Me.pnlFlagsGiacenza.Controls.Add(Me.lblQtaScortaMassima)
        Me.pnlFlagsGiacenza.Controls.Add(Me.btnHideFlagsGiacenza)
        Me.pnlFlagsGiacenza.Controls.Add(Me.grpRiordino)
        Me.pnlFlagsGiacenza.Controls.Add(Me.txtQtaScortaMinima)
        Me.pnlFlagsGiacenza.Controls.Add(Me.chkScaricoImmediato)
        Me.pnlFlagsGiacenza.Controls.Add(Me.lblQtaScortaMinima)
        Me.pnlFlagsGiacenza.Location = New System.Drawing.Point(4, 15)
        Me.pnlFlagsGiacenza.Name = "pnlFlagsGiacenza"
        Me.pnlFlagsGiacenza.Size = New System.Drawing.Size(23, 10)
        Me.pnlFlagsGiacenza.TabIndex = 13
        Me.pnlFlagsGiacenza.Visible = False
        '
        'txtQtaScortaMassima
        '
        Me.txtQtaScortaMassima.Enabled = False
        Me.txtQtaScortaMassima.EnterRaisesEvents = False
        Me.txtQtaScortaMassima.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtaScortaMassima.Location = New System.Drawing.Point(85, 58)
        Me.txtQtaScortaMassima.Mask = "###,###,##0.00"
        Me.txtQtaScortaMassima.Name = "txtQtaScortaMassima"
        Me.txtQtaScortaMassima.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQtaScortaMassima.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaScortaMassima.Size = New System.Drawing.Size(81, 21)
        Me.txtQtaScortaMassima.TabIndex = 18
        Me.txtQtaScortaMassima.TabRaisesEvents = False
        Me.txtQtaScortaMassima.Text = "         00"
        Me.txtQtaScortaMassima.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblQtaScortaMassima
        '
        Me.lblQtaScortaMassima.AutoSize = True
        Me.lblQtaScortaMassima.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQtaScortaMassima.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaScortaMassima.Location = New System.Drawing.Point(8, 62)
        Me.lblQtaScortaMassima.Name = "lblQtaScortaMassima"
        Me.lblQtaScortaMassima.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblQtaScortaMassima.Size = New System.Drawing.Size(74, 13)
        Me.lblQtaScortaMassima.TabIndex = 17
        Me.lblQtaScortaMassima.Text = "Scorta Max."
        Me.lblQtaScortaMassima.TranslateObject = True
        '
        'btnHideFlagsGiacenza
        '
        Me.btnHideFlagsGiacenza.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnHideFlagsGiacenza.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnHideFlagsGiacenza.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnHideFlagsGiacenza.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnHideFlagsGiacenza.BorderColor = System.Drawing.Color.DimGray
        Me.btnHideFlagsGiacenza.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnHideFlagsGiacenza.BorderRoundRect = 10.0!
        Me.btnHideFlagsGiacenza.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnHideFlagsGiacenza.Debug = False
        Me.btnHideFlagsGiacenza.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideFlagsGiacenza.ForeColor = System.Drawing.Color.White
        Me.btnHideFlagsGiacenza.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnHideFlagsGiacenza.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnHideFlagsGiacenza.HotWhenPressed = True
        Me.btnHideFlagsGiacenza.LastPressed = False
        Me.btnHideFlagsGiacenza.Location = New System.Drawing.Point(243, 82)
        Me.btnHideFlagsGiacenza.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHideFlagsGiacenza.Name = "btnHideFlagsGiacenza"
        Me.btnHideFlagsGiacenza.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHideFlagsGiacenza.Size = New System.Drawing.Size(84, 25)
        Me.btnHideFlagsGiacenza.TabIndex = 16
        Me.btnHideFlagsGiacenza.TabStop = False
        Me.btnHideFlagsGiacenza.Text = "Nascondi"
        Me.btnHideFlagsGiacenza.TranslateObject = True
        Me.btnHideFlagsGiacenza.UseCompatibleTextRendering = True
        Me.btnHideFlagsGiacenza.UseVisualStyleBackColor = True
        Me.btnHideFlagsGiacenza.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'grpRiordino
        '
        Me.grpRiordino.Controls.Add(Me.lblRiordinoMI)
        Me.grpRiordino.Controls.Add(Me.numRiordinoMI)
        Me.grpRiordino.Controls.Add(Me.lblRiordinoHH)
        Me.grpRiordino.Controls.Add(Me.numRiordinoHH)
        Me.grpRiordino.Controls.Add(Me.lblRiordinoGG)
        Me.grpRiordino.Controls.Add(Me.numRiordinoGG)
        Me.grpRiordino.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpRiordino.Location = New System.Drawing.Point(178, 5)
        Me.grpRiordino.Name = "grpRiordino"
        Me.grpRiordino.Size = New System.Drawing.Size(153, 56)
        Me.grpRiordino.TabIndex = 15
        Me.grpRiordino.TabStop = False
        Me.grpRiordino.Text = "Tempo minimo riordino"
        '
        'lblRiordinoMI
        '
        Me.lblRiordinoMI.AutoSize = True
        Me.lblRiordinoMI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRiordinoMI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRiordinoMI.Location = New System.Drawing.Point(107, 14)
        Me.lblRiordinoMI.Name = "lblRiordinoMI"
        Me.lblRiordinoMI.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRiordinoMI.Size = New System.Drawing.Size(30, 13)
        Me.lblRiordinoMI.TabIndex = 19
        Me.lblRiordinoMI.Text = "Min."
        Me.lblRiordinoMI.TranslateObject = True
        '
        'numRiordinoMI
        '
        Me.numRiordinoMI.Location = New System.Drawing.Point(105, 30)
        Me.numRiordinoMI.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numRiordinoMI.Name = "numRiordinoMI"
        Me.numRiordinoMI.Size = New System.Drawing.Size(35, 21)
        Me.numRiordinoMI.TabIndex = 18
        Me.numRiordinoMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRiordinoHH
        '
        Me.lblRiordinoHH.AutoSize = True
        Me.lblRiordinoHH.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRiordinoHH.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRiordinoHH.Location = New System.Drawing.Point(60, 14)
        Me.lblRiordinoHH.Name = "lblRiordinoHH"
        Me.lblRiordinoHH.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRiordinoHH.Size = New System.Drawing.Size(27, 13)
        Me.lblRiordinoHH.TabIndex = 17
        Me.lblRiordinoHH.Text = "Ore"
        Me.lblRiordinoHH.TranslateObject = True
        '
        'numRiordinoHH
        '
        Me.numRiordinoHH.Location = New System.Drawing.Point(57, 30)
        Me.numRiordinoHH.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.numRiordinoHH.Name = "numRiordinoHH"
        Me.numRiordinoHH.Size = New System.Drawing.Size(35, 21)
        Me.numRiordinoHH.TabIndex = 16
        Me.numRiordinoHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRiordinoGG
        '
        Me.lblRiordinoGG.AutoSize = True
        Me.lblRiordinoGG.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRiordinoGG.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRiordinoGG.Location = New System.Drawing.Point(17, 14)
        Me.lblRiordinoGG.Name = "lblRiordinoGG"
        Me.lblRiordinoGG.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRiordinoGG.Size = New System.Drawing.Size(22, 13)
        Me.lblRiordinoGG.TabIndex = 15
        Me.lblRiordinoGG.Text = "Gg"
        Me.lblRiordinoGG.TranslateObject = True
        '
        'numRiordinoGG
        '
        Me.numRiordinoGG.Location = New System.Drawing.Point(6, 30)
        Me.numRiordinoGG.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numRiordinoGG.Name = "numRiordinoGG"
        Me.numRiordinoGG.Size = New System.Drawing.Size(41, 21)
        Me.numRiordinoGG.TabIndex = 14
        Me.numRiordinoGG.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtQtaScortaMinima
        '
        Me.txtQtaScortaMinima.Enabled = False
        Me.txtQtaScortaMinima.EnterRaisesEvents = False
        Me.txtQtaScortaMinima.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtaScortaMinima.Location = New System.Drawing.Point(85, 34)
        Me.txtQtaScortaMinima.Mask = "###,###,##0.00"
        Me.txtQtaScortaMinima.Name = "txtQtaScortaMinima"
        Me.txtQtaScortaMinima.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQtaScortaMinima.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaScortaMinima.Size = New System.Drawing.Size(81, 21)
        Me.txtQtaScortaMinima.TabIndex = 13
        Me.txtQtaScortaMinima.TabRaisesEvents = False
        Me.txtQtaScortaMinima.Text = "         00"
        Me.txtQtaScortaMinima.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkScaricoImmediato
        '
        Me.chkScaricoImmediato.Checked = True
        Me.chkScaricoImmediato.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkScaricoImmediato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScaricoImmediato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkScaricoImmediato.Location = New System.Drawing.Point(9, 7)
        Me.chkScaricoImmediato.Name = "chkScaricoImmediato"
        Me.chkScaricoImmediato.Size = New System.Drawing.Size(148, 20)
        Me.chkScaricoImmediato.TabIndex = 12
        Me.chkScaricoImmediato.Text = "Scarico Immediato"
        Me.ToolTipEditArticolo.SetToolTip(Me.chkScaricoImmediato, "Scarico Immediato")
        Me.chkScaricoImmediato.TranslateObject = True
        Me.chkScaricoImmediato.UseVisualStyleBackColor = True
        '
        'lblQtaScortaMinima
        '
        Me.lblQtaScortaMinima.AutoSize = True
        Me.lblQtaScortaMinima.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQtaScortaMinima.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaScortaMinima.Location = New System.Drawing.Point(8, 38)
        Me.lblQtaScortaMinima.Name = "lblQtaScortaMinima"
        Me.lblQtaScortaMinima.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblQtaScortaMinima.Size = New System.Drawing.Size(70, 13)
        Me.lblQtaScortaMinima.TabIndex = 11
        Me.lblQtaScortaMinima.Text = "Scorta Min."
        Me.lblQtaScortaMinima.TranslateObject = True
        '
        'btnParametriGiacenza
        '
        Me.btnParametriGiacenza.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnParametriGiacenza.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnParametriGiacenza.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnParametriGiacenza.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnParametriGiacenza.BorderColor = System.Drawing.Color.DimGray
        Me.btnParametriGiacenza.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnParametriGiacenza.BorderRoundRect = 10.0!
        Me.btnParametriGiacenza.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Tutta9
        Me.btnParametriGiacenza.Debug = False
        Me.btnParametriGiacenza.ForeColor = System.Drawing.Color.White
        Me.btnParametriGiacenza.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnParametriGiacenza.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnParametriGiacenza.HotWhenPressed = True
        Me.btnParametriGiacenza.LastPressed = False
        Me.btnParametriGiacenza.Location = New System.Drawing.Point(131, 38)
        Me.btnParametriGiacenza.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnParametriGiacenza.Name = "btnParametriGiacenza"
        Me.btnParametriGiacenza.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnParametriGiacenza.Size = New System.Drawing.Size(112, 22)
        Me.btnParametriGiacenza.TabIndex = 12
        Me.btnParametriGiacenza.Text = "parametri"
        Me.ToolTipEditArticolo.SetToolTip(Me.btnParametriGiacenza, "Scarico Immediato, scorte e Riordino")
        Me.btnParametriGiacenza.TranslateObject = False
        Me.btnParametriGiacenza.UseCompatibleTextRendering = True
        Me.btnParametriGiacenza.UseVisualStyleBackColor = True
        Me.btnParametriGiacenza.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'chkEntrataAutomaticaGiacenzaNegativa
        '
        Me.chkEntrataAutomaticaGiacenzaNegativa.Enabled = False
        Me.chkEntrataAutomaticaGiacenzaNegativa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEntrataAutomaticaGiacenzaNegativa.Location = New System.Drawing.Point(4, 60)
        Me.chkEntrataAutomaticaGiacenzaNegativa.Name = "chkEntrataAutomaticaGiacenzaNegativa"
        Me.chkEntrataAutomaticaGiacenzaNegativa.Size = New System.Drawing.Size(334, 20)
        Me.chkEntrataAutomaticaGiacenzaNegativa.TabIndex = 7
        Me.chkEntrataAutomaticaGiacenzaNegativa.Text = "Se giacenza negativa entrata Automatica"
        Me.chkEntrataAutomaticaGiacenzaNegativa.TranslateObject = True
        Me.chkEntrataAutomaticaGiacenzaNegativa.UseVisualStyleBackColor = True
        '
        'cmbScarico
        '
        Me.cmbScarico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScarico.Enabled = False
        Me.cmbScarico.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbScarico.FormattingEnabled = True
        Me.cmbScarico.Location = New System.Drawing.Point(60, 108)
        Me.cmbScarico.Name = "cmbScarico"
        Me.cmbScarico.Size = New System.Drawing.Size(278, 21)
        Me.cmbScarico.TabIndex = 11
        '
        'cmbCarico
        '
        Me.cmbCarico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCarico.Enabled = False
        Me.cmbCarico.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCarico.FormattingEnabled = True
        Me.cmbCarico.Location = New System.Drawing.Point(60, 81)
        Me.cmbCarico.Name = "cmbCarico"
        Me.cmbCarico.Size = New System.Drawing.Size(278, 21)
        Me.cmbCarico.TabIndex = 9
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Location = New System.Drawing.Point(6, 111)
        Me.Label17.Name = "Label17"
        Me.Label17.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label17.Size = New System.Drawing.Size(48, 13)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Scarico"
        Me.Label17.TranslateObject = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Location = New System.Drawing.Point(6, 84)
        Me.Label16.Name = "Label16"
        Me.Label16.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label16.Size = New System.Drawing.Size(42, 13)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Carico"
        Me.Label16.TranslateObject = True
        '
        'txtGiacenza
        '
        Me.txtGiacenza.Enabled = False
        Me.txtGiacenza.EnterRaisesEvents = False
        Me.txtGiacenza.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGiacenza.Location = New System.Drawing.Point(131, 15)
        Me.txtGiacenza.Mask = "###,###,##0.00"
        Me.txtGiacenza.Name = "txtGiacenza"
        Me.txtGiacenza.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtGiacenza.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtGiacenza.Size = New System.Drawing.Size(81, 22)
        Me.txtGiacenza.TabIndex = 1
        Me.txtGiacenza.TabRaisesEvents = False
        Me.txtGiacenza.Text = "         00"
        Me.txtGiacenza.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnGiacenza
        '
        Me.btnGiacenza.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnGiacenza.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnGiacenza.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnGiacenza.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnGiacenza.BorderColor = System.Drawing.Color.DimGray
        Me.btnGiacenza.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnGiacenza.BorderRoundRect = 10.0!
        Me.btnGiacenza.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Tutta9
        Me.btnGiacenza.Debug = False
        Me.btnGiacenza.Enabled = False
        Me.btnGiacenza.ForeColor = System.Drawing.Color.White
        Me.btnGiacenza.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnGiacenza.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnGiacenza.HotWhenPressed = True
        Me.btnGiacenza.LastPressed = False
        Me.btnGiacenza.Location = New System.Drawing.Point(218, 14)
        Me.btnGiacenza.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGiacenza.Name = "btnGiacenza"
        Me.btnGiacenza.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGiacenza.Size = New System.Drawing.Size(25, 22)
        Me.btnGiacenza.TabIndex = 2
        Me.btnGiacenza.Text = "..."
        Me.btnGiacenza.TranslateObject = False
        Me.btnGiacenza.UseCompatibleTextRendering = True
        Me.btnGiacenza.UseVisualStyleBackColor = True
        Me.btnGiacenza.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'lblNumDec
        '
        Me.lblNumDec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumDec.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblNumDec.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumDec.Location = New System.Drawing.Point(318, 32)
        Me.lblNumDec.Name = "lblNumDec"
        Me.lblNumDec.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNumDec.Size = New System.Drawing.Size(25, 21)
        Me.lblNumDec.TabIndex = 6
        Me.lblNumDec.Text = "0"
        Me.lblNumDec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNumDec.TranslateObject = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(249, 15)
        Me.Label12.Name = "Label12"
        Me.Label12.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label12.Size = New System.Drawing.Size(90, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Decimali giacenza"
        Me.Label12.TranslateObject = True
        '
        'chkFLAG_SERIALE
        '
        Me.chkFLAG_SERIALE.Enabled = False
        Me.chkFLAG_SERIALE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFLAG_SERIALE.Location = New System.Drawing.Point(4, 40)
        Me.chkFLAG_SERIALE.Name = "chkFLAG_SERIALE"
        Me.chkFLAG_SERIALE.Size = New System.Drawing.Size(133, 20)
        Me.chkFLAG_SERIALE.TabIndex = 4
        Me.chkFLAG_SERIALE.Text = "Num.di serie pezzo"
        Me.chkFLAG_SERIALE.TranslateObject = True
        Me.chkFLAG_SERIALE.UseVisualStyleBackColor = True
        '
        'TrackBarPrecisione
        '
        Me.TrackBarPrecisione.AutoSize = False
        Me.TrackBarPrecisione.Enabled = False
        Me.TrackBarPrecisione.Location = New System.Drawing.Point(245, 30)
        Me.TrackBarPrecisione.Maximum = 6
        Me.TrackBarPrecisione.Name = "TrackBarPrecisione"
        Me.TrackBarPrecisione.Size = New System.Drawing.Size(75, 30)
        Me.TrackBarPrecisione.TabIndex = 5
        '
        'chkGIACENZA
        '
        Me.chkGIACENZA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGIACENZA.Location = New System.Drawing.Point(4, 20)
        Me.chkGIACENZA.Name = "chkGIACENZA"
        Me.chkGIACENZA.Size = New System.Drawing.Size(111, 17)
        Me.chkGIACENZA.TabIndex = 0
        Me.chkGIACENZA.Text = "Abilitata"
        Me.chkGIACENZA.TranslateObject = True
        Me.chkGIACENZA.UseVisualStyleBackColor = True
        '
        'btnVarianti
        '
        Me.btnVarianti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnVarianti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnVarianti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnVarianti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnVarianti.BorderColor = System.Drawing.Color.DimGray
        Me.btnVarianti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnVarianti.BorderRoundRect = 10.0!
        Me.btnVarianti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnVarianti.Debug = False
        Me.btnVarianti.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnVarianti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVarianti.ForeColor = System.Drawing.Color.White
        Me.btnVarianti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnVarianti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnVarianti.HotWhenPressed = True
        Me.btnVarianti.Image = CType(resources.GetObject("btnVarianti.Image"), System.Drawing.Image)
        Me.btnVarianti.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnVarianti.LastPressed = False
        Me.btnVarianti.Location = New System.Drawing.Point(3, 85)
        Me.btnVarianti.ModArticoloVariantiEdit = False
        Me.btnVarianti.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVarianti.Name = "btnVarianti"
        Me.btnVarianti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVarianti.Size = New System.Drawing.Size(177, 71)
        Me.btnVarianti.TabIndex = 1
        Me.btnVarianti.TabStop = False
        Me.btnVarianti.Text = "Varianti"
        Me.btnVarianti.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnVarianti.TranslateObject = True
        Me.btnVarianti.UseCompatibleTextRendering = True
        Me.btnVarianti.UseVisualStyleBackColor = True
        Me.btnVarianti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'btnDistintaBase
        '
        Me.btnDistintaBase.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDistintaBase.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDistintaBase.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDistintaBase.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDistintaBase.BorderColor = System.Drawing.Color.DimGray
        Me.btnDistintaBase.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDistintaBase.BorderRoundRect = 10.0!
        Me.btnDistintaBase.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnDistintaBase.Debug = False
        Me.btnDistintaBase.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnDistintaBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDistintaBase.ForeColor = System.Drawing.Color.White
        Me.btnDistintaBase.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDistintaBase.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDistintaBase.HotWhenPressed = True
        Me.btnDistintaBase.Image = CType(resources.GetObject("btnDistintaBase.Image"), System.Drawing.Image)
        Me.btnDistintaBase.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDistintaBase.LastPressed = False
        Me.btnDistintaBase.Location = New System.Drawing.Point(3, 14)
        Me.btnDistintaBase.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDistintaBase.Name = "btnDistintaBase"
        Me.btnDistintaBase.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDistintaBase.Size = New System.Drawing.Size(177, 71)
        Me.btnDistintaBase.TabIndex = 0
        Me.btnDistintaBase.TabStop = False
        Me.btnDistintaBase.Text = "Componenti"
        Me.btnDistintaBase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDistintaBase.TranslateObject = True
        Me.btnDistintaBase.UseCompatibleTextRendering = True
        Me.btnDistintaBase.UseVisualStyleBackColor = True
        Me.btnDistintaBase.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'btnSAVE
        '
        Me.btnSAVE.AlternateAngle = 90.0!
        Me.btnSAVE.AlternateDesc = ""
        Me.btnSAVE.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnSAVE.AlternateWidth = 40.0!
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(793, 345)
        Me.btnSAVE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(183, 184)
        Me.btnSAVE.TabIndex = 17
        Me.btnSAVE.Text = "SALVA"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'pctARTICOLO
        '
        Me.pctARTICOLO.BackColor = System.Drawing.Color.Black
        Me.pctARTICOLO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctARTICOLO.Location = New System.Drawing.Point(3, 54)
        Me.pctARTICOLO.Name = "pctARTICOLO"
        Me.pctARTICOLO.Size = New System.Drawing.Size(250, 180)
        Me.pctARTICOLO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctARTICOLO.TabIndex = 7
        Me.pctARTICOLO.TabStop = False
        '
        'chkVendibile
        '
        Me.chkVendibile.Checked = True
        Me.chkVendibile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVendibile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVendibile.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkVendibile.Location = New System.Drawing.Point(7, 85)
        Me.chkVendibile.Name = "chkVendibile"
        Me.chkVendibile.Size = New System.Drawing.Size(91, 20)
        Me.chkVendibile.TabIndex = 6
        Me.chkVendibile.Text = "Vendibile"
        Me.ToolTipEditArticolo.SetToolTip(Me.chkVendibile, "Articolo Vendibile o meno al pubblico")
        Me.chkVendibile.TranslateObject = True
        Me.chkVendibile.UseVisualStyleBackColor = True
        '
        'grpPicture
        '
        Me.grpPicture.BackColor = System.Drawing.Color.Black
        Me.grpPicture.Controls.Add(Me.pctARTICOLO)
        Me.grpPicture.Controls.Add(Me.Panel1)
        Me.grpPicture.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPicture.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpPicture.Location = New System.Drawing.Point(531, 0)
        Me.grpPicture.Name = "grpPicture"
        Me.grpPicture.Padding = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.grpPicture.Size = New System.Drawing.Size(256, 240)
        Me.grpPicture.TabIndex = 20
        Me.grpPicture.TabStop = False
        Me.grpPicture.Text = "Immagine"
        Me.grpPicture.TranslateObject = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnGalleria)
        Me.Panel1.Controls.Add(Me.btnClearImage)
        Me.Panel1.Controls.Add(Me.btnBrowseImageFile)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(250, 35)
        Me.Panel1.TabIndex = 0
        '
        'btnGalleria
        '
        Me.btnGalleria.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnGalleria.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnGalleria.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnGalleria.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnGalleria.BorderColor = System.Drawing.Color.DimGray
        Me.btnGalleria.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnGalleria.BorderRoundRect = 10.0!
        Me.btnGalleria.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnGalleria.Debug = False
        Me.btnGalleria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGalleria.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGalleria.ForeColor = System.Drawing.Color.White
        Me.btnGalleria.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnGalleria.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnGalleria.HotWhenPressed = True
        Me.btnGalleria.LastPressed = False
        Me.btnGalleria.Location = New System.Drawing.Point(147, 3)
        Me.btnGalleria.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGalleria.Name = "btnGalleria"
        Me.btnGalleria.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGalleria.Size = New System.Drawing.Size(100, 29)
        Me.btnGalleria.TabIndex = 2
        Me.btnGalleria.TabStop = False
        Me.btnGalleria.Text = "Galleria/Cont."
        Me.btnGalleria.TranslateObject = True
        Me.btnGalleria.UseCompatibleTextRendering = True
        Me.btnGalleria.UseVisualStyleBackColor = True
        Me.btnGalleria.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'btnClearImage
        '
        Me.btnClearImage.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnClearImage.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnClearImage.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnClearImage.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnClearImage.BorderColor = System.Drawing.Color.DimGray
        Me.btnClearImage.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnClearImage.BorderRoundRect = 10.0!
        Me.btnClearImage.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnClearImage.Debug = False
        Me.btnClearImage.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnClearImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearImage.ForeColor = System.Drawing.Color.White
        Me.btnClearImage.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClearImage.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClearImage.HotWhenPressed = True
        Me.btnClearImage.LastPressed = False
        Me.btnClearImage.Location = New System.Drawing.Point(75, 3)
        Me.btnClearImage.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClearImage.Name = "btnClearImage"
        Me.btnClearImage.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClearImage.Size = New System.Drawing.Size(72, 29)
        Me.btnClearImage.TabIndex = 1
        Me.btnClearImage.TabStop = False
        Me.btnClearImage.Text = "Rimuovi"
        Me.btnClearImage.TranslateObject = True
        Me.btnClearImage.UseCompatibleTextRendering = True
        Me.btnClearImage.UseVisualStyleBackColor = True
        Me.btnClearImage.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'btnBrowseImageFile
        '
        Me.btnBrowseImageFile.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBrowseImageFile.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBrowseImageFile.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBrowseImageFile.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBrowseImageFile.BorderColor = System.Drawing.Color.DimGray
        Me.btnBrowseImageFile.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBrowseImageFile.BorderRoundRect = 10.0!
        Me.btnBrowseImageFile.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnBrowseImageFile.Debug = False
        Me.btnBrowseImageFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBrowseImageFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseImageFile.ForeColor = System.Drawing.Color.White
        Me.btnBrowseImageFile.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBrowseImageFile.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBrowseImageFile.HotWhenPressed = True
        Me.btnBrowseImageFile.LastPressed = False
        Me.btnBrowseImageFile.Location = New System.Drawing.Point(3, 3)
        Me.btnBrowseImageFile.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBrowseImageFile.Name = "btnBrowseImageFile"
        Me.btnBrowseImageFile.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBrowseImageFile.Size = New System.Drawing.Size(72, 29)
        Me.btnBrowseImageFile.TabIndex = 0
        Me.btnBrowseImageFile.TabStop = False
        Me.btnBrowseImageFile.Text = "Carica..."
        Me.btnBrowseImageFile.TranslateObject = True
        Me.btnBrowseImageFile.UseCompatibleTextRendering = True
        Me.btnBrowseImageFile.UseVisualStyleBackColor = True
        Me.btnBrowseImageFile.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'grpValori
        '
        Me.grpValori.BackColor = System.Drawing.Color.Black
        Me.grpValori.Controls.Add(Me.btnCodiciSconto)
        Me.grpValori.Controls.Add(Me.pnlCalcoli)
        Me.grpValori.Controls.Add(Me.NumericUpDownSconto)
        Me.grpValori.Controls.Add(Me.pnlListinoAcquisto)
        Me.grpValori.Controls.Add(Me.NumericUpDownCoupon)
        Me.grpValori.Controls.Add(Me.pnlListinoVendita)
        Me.grpValori.Controls.Add(Me.txtValCoupon)
        Me.grpValori.Controls.Add(Me.ClsLabel3)
        Me.grpValori.Controls.Add(Me.chkCouponArticolo)
        Me.grpValori.Controls.Add(Me.btnDettagliPrezzo)
        Me.grpValori.Controls.Add(Me.Label2)
        Me.grpValori.Controls.Add(Me.cmbValuta)
        Me.grpValori.Controls.Add(Me.chkSconto)
        Me.grpValori.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpValori.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpValori.Location = New System.Drawing.Point(6, 243)
        Me.grpValori.Name = "grpValori"
        Me.grpValori.Size = New System.Drawing.Size(781, 227)
        Me.grpValori.TabIndex = 11
        Me.grpValori.TabStop = False
        Me.grpValori.Text = "Listini"
        Me.grpValori.TranslateObject = True
        '
        'btnCodiciSconto
        '
        Me.btnCodiciSconto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCodiciSconto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCodiciSconto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCodiciSconto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCodiciSconto.BorderColor = System.Drawing.Color.DimGray
        Me.btnCodiciSconto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCodiciSconto.BorderRoundRect = 10.0!
        Me.btnCodiciSconto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Tutta9
        Me.btnCodiciSconto.Debug = False
        Me.btnCodiciSconto.ForeColor = System.Drawing.Color.White
        Me.btnCodiciSconto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCodiciSconto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCodiciSconto.HotWhenPressed = True
        Me.btnCodiciSconto.LastPressed = False
        Me.btnCodiciSconto.Location = New System.Drawing.Point(705, 46)
        Me.btnCodiciSconto.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCodiciSconto.Name = "btnCodiciSconto"
        Me.btnCodiciSconto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCodiciSconto.Size = New System.Drawing.Size(20, 22)
        Me.btnCodiciSconto.TabIndex = 5
        Me.btnCodiciSconto.Text = "..."
        Me.btnCodiciSconto.TranslateObject = False
        Me.btnCodiciSconto.UseCompatibleTextRendering = True
        Me.btnCodiciSconto.UseVisualStyleBackColor = True
        Me.btnCodiciSconto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'pnlCalcoli
        '
        Me.pnlCalcoli.BackColor = System.Drawing.Color.Red
        Me.pnlCalcoli.Controls.Add(Me.Panel7)
        Me.pnlCalcoli.Controls.Add(Me.Panel5)
        Me.pnlCalcoli.Controls.Add(Me.Panel3)
        Me.pnlCalcoli.Location = New System.Drawing.Point(553, 123)
        Me.pnlCalcoli.Name = "pnlCalcoli"
        Me.pnlCalcoli.Size = New System.Drawing.Size(222, 60)
        Me.pnlCalcoli.TabIndex = 12
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(136, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel7.Size = New System.Drawing.Size(86, 60)
        Me.Panel7.TabIndex = 2
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Black
        Me.Panel8.Controls.Add(Me.lblRICARICO_VAL)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(1, 1)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(84, 58)
        Me.Panel8.TabIndex = 0
        '
        'lblRICARICO_VAL
        '
        Me.lblRICARICO_VAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRICARICO_VAL.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRICARICO_VAL.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRICARICO_VAL.Location = New System.Drawing.Point(0, 0)
        Me.lblRICARICO_VAL.Name = "lblRICARICO_VAL"
        Me.lblRICARICO_VAL.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRICARICO_VAL.Size = New System.Drawing.Size(84, 20)
        Me.lblRICARICO_VAL.TabIndex = 0
        Me.lblRICARICO_VAL.Text = "0,00 €"
        Me.lblRICARICO_VAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRICARICO_VAL.TranslateObject = True
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(68, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel5.Size = New System.Drawing.Size(68, 60)
        Me.Panel5.TabIndex = 1
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Black
        Me.Panel6.Controls.Add(Me.lblCOGS_PERC)
        Me.Panel6.Controls.Add(Me.lblRICARICO_PERC)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(1, 1)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(66, 58)
        Me.Panel6.TabIndex = 0
        '
        'lblCOGS_PERC
        '
        Me.lblCOGS_PERC.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCOGS_PERC.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCOGS_PERC.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCOGS_PERC.Location = New System.Drawing.Point(0, 20)
        Me.lblCOGS_PERC.Name = "lblCOGS_PERC"
        Me.lblCOGS_PERC.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCOGS_PERC.Size = New System.Drawing.Size(66, 20)
        Me.lblCOGS_PERC.TabIndex = 1
        Me.lblCOGS_PERC.Text = "0,00 %"
        Me.lblCOGS_PERC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCOGS_PERC.TranslateObject = True
        '
        'lblRICARICO_PERC
        '
        Me.lblRICARICO_PERC.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRICARICO_PERC.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRICARICO_PERC.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRICARICO_PERC.Location = New System.Drawing.Point(0, 0)
        Me.lblRICARICO_PERC.Name = "lblRICARICO_PERC"
        Me.lblRICARICO_PERC.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRICARICO_PERC.Size = New System.Drawing.Size(66, 20)
        Me.lblRICARICO_PERC.TabIndex = 0
        Me.lblRICARICO_PERC.Text = "0,00 %"
        Me.lblRICARICO_PERC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRICARICO_PERC.TranslateObject = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel3.Size = New System.Drawing.Size(68, 60)
        Me.Panel3.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Controls.Add(Me.lblCOGS)
        Me.Panel4.Controls.Add(Me.lblRicarico)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(1, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(66, 58)
        Me.Panel4.TabIndex = 0
        '
        'lblCOGS
        '
        Me.lblCOGS.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCOGS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCOGS.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblCOGS.Location = New System.Drawing.Point(0, 20)
        Me.lblCOGS.Name = "lblCOGS"
        Me.lblCOGS.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCOGS.Size = New System.Drawing.Size(66, 20)
        Me.lblCOGS.TabIndex = 1
        Me.lblCOGS.Text = "COGS"
        Me.lblCOGS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCOGS.TranslateObject = True
        '
        'lblRicarico
        '
        Me.lblRicarico.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRicarico.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRicarico.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblRicarico.Location = New System.Drawing.Point(0, 0)
        Me.lblRicarico.Name = "lblRicarico"
        Me.lblRicarico.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRicarico.Size = New System.Drawing.Size(66, 20)
        Me.lblRicarico.TabIndex = 0
        Me.lblRicarico.Text = "Ricarico"
        Me.lblRicarico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRicarico.TranslateObject = True
        '
        'NumericUpDownSconto
        '
        Me.NumericUpDownSconto.Location = New System.Drawing.Point(727, 46)
        Me.NumericUpDownSconto.Name = "NumericUpDownSconto"
        Me.NumericUpDownSconto.Size = New System.Drawing.Size(47, 23)
        Me.NumericUpDownSconto.TabIndex = 5
        Me.NumericUpDownSconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownSconto.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'pnlListinoAcquisto
        '
        Me.pnlListinoAcquisto.BackColor = System.Drawing.Color.White
        Me.pnlListinoAcquisto.Controls.Add(Me.Panel2)
        Me.pnlListinoAcquisto.Location = New System.Drawing.Point(4, 98)
        Me.pnlListinoAcquisto.Name = "pnlListinoAcquisto"
        Me.pnlListinoAcquisto.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlListinoAcquisto.Size = New System.Drawing.Size(545, 123)
        Me.pnlListinoAcquisto.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.txtCodiceFornitoreBarCode)
        Me.Panel2.Controls.Add(Me.txtCodiceFornitoreCatalogo)
        Me.Panel2.Controls.Add(Me.txtCodiceFornitore)
        Me.Panel2.Controls.Add(Me.ClsLabel2)
        Me.Panel2.Controls.Add(Me.ClsLabel9)
        Me.Panel2.Controls.Add(Me.ClsLabel10)
        Me.Panel2.Controls.Add(Me.btnFornitore)
        Me.Panel2.Controls.Add(Me.lblFornitore)
        Me.Panel2.Controls.Add(Me.cmbFornitore)
        Me.Panel2.Controls.Add(Me.ClsLabel11)
        Me.Panel2.Controls.Add(Me.txtCostoLordo)
        Me.Panel2.Controls.Add(Me.ClsLabel4)
        Me.Panel2.Controls.Add(Me.ClsLabel5)
        Me.Panel2.Controls.Add(Me.ClsLabel6)
        Me.Panel2.Controls.Add(Me.txtValIVACosto)
        Me.Panel2.Controls.Add(Me.txtCostoNetto)
        Me.Panel2.Controls.Add(Me.ClsLabel7)
        Me.Panel2.Controls.Add(Me.cmbIVACosto)
        Me.Panel2.Controls.Add(Me.ClsLabel8)
        Me.Panel2.Controls.Add(Me.txtQtaUnitariaCosto)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(543, 121)
        Me.Panel2.TabIndex = 0
        '
        'txtCodiceFornitoreBarCode
        '
        Me.txtCodiceFornitoreBarCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodiceFornitoreBarCode.Location = New System.Drawing.Point(356, 91)
        Me.txtCodiceFornitoreBarCode.MaxLength = 30
        Me.txtCodiceFornitoreBarCode.Name = "txtCodiceFornitoreBarCode"
        Me.txtCodiceFornitoreBarCode.Size = New System.Drawing.Size(176, 22)
        Me.txtCodiceFornitoreBarCode.TabIndex = 19
        '
        'txtCodiceFornitoreCatalogo
        '
        Me.txtCodiceFornitoreCatalogo.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodiceFornitoreCatalogo.Location = New System.Drawing.Point(180, 91)
        Me.txtCodiceFornitoreCatalogo.MaxLength = 30
        Me.txtCodiceFornitoreCatalogo.Name = "txtCodiceFornitoreCatalogo"
        Me.txtCodiceFornitoreCatalogo.Size = New System.Drawing.Size(170, 22)
        Me.txtCodiceFornitoreCatalogo.TabIndex = 17
        '
        'txtCodiceFornitore
        '
        Me.txtCodiceFornitore.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodiceFornitore.Location = New System.Drawing.Point(3, 91)
        Me.txtCodiceFornitore.MaxLength = 30
        Me.txtCodiceFornitore.Name = "txtCodiceFornitore"
        Me.txtCodiceFornitore.Size = New System.Drawing.Size(170, 22)
        Me.txtCodiceFornitore.TabIndex = 15
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(2, 75)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(99, 13)
        Me.ClsLabel2.TabIndex = 14
        Me.ClsLabel2.Text = "Codice Fornitore"
        Me.ClsLabel2.TranslateObject = True
        '
        'ClsLabel9
        '
        Me.ClsLabel9.AutoSize = True
        Me.ClsLabel9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel9.Location = New System.Drawing.Point(177, 75)
        Me.ClsLabel9.Name = "ClsLabel9"
        Me.ClsLabel9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel9.Size = New System.Drawing.Size(152, 13)
        Me.ClsLabel9.TabIndex = 16
        Me.ClsLabel9.Text = "Codice Catalogo Fornitore"
        Me.ClsLabel9.TranslateObject = True
        '
        'ClsLabel10
        '
        Me.ClsLabel10.AutoSize = True
        Me.ClsLabel10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel10.Location = New System.Drawing.Point(353, 75)
        Me.ClsLabel10.Name = "ClsLabel10"
        Me.ClsLabel10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel10.Size = New System.Drawing.Size(108, 13)
        Me.ClsLabel10.TabIndex = 18
        Me.ClsLabel10.Text = "Barcode Fornitore"
        Me.ClsLabel10.TranslateObject = True
        '
        'btnFornitore
        '
        Me.btnFornitore.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFornitore.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFornitore.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFornitore.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFornitore.BorderColor = System.Drawing.Color.DimGray
        Me.btnFornitore.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFornitore.BorderRoundRect = 10.0!
        Me.btnFornitore.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Tutta9
        Me.btnFornitore.Debug = False
        Me.btnFornitore.Enabled = False
        Me.btnFornitore.ForeColor = System.Drawing.Color.White
        Me.btnFornitore.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFornitore.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFornitore.HotWhenPressed = True
        Me.btnFornitore.Image = CType(resources.GetObject("btnFornitore.Image"), System.Drawing.Image)
        Me.btnFornitore.LastPressed = False
        Me.btnFornitore.Location = New System.Drawing.Point(507, 6)
        Me.btnFornitore.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFornitore.Name = "btnFornitore"
        Me.btnFornitore.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFornitore.Size = New System.Drawing.Size(25, 22)
        Me.btnFornitore.TabIndex = 3
        Me.btnFornitore.TranslateObject = False
        Me.btnFornitore.UseCompatibleTextRendering = True
        Me.btnFornitore.UseVisualStyleBackColor = True
        Me.btnFornitore.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'lblFornitore
        '
        Me.lblFornitore.AutoSize = True
        Me.lblFornitore.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblFornitore.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFornitore.Location = New System.Drawing.Point(141, 10)
        Me.lblFornitore.Name = "lblFornitore"
        Me.lblFornitore.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblFornitore.Size = New System.Drawing.Size(59, 13)
        Me.lblFornitore.TabIndex = 1
        Me.lblFornitore.Text = "Fornitore"
        Me.lblFornitore.TranslateObject = True
        '
        'cmbFornitore
        '
        Me.cmbFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFornitore.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFornitore.FormattingEnabled = True
        Me.cmbFornitore.Location = New System.Drawing.Point(200, 6)
        Me.cmbFornitore.Name = "cmbFornitore"
        Me.cmbFornitore.Size = New System.Drawing.Size(308, 22)
        Me.cmbFornitore.TabIndex = 2
        '
        'ClsLabel11
        '
        Me.ClsLabel11.AutoSize = True
        Me.ClsLabel11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel11.ForeColor = System.Drawing.Color.Red
        Me.ClsLabel11.Location = New System.Drawing.Point(2, 2)
        Me.ClsLabel11.Name = "ClsLabel11"
        Me.ClsLabel11.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel11.Size = New System.Drawing.Size(126, 16)
        Me.ClsLabel11.TabIndex = 0
        Me.ClsLabel11.Text = "Listino di Acquisto"
        Me.ClsLabel11.TranslateObject = True
        '
        'txtCostoLordo
        '
        Me.txtCostoLordo.Enabled = False
        Me.txtCostoLordo.EnterRaisesEvents = False
        Me.txtCostoLordo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCostoLordo.Location = New System.Drawing.Point(345, 50)
        Me.txtCostoLordo.Mask = "###,###,##0.00"
        Me.txtCostoLordo.Name = "txtCostoLordo"
        Me.txtCostoLordo.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCostoLordo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCostoLordo.Size = New System.Drawing.Size(109, 22)
        Me.txtCostoLordo.TabIndex = 11
        Me.txtCostoLordo.TabRaisesEvents = False
        Me.txtCostoLordo.Text = "         00"
        Me.txtCostoLordo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel4
        '
        Me.ClsLabel4.AutoSize = True
        Me.ClsLabel4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel4.Location = New System.Drawing.Point(2, 34)
        Me.ClsLabel4.Name = "ClsLabel4"
        Me.ClsLabel4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel4.Size = New System.Drawing.Size(77, 13)
        Me.ClsLabel4.TabIndex = 4
        Me.ClsLabel4.Text = "Costo NETTO"
        Me.ClsLabel4.TranslateObject = True
        '
        'ClsLabel5
        '
        Me.ClsLabel5.AutoSize = True
        Me.ClsLabel5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel5.Location = New System.Drawing.Point(125, 34)
        Me.ClsLabel5.Name = "ClsLabel5"
        Me.ClsLabel5.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel5.Size = New System.Drawing.Size(77, 13)
        Me.ClsLabel5.TabIndex = 6
        Me.ClsLabel5.Text = "Aliquota IVA"
        Me.ClsLabel5.TranslateObject = True
        '
        'ClsLabel6
        '
        Me.ClsLabel6.AutoSize = True
        Me.ClsLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel6.Location = New System.Drawing.Point(342, 34)
        Me.ClsLabel6.Name = "ClsLabel6"
        Me.ClsLabel6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel6.Size = New System.Drawing.Size(80, 13)
        Me.ClsLabel6.TabIndex = 10
        Me.ClsLabel6.Text = "Costo LORDO"
        Me.ClsLabel6.TranslateObject = True
        '
        'txtValIVACosto
        '
        Me.txtValIVACosto.Enabled = False
        Me.txtValIVACosto.EnterRaisesEvents = False
        Me.txtValIVACosto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValIVACosto.Location = New System.Drawing.Point(248, 50)
        Me.txtValIVACosto.Mask = "###,###,##0.00"
        Me.txtValIVACosto.Name = "txtValIVACosto"
        Me.txtValIVACosto.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtValIVACosto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtValIVACosto.Size = New System.Drawing.Size(91, 22)
        Me.txtValIVACosto.TabIndex = 9
        Me.txtValIVACosto.TabRaisesEvents = False
        Me.txtValIVACosto.Text = "         00"
        Me.txtValIVACosto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCostoNetto
        '
        Me.txtCostoNetto.Enabled = False
        Me.txtCostoNetto.EnterRaisesEvents = False
        Me.txtCostoNetto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCostoNetto.Location = New System.Drawing.Point(2, 50)
        Me.txtCostoNetto.Mask = "###,###,##0.00"
        Me.txtCostoNetto.Name = "txtCostoNetto"
        Me.txtCostoNetto.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCostoNetto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCostoNetto.Size = New System.Drawing.Size(120, 22)
        Me.txtCostoNetto.TabIndex = 5
        Me.txtCostoNetto.TabRaisesEvents = False
        Me.txtCostoNetto.Text = "         00"
        Me.txtCostoNetto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel7
        '
        Me.ClsLabel7.AutoSize = True
        Me.ClsLabel7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel7.Location = New System.Drawing.Point(245, 34)
        Me.ClsLabel7.Name = "ClsLabel7"
        Me.ClsLabel7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel7.Size = New System.Drawing.Size(66, 13)
        Me.ClsLabel7.TabIndex = 8
        Me.ClsLabel7.Text = "Valore IVA"
        Me.ClsLabel7.TranslateObject = True
        '
        'cmbIVACosto
        '
        Me.cmbIVACosto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIVACosto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIVACosto.FormattingEnabled = True
        Me.cmbIVACosto.Location = New System.Drawing.Point(128, 50)
        Me.cmbIVACosto.Name = "cmbIVACosto"
        Me.cmbIVACosto.Size = New System.Drawing.Size(114, 22)
        Me.cmbIVACosto.TabIndex = 7
        '
        'ClsLabel8
        '
        Me.ClsLabel8.AutoSize = True
        Me.ClsLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel8.Location = New System.Drawing.Point(455, 34)
        Me.ClsLabel8.Name = "ClsLabel8"
        Me.ClsLabel8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel8.Size = New System.Drawing.Size(77, 13)
        Me.ClsLabel8.TabIndex = 12
        Me.ClsLabel8.Text = "Q.tà unitaria"
        Me.ClsLabel8.TranslateObject = True
        '
        'txtQtaUnitariaCosto
        '
        Me.txtQtaUnitariaCosto.Enabled = False
        Me.txtQtaUnitariaCosto.EnterRaisesEvents = False
        Me.txtQtaUnitariaCosto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtaUnitariaCosto.Location = New System.Drawing.Point(458, 50)
        Me.txtQtaUnitariaCosto.Mask = "###,###,##0.00"
        Me.txtQtaUnitariaCosto.Name = "txtQtaUnitariaCosto"
        Me.txtQtaUnitariaCosto.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQtaUnitariaCosto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaUnitariaCosto.Size = New System.Drawing.Size(74, 22)
        Me.txtQtaUnitariaCosto.TabIndex = 13
        Me.txtQtaUnitariaCosto.TabRaisesEvents = False
        Me.txtQtaUnitariaCosto.Text = "         00"
        Me.txtQtaUnitariaCosto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NumericUpDownCoupon
        '
        Me.NumericUpDownCoupon.Location = New System.Drawing.Point(705, 72)
        Me.NumericUpDownCoupon.Name = "NumericUpDownCoupon"
        Me.NumericUpDownCoupon.Size = New System.Drawing.Size(70, 23)
        Me.NumericUpDownCoupon.TabIndex = 7
        Me.NumericUpDownCoupon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlListinoVendita
        '
        Me.pnlListinoVendita.BackColor = System.Drawing.Color.White
        Me.pnlListinoVendita.Controls.Add(Me.pnlListinoSemplice)
        Me.pnlListinoVendita.Location = New System.Drawing.Point(4, 18)
        Me.pnlListinoVendita.Name = "pnlListinoVendita"
        Me.pnlListinoVendita.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlListinoVendita.Size = New System.Drawing.Size(545, 76)
        Me.pnlListinoVendita.TabIndex = 0
        '
        'pnlListinoSemplice
        '
        Me.pnlListinoSemplice.BackColor = System.Drawing.Color.Black
        Me.pnlListinoSemplice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlListinoSemplice.Controls.Add(Me.txtPrezzoLordo)
        Me.pnlListinoSemplice.Controls.Add(Me.Label7)
        Me.pnlListinoSemplice.Controls.Add(Me.NumericUpDownArrotondamento)
        Me.pnlListinoSemplice.Controls.Add(Me.ClsLabel1)
        Me.pnlListinoSemplice.Controls.Add(Me.Label8)
        Me.pnlListinoSemplice.Controls.Add(Me.Label9)
        Me.pnlListinoSemplice.Controls.Add(Me.chkArrotonda5cent)
        Me.pnlListinoSemplice.Controls.Add(Me.txtValIVA)
        Me.pnlListinoSemplice.Controls.Add(Me.txtPrezzoNetto)
        Me.pnlListinoSemplice.Controls.Add(Me.ClsLabel12)
        Me.pnlListinoSemplice.Controls.Add(Me.chkVariabile)
        Me.pnlListinoSemplice.Controls.Add(Me.Label13)
        Me.pnlListinoSemplice.Controls.Add(Me.cmbIVA)
        Me.pnlListinoSemplice.Controls.Add(Me.Label10)
        Me.pnlListinoSemplice.Controls.Add(Me.txtQtaUnitaria)
        Me.pnlListinoSemplice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListinoSemplice.Location = New System.Drawing.Point(1, 1)
        Me.pnlListinoSemplice.Name = "pnlListinoSemplice"
        Me.pnlListinoSemplice.Size = New System.Drawing.Size(543, 74)
        Me.pnlListinoSemplice.TabIndex = 0
        '
        'txtPrezzoLordo
        '
        Me.txtPrezzoLordo.Enabled = False
        Me.txtPrezzoLordo.EnterRaisesEvents = False
        Me.txtPrezzoLordo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrezzoLordo.Location = New System.Drawing.Point(345, 44)
        Me.txtPrezzoLordo.Mask = "###,###,##0.00"
        Me.txtPrezzoLordo.Name = "txtPrezzoLordo"
        Me.txtPrezzoLordo.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtPrezzoLordo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtPrezzoLordo.Size = New System.Drawing.Size(109, 22)
        Me.txtPrezzoLordo.TabIndex = 11
        Me.txtPrezzoLordo.TabRaisesEvents = False
        Me.txtPrezzoLordo.Text = "         00"
        Me.txtPrezzoLordo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(3, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label7.Size = New System.Drawing.Size(83, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Prezzo NETTO"
        Me.Label7.TranslateObject = True
        '
        'NumericUpDownArrotondamento
        '
        Me.NumericUpDownArrotondamento.Location = New System.Drawing.Point(476, 3)
        Me.NumericUpDownArrotondamento.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericUpDownArrotondamento.Name = "NumericUpDownArrotondamento"
        Me.NumericUpDownArrotondamento.Size = New System.Drawing.Size(56, 23)
        Me.NumericUpDownArrotondamento.TabIndex = 3
        Me.NumericUpDownArrotondamento.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownArrotondamento.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(367, 8)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(103, 13)
        Me.ClsLabel1.TabIndex = 2
        Me.ClsLabel1.Text = "Decimali in cassa"
        Me.ClsLabel1.TranslateObject = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(125, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Aliquota IVA"
        Me.Label8.TranslateObject = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(342, 29)
        Me.Label9.Name = "Label9"
        Me.Label9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label9.Size = New System.Drawing.Size(86, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Prezzo LORDO"
        Me.Label9.TranslateObject = True
        '
        'chkArrotonda5cent
        '
        Me.chkArrotonda5cent.AutoSize = True
        Me.chkArrotonda5cent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArrotonda5cent.ForeColor = System.Drawing.Color.LightYellow
        Me.chkArrotonda5cent.Location = New System.Drawing.Point(252, 7)
        Me.chkArrotonda5cent.Name = "chkArrotonda5cent"
        Me.chkArrotonda5cent.Size = New System.Drawing.Size(97, 17)
        Me.chkArrotonda5cent.TabIndex = 1
        Me.chkArrotonda5cent.Text = "Arrot. 5 cent"
        Me.chkArrotonda5cent.TranslateObject = True
        Me.chkArrotonda5cent.UseVisualStyleBackColor = True
        '
        'txtValIVA
        '
        Me.txtValIVA.Enabled = False
        Me.txtValIVA.EnterRaisesEvents = False
        Me.txtValIVA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValIVA.Location = New System.Drawing.Point(248, 44)
        Me.txtValIVA.Mask = "###,###,##0.00"
        Me.txtValIVA.Name = "txtValIVA"
        Me.txtValIVA.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtValIVA.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtValIVA.Size = New System.Drawing.Size(91, 22)
        Me.txtValIVA.TabIndex = 9
        Me.txtValIVA.TabRaisesEvents = False
        Me.txtValIVA.Text = "         00"
        Me.txtValIVA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPrezzoNetto
        '
        Me.txtPrezzoNetto.Enabled = False
        Me.txtPrezzoNetto.EnterRaisesEvents = False
        Me.txtPrezzoNetto.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrezzoNetto.Location = New System.Drawing.Point(2, 44)
        Me.txtPrezzoNetto.Mask = "###,###,##0.00"
        Me.txtPrezzoNetto.Name = "txtPrezzoNetto"
        Me.txtPrezzoNetto.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtPrezzoNetto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtPrezzoNetto.Size = New System.Drawing.Size(120, 22)
        Me.txtPrezzoNetto.TabIndex = 5
        Me.txtPrezzoNetto.TabRaisesEvents = False
        Me.txtPrezzoNetto.Text = "         00"
        Me.txtPrezzoNetto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel12
        '
        Me.ClsLabel12.AutoSize = True
        Me.ClsLabel12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel12.ForeColor = System.Drawing.Color.LimeGreen
        Me.ClsLabel12.Location = New System.Drawing.Point(2, 2)
        Me.ClsLabel12.Name = "ClsLabel12"
        Me.ClsLabel12.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel12.Size = New System.Drawing.Size(119, 16)
        Me.ClsLabel12.TabIndex = 1
        Me.ClsLabel12.Text = "Listino di Vendita"
        Me.ClsLabel12.TranslateObject = True
        '
        'chkVariabile
        '
        Me.chkVariabile.AutoSize = True
        Me.chkVariabile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVariabile.ForeColor = System.Drawing.Color.LightYellow
        Me.chkVariabile.Location = New System.Drawing.Point(128, 6)
        Me.chkVariabile.Name = "chkVariabile"
        Me.chkVariabile.Size = New System.Drawing.Size(116, 17)
        Me.chkVariabile.TabIndex = 0
        Me.chkVariabile.Text = "Prezzo Variabile"
        Me.chkVariabile.TranslateObject = True
        Me.chkVariabile.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(245, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label13.Size = New System.Drawing.Size(66, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Valore IVA"
        Me.Label13.TranslateObject = True
        '
        'cmbIVA
        '
        Me.cmbIVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIVA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIVA.FormattingEnabled = True
        Me.cmbIVA.Location = New System.Drawing.Point(128, 44)
        Me.cmbIVA.Name = "cmbIVA"
        Me.cmbIVA.Size = New System.Drawing.Size(114, 22)
        Me.cmbIVA.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(455, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label10.Size = New System.Drawing.Size(77, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Q.tà unitaria"
        Me.Label10.TranslateObject = True
        '
        'txtQtaUnitaria
        '
        Me.txtQtaUnitaria.Enabled = False
        Me.txtQtaUnitaria.EnterRaisesEvents = False
        Me.txtQtaUnitaria.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtaUnitaria.Location = New System.Drawing.Point(458, 44)
        Me.txtQtaUnitaria.Mask = "###,###,##0.00"
        Me.txtQtaUnitaria.Name = "txtQtaUnitaria"
        Me.txtQtaUnitaria.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQtaUnitaria.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaUnitaria.Size = New System.Drawing.Size(74, 22)
        Me.txtQtaUnitaria.TabIndex = 13
        Me.txtQtaUnitaria.TabRaisesEvents = False
        Me.txtQtaUnitaria.Text = "         00"
        Me.txtQtaUnitaria.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtValCoupon
        '
        Me.txtValCoupon.Enabled = False
        Me.txtValCoupon.EnterRaisesEvents = False
        Me.txtValCoupon.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValCoupon.Location = New System.Drawing.Point(705, 98)
        Me.txtValCoupon.Mask = "###,###,##0.00"
        Me.txtValCoupon.Name = "txtValCoupon"
        Me.txtValCoupon.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtValCoupon.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtValCoupon.Size = New System.Drawing.Size(70, 22)
        Me.txtValCoupon.TabIndex = 9
        Me.txtValCoupon.TabRaisesEvents = False
        Me.txtValCoupon.Text = "         00"
        Me.txtValCoupon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel3
        '
        Me.ClsLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(625, 97)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel3.Size = New System.Drawing.Size(74, 22)
        Me.ClsLabel3.TabIndex = 8
        Me.ClsLabel3.Text = "Valore fisso"
        Me.ClsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel3.TranslateObject = True
        '
        'chkCouponArticolo
        '
        Me.chkCouponArticolo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCouponArticolo.ForeColor = System.Drawing.Color.LightYellow
        Me.chkCouponArticolo.Location = New System.Drawing.Point(554, 77)
        Me.chkCouponArticolo.Name = "chkCouponArticolo"
        Me.chkCouponArticolo.Size = New System.Drawing.Size(145, 18)
        Me.chkCouponArticolo.TabIndex = 6
        Me.chkCouponArticolo.Text = "Emettere Coupon %"
        Me.chkCouponArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCouponArticolo.TranslateObject = True
        Me.chkCouponArticolo.UseVisualStyleBackColor = True
        '
        'btnDettagliPrezzo
        '
        Me.btnDettagliPrezzo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDettagliPrezzo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDettagliPrezzo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDettagliPrezzo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDettagliPrezzo.BorderColor = System.Drawing.Color.DimGray
        Me.btnDettagliPrezzo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDettagliPrezzo.BorderRoundRect = 10.0!
        Me.btnDettagliPrezzo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnDettagliPrezzo.Debug = False
        Me.btnDettagliPrezzo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDettagliPrezzo.ForeColor = System.Drawing.Color.White
        Me.btnDettagliPrezzo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDettagliPrezzo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDettagliPrezzo.HotWhenPressed = True
        Me.btnDettagliPrezzo.Image = CType(resources.GetObject("btnDettagliPrezzo.Image"), System.Drawing.Image)
        Me.btnDettagliPrezzo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDettagliPrezzo.LastPressed = False
        Me.btnDettagliPrezzo.Location = New System.Drawing.Point(554, 11)
        Me.btnDettagliPrezzo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettagliPrezzo.Name = "btnDettagliPrezzo"
        Me.btnDettagliPrezzo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettagliPrezzo.Size = New System.Drawing.Size(88, 35)
        Me.btnDettagliPrezzo.TabIndex = 1
        Me.btnDettagliPrezzo.TabStop = False
        Me.btnDettagliPrezzo.Text = "Dettagli"
        Me.btnDettagliPrezzo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDettagliPrezzo.TranslateObject = True
        Me.btnDettagliPrezzo.UseCompatibleTextRendering = True
        Me.btnDettagliPrezzo.UseVisualStyleBackColor = True
        Me.btnDettagliPrezzo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(656, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Valuta"
        Me.Label2.TranslateObject = True
        '
        'cmbValuta
        '
        Me.cmbValuta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValuta.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbValuta.FormattingEnabled = True
        Me.cmbValuta.Location = New System.Drawing.Point(705, 21)
        Me.cmbValuta.Name = "cmbValuta"
        Me.cmbValuta.Size = New System.Drawing.Size(70, 22)
        Me.cmbValuta.TabIndex = 3
        '
        'chkSconto
        '
        Me.chkSconto.AutoSize = True
        Me.chkSconto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSconto.ForeColor = System.Drawing.Color.LightYellow
        Me.chkSconto.Location = New System.Drawing.Point(554, 49)
        Me.chkSconto.Name = "chkSconto"
        Me.chkSconto.Size = New System.Drawing.Size(154, 17)
        Me.chkSconto.TabIndex = 4
        Me.chkSconto.Text = "Sconti abilitati % max."
        Me.chkSconto.TranslateObject = True
        Me.chkSconto.UseVisualStyleBackColor = True
        '
        'chkValoreBollato
        '
        Me.chkValoreBollato.AutoSize = True
        Me.chkValoreBollato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValoreBollato.ForeColor = System.Drawing.Color.LightYellow
        Me.chkValoreBollato.Location = New System.Drawing.Point(6, 224)
        Me.chkValoreBollato.Name = "chkValoreBollato"
        Me.chkValoreBollato.Size = New System.Drawing.Size(102, 17)
        Me.chkValoreBollato.TabIndex = 5
        Me.chkValoreBollato.Text = "Gratta e Vinci"
        Me.chkValoreBollato.TranslateObject = True
        Me.chkValoreBollato.UseVisualStyleBackColor = True
        '
        'grpStampanteOrdini
        '
        Me.grpStampanteOrdini.Controls.Add(Me.Label14)
        Me.grpStampanteOrdini.Controls.Add(Me.cmbPrint)
        Me.grpStampanteOrdini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStampanteOrdini.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpStampanteOrdini.Location = New System.Drawing.Point(793, 244)
        Me.grpStampanteOrdini.Name = "grpStampanteOrdini"
        Me.grpStampanteOrdini.Size = New System.Drawing.Size(183, 94)
        Me.grpStampanteOrdini.TabIndex = 16
        Me.grpStampanteOrdini.TabStop = False
        Me.grpStampanteOrdini.Text = "Ordini e Varianti"
        Me.grpStampanteOrdini.TranslateObject = True
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(6, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label14.Size = New System.Drawing.Size(171, 46)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Indicare se questo articolo ha una stampante specifica in fase di ordine"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.TranslateObject = True
        '
        'cmbPrint
        '
        Me.cmbPrint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPrint.FormattingEnabled = True
        Me.cmbPrint.Location = New System.Drawing.Point(6, 63)
        Me.cmbPrint.Name = "cmbPrint"
        Me.cmbPrint.Size = New System.Drawing.Size(171, 24)
        Me.cmbPrint.TabIndex = 1
        Me.cmbPrint.TabStop = False
        '
        'chkProtect
        '
        Me.chkProtect.AutoSize = True
        Me.chkProtect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProtect.ForeColor = System.Drawing.Color.LightYellow
        Me.chkProtect.Location = New System.Drawing.Point(6, 205)
        Me.chkProtect.Name = "chkProtect"
        Me.chkProtect.Size = New System.Drawing.Size(174, 17)
        Me.chkProtect.TabIndex = 4
        Me.chkProtect.Text = "Prodotto protetto da login"
        Me.chkProtect.TranslateObject = True
        Me.chkProtect.UseVisualStyleBackColor = True
        '
        'chkViewDibaVendita
        '
        Me.chkViewDibaVendita.AutoSize = True
        Me.chkViewDibaVendita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkViewDibaVendita.ForeColor = System.Drawing.Color.LightYellow
        Me.chkViewDibaVendita.Location = New System.Drawing.Point(6, 160)
        Me.chkViewDibaVendita.Name = "chkViewDibaVendita"
        Me.chkViewDibaVendita.Size = New System.Drawing.Size(104, 17)
        Me.chkViewDibaVendita.TabIndex = 2
        Me.chkViewDibaVendita.Text = "Articolo MENU"
        Me.chkViewDibaVendita.TranslateObject = True
        Me.chkViewDibaVendita.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtNOME)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Location = New System.Drawing.Point(326, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(199, 109)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Descrizione estesa"
        Me.GroupBox1.TranslateObject = True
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnEXIT.Debug = False
        Me.btnEXIT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(6, 476)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(125, 53)
        Me.btnEXIT.TabIndex = 18
        Me.btnEXIT.Text = "CHIUDI"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'grpAltro
        '
        Me.grpAltro.Controls.Add(Me.cmbProponiMenu)
        Me.grpAltro.Controls.Add(Me.btnVarianti)
        Me.grpAltro.Controls.Add(Me.chkProtect)
        Me.grpAltro.Controls.Add(Me.btnDistintaBase)
        Me.grpAltro.Controls.Add(Me.chkViewDibaVendita)
        Me.grpAltro.Controls.Add(Me.chkValoreBollato)
        Me.grpAltro.Location = New System.Drawing.Point(793, -3)
        Me.grpAltro.Name = "grpAltro"
        Me.grpAltro.Padding = New System.Windows.Forms.Padding(3, 0, 3, 5)
        Me.grpAltro.Size = New System.Drawing.Size(183, 243)
        Me.grpAltro.TabIndex = 15
        Me.grpAltro.TabStop = False
        Me.grpAltro.TranslateObject = False
        '
        'cmbProponiMenu
        '
        Me.cmbProponiMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProponiMenu.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProponiMenu.FormattingEnabled = True
        Me.cmbProponiMenu.Location = New System.Drawing.Point(6, 178)
        Me.cmbProponiMenu.Name = "cmbProponiMenu"
        Me.cmbProponiMenu.Size = New System.Drawing.Size(168, 22)
        Me.cmbProponiMenu.TabIndex = 3
        '
        'TimerBordoDettaglioListino
        '
        Me.TimerBordoDettaglioListino.Interval = 1000
        '
        'txtBarCode
        '
        Me.txtBarCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBarCode.Location = New System.Drawing.Point(214, 492)
        Me.txtBarCode.MaxLength = 30
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(163, 22)
        Me.txtBarCode.TabIndex = 14
        Me.txtBarCode.TabStop = False
        '
        'lblBARCODE
        '
        Me.lblBARCODE.AutoSize = True
        Me.lblBARCODE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBARCODE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblBARCODE.Location = New System.Drawing.Point(211, 476)
        Me.lblBARCODE.Name = "lblBARCODE"
        Me.lblBARCODE.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblBARCODE.Size = New System.Drawing.Size(110, 13)
        Me.lblBARCODE.TabIndex = 13
        Me.lblBARCODE.Text = "BARCODE INTERNO"
        Me.lblBARCODE.TranslateObject = True
        '
        'btkVirtualKeyboard
        '
        Me.btkVirtualKeyboard.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btkVirtualKeyboard.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btkVirtualKeyboard.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btkVirtualKeyboard.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btkVirtualKeyboard.BorderColor = System.Drawing.Color.DimGray
        Me.btkVirtualKeyboard.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btkVirtualKeyboard.BorderRoundRect = 10.0!
        Me.btkVirtualKeyboard.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btkVirtualKeyboard.Debug = False
        Me.btkVirtualKeyboard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btkVirtualKeyboard.ForeColor = System.Drawing.Color.White
        Me.btkVirtualKeyboard.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btkVirtualKeyboard.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btkVirtualKeyboard.HotWhenPressed = True
        Me.btkVirtualKeyboard.Image = CType(resources.GetObject("btkVirtualKeyboard.Image"), System.Drawing.Image)
        Me.btkVirtualKeyboard.LastPressed = False
        Me.btkVirtualKeyboard.Location = New System.Drawing.Point(137, 476)
        Me.btkVirtualKeyboard.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btkVirtualKeyboard.Name = "btkVirtualKeyboard"
        Me.btkVirtualKeyboard.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btkVirtualKeyboard.Size = New System.Drawing.Size(57, 53)
        Me.btkVirtualKeyboard.TabIndex = 19
        Me.btkVirtualKeyboard.TabStop = False
        Me.btkVirtualKeyboard.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btkVirtualKeyboard.TranslateObject = False
        Me.btkVirtualKeyboard.UseCompatibleTextRendering = True
        Me.btkVirtualKeyboard.UseVisualStyleBackColor = True
        Me.btkVirtualKeyboard.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'UsrStandardKeyboard
        '
        Me.UsrStandardKeyboard.AutoSize = True
        Me.UsrStandardKeyboard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrStandardKeyboard.Location = New System.Drawing.Point(1, 1)
        Me.UsrStandardKeyboard.MaximumSize = New System.Drawing.Size(983, 239)
        Me.UsrStandardKeyboard.MinimumSize = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.Name = "UsrStandardKeyboard"
        Me.UsrStandardKeyboard.Size = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.TabIndex = 24
        Me.UsrStandardKeyboard.TabStop = False
        '
        'pnlMainControls
        '
        Me.pnlMainControls.Controls.Add(Me.txtBarCode)
        Me.pnlMainControls.Controls.Add(Me.usrEditFlagMacroArticolo)
        Me.pnlMainControls.Controls.Add(Me.pnlProperties)
        Me.pnlMainControls.Controls.Add(Me.grpGIACENZA)
        Me.pnlMainControls.Controls.Add(Me.btkVirtualKeyboard)
        Me.pnlMainControls.Controls.Add(Me.UsrCodArt)
        Me.pnlMainControls.Controls.Add(Me.grpStampanteOrdini)
        Me.pnlMainControls.Controls.Add(Me.btnValiditaArticolo)
        Me.pnlMainControls.Controls.Add(Me.Label4)
        Me.pnlMainControls.Controls.Add(Me.Label1)
        Me.pnlMainControls.Controls.Add(Me.cmbCATEGORIA)
        Me.pnlMainControls.Controls.Add(Me.grpUDM)
        Me.pnlMainControls.Controls.Add(Me.lblBARCODE)
        Me.pnlMainControls.Controls.Add(Me.txtDESCR)
        Me.pnlMainControls.Controls.Add(Me.grpAltro)
        Me.pnlMainControls.Controls.Add(Me.btnSAVE)
        Me.pnlMainControls.Controls.Add(Me.btnEXIT)
        Me.pnlMainControls.Controls.Add(Me.chkVendibile)
        Me.pnlMainControls.Controls.Add(Me.GroupBox1)
        Me.pnlMainControls.Controls.Add(Me.grpPicture)
        Me.pnlMainControls.Controls.Add(Me.grpValori)
        Me.pnlMainControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainControls.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainControls.MinimumSize = New System.Drawing.Size(794, 561)
        Me.pnlMainControls.Name = "pnlMainControls"
        Me.pnlMainControls.Size = New System.Drawing.Size(982, 561)
        Me.pnlMainControls.TabIndex = 0
        '
        'usrEditFlagMacroArticolo
        '
        Me.usrEditFlagMacroArticolo.Articolo = Nothing
        Me.usrEditFlagMacroArticolo.BackColor = System.Drawing.Color.Black
        Me.usrEditFlagMacroArticolo.Connection = Nothing
        Me.usrEditFlagMacroArticolo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrEditFlagMacroArticolo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.usrEditFlagMacroArticolo.Location = New System.Drawing.Point(181, 85)
        Me.usrEditFlagMacroArticolo.Name = "usrEditFlagMacroArticolo"
        Me.usrEditFlagMacroArticolo.Size = New System.Drawing.Size(137, 23)
        Me.usrEditFlagMacroArticolo.TabIndex = 8
        '
        'pnlProperties
        '
        Me.pnlProperties.BackColor = System.Drawing.Color.Gray
        Me.pnlProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProperties.Controls.Add(Me.btnOpenCloseProperties)
        Me.pnlProperties.Controls.Add(Me.GridModello)
        Me.pnlProperties.Location = New System.Drawing.Point(384, 476)
        Me.pnlProperties.Name = "pnlProperties"
        Me.pnlProperties.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlProperties.Size = New System.Drawing.Size(403, 53)
        Me.pnlProperties.TabIndex = 12
        Me.pnlProperties.Visible = False
        '
        'btnOpenCloseProperties
        '
        Me.btnOpenCloseProperties.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOpenCloseProperties.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOpenCloseProperties.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOpenCloseProperties.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOpenCloseProperties.BorderColor = System.Drawing.Color.DimGray
        Me.btnOpenCloseProperties.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOpenCloseProperties.BorderRoundRect = 10.0!
        Me.btnOpenCloseProperties.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Tutta
        Me.btnOpenCloseProperties.Debug = False
        Me.btnOpenCloseProperties.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOpenCloseProperties.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenCloseProperties.ForeColor = System.Drawing.Color.White
        Me.btnOpenCloseProperties.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOpenCloseProperties.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOpenCloseProperties.HotWhenPressed = True
        Me.btnOpenCloseProperties.LastPressed = False
        Me.btnOpenCloseProperties.Location = New System.Drawing.Point(2, 2)
        Me.btnOpenCloseProperties.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenCloseProperties.Name = "btnOpenCloseProperties"
        Me.btnOpenCloseProperties.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenCloseProperties.Size = New System.Drawing.Size(28, 45)
        Me.btnOpenCloseProperties.TabIndex = 0
        Me.btnOpenCloseProperties.Text = "..."
        Me.btnOpenCloseProperties.TranslateObject = False
        Me.btnOpenCloseProperties.UseCompatibleTextRendering = True
        Me.btnOpenCloseProperties.UseVisualStyleBackColor = True
        Me.btnOpenCloseProperties.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'GridModello
        '
        Me.GridModello.AddMarginCells = True
        Me.GridModello.AllowDrop = True
        Me.GridModello.AutoScroll = True
        Me.GridModello.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GridModello.Config = True
        Me.GridModello.Location = New System.Drawing.Point(28, 0)
        Me.GridModello.Name = "GridModello"
        Me.GridModello.SelectedCells = CType(resources.GetObject("GridModello.SelectedCells"), System.Collections.SortedList)
        Me.GridModello.Size = New System.Drawing.Size(369, 52)
        Me.GridModello.TabIndex = 1
        Me.GridModello.TypeObjectDrag = GetType(System.Windows.Forms.Label)
        '
        'UsrCodArt
        '
        Me.UsrCodArt.BackColor = System.Drawing.Color.Black
        Me.UsrCodArt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrCodArt.Connection = Nothing
        Me.UsrCodArt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrCodArt.ForeColor = System.Drawing.Color.DimGray
        Me.UsrCodArt.IdArticolo = CType(0, Long)
        Me.UsrCodArt.Location = New System.Drawing.Point(42, 54)
        Me.UsrCodArt.MaximumSize = New System.Drawing.Size(276, 375)
        Me.UsrCodArt.MinimumSize = New System.Drawing.Size(276, 30)
        Me.UsrCodArt.Name = "UsrCodArt"
        Me.UsrCodArt.Padding = New System.Windows.Forms.Padding(2)
        Me.UsrCodArt.Size = New System.Drawing.Size(276, 30)
        Me.UsrCodArt.TabIndex = 4
        '
        'btnValiditaArticolo
        '
        Me.btnValiditaArticolo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnValiditaArticolo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnValiditaArticolo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnValiditaArticolo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnValiditaArticolo.BorderColor = System.Drawing.Color.DimGray
        Me.btnValiditaArticolo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnValiditaArticolo.BorderRoundRect = 10.0!
        Me.btnValiditaArticolo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloDestra
        Me.btnValiditaArticolo.Debug = False
        Me.btnValiditaArticolo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValiditaArticolo.ForeColor = System.Drawing.Color.White
        Me.btnValiditaArticolo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnValiditaArticolo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnValiditaArticolo.HotWhenPressed = True
        Me.btnValiditaArticolo.LastPressed = False
        Me.btnValiditaArticolo.Location = New System.Drawing.Point(91, 83)
        Me.btnValiditaArticolo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValiditaArticolo.Name = "btnValiditaArticolo"
        Me.btnValiditaArticolo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValiditaArticolo.Size = New System.Drawing.Size(84, 25)
        Me.btnValiditaArticolo.TabIndex = 7
        Me.btnValiditaArticolo.TabStop = False
        Me.btnValiditaArticolo.Text = "Validità"
        Me.btnValiditaArticolo.TranslateObject = True
        Me.btnValiditaArticolo.UseCompatibleTextRendering = True
        Me.btnValiditaArticolo.UseVisualStyleBackColor = True
        Me.btnValiditaArticolo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle._3D
        '
        'PanelCenterControls
        '
        Me.PanelCenterControls.Controls.Add(Me.pnlMainControls)
        Me.PanelCenterControls.Controls.Add(Me.pnlMarginLeft)
        Me.PanelCenterControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelCenterControls.Location = New System.Drawing.Point(0, 33)
        Me.PanelCenterControls.Name = "PanelCenterControls"
        Me.PanelCenterControls.Size = New System.Drawing.Size(982, 534)
        Me.PanelCenterControls.TabIndex = 26
        '
        'pnlMarginLeft
        '
        Me.pnlMarginLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMarginLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlMarginLeft.Name = "pnlMarginLeft"
        Me.pnlMarginLeft.Size = New System.Drawing.Size(0, 534)
        Me.pnlMarginLeft.TabIndex = 0
        '
        'pnlKeyboard
        '
        Me.pnlKeyboard.BackColor = System.Drawing.Color.DimGray
        Me.pnlKeyboard.Controls.Add(Me.UsrStandardKeyboard)
        Me.pnlKeyboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKeyboard.Location = New System.Drawing.Point(0, 567)
        Me.pnlKeyboard.Name = "pnlKeyboard"
        Me.pnlKeyboard.Size = New System.Drawing.Size(982, 0)
        Me.pnlKeyboard.TabIndex = 27
        '
        'ToolTipEditArticolo
        '
        Me.ToolTipEditArticolo.AutomaticDelay = 300
        Me.ToolTipEditArticolo.AutoPopDelay = 8000
        Me.ToolTipEditArticolo.InitialDelay = 300
        Me.ToolTipEditArticolo.IsBalloon = True
        Me.ToolTipEditArticolo.OwnerDraw = True
        Me.ToolTipEditArticolo.ReshowDelay = 60
        Me.ToolTipEditArticolo.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipEditArticolo.ToolTipTitle = "Informazioni"
        '
        'TimerCodiciSconto
        '
        Me.TimerCodiciSconto.Interval = 800
        '
        'frmEditArticolo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.CancelButton = Me.btnEXIT
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(982, 567)
        Me.Controls.Add(Me.pnlKeyboard)
        Me.Controls.Add(Me.PanelCenterControls)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Articolo"
        Me.Controls.SetChildIndex(Me.PanelCenterControls, 0)
        Me.Controls.SetChildIndex(Me.pnlKeyboard, 0)
        Me.grpUDM.ResumeLayout(False)
        Me.grpUDM.PerformLayout()
        Me.grpGIACENZA.ResumeLayout(False)
        Me.grpGIACENZA.PerformLayout()
        Me.pnlFlagsGiacenza.ResumeLayout(False)
        Me.pnlFlagsGiacenza.PerformLayout()
        Me.grpRiordino.ResumeLayout(False)
        Me.grpRiordino.PerformLayout()
        CType(Me.numRiordinoMI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRiordinoHH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRiordinoGG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarPrecisione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctARTICOLO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPicture.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpValori.ResumeLayout(False)
        Me.grpValori.PerformLayout()
        Me.pnlCalcoli.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.NumericUpDownSconto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlListinoAcquisto.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.NumericUpDownCoupon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlListinoVendita.ResumeLayout(False)
        Me.pnlListinoSemplice.ResumeLayout(False)
        Me.pnlListinoSemplice.PerformLayout()
        CType(Me.NumericUpDownArrotondamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStampanteOrdini.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpAltro.ResumeLayout(False)
        Me.grpAltro.PerformLayout()
        Me.pnlMainControls.ResumeLayout(False)
        Me.pnlMainControls.PerformLayout()
        Me.pnlProperties.ResumeLayout(False)
        Me.PanelCenterControls.ResumeLayout(False)
        Me.pnlKeyboard.ResumeLayout(False)
        Me.pnlKeyboard.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
