Partial Class frmDocMagazzino
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata utilizzando il Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocMagazzino))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlIntestazione = New System.Windows.Forms.Panel()
        Me.pnlHeaderDocumentoMAIN = New System.Windows.Forms.Panel()
        Me.pnlHeaderDocumentoRIF = New System.Windows.Forms.Panel()
        Me.dtDATA_DOCUMENTO = New System.Windows.Forms.DateTimePicker()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.txtNUM_DOC = New System.Windows.Forms.TextBox()
        Me.lblNumDoc = New ClassiInterfaccia.clsLabel()
        Me.pnlHeaderDocumentoLEFT = New System.Windows.Forms.Panel()
        Me.btnHeaderDocumento = New ClassiInterfaccia.clsBoxButton()
        Me.pnlAnagraficheMAIN = New System.Windows.Forms.Panel()
        Me.pnlMittenteDestinatario = New System.Windows.Forms.Panel()
        Me.usrDestinatario = New ClassiAnagrafica.usrSelectSingleAnagrafica()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.usrMittente = New ClassiAnagrafica.usrSelectSingleAnagrafica()
        Me.pnlAnagraficheLEFT = New System.Windows.Forms.Panel()
        Me.btnAnagrafica = New ClassiInterfaccia.clsBoxButton()
        Me.btnImportArticoliMittente = New ClassiInterfaccia.clsBoxButton()
        Me.chkArticoliMittente = New ClassiInterfaccia.clsCheckBox()
        Me.pnlBOTTOM = New System.Windows.Forms.Panel()
        Me.pnlTotali = New System.Windows.Forms.Panel()
        Me.dgvTotali = New System.Windows.Forms.DataGridView()
        Me.pnlBOTTOM_LEFT = New System.Windows.Forms.Panel()
        Me.btnTOTALI = New ClassiInterfaccia.clsBoxButton()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.btnDelALL = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelRIGA = New ClassiInterfaccia.clsBoxButton()
        Me.btnImport = New ClassiInterfaccia.clsBoxButton()
        Me.btnImportArticoliMagazzino = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlBODY = New System.Windows.Forms.Panel()
        Me.pnlSearchArticolo = New System.Windows.Forms.Panel()
        Me.dgvSearch = New System.Windows.Forms.DataGridView()
        Me.pnlTextSearch = New System.Windows.Forms.Panel()
        Me.UsrTxtSearch = New ClassiInterfaccia.usrTxtSearch()
        Me.btnCloseSearch = New System.Windows.Forms.Button()
        Me.btnArticolo = New System.Windows.Forms.Button()
        Me.txtQta = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtPrezzo = New ClassiInterfaccia.clsTextBoxNumber()
        Me.cmbUDM = New System.Windows.Forms.ComboBox()
        Me.cmbARTICOLO = New System.Windows.Forms.ComboBox()
        Me.dgvROWS = New System.Windows.Forms.DataGridView()
        Me.pnlIntestazione.SuspendLayout()
        Me.pnlHeaderDocumentoMAIN.SuspendLayout()
        Me.pnlHeaderDocumentoRIF.SuspendLayout()
        Me.pnlHeaderDocumentoLEFT.SuspendLayout()
        Me.pnlAnagraficheMAIN.SuspendLayout()
        Me.pnlMittenteDestinatario.SuspendLayout()
        Me.pnlAnagraficheLEFT.SuspendLayout()
        Me.pnlBOTTOM.SuspendLayout()
        Me.pnlTotali.SuspendLayout()
        CType(Me.dgvTotali, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBOTTOM_LEFT.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlBODY.SuspendLayout()
        Me.pnlSearchArticolo.SuspendLayout()
        CType(Me.dgvSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTextSearch.SuspendLayout()
        CType(Me.dgvROWS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlIntestazione
        '
        Me.pnlIntestazione.AutoSize = True
        Me.pnlIntestazione.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlIntestazione.Controls.Add(Me.pnlHeaderDocumentoMAIN)
        Me.pnlIntestazione.Controls.Add(Me.pnlAnagraficheMAIN)
        Me.pnlIntestazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIntestazione.Location = New System.Drawing.Point(0, 33)
        Me.pnlIntestazione.Name = "pnlIntestazione"
        Me.pnlIntestazione.Size = New System.Drawing.Size(1018, 99)
        Me.pnlIntestazione.TabIndex = 3
        '
        'pnlHeaderDocumentoMAIN
        '
        Me.pnlHeaderDocumentoMAIN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeaderDocumentoMAIN.Controls.Add(Me.pnlHeaderDocumentoRIF)
        Me.pnlHeaderDocumentoMAIN.Controls.Add(Me.pnlHeaderDocumentoLEFT)
        Me.pnlHeaderDocumentoMAIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderDocumentoMAIN.Location = New System.Drawing.Point(0, 59)
        Me.pnlHeaderDocumentoMAIN.Name = "pnlHeaderDocumentoMAIN"
        Me.pnlHeaderDocumentoMAIN.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlHeaderDocumentoMAIN.Size = New System.Drawing.Size(1018, 40)
        Me.pnlHeaderDocumentoMAIN.TabIndex = 1
        '
        'pnlHeaderDocumentoRIF
        '
        Me.pnlHeaderDocumentoRIF.Controls.Add(Me.dtDATA_DOCUMENTO)
        Me.pnlHeaderDocumentoRIF.Controls.Add(Me.ClsLabel1)
        Me.pnlHeaderDocumentoRIF.Controls.Add(Me.txtNUM_DOC)
        Me.pnlHeaderDocumentoRIF.Controls.Add(Me.lblNumDoc)
        Me.pnlHeaderDocumentoRIF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderDocumentoRIF.Location = New System.Drawing.Point(146, 3)
        Me.pnlHeaderDocumentoRIF.Name = "pnlHeaderDocumentoRIF"
        Me.pnlHeaderDocumentoRIF.Size = New System.Drawing.Size(865, 30)
        Me.pnlHeaderDocumentoRIF.TabIndex = 0
        '
        'dtDATA_DOCUMENTO
        '
        Me.dtDATA_DOCUMENTO.CustomFormat = "dddd dd-MM-yyyy HH.mm.ss"
        Me.dtDATA_DOCUMENTO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDATA_DOCUMENTO.Location = New System.Drawing.Point(460, 3)
        Me.dtDATA_DOCUMENTO.Name = "dtDATA_DOCUMENTO"
        Me.dtDATA_DOCUMENTO.Size = New System.Drawing.Size(279, 23)
        Me.dtDATA_DOCUMENTO.TabIndex = 3
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(408, 6)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(30, 13)
        Me.ClsLabel1.TabIndex = 2
        Me.ClsLabel1.Text = "Data"
        Me.ClsLabel1.TranslateObject = False
        '
        'txtNUM_DOC
        '
        Me.txtNUM_DOC.Location = New System.Drawing.Point(116, 3)
        Me.txtNUM_DOC.Name = "txtNUM_DOC"
        Me.txtNUM_DOC.Size = New System.Drawing.Size(275, 23)
        Me.txtNUM_DOC.TabIndex = 1
        '
        'lblNumDoc
        '
        Me.lblNumDoc.AutoSize = True
        Me.lblNumDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblNumDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumDoc.Location = New System.Drawing.Point(6, 6)
        Me.lblNumDoc.Name = "lblNumDoc"
        Me.lblNumDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNumDoc.Size = New System.Drawing.Size(87, 13)
        Me.lblNumDoc.TabIndex = 0
        Me.lblNumDoc.Text = "Num.Documento"
        Me.lblNumDoc.TranslateObject = False
        '
        'pnlHeaderDocumentoLEFT
        '
        Me.pnlHeaderDocumentoLEFT.Controls.Add(Me.btnHeaderDocumento)
        Me.pnlHeaderDocumentoLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlHeaderDocumentoLEFT.Location = New System.Drawing.Point(3, 3)
        Me.pnlHeaderDocumentoLEFT.Name = "pnlHeaderDocumentoLEFT"
        Me.pnlHeaderDocumentoLEFT.Size = New System.Drawing.Size(143, 30)
        Me.pnlHeaderDocumentoLEFT.TabIndex = 7
        '
        'btnHeaderDocumento
        '
        Me.btnHeaderDocumento.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnHeaderDocumento.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnHeaderDocumento.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnHeaderDocumento.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnHeaderDocumento.BorderColor = System.Drawing.Color.DimGray
        Me.btnHeaderDocumento.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnHeaderDocumento.BorderRoundRect = 10.0!
        Me.btnHeaderDocumento.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnHeaderDocumento.Debug = False
        Me.btnHeaderDocumento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnHeaderDocumento.ForeColor = System.Drawing.Color.White
        Me.btnHeaderDocumento.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnHeaderDocumento.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnHeaderDocumento.HotWhenPressed = True
        Me.btnHeaderDocumento.LastPressed = False
        Me.btnHeaderDocumento.Location = New System.Drawing.Point(0, 0)
        Me.btnHeaderDocumento.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHeaderDocumento.Name = "btnHeaderDocumento"
        Me.btnHeaderDocumento.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHeaderDocumento.Size = New System.Drawing.Size(143, 30)
        Me.btnHeaderDocumento.TabIndex = 0
        Me.btnHeaderDocumento.Text = "Riferimenti"
        Me.btnHeaderDocumento.TranslateObject = False
        Me.btnHeaderDocumento.UseCompatibleTextRendering = True
        Me.btnHeaderDocumento.UseVisualStyleBackColor = True
        Me.btnHeaderDocumento.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'pnlAnagraficheMAIN
        '
        Me.pnlAnagraficheMAIN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAnagraficheMAIN.Controls.Add(Me.pnlMittenteDestinatario)
        Me.pnlAnagraficheMAIN.Controls.Add(Me.pnlAnagraficheLEFT)
        Me.pnlAnagraficheMAIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAnagraficheMAIN.Location = New System.Drawing.Point(0, 0)
        Me.pnlAnagraficheMAIN.MaximumSize = New System.Drawing.Size(1018, 288)
        Me.pnlAnagraficheMAIN.MinimumSize = New System.Drawing.Size(1018, 59)
        Me.pnlAnagraficheMAIN.Name = "pnlAnagraficheMAIN"
        Me.pnlAnagraficheMAIN.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlAnagraficheMAIN.Size = New System.Drawing.Size(1018, 59)
        Me.pnlAnagraficheMAIN.TabIndex = 0
        '
        'pnlMittenteDestinatario
        '
        Me.pnlMittenteDestinatario.Controls.Add(Me.usrDestinatario)
        Me.pnlMittenteDestinatario.Controls.Add(Me.Label1)
        Me.pnlMittenteDestinatario.Controls.Add(Me.usrMittente)
        Me.pnlMittenteDestinatario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMittenteDestinatario.Location = New System.Drawing.Point(146, 3)
        Me.pnlMittenteDestinatario.MaximumSize = New System.Drawing.Size(865, 281)
        Me.pnlMittenteDestinatario.Name = "pnlMittenteDestinatario"
        Me.pnlMittenteDestinatario.Size = New System.Drawing.Size(865, 49)
        Me.pnlMittenteDestinatario.TabIndex = 4
        '
        'usrDestinatario
        '
        Me.usrDestinatario.Anagrafica = Nothing
        Me.usrDestinatario.BackColor = System.Drawing.Color.Black
        Me.usrDestinatario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrDestinatario.DescrizioneAnagrafica = "Destinazione Merce"
        Me.usrDestinatario.Dock = System.Windows.Forms.DockStyle.Left
        Me.usrDestinatario.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrDestinatario.Location = New System.Drawing.Point(453, 0)
        Me.usrDestinatario.MaximumSize = New System.Drawing.Size(408, 282)
        Me.usrDestinatario.MinimumSize = New System.Drawing.Size(408, 282)
        Me.usrDestinatario.Name = "usrDestinatario"
        Me.usrDestinatario.Size = New System.Drawing.Size(408, 282)
        Me.usrDestinatario.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(408, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 49)
        Me.Label1.TabIndex = 1
        '
        'usrMittente
        '
        Me.usrMittente.Anagrafica = Nothing
        Me.usrMittente.BackColor = System.Drawing.Color.Black
        Me.usrMittente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrMittente.DescrizioneAnagrafica = "Mittente/Fornitore"
        Me.usrMittente.Dock = System.Windows.Forms.DockStyle.Left
        Me.usrMittente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrMittente.Location = New System.Drawing.Point(0, 0)
        Me.usrMittente.MaximumSize = New System.Drawing.Size(408, 282)
        Me.usrMittente.MinimumSize = New System.Drawing.Size(408, 282)
        Me.usrMittente.Name = "usrMittente"
        Me.usrMittente.Size = New System.Drawing.Size(408, 282)
        Me.usrMittente.TabIndex = 0
        '
        'pnlAnagraficheLEFT
        '
        Me.pnlAnagraficheLEFT.Controls.Add(Me.btnAnagrafica)
        Me.pnlAnagraficheLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAnagraficheLEFT.Location = New System.Drawing.Point(3, 3)
        Me.pnlAnagraficheLEFT.Name = "pnlAnagraficheLEFT"
        Me.pnlAnagraficheLEFT.Size = New System.Drawing.Size(143, 49)
        Me.pnlAnagraficheLEFT.TabIndex = 3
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
        Me.btnAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnAnagrafica.Debug = False
        Me.btnAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnAnagrafica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAnagrafica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAnagrafica.HotWhenPressed = True
        Me.btnAnagrafica.LastPressed = False
        Me.btnAnagrafica.Location = New System.Drawing.Point(0, 0)
        Me.btnAnagrafica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnagrafica.Name = "btnAnagrafica"
        Me.btnAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnagrafica.Size = New System.Drawing.Size(143, 49)
        Me.btnAnagrafica.TabIndex = 0
        Me.btnAnagrafica.Text = "Anagrafiche"
        Me.btnAnagrafica.TranslateObject = False
        Me.btnAnagrafica.UseCompatibleTextRendering = True
        Me.btnAnagrafica.UseVisualStyleBackColor = True
        Me.btnAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'btnImportArticoliMittente
        '
        Me.btnImportArticoliMittente.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnImportArticoliMittente.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnImportArticoliMittente.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnImportArticoliMittente.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnImportArticoliMittente.BorderColor = System.Drawing.Color.DimGray
        Me.btnImportArticoliMittente.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnImportArticoliMittente.BorderRoundRect = 10.0!
        Me.btnImportArticoliMittente.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnImportArticoliMittente.Debug = False
        Me.btnImportArticoliMittente.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImportArticoliMittente.ForeColor = System.Drawing.Color.White
        Me.btnImportArticoliMittente.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImportArticoliMittente.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImportArticoliMittente.HotWhenPressed = True
        Me.btnImportArticoliMittente.LastPressed = False
        Me.btnImportArticoliMittente.Location = New System.Drawing.Point(256, 3)
        Me.btnImportArticoliMittente.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMittente.Name = "btnImportArticoliMittente"
        Me.btnImportArticoliMittente.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMittente.Size = New System.Drawing.Size(89, 61)
        Me.btnImportArticoliMittente.TabIndex = 6
        Me.btnImportArticoliMittente.Text = "Inserisci" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Articoli" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mittente"
        Me.btnImportArticoliMittente.TranslateObject = False
        Me.btnImportArticoliMittente.UseCompatibleTextRendering = True
        Me.btnImportArticoliMittente.UseVisualStyleBackColor = True
        Me.btnImportArticoliMittente.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'chkArticoliMittente
        '
        Me.chkArticoliMittente.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkArticoliMittente.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkArticoliMittente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArticoliMittente.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkArticoliMittente.Location = New System.Drawing.Point(160, 3)
        Me.chkArticoliMittente.Name = "chkArticoliMittente"
        Me.chkArticoliMittente.Size = New System.Drawing.Size(96, 61)
        Me.chkArticoliMittente.TabIndex = 5
        Me.chkArticoliMittente.Text = "Visualizza solo articoli del mittente"
        Me.chkArticoliMittente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkArticoliMittente.TranslateObject = False
        Me.chkArticoliMittente.UseVisualStyleBackColor = True
        '
        'pnlBOTTOM
        '
        Me.pnlBOTTOM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBOTTOM.Controls.Add(Me.pnlTotali)
        Me.pnlBOTTOM.Controls.Add(Me.pnlBOTTOM_LEFT)
        Me.pnlBOTTOM.Controls.Add(Me.pnlMenu)
        Me.pnlBOTTOM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBOTTOM.Location = New System.Drawing.Point(0, 622)
        Me.pnlBOTTOM.MaximumSize = New System.Drawing.Size(100018, 140)
        Me.pnlBOTTOM.MinimumSize = New System.Drawing.Size(0, 73)
        Me.pnlBOTTOM.Name = "pnlBOTTOM"
        Me.pnlBOTTOM.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlBOTTOM.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlBOTTOM.Size = New System.Drawing.Size(1018, 140)
        Me.pnlBOTTOM.TabIndex = 4
        '
        'pnlTotali
        '
        Me.pnlTotali.Controls.Add(Me.dgvTotali)
        Me.pnlTotali.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotali.Location = New System.Drawing.Point(146, 3)
        Me.pnlTotali.Name = "pnlTotali"
        Me.pnlTotali.Size = New System.Drawing.Size(865, 63)
        Me.pnlTotali.TabIndex = 9
        '
        'dgvTotali
        '
        Me.dgvTotali.AllowUserToAddRows = False
        Me.dgvTotali.AllowUserToDeleteRows = False
        Me.dgvTotali.AllowUserToResizeColumns = False
        Me.dgvTotali.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.dgvTotali.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTotali.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvTotali.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTotali.Dock = System.Windows.Forms.DockStyle.Right
        Me.dgvTotali.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvTotali.GridColor = System.Drawing.Color.DimGray
        Me.dgvTotali.Location = New System.Drawing.Point(311, 0)
        Me.dgvTotali.MultiSelect = False
        Me.dgvTotali.Name = "dgvTotali"
        Me.dgvTotali.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dgvTotali.RowHeadersVisible = False
        Me.dgvTotali.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvTotali.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTotali.Size = New System.Drawing.Size(554, 63)
        Me.dgvTotali.TabIndex = 0
        '
        'pnlBOTTOM_LEFT
        '
        Me.pnlBOTTOM_LEFT.Controls.Add(Me.btnTOTALI)
        Me.pnlBOTTOM_LEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBOTTOM_LEFT.Location = New System.Drawing.Point(3, 3)
        Me.pnlBOTTOM_LEFT.Name = "pnlBOTTOM_LEFT"
        Me.pnlBOTTOM_LEFT.Size = New System.Drawing.Size(143, 63)
        Me.pnlBOTTOM_LEFT.TabIndex = 8
        '
        'btnTOTALI
        '
        Me.btnTOTALI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTOTALI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTOTALI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTOTALI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTOTALI.BorderColor = System.Drawing.Color.DimGray
        Me.btnTOTALI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTOTALI.BorderRoundRect = 10.0!
        Me.btnTOTALI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnTOTALI.Debug = False
        Me.btnTOTALI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTOTALI.ForeColor = System.Drawing.Color.White
        Me.btnTOTALI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTOTALI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTOTALI.HotWhenPressed = True
        Me.btnTOTALI.LastPressed = False
        Me.btnTOTALI.Location = New System.Drawing.Point(0, 0)
        Me.btnTOTALI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTOTALI.Name = "btnTOTALI"
        Me.btnTOTALI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTOTALI.Size = New System.Drawing.Size(143, 63)
        Me.btnTOTALI.TabIndex = 0
        Me.btnTOTALI.Text = "Totali"
        Me.btnTOTALI.TranslateObject = False
        Me.btnTOTALI.UseCompatibleTextRendering = True
        Me.btnTOTALI.UseVisualStyleBackColor = True
        Me.btnTOTALI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnDelALL)
        Me.pnlMenu.Controls.Add(Me.btnDelRIGA)
        Me.pnlMenu.Controls.Add(Me.btnImport)
        Me.pnlMenu.Controls.Add(Me.btnImportArticoliMagazzino)
        Me.pnlMenu.Controls.Add(Me.btnImportArticoliMittente)
        Me.pnlMenu.Controls.Add(Me.btnOK)
        Me.pnlMenu.Controls.Add(Me.chkArticoliMittente)
        Me.pnlMenu.Controls.Add(Me.Panel1)
        Me.pnlMenu.Controls.Add(Me.btnABORT)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMenu.Location = New System.Drawing.Point(3, 66)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenu.Size = New System.Drawing.Size(1008, 67)
        Me.pnlMenu.TabIndex = 0
        '
        'btnDelALL
        '
        Me.btnDelALL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelALL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelALL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelALL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelALL.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelALL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelALL.BorderRoundRect = 10.0!
        Me.btnDelALL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnDelALL.Debug = False
        Me.btnDelALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelALL.Enabled = False
        Me.btnDelALL.ForeColor = System.Drawing.Color.White
        Me.btnDelALL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelALL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelALL.HotWhenPressed = True
        Me.btnDelALL.LastPressed = False
        Me.btnDelALL.Location = New System.Drawing.Point(624, 3)
        Me.btnDelALL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelALL.Name = "btnDelALL"
        Me.btnDelALL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelALL.Size = New System.Drawing.Size(93, 61)
        Me.btnDelALL.TabIndex = 10
        Me.btnDelALL.Text = "Elimina Tutto"
        Me.btnDelALL.TranslateObject = False
        Me.btnDelALL.UseCompatibleTextRendering = True
        Me.btnDelALL.UseVisualStyleBackColor = True
        Me.btnDelALL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'btnDelRIGA
        '
        Me.btnDelRIGA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelRIGA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelRIGA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelRIGA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelRIGA.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelRIGA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelRIGA.BorderRoundRect = 10.0!
        Me.btnDelRIGA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnDelRIGA.Debug = False
        Me.btnDelRIGA.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelRIGA.Enabled = False
        Me.btnDelRIGA.ForeColor = System.Drawing.Color.White
        Me.btnDelRIGA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelRIGA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelRIGA.HotWhenPressed = True
        Me.btnDelRIGA.LastPressed = False
        Me.btnDelRIGA.Location = New System.Drawing.Point(531, 3)
        Me.btnDelRIGA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelRIGA.Name = "btnDelRIGA"
        Me.btnDelRIGA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelRIGA.Size = New System.Drawing.Size(93, 61)
        Me.btnDelRIGA.TabIndex = 9
        Me.btnDelRIGA.Text = "Elimina Riga"
        Me.btnDelRIGA.TranslateObject = False
        Me.btnDelRIGA.UseCompatibleTextRendering = True
        Me.btnDelRIGA.UseVisualStyleBackColor = True
        Me.btnDelRIGA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'btnImport
        '
        Me.btnImport.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnImport.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnImport.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnImport.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnImport.BorderColor = System.Drawing.Color.DimGray
        Me.btnImport.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnImport.BorderRoundRect = 10.0!
        Me.btnImport.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnImport.Debug = False
        Me.btnImport.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImport.ForeColor = System.Drawing.Color.White
        Me.btnImport.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImport.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImport.HotWhenPressed = True
        Me.btnImport.LastPressed = False
        Me.btnImport.Location = New System.Drawing.Point(438, 3)
        Me.btnImport.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImport.Name = "btnImport"
        Me.btnImport.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImport.Size = New System.Drawing.Size(93, 61)
        Me.btnImport.TabIndex = 11
        Me.btnImport.Text = "Inserisci" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   da..."
        Me.btnImport.TranslateObject = False
        Me.btnImport.UseCompatibleTextRendering = True
        Me.btnImport.UseVisualStyleBackColor = True
        Me.btnImport.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'btnImportArticoliMagazzino
        '
        Me.btnImportArticoliMagazzino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnImportArticoliMagazzino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnImportArticoliMagazzino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnImportArticoliMagazzino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnImportArticoliMagazzino.BorderColor = System.Drawing.Color.DimGray
        Me.btnImportArticoliMagazzino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnImportArticoliMagazzino.BorderRoundRect = 10.0!
        Me.btnImportArticoliMagazzino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnImportArticoliMagazzino.Debug = False
        Me.btnImportArticoliMagazzino.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImportArticoliMagazzino.ForeColor = System.Drawing.Color.White
        Me.btnImportArticoliMagazzino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImportArticoliMagazzino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImportArticoliMagazzino.HotWhenPressed = True
        Me.btnImportArticoliMagazzino.LastPressed = False
        Me.btnImportArticoliMagazzino.Location = New System.Drawing.Point(345, 3)
        Me.btnImportArticoliMagazzino.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMagazzino.Name = "btnImportArticoliMagazzino"
        Me.btnImportArticoliMagazzino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMagazzino.Size = New System.Drawing.Size(93, 61)
        Me.btnImportArticoliMagazzino.TabIndex = 7
        Me.btnImportArticoliMagazzino.Text = " Inserisci" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  Articoli" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Magazzino"
        Me.btnImportArticoliMagazzino.TranslateObject = False
        Me.btnImportArticoliMagazzino.UseCompatibleTextRendering = True
        Me.btnImportArticoliMagazzino.UseVisualStyleBackColor = True
        Me.btnImportArticoliMagazzino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(865, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(140, 61)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(143, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(17, 61)
        Me.Panel1.TabIndex = 8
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
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnABORT.Debug = False
        Me.btnABORT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnABORT.ForeColor = System.Drawing.Color.White
        Me.btnABORT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT.HotWhenPressed = True
        Me.btnABORT.Image = CType(resources.GetObject("btnABORT.Image"), System.Drawing.Image)
        Me.btnABORT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnABORT.LastPressed = False
        Me.btnABORT.Location = New System.Drawing.Point(3, 3)
        Me.btnABORT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(140, 61)
        Me.btnABORT.TabIndex = 0
        Me.btnABORT.Text = "Abbandona"
        Me.btnABORT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Linear
        '
        'pnlBODY
        '
        Me.pnlBODY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBODY.Controls.Add(Me.pnlSearchArticolo)
        Me.pnlBODY.Controls.Add(Me.btnArticolo)
        Me.pnlBODY.Controls.Add(Me.txtQta)
        Me.pnlBODY.Controls.Add(Me.txtPrezzo)
        Me.pnlBODY.Controls.Add(Me.cmbUDM)
        Me.pnlBODY.Controls.Add(Me.cmbARTICOLO)
        Me.pnlBODY.Controls.Add(Me.dgvROWS)
        Me.pnlBODY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBODY.Location = New System.Drawing.Point(0, 132)
        Me.pnlBODY.Name = "pnlBODY"
        Me.pnlBODY.Size = New System.Drawing.Size(1018, 490)
        Me.pnlBODY.TabIndex = 5
        '
        'pnlSearchArticolo
        '
        Me.pnlSearchArticolo.BackColor = System.Drawing.Color.Black
        Me.pnlSearchArticolo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSearchArticolo.Controls.Add(Me.dgvSearch)
        Me.pnlSearchArticolo.Controls.Add(Me.pnlTextSearch)
        Me.pnlSearchArticolo.Location = New System.Drawing.Point(42, 107)
        Me.pnlSearchArticolo.Name = "pnlSearchArticolo"
        Me.pnlSearchArticolo.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSearchArticolo.Size = New System.Drawing.Size(387, 352)
        Me.pnlSearchArticolo.TabIndex = 15
        '
        'dgvSearch
        '
        Me.dgvSearch.AllowUserToAddRows = False
        Me.dgvSearch.AllowUserToDeleteRows = False
        Me.dgvSearch.AllowUserToResizeColumns = False
        Me.dgvSearch.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvSearch.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSearch.Location = New System.Drawing.Point(2, 37)
        Me.dgvSearch.MultiSelect = False
        Me.dgvSearch.Name = "dgvSearch"
        Me.dgvSearch.ReadOnly = True
        Me.dgvSearch.RowHeadersVisible = False
        Me.dgvSearch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSearch.Size = New System.Drawing.Size(379, 309)
        Me.dgvSearch.TabIndex = 2
        '
        'pnlTextSearch
        '
        Me.pnlTextSearch.BackColor = System.Drawing.Color.DimGray
        Me.pnlTextSearch.Controls.Add(Me.UsrTxtSearch)
        Me.pnlTextSearch.Controls.Add(Me.btnCloseSearch)
        Me.pnlTextSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTextSearch.Location = New System.Drawing.Point(2, 2)
        Me.pnlTextSearch.Name = "pnlTextSearch"
        Me.pnlTextSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTextSearch.Size = New System.Drawing.Size(379, 35)
        Me.pnlTextSearch.TabIndex = 1
        '
        'UsrTxtSearch
        '
        Me.UsrTxtSearch.BackColor = System.Drawing.Color.Transparent
        Me.UsrTxtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrTxtSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTxtSearch.Location = New System.Drawing.Point(3, 3)
        Me.UsrTxtSearch.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.UsrTxtSearch.MinimumSize = New System.Drawing.Size(50, 28)
        Me.UsrTxtSearch.Name = "UsrTxtSearch"
        Me.UsrTxtSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.UsrTxtSearch.SearchDescription = "Ricerca..."
        Me.UsrTxtSearch.SearchValue = ""
        Me.UsrTxtSearch.Size = New System.Drawing.Size(341, 28)
        Me.UsrTxtSearch.TabIndex = 0
        '
        'btnCloseSearch
        '
        Me.btnCloseSearch.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCloseSearch.Image = CType(resources.GetObject("btnCloseSearch.Image"), System.Drawing.Image)
        Me.btnCloseSearch.Location = New System.Drawing.Point(344, 3)
        Me.btnCloseSearch.Name = "btnCloseSearch"
        Me.btnCloseSearch.Size = New System.Drawing.Size(32, 29)
        Me.btnCloseSearch.TabIndex = 16
        Me.btnCloseSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCloseSearch.UseVisualStyleBackColor = True
        '
        'btnArticolo
        '
        Me.btnArticolo.Image = CType(resources.GetObject("btnArticolo.Image"), System.Drawing.Image)
        Me.btnArticolo.Location = New System.Drawing.Point(169, 77)
        Me.btnArticolo.Name = "btnArticolo"
        Me.btnArticolo.Size = New System.Drawing.Size(24, 24)
        Me.btnArticolo.TabIndex = 14
        Me.btnArticolo.UseVisualStyleBackColor = True
        Me.btnArticolo.Visible = False
        '
        'txtQta
        '
        Me.txtQta.Enabled = False
        Me.txtQta.EnterRaisesEvents = False
        Me.txtQta.Location = New System.Drawing.Point(360, 78)
        Me.txtQta.Mask = "#,##0.00"
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQta.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQta.Size = New System.Drawing.Size(120, 23)
        Me.txtQta.TabIndex = 12
        Me.txtQta.TabRaisesEvents = False
        Me.txtQta.Text = "    00"
        Me.txtQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQta.Visible = False
        '
        'txtPrezzo
        '
        Me.txtPrezzo.Enabled = False
        Me.txtPrezzo.EnterRaisesEvents = False
        Me.txtPrezzo.Location = New System.Drawing.Point(511, 78)
        Me.txtPrezzo.Mask = "#,##0.00"
        Me.txtPrezzo.Name = "txtPrezzo"
        Me.txtPrezzo.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtPrezzo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtPrezzo.Size = New System.Drawing.Size(120, 23)
        Me.txtPrezzo.TabIndex = 13
        Me.txtPrezzo.TabRaisesEvents = False
        Me.txtPrezzo.Text = "    00"
        Me.txtPrezzo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrezzo.Visible = False
        '
        'cmbUDM
        '
        Me.cmbUDM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUDM.Enabled = False
        Me.cmbUDM.FormattingEnabled = True
        Me.cmbUDM.Location = New System.Drawing.Point(233, 77)
        Me.cmbUDM.Name = "cmbUDM"
        Me.cmbUDM.Size = New System.Drawing.Size(121, 24)
        Me.cmbUDM.TabIndex = 2
        Me.cmbUDM.Visible = False
        '
        'cmbARTICOLO
        '
        Me.cmbARTICOLO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbARTICOLO.Enabled = False
        Me.cmbARTICOLO.FormattingEnabled = True
        Me.cmbARTICOLO.Location = New System.Drawing.Point(42, 77)
        Me.cmbARTICOLO.Name = "cmbARTICOLO"
        Me.cmbARTICOLO.Size = New System.Drawing.Size(121, 24)
        Me.cmbARTICOLO.TabIndex = 1
        Me.cmbARTICOLO.Visible = False
        '
        'dgvROWS
        '
        Me.dgvROWS.AllowUserToAddRows = False
        Me.dgvROWS.AllowUserToDeleteRows = False
        Me.dgvROWS.AllowUserToResizeColumns = False
        Me.dgvROWS.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.dgvROWS.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvROWS.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvROWS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvROWS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvROWS.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvROWS.Enabled = False
        Me.dgvROWS.GridColor = System.Drawing.Color.DimGray
        Me.dgvROWS.Location = New System.Drawing.Point(0, 0)
        Me.dgvROWS.MultiSelect = False
        Me.dgvROWS.Name = "dgvROWS"
        Me.dgvROWS.RowHeadersVisible = False
        Me.dgvROWS.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvROWS.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvROWS.Size = New System.Drawing.Size(1014, 486)
        Me.dgvROWS.TabIndex = 0
        '
        'frmDocMagazzino
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(1018, 762)
        Me.Controls.Add(Me.pnlBODY)
        Me.Controls.Add(Me.pnlIntestazione)
        Me.Controls.Add(Me.pnlBOTTOM)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDocMagazzino"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Documento di magazzino"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlBOTTOM, 0)
        Me.Controls.SetChildIndex(Me.pnlIntestazione, 0)
        Me.Controls.SetChildIndex(Me.pnlBODY, 0)
        Me.pnlIntestazione.ResumeLayout(False)
        Me.pnlHeaderDocumentoMAIN.ResumeLayout(False)
        Me.pnlHeaderDocumentoRIF.ResumeLayout(False)
        Me.pnlHeaderDocumentoRIF.PerformLayout()
        Me.pnlHeaderDocumentoLEFT.ResumeLayout(False)
        Me.pnlAnagraficheMAIN.ResumeLayout(False)
        Me.pnlMittenteDestinatario.ResumeLayout(False)
        Me.pnlAnagraficheLEFT.ResumeLayout(False)
        Me.pnlBOTTOM.ResumeLayout(False)
        Me.pnlTotali.ResumeLayout(False)
        CType(Me.dgvTotali, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBOTTOM_LEFT.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlBODY.ResumeLayout(False)
        Me.pnlBODY.PerformLayout()
        Me.pnlSearchArticolo.ResumeLayout(False)
        CType(Me.dgvSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTextSearch.ResumeLayout(False)
        CType(Me.dgvROWS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
