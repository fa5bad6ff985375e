Partial Class fmEditAnagrafica
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmEditAnagrafica))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlProperties = New System.Windows.Forms.Panel()
        Me.GridModello = New ClassiInterfaccia.clsGrid()
        Me.grpInfo = New System.Windows.Forms.GroupBox()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.txtCellulare = New System.Windows.Forms.TextBox()
        Me.lblCellulare = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.txtTelefono = New System.Windows.Forms.TextBox()
        Me.lblTelefono = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkFilialeEnabled = New ClassiInterfaccia.clsCheckBox()
        Me.cmbTastieraFiliale = New System.Windows.Forms.ComboBox()
        Me.lblTastieraFiliale = New System.Windows.Forms.Label()
        Me.chkFiliale = New ClassiInterfaccia.clsCheckBox()
        Me.txtTnsNameFiliale = New System.Windows.Forms.TextBox()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.grpLISTINO = New System.Windows.Forms.GroupBox()
        Me.cmbTipoListino = New System.Windows.Forms.ComboBox()
        Me.Label6 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.cmbIVA = New System.Windows.Forms.ComboBox()
        Me.Label8 = New ClassiInterfaccia.clsLabel()
        Me.cmbValuta = New System.Windows.Forms.ComboBox()
        Me.grpDenominazione = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbCategoria = New System.Windows.Forms.ComboBox()
        Me.chkAzienda = New ClassiInterfaccia.clsBoxCheckBox()
        Me.lblRagSoc = New System.Windows.Forms.Label()
        Me.txtRagSoc = New System.Windows.Forms.TextBox()
        Me.chkPrivato = New ClassiInterfaccia.clsBoxCheckBox()
        Me.txtCognome = New System.Windows.Forms.TextBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblCognome = New System.Windows.Forms.Label()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.grpPAG = New System.Windows.Forms.GroupBox()
        Me.cmbMODPAG = New System.Windows.Forms.ComboBox()
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel()
        Me.cmbCONDPAG = New System.Windows.Forms.ComboBox()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.grpDATI = New System.Windows.Forms.GroupBox()
        Me.cmbAnagraficaSuperiore = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpLocalita = New System.Windows.Forms.GroupBox()
        Me.chkHelpLocalita = New ClassiInterfaccia.clsCheckBox()
        Me.btnSearchIndirizzo = New ClassiInterfaccia.clsBoxButton()
        Me.dgvIndirizzo = New System.Windows.Forms.DataGridView()
        Me.dgvNazione = New System.Windows.Forms.DataGridView()
        Me.dgvLocalita = New System.Windows.Forms.DataGridView()
        Me.txtNazione = New System.Windows.Forms.TextBox()
        Me.dgvCAP = New System.Windows.Forms.DataGridView()
        Me.txtCap = New System.Windows.Forms.TextBox()
        Me.txtLocalita = New System.Windows.Forms.TextBox()
        Me.txtProvincia = New System.Windows.Forms.TextBox()
        Me.dgvPROVINCIA = New System.Windows.Forms.DataGridView()
        Me.txtIndirizzo = New System.Windows.Forms.TextBox()
        Me.lblPIazienda = New System.Windows.Forms.Label()
        Me.lblCFazienda = New System.Windows.Forms.Label()
        Me.txtCivico = New System.Windows.Forms.TextBox()
        Me.lblCivico = New System.Windows.Forms.Label()
        Me.txtCFazienda = New System.Windows.Forms.TextBox()
        Me.txtPIazienda = New System.Windows.Forms.TextBox()
        Me.lblindirizzo = New System.Windows.Forms.Label()
        Me.lblLocalita = New System.Windows.Forms.Label()
        Me.lblProvincia = New System.Windows.Forms.Label()
        Me.lblCap = New System.Windows.Forms.Label()
        Me.lblNazione = New System.Windows.Forms.Label()
        Me.btnSaveAzienda = New ClassiInterfaccia.clsBoxButton()
        Me.btnCaptureQRCode = New ClassiInterfaccia.clsBoxButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCheckAnagrafica = New ClassiInterfaccia.clsBoxButton()
        Me.pnlChecks = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.pnlProperties.SuspendLayout()
        Me.grpInfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpLISTINO.SuspendLayout()
        Me.grpDenominazione.SuspendLayout()
        Me.grpPAG.SuspendLayout()
        Me.grpDATI.SuspendLayout()
        Me.grpLocalita.SuspendLayout()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlChecks.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Controls.Add(Me.pnlProperties)
        Me.Panel1.Controls.Add(Me.grpInfo)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.btnEXIT)
        Me.Panel1.Controls.Add(Me.grpLISTINO)
        Me.Panel1.Controls.Add(Me.grpDenominazione)
        Me.Panel1.Controls.Add(Me.grpPAG)
        Me.Panel1.Controls.Add(Me.grpDATI)
        Me.Panel1.Controls.Add(Me.grpLocalita)
        Me.Panel1.Controls.Add(Me.btnSaveAzienda)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(761, 666)
        Me.Panel1.TabIndex = 0
        '
        'pnlProperties
        '
        Me.pnlProperties.BackColor = System.Drawing.Color.Gray
        Me.pnlProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProperties.Controls.Add(Me.GridModello)
        Me.pnlProperties.Location = New System.Drawing.Point(167, 577)
        Me.pnlProperties.Name = "pnlProperties"
        Me.pnlProperties.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlProperties.Size = New System.Drawing.Size(426, 86)
        Me.pnlProperties.TabIndex = 13
        Me.pnlProperties.Visible = False
        '
        'GridModello
        '
        Me.GridModello.AddMarginCells = True
        Me.GridModello.AllowDrop = True
        Me.GridModello.AutoScroll = True
        Me.GridModello.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GridModello.Config = True
        Me.GridModello.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridModello.Location = New System.Drawing.Point(2, 2)
        Me.GridModello.Name = "GridModello"
        Me.GridModello.SelectedCells = CType(resources.GetObject("GridModello.SelectedCells"), System.Collections.SortedList)
        Me.GridModello.Size = New System.Drawing.Size(418, 78)
        Me.GridModello.TabIndex = 1
        Me.GridModello.TypeObjectDrag = GetType(System.Windows.Forms.Label)
        '
        'grpInfo
        '
        Me.grpInfo.Controls.Add(Me.txtNote)
        Me.grpInfo.Controls.Add(Me.lblNote)
        Me.grpInfo.Controls.Add(Me.txtMail)
        Me.grpInfo.Controls.Add(Me.lblMail)
        Me.grpInfo.Controls.Add(Me.txtCellulare)
        Me.grpInfo.Controls.Add(Me.lblCellulare)
        Me.grpInfo.Controls.Add(Me.txtFax)
        Me.grpInfo.Controls.Add(Me.lblFax)
        Me.grpInfo.Controls.Add(Me.txtTelefono)
        Me.grpInfo.Controls.Add(Me.lblTelefono)
        Me.grpInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpInfo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpInfo.Location = New System.Drawing.Point(12, 250)
        Me.grpInfo.Name = "grpInfo"
        Me.grpInfo.Size = New System.Drawing.Size(737, 125)
        Me.grpInfo.TabIndex = 2
        Me.grpInfo.TabStop = False
        Me.grpInfo.Text = "Riferimenti"
        '
        'txtNote
        '
        Me.txtNote.CausesValidation = False
        Me.txtNote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNote.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.Location = New System.Drawing.Point(81, 86)
        Me.txtNote.MaxLength = 100
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(646, 26)
        Me.txtNote.TabIndex = 9
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNote.Location = New System.Drawing.Point(7, 92)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(38, 16)
        Me.lblNote.TabIndex = 8
        Me.lblNote.Text = "Note"
        '
        'txtMail
        '
        Me.txtMail.CausesValidation = False
        Me.txtMail.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMail.Location = New System.Drawing.Point(451, 22)
        Me.txtMail.MaxLength = 100
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(276, 26)
        Me.txtMail.TabIndex = 6
        '
        'lblMail
        '
        Me.lblMail.AutoSize = True
        Me.lblMail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMail.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMail.Location = New System.Drawing.Point(350, 28)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(90, 16)
        Me.lblMail.TabIndex = 4
        Me.lblMail.Text = "indirizzo Mail"
        '
        'txtCellulare
        '
        Me.txtCellulare.CausesValidation = False
        Me.txtCellulare.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCellulare.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCellulare.Location = New System.Drawing.Point(451, 54)
        Me.txtCellulare.MaxLength = 100
        Me.txtCellulare.Name = "txtCellulare"
        Me.txtCellulare.Size = New System.Drawing.Size(276, 26)
        Me.txtCellulare.TabIndex = 7
        '
        'lblCellulare
        '
        Me.lblCellulare.AutoSize = True
        Me.lblCellulare.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCellulare.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCellulare.Location = New System.Drawing.Point(350, 60)
        Me.lblCellulare.Name = "lblCellulare"
        Me.lblCellulare.Size = New System.Drawing.Size(63, 16)
        Me.lblCellulare.TabIndex = 5
        Me.lblCellulare.Text = "Cellulare"
        '
        'txtFax
        '
        Me.txtFax.CausesValidation = False
        Me.txtFax.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFax.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.Location = New System.Drawing.Point(81, 54)
        Me.txtFax.MaxLength = 100
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(251, 26)
        Me.txtFax.TabIndex = 3
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFax.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFax.Location = New System.Drawing.Point(7, 60)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(29, 16)
        Me.lblFax.TabIndex = 2
        Me.lblFax.Text = "Fax"
        '
        'txtTelefono
        '
        Me.txtTelefono.CausesValidation = False
        Me.txtTelefono.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTelefono.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefono.Location = New System.Drawing.Point(81, 22)
        Me.txtTelefono.MaxLength = 100
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(251, 26)
        Me.txtTelefono.TabIndex = 1
        '
        'lblTelefono
        '
        Me.lblTelefono.AutoSize = True
        Me.lblTelefono.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefono.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTelefono.Location = New System.Drawing.Point(7, 28)
        Me.lblTelefono.Name = "lblTelefono"
        Me.lblTelefono.Size = New System.Drawing.Size(63, 16)
        Me.lblTelefono.TabIndex = 0
        Me.lblTelefono.Text = "Telefono"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkFilialeEnabled)
        Me.GroupBox1.Controls.Add(Me.cmbTastieraFiliale)
        Me.GroupBox1.Controls.Add(Me.lblTastieraFiliale)
        Me.GroupBox1.Controls.Add(Me.chkFiliale)
        Me.GroupBox1.Controls.Add(Me.txtTnsNameFiliale)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Location = New System.Drawing.Point(419, 502)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 69)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filiale remota"
        '
        'chkFilialeEnabled
        '
        Me.chkFilialeEnabled.AutoSize = True
        Me.chkFilialeEnabled.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFilialeEnabled.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkFilialeEnabled.Location = New System.Drawing.Point(232, 17)
        Me.chkFilialeEnabled.Name = "chkFilialeEnabled"
        Me.chkFilialeEnabled.Size = New System.Drawing.Size(82, 20)
        Me.chkFilialeEnabled.TabIndex = 4
        Me.chkFilialeEnabled.TabStop = False
        Me.chkFilialeEnabled.Text = "Abilitata"
        Me.chkFilialeEnabled.TranslateObject = False
        Me.chkFilialeEnabled.UseVisualStyleBackColor = True
        '
        'cmbTastieraFiliale
        '
        Me.cmbTastieraFiliale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTastieraFiliale.FormattingEnabled = True
        Me.cmbTastieraFiliale.Location = New System.Drawing.Point(164, 39)
        Me.cmbTastieraFiliale.Name = "cmbTastieraFiliale"
        Me.cmbTastieraFiliale.Size = New System.Drawing.Size(132, 24)
        Me.cmbTastieraFiliale.TabIndex = 3
        Me.cmbTastieraFiliale.TabStop = False
        '
        'lblTastieraFiliale
        '
        Me.lblTastieraFiliale.AutoSize = True
        Me.lblTastieraFiliale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTastieraFiliale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTastieraFiliale.Location = New System.Drawing.Point(163, 19)
        Me.lblTastieraFiliale.Name = "lblTastieraFiliale"
        Me.lblTastieraFiliale.Size = New System.Drawing.Size(61, 16)
        Me.lblTastieraFiliale.TabIndex = 2
        Me.lblTastieraFiliale.Text = "Tastiera"
        '
        'chkFiliale
        '
        Me.chkFiliale.AutoSize = True
        Me.chkFiliale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFiliale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkFiliale.Location = New System.Drawing.Point(6, 17)
        Me.chkFiliale.Name = "chkFiliale"
        Me.chkFiliale.Size = New System.Drawing.Size(147, 20)
        Me.chkFiliale.TabIndex = 0
        Me.chkFiliale.TabStop = False
        Me.chkFiliale.Text = "Nome Connessione"
        Me.chkFiliale.TranslateObject = False
        Me.chkFiliale.UseVisualStyleBackColor = False
        '
        'txtTnsNameFiliale
        '
        Me.txtTnsNameFiliale.CausesValidation = False
        Me.txtTnsNameFiliale.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTnsNameFiliale.Enabled = False
        Me.txtTnsNameFiliale.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTnsNameFiliale.Location = New System.Drawing.Point(6, 37)
        Me.txtTnsNameFiliale.MaxLength = 100
        Me.txtTnsNameFiliale.Name = "txtTnsNameFiliale"
        Me.txtTnsNameFiliale.Size = New System.Drawing.Size(152, 26)
        Me.txtTnsNameFiliale.TabIndex = 1
        Me.txtTnsNameFiliale.TabStop = False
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderDown
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(12, 577)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(137, 86)
        Me.btnEXIT.TabIndex = 8
        Me.btnEXIT.TabStop = False
        Me.btnEXIT.Text = "Abbandona"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass
        '
        'grpLISTINO
        '
        Me.grpLISTINO.Controls.Add(Me.cmbTipoListino)
        Me.grpLISTINO.Controls.Add(Me.Label6)
        Me.grpLISTINO.Controls.Add(Me.ClsLabel1)
        Me.grpLISTINO.Controls.Add(Me.cmbIVA)
        Me.grpLISTINO.Controls.Add(Me.Label8)
        Me.grpLISTINO.Controls.Add(Me.cmbValuta)
        Me.grpLISTINO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLISTINO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpLISTINO.Location = New System.Drawing.Point(12, 376)
        Me.grpLISTINO.Name = "grpLISTINO"
        Me.grpLISTINO.Size = New System.Drawing.Size(737, 56)
        Me.grpLISTINO.TabIndex = 3
        Me.grpLISTINO.TabStop = False
        Me.grpLISTINO.Text = "Listino"
        '
        'cmbTipoListino
        '
        Me.cmbTipoListino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoListino.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoListino.FormattingEnabled = True
        Me.cmbTipoListino.Location = New System.Drawing.Point(514, 20)
        Me.cmbTipoListino.Name = "cmbTipoListino"
        Me.cmbTipoListino.Size = New System.Drawing.Size(217, 22)
        Me.cmbTipoListino.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(426, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Tipo Listino"
        Me.Label6.TranslateObject = True
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(6, 24)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(43, 13)
        Me.ClsLabel1.TabIndex = 0
        Me.ClsLabel1.Text = "Valuta"
        Me.ClsLabel1.TranslateObject = True
        '
        'cmbIVA
        '
        Me.cmbIVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIVA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIVA.FormattingEnabled = True
        Me.cmbIVA.Location = New System.Drawing.Point(290, 20)
        Me.cmbIVA.Name = "cmbIVA"
        Me.cmbIVA.Size = New System.Drawing.Size(114, 22)
        Me.cmbIVA.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(207, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Aliquota IVA"
        Me.Label8.TranslateObject = True
        '
        'cmbValuta
        '
        Me.cmbValuta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValuta.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbValuta.FormattingEnabled = True
        Me.cmbValuta.Location = New System.Drawing.Point(55, 20)
        Me.cmbValuta.Name = "cmbValuta"
        Me.cmbValuta.Size = New System.Drawing.Size(120, 22)
        Me.cmbValuta.TabIndex = 1
        '
        'grpDenominazione
        '
        Me.grpDenominazione.Controls.Add(Me.pnlChecks)
        Me.grpDenominazione.Controls.Add(Me.Label2)
        Me.grpDenominazione.Controls.Add(Me.cmbCategoria)
        Me.grpDenominazione.Controls.Add(Me.chkAzienda)
        Me.grpDenominazione.Controls.Add(Me.lblRagSoc)
        Me.grpDenominazione.Controls.Add(Me.txtRagSoc)
        Me.grpDenominazione.Controls.Add(Me.chkPrivato)
        Me.grpDenominazione.Controls.Add(Me.txtCognome)
        Me.grpDenominazione.Controls.Add(Me.txtNome)
        Me.grpDenominazione.Controls.Add(Me.lblCognome)
        Me.grpDenominazione.Controls.Add(Me.lblNome)
        Me.grpDenominazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDenominazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpDenominazione.Location = New System.Drawing.Point(12, 11)
        Me.grpDenominazione.Name = "grpDenominazione"
        Me.grpDenominazione.Size = New System.Drawing.Size(337, 238)
        Me.grpDenominazione.TabIndex = 0
        Me.grpDenominazione.TabStop = False
        Me.grpDenominazione.Text = "Denominazione"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Categoria"
        '
        'cmbCategoria
        '
        Me.cmbCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategoria.FormattingEnabled = True
        Me.cmbCategoria.Location = New System.Drawing.Point(5, 38)
        Me.cmbCategoria.Name = "cmbCategoria"
        Me.cmbCategoria.Size = New System.Drawing.Size(327, 24)
        Me.cmbCategoria.TabIndex = 0
        '
        'chkAzienda
        '
        Me.chkAzienda.BorderColor = System.Drawing.Color.Silver
        Me.chkAzienda.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkAzienda.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderUp
        Me.chkAzienda.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAzienda.Checked = False
        Me.chkAzienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAzienda.Image = CType(resources.GetObject("chkAzienda.Image"), System.Drawing.Image)
        Me.chkAzienda.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkAzienda.Location = New System.Drawing.Point(5, 68)
        Me.chkAzienda.Name = "chkAzienda"
        Me.chkAzienda.Size = New System.Drawing.Size(70, 72)
        Me.chkAzienda.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkAzienda.TabIndex = 1
        Me.chkAzienda.TabStop = False
        Me.chkAzienda.Text = "AZIENDA"
        Me.chkAzienda.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkAzienda.UseVisualStyleBackColor = True
        '
        'lblRagSoc
        '
        Me.lblRagSoc.AutoSize = True
        Me.lblRagSoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRagSoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRagSoc.Location = New System.Drawing.Point(84, 81)
        Me.lblRagSoc.Name = "lblRagSoc"
        Me.lblRagSoc.Size = New System.Drawing.Size(109, 16)
        Me.lblRagSoc.TabIndex = 2
        Me.lblRagSoc.Text = "Ragione Sociale"
        '
        'txtRagSoc
        '
        Me.txtRagSoc.CausesValidation = False
        Me.txtRagSoc.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRagSoc.Location = New System.Drawing.Point(81, 100)
        Me.txtRagSoc.MaxLength = 100
        Me.txtRagSoc.Name = "txtRagSoc"
        Me.txtRagSoc.Size = New System.Drawing.Size(251, 26)
        Me.txtRagSoc.TabIndex = 3
        '
        'chkPrivato
        '
        Me.chkPrivato.BorderColor = System.Drawing.Color.Silver
        Me.chkPrivato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkPrivato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderUp
        Me.chkPrivato.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkPrivato.Checked = False
        Me.chkPrivato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivato.Image = CType(resources.GetObject("chkPrivato.Image"), System.Drawing.Image)
        Me.chkPrivato.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkPrivato.Location = New System.Drawing.Point(5, 157)
        Me.chkPrivato.Name = "chkPrivato"
        Me.chkPrivato.Size = New System.Drawing.Size(70, 72)
        Me.chkPrivato.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkPrivato.TabIndex = 4
        Me.chkPrivato.TabStop = False
        Me.chkPrivato.Text = "PRIVATO"
        Me.chkPrivato.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkPrivato.UseVisualStyleBackColor = True
        '
        'txtCognome
        '
        Me.txtCognome.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCognome.Location = New System.Drawing.Point(81, 156)
        Me.txtCognome.MaxLength = 50
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(251, 26)
        Me.txtCognome.TabIndex = 6
        '
        'txtNome
        '
        Me.txtNome.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNome.Location = New System.Drawing.Point(81, 203)
        Me.txtNome.MaxLength = 50
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(251, 26)
        Me.txtNome.TabIndex = 7
        '
        'lblCognome
        '
        Me.lblCognome.AutoSize = True
        Me.lblCognome.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCognome.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCognome.Location = New System.Drawing.Point(84, 139)
        Me.lblCognome.Name = "lblCognome"
        Me.lblCognome.Size = New System.Drawing.Size(67, 16)
        Me.lblCognome.TabIndex = 5
        Me.lblCognome.Text = "Cognome"
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNome.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNome.Location = New System.Drawing.Point(84, 185)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(43, 16)
        Me.lblNome.TabIndex = 8
        Me.lblNome.Text = "Nome"
        '
        'grpPAG
        '
        Me.grpPAG.Controls.Add(Me.cmbMODPAG)
        Me.grpPAG.Controls.Add(Me.ClsLabel3)
        Me.grpPAG.Controls.Add(Me.cmbCONDPAG)
        Me.grpPAG.Controls.Add(Me.ClsLabel2)
        Me.grpPAG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPAG.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpPAG.Location = New System.Drawing.Point(13, 433)
        Me.grpPAG.Name = "grpPAG"
        Me.grpPAG.Size = New System.Drawing.Size(736, 68)
        Me.grpPAG.TabIndex = 4
        Me.grpPAG.TabStop = False
        Me.grpPAG.Text = "Pagamenti"
        '
        'cmbMODPAG
        '
        Me.cmbMODPAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMODPAG.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMODPAG.FormattingEnabled = True
        Me.cmbMODPAG.Location = New System.Drawing.Point(381, 37)
        Me.cmbMODPAG.Name = "cmbMODPAG"
        Me.cmbMODPAG.Size = New System.Drawing.Size(350, 22)
        Me.cmbMODPAG.TabIndex = 3
        '
        'ClsLabel3
        '
        Me.ClsLabel3.AutoSize = True
        Me.ClsLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(378, 19)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel3.Size = New System.Drawing.Size(137, 13)
        Me.ClsLabel3.TabIndex = 2
        Me.ClsLabel3.Text = "Modalità di pagamento"
        Me.ClsLabel3.TranslateObject = True
        '
        'cmbCONDPAG
        '
        Me.cmbCONDPAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCONDPAG.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCONDPAG.FormattingEnabled = True
        Me.cmbCONDPAG.Location = New System.Drawing.Point(6, 37)
        Me.cmbCONDPAG.Name = "cmbCONDPAG"
        Me.cmbCONDPAG.Size = New System.Drawing.Size(350, 22)
        Me.cmbCONDPAG.TabIndex = 1
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(6, 21)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(145, 13)
        Me.ClsLabel2.TabIndex = 0
        Me.ClsLabel2.Text = "Condizioni di pagamento"
        Me.ClsLabel2.TranslateObject = True
        '
        'grpDATI
        '
        Me.grpDATI.Controls.Add(Me.cmbAnagraficaSuperiore)
        Me.grpDATI.Controls.Add(Me.Label1)
        Me.grpDATI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDATI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpDATI.Location = New System.Drawing.Point(12, 502)
        Me.grpDATI.Name = "grpDATI"
        Me.grpDATI.Size = New System.Drawing.Size(401, 69)
        Me.grpDATI.TabIndex = 5
        Me.grpDATI.TabStop = False
        Me.grpDATI.Text = "Altri dati"
        '
        'cmbAnagraficaSuperiore
        '
        Me.cmbAnagraficaSuperiore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnagraficaSuperiore.FormattingEnabled = True
        Me.cmbAnagraficaSuperiore.Location = New System.Drawing.Point(10, 37)
        Me.cmbAnagraficaSuperiore.Name = "cmbAnagraficaSuperiore"
        Me.cmbAnagraficaSuperiore.Size = New System.Drawing.Size(379, 24)
        Me.cmbAnagraficaSuperiore.TabIndex = 1
        Me.cmbAnagraficaSuperiore.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Anagrafica Superiore"
        '
        'grpLocalita
        '
        Me.grpLocalita.Controls.Add(Me.chkHelpLocalita)
        Me.grpLocalita.Controls.Add(Me.btnSearchIndirizzo)
        Me.grpLocalita.Controls.Add(Me.dgvIndirizzo)
        Me.grpLocalita.Controls.Add(Me.dgvNazione)
        Me.grpLocalita.Controls.Add(Me.dgvLocalita)
        Me.grpLocalita.Controls.Add(Me.txtNazione)
        Me.grpLocalita.Controls.Add(Me.dgvCAP)
        Me.grpLocalita.Controls.Add(Me.txtCap)
        Me.grpLocalita.Controls.Add(Me.txtLocalita)
        Me.grpLocalita.Controls.Add(Me.txtProvincia)
        Me.grpLocalita.Controls.Add(Me.dgvPROVINCIA)
        Me.grpLocalita.Controls.Add(Me.txtIndirizzo)
        Me.grpLocalita.Controls.Add(Me.lblPIazienda)
        Me.grpLocalita.Controls.Add(Me.lblCFazienda)
        Me.grpLocalita.Controls.Add(Me.txtCivico)
        Me.grpLocalita.Controls.Add(Me.lblCivico)
        Me.grpLocalita.Controls.Add(Me.txtCFazienda)
        Me.grpLocalita.Controls.Add(Me.txtPIazienda)
        Me.grpLocalita.Controls.Add(Me.lblindirizzo)
        Me.grpLocalita.Controls.Add(Me.lblLocalita)
        Me.grpLocalita.Controls.Add(Me.lblProvincia)
        Me.grpLocalita.Controls.Add(Me.lblCap)
        Me.grpLocalita.Controls.Add(Me.lblNazione)
        Me.grpLocalita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpLocalita.Location = New System.Drawing.Point(355, 11)
        Me.grpLocalita.Name = "grpLocalita"
        Me.grpLocalita.Size = New System.Drawing.Size(394, 238)
        Me.grpLocalita.TabIndex = 1
        Me.grpLocalita.TabStop = False
        Me.grpLocalita.Text = "Dati anagrafici"
        '
        'chkHelpLocalita
        '
        Me.chkHelpLocalita.AutoSize = True
        Me.chkHelpLocalita.Location = New System.Drawing.Point(221, 77)
        Me.chkHelpLocalita.Name = "chkHelpLocalita"
        Me.chkHelpLocalita.Size = New System.Drawing.Size(167, 20)
        Me.chkHelpLocalita.TabIndex = 11
        Me.chkHelpLocalita.TabStop = False
        Me.chkHelpLocalita.Text = "Abilita ricerca località"
        Me.chkHelpLocalita.TranslateObject = False
        Me.chkHelpLocalita.UseVisualStyleBackColor = True
        '
        'btnSearchIndirizzo
        '
        Me.btnSearchIndirizzo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSearchIndirizzo.BorderColor = System.Drawing.Color.DimGray
        Me.btnSearchIndirizzo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSearchIndirizzo.BorderRoundRect = 10.0!
        Me.btnSearchIndirizzo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderDown
        Me.btnSearchIndirizzo.Debug = False
        Me.btnSearchIndirizzo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchIndirizzo.ForeColor = System.Drawing.Color.White
        Me.btnSearchIndirizzo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearchIndirizzo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearchIndirizzo.HotWhenPressed = True
        Me.btnSearchIndirizzo.Image = CType(resources.GetObject("btnSearchIndirizzo.Image"), System.Drawing.Image)
        Me.btnSearchIndirizzo.LastPressed = False
        Me.btnSearchIndirizzo.Location = New System.Drawing.Point(294, 38)
        Me.btnSearchIndirizzo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchIndirizzo.Name = "btnSearchIndirizzo"
        Me.btnSearchIndirizzo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchIndirizzo.Size = New System.Drawing.Size(23, 24)
        Me.btnSearchIndirizzo.TabIndex = 2
        Me.btnSearchIndirizzo.TabStop = False
        Me.btnSearchIndirizzo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSearchIndirizzo.TranslateObject = False
        Me.btnSearchIndirizzo.UseCompatibleTextRendering = True
        Me.btnSearchIndirizzo.UseVisualStyleBackColor = True
        Me.btnSearchIndirizzo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass
        '
        'dgvIndirizzo
        '
        Me.dgvIndirizzo.AllowUserToAddRows = False
        Me.dgvIndirizzo.AllowUserToDeleteRows = False
        Me.dgvIndirizzo.AllowUserToResizeColumns = False
        Me.dgvIndirizzo.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvIndirizzo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvIndirizzo.Location = New System.Drawing.Point(6, 61)
        Me.dgvIndirizzo.MaximumSize = New System.Drawing.Size(393, 134)
        Me.dgvIndirizzo.MultiSelect = False
        Me.dgvIndirizzo.Name = "dgvIndirizzo"
        Me.dgvIndirizzo.RowHeadersVisible = False
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvIndirizzo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndirizzo.Size = New System.Drawing.Size(10, 10)
        Me.dgvIndirizzo.TabIndex = 4
        Me.dgvIndirizzo.Visible = False
        '
        'dgvNazione
        '
        Me.dgvNazione.AllowUserToAddRows = False
        Me.dgvNazione.AllowUserToDeleteRows = False
        Me.dgvNazione.AllowUserToResizeColumns = False
        Me.dgvNazione.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvNazione.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvNazione.Location = New System.Drawing.Point(179, 156)
        Me.dgvNazione.MaximumSize = New System.Drawing.Size(241, 72)
        Me.dgvNazione.MultiSelect = False
        Me.dgvNazione.Name = "dgvNazione"
        Me.dgvNazione.RowHeadersVisible = False
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvNazione.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNazione.Size = New System.Drawing.Size(10, 10)
        Me.dgvNazione.TabIndex = 17
        Me.dgvNazione.Visible = False
        '
        'dgvLocalita
        '
        Me.dgvLocalita.AllowUserToAddRows = False
        Me.dgvLocalita.AllowUserToDeleteRows = False
        Me.dgvLocalita.AllowUserToResizeColumns = False
        Me.dgvLocalita.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvLocalita.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvLocalita.Location = New System.Drawing.Point(93, 124)
        Me.dgvLocalita.MaximumSize = New System.Drawing.Size(383, 94)
        Me.dgvLocalita.MultiSelect = False
        Me.dgvLocalita.Name = "dgvLocalita"
        Me.dgvLocalita.RowHeadersVisible = False
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvLocalita.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLocalita.Size = New System.Drawing.Size(10, 10)
        Me.dgvLocalita.TabIndex = 10
        Me.dgvLocalita.Visible = False
        '
        'txtNazione
        '
        Me.txtNazione.CausesValidation = False
        Me.txtNazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNazione.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNazione.Location = New System.Drawing.Point(95, 156)
        Me.txtNazione.MaxLength = 2
        Me.txtNazione.Name = "txtNazione"
        Me.txtNazione.Size = New System.Drawing.Size(78, 26)
        Me.txtNazione.TabIndex = 16
        '
        'dgvCAP
        '
        Me.dgvCAP.AllowUserToAddRows = False
        Me.dgvCAP.AllowUserToDeleteRows = False
        Me.dgvCAP.AllowUserToResizeColumns = False
        Me.dgvCAP.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvCAP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCAP.Location = New System.Drawing.Point(6, 123)
        Me.dgvCAP.MaximumSize = New System.Drawing.Size(125, 72)
        Me.dgvCAP.MultiSelect = False
        Me.dgvCAP.Name = "dgvCAP"
        Me.dgvCAP.RowHeadersVisible = False
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvCAP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCAP.Size = New System.Drawing.Size(10, 10)
        Me.dgvCAP.TabIndex = 7
        Me.dgvCAP.Visible = False
        '
        'txtCap
        '
        Me.txtCap.CausesValidation = False
        Me.txtCap.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCap.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCap.Location = New System.Drawing.Point(6, 100)
        Me.txtCap.MaxLength = 10
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(78, 26)
        Me.txtCap.TabIndex = 6
        '
        'txtLocalita
        '
        Me.txtLocalita.CausesValidation = False
        Me.txtLocalita.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalita.Location = New System.Drawing.Point(93, 100)
        Me.txtLocalita.MaxLength = 100
        Me.txtLocalita.Name = "txtLocalita"
        Me.txtLocalita.Size = New System.Drawing.Size(291, 26)
        Me.txtLocalita.TabIndex = 9
        '
        'txtProvincia
        '
        Me.txtProvincia.CausesValidation = False
        Me.txtProvincia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProvincia.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvincia.Location = New System.Drawing.Point(6, 157)
        Me.txtProvincia.MaxLength = 2
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Size = New System.Drawing.Size(40, 26)
        Me.txtProvincia.TabIndex = 13
        '
        'dgvPROVINCIA
        '
        Me.dgvPROVINCIA.AllowUserToAddRows = False
        Me.dgvPROVINCIA.AllowUserToDeleteRows = False
        Me.dgvPROVINCIA.AllowUserToResizeColumns = False
        Me.dgvPROVINCIA.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvPROVINCIA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvPROVINCIA.Location = New System.Drawing.Point(48, 157)
        Me.dgvPROVINCIA.MaximumSize = New System.Drawing.Size(241, 72)
        Me.dgvPROVINCIA.MultiSelect = False
        Me.dgvPROVINCIA.Name = "dgvPROVINCIA"
        Me.dgvPROVINCIA.RowHeadersVisible = False
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPROVINCIA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPROVINCIA.Size = New System.Drawing.Size(10, 10)
        Me.dgvPROVINCIA.TabIndex = 14
        Me.dgvPROVINCIA.Visible = False
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.CausesValidation = False
        Me.txtIndirizzo.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzo.Location = New System.Drawing.Point(6, 37)
        Me.txtIndirizzo.MaxLength = 100
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.txtIndirizzo.Size = New System.Drawing.Size(288, 26)
        Me.txtIndirizzo.TabIndex = 1
        '
        'lblPIazienda
        '
        Me.lblPIazienda.AutoSize = True
        Me.lblPIazienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPIazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPIazienda.Location = New System.Drawing.Point(6, 185)
        Me.lblPIazienda.Name = "lblPIazienda"
        Me.lblPIazienda.Size = New System.Drawing.Size(81, 16)
        Me.lblPIazienda.TabIndex = 18
        Me.lblPIazienda.Text = "Partita IVA"
        '
        'lblCFazienda
        '
        Me.lblCFazienda.AutoSize = True
        Me.lblCFazienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCFazienda.Location = New System.Drawing.Point(198, 185)
        Me.lblCFazienda.Name = "lblCFazienda"
        Me.lblCFazienda.Size = New System.Drawing.Size(96, 16)
        Me.lblCFazienda.TabIndex = 20
        Me.lblCFazienda.Text = "Codice Fiscale"
        '
        'txtCivico
        '
        Me.txtCivico.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCivico.Location = New System.Drawing.Point(326, 36)
        Me.txtCivico.MaxLength = 20
        Me.txtCivico.Name = "txtCivico"
        Me.txtCivico.Size = New System.Drawing.Size(58, 26)
        Me.txtCivico.TabIndex = 3
        '
        'lblCivico
        '
        Me.lblCivico.AutoSize = True
        Me.lblCivico.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCivico.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCivico.Location = New System.Drawing.Point(327, 19)
        Me.lblCivico.Name = "lblCivico"
        Me.lblCivico.Size = New System.Drawing.Size(45, 16)
        Me.lblCivico.TabIndex = 2
        Me.lblCivico.Text = "Civico"
        '
        'txtCFazienda
        '
        Me.txtCFazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCFazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFazienda.Location = New System.Drawing.Point(201, 203)
        Me.txtCFazienda.MaxLength = 16
        Me.txtCFazienda.Name = "txtCFazienda"
        Me.txtCFazienda.Size = New System.Drawing.Size(183, 26)
        Me.txtCFazienda.TabIndex = 21
        '
        'txtPIazienda
        '
        Me.txtPIazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPIazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIazienda.Location = New System.Drawing.Point(6, 203)
        Me.txtPIazienda.MaxLength = 15
        Me.txtPIazienda.Name = "txtPIazienda"
        Me.txtPIazienda.Size = New System.Drawing.Size(173, 26)
        Me.txtPIazienda.TabIndex = 19
        '
        'lblindirizzo
        '
        Me.lblindirizzo.AutoSize = True
        Me.lblindirizzo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblindirizzo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblindirizzo.Location = New System.Drawing.Point(6, 19)
        Me.lblindirizzo.Name = "lblindirizzo"
        Me.lblindirizzo.Size = New System.Drawing.Size(63, 16)
        Me.lblindirizzo.TabIndex = 0
        Me.lblindirizzo.Text = "Indirizzo"
        '
        'lblLocalita
        '
        Me.lblLocalita.AutoSize = True
        Me.lblLocalita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLocalita.Location = New System.Drawing.Point(90, 81)
        Me.lblLocalita.Name = "lblLocalita"
        Me.lblLocalita.Size = New System.Drawing.Size(58, 16)
        Me.lblLocalita.TabIndex = 8
        Me.lblLocalita.Text = "Località"
        '
        'lblProvincia
        '
        Me.lblProvincia.AutoSize = True
        Me.lblProvincia.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvincia.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProvincia.Location = New System.Drawing.Point(6, 140)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.Size = New System.Drawing.Size(67, 16)
        Me.lblProvincia.TabIndex = 12
        Me.lblProvincia.Text = "Provincia"
        '
        'lblCap
        '
        Me.lblCap.AutoSize = True
        Me.lblCap.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCap.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCap.Location = New System.Drawing.Point(7, 81)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(34, 16)
        Me.lblCap.TabIndex = 5
        Me.lblCap.Text = "CAP"
        '
        'lblNazione
        '
        Me.lblNazione.AutoSize = True
        Me.lblNazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNazione.Location = New System.Drawing.Point(92, 139)
        Me.lblNazione.Name = "lblNazione"
        Me.lblNazione.Size = New System.Drawing.Size(58, 16)
        Me.lblNazione.TabIndex = 15
        Me.lblNazione.Text = "Nazione"
        '
        'btnSaveAzienda
        '
        Me.btnSaveAzienda.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveAzienda.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveAzienda.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveAzienda.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveAzienda.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveAzienda.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveAzienda.BorderRoundRect = 10.0!
        Me.btnSaveAzienda.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderDown
        Me.btnSaveAzienda.Debug = False
        Me.btnSaveAzienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAzienda.ForeColor = System.Drawing.Color.White
        Me.btnSaveAzienda.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveAzienda.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveAzienda.HotWhenPressed = True
        Me.btnSaveAzienda.Image = CType(resources.GetObject("btnSaveAzienda.Image"), System.Drawing.Image)
        Me.btnSaveAzienda.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveAzienda.LastPressed = False
        Me.btnSaveAzienda.Location = New System.Drawing.Point(612, 577)
        Me.btnSaveAzienda.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveAzienda.Name = "btnSaveAzienda"
        Me.btnSaveAzienda.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveAzienda.Size = New System.Drawing.Size(137, 86)
        Me.btnSaveAzienda.TabIndex = 7
        Me.btnSaveAzienda.Text = "Salva"
        Me.btnSaveAzienda.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveAzienda.TranslateObject = False
        Me.btnSaveAzienda.UseCompatibleTextRendering = True
        Me.btnSaveAzienda.UseVisualStyleBackColor = True
        Me.btnSaveAzienda.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass
        '
        'btnCaptureQRCode
        '
        Me.btnCaptureQRCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCaptureQRCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCaptureQRCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCaptureQRCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCaptureQRCode.BorderColor = System.Drawing.Color.Black
        Me.btnCaptureQRCode.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCaptureQRCode.BorderRoundRect = 10.0!
        Me.btnCaptureQRCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderUp
        Me.btnCaptureQRCode.Debug = False
        Me.btnCaptureQRCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCaptureQRCode.Enabled = False
        Me.btnCaptureQRCode.ForeColor = System.Drawing.Color.White
        Me.btnCaptureQRCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCaptureQRCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCaptureQRCode.HotWhenPressed = True
        Me.btnCaptureQRCode.ImageIndex = 0
        Me.btnCaptureQRCode.ImageList = Me.ImageList1
        Me.btnCaptureQRCode.LastPressed = False
        Me.btnCaptureQRCode.Location = New System.Drawing.Point(0, 0)
        Me.btnCaptureQRCode.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureQRCode.Name = "btnCaptureQRCode"
        Me.btnCaptureQRCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureQRCode.Size = New System.Drawing.Size(32, 33)
        Me.btnCaptureQRCode.TabIndex = 9
        Me.btnCaptureQRCode.TranslateObject = False
        Me.btnCaptureQRCode.UseCompatibleTextRendering = True
        Me.btnCaptureQRCode.UseVisualStyleBackColor = True
        Me.btnCaptureQRCode.Visible = False
        Me.btnCaptureQRCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "www.meldelin.it.png")
        Me.ImageList1.Images.SetKeyName(1, "zoom_48.png")
        '
        'btnCheckAnagrafica
        '
        Me.btnCheckAnagrafica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckAnagrafica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckAnagrafica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckAnagrafica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckAnagrafica.BorderColor = System.Drawing.Color.Black
        Me.btnCheckAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckAnagrafica.BorderRoundRect = 10.0!
        Me.btnCheckAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderUp
        Me.btnCheckAnagrafica.Debug = False
        Me.btnCheckAnagrafica.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCheckAnagrafica.Enabled = False
        Me.btnCheckAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnCheckAnagrafica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckAnagrafica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckAnagrafica.HotWhenPressed = True
        Me.btnCheckAnagrafica.ImageIndex = 1
        Me.btnCheckAnagrafica.ImageList = Me.ImageList1
        Me.btnCheckAnagrafica.LastPressed = False
        Me.btnCheckAnagrafica.Location = New System.Drawing.Point(37, 0)
        Me.btnCheckAnagrafica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckAnagrafica.Name = "btnCheckAnagrafica"
        Me.btnCheckAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckAnagrafica.Size = New System.Drawing.Size(32, 33)
        Me.btnCheckAnagrafica.TabIndex = 10
        Me.btnCheckAnagrafica.TranslateObject = False
        Me.btnCheckAnagrafica.UseCompatibleTextRendering = True
        Me.btnCheckAnagrafica.UseVisualStyleBackColor = True
        Me.btnCheckAnagrafica.Visible = False
        Me.btnCheckAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass
        '
        'pnlChecks
        '
        Me.pnlChecks.Controls.Add(Me.btnCheckAnagrafica)
        Me.pnlChecks.Controls.Add(Me.btnCaptureQRCode)
        Me.pnlChecks.Location = New System.Drawing.Point(262, 66)
        Me.pnlChecks.Name = "pnlChecks"
        Me.pnlChecks.Size = New System.Drawing.Size(69, 33)
        Me.pnlChecks.TabIndex = 11
        '
        'fmEditAnagrafica
        '
        Me.ButtonsFormMaximizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(761, 699)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fmEditAnagrafica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Anagrafica"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.pnlProperties.ResumeLayout(False)
        Me.grpInfo.ResumeLayout(False)
        Me.grpInfo.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpLISTINO.ResumeLayout(False)
        Me.grpLISTINO.PerformLayout()
        Me.grpDenominazione.ResumeLayout(False)
        Me.grpDenominazione.PerformLayout()
        Me.grpPAG.ResumeLayout(False)
        Me.grpPAG.PerformLayout()
        Me.grpDATI.ResumeLayout(False)
        Me.grpDATI.PerformLayout()
        Me.grpLocalita.ResumeLayout(False)
        Me.grpLocalita.PerformLayout()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlChecks.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
