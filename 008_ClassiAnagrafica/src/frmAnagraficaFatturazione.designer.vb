Imports ClassiInterfaccia

Partial Public Class frmAnagraficaFatturazione
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non eseguire la modifica nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnagraficaFatturazione))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.chkPrivato = New ClassiInterfaccia.clsBoxCheckBox
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.txtCognome = New System.Windows.Forms.TextBox
        Me.lblNome = New System.Windows.Forms.Label
        Me.lblCognome = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCaptureQRCode = New ClassiInterfaccia.clsBoxButton
        Me.btnCheckPartitaIva = New ClassiInterfaccia.clsBoxButton
        Me.grpLocalita = New System.Windows.Forms.GroupBox
        Me.chkHelpLocalita = New ClassiInterfaccia.clsCheckBox
        Me.btnSearchIndirizzo = New ClassiInterfaccia.clsBoxButton
        Me.dgvIndirizzo = New System.Windows.Forms.DataGridView
        Me.dgvNazione = New System.Windows.Forms.DataGridView
        Me.dgvLocalita = New System.Windows.Forms.DataGridView
        Me.txtNazione = New System.Windows.Forms.TextBox
        Me.dgvCAP = New System.Windows.Forms.DataGridView
        Me.txtCap = New System.Windows.Forms.TextBox
        Me.txtLocalita = New System.Windows.Forms.TextBox
        Me.txtProvincia = New System.Windows.Forms.TextBox
        Me.dgvPROVINCIA = New System.Windows.Forms.DataGridView
        Me.txtIndirizzo = New System.Windows.Forms.TextBox
        Me.lblPIazienda = New System.Windows.Forms.Label
        Me.lblCFazienda = New System.Windows.Forms.Label
        Me.txtCivico = New System.Windows.Forms.TextBox
        Me.lblCivico = New System.Windows.Forms.Label
        Me.txtCFazienda = New System.Windows.Forms.TextBox
        Me.txtPIazienda = New System.Windows.Forms.TextBox
        Me.lblindirizzo = New System.Windows.Forms.Label
        Me.lblLocalita = New System.Windows.Forms.Label
        Me.lblProvincia = New System.Windows.Forms.Label
        Me.lblCap = New System.Windows.Forms.Label
        Me.lblNazione = New System.Windows.Forms.Label
        Me.chkAzienda = New ClassiInterfaccia.clsBoxCheckBox
        Me.btnSaveAzienda = New ClassiInterfaccia.clsBoxButton
        Me.txtRagSoc = New System.Windows.Forms.TextBox
        Me.lblRagSoc = New System.Windows.Forms.Label
        Me.pnlEditAnagrafica = New System.Windows.Forms.Panel
        Me.pnlEditEditor = New System.Windows.Forms.Panel
        Me.pnlExitEditor = New System.Windows.Forms.Panel
        Me.btnCloseEditor = New ClassiInterfaccia.clsBoxButton
        Me.pnlRICERCA = New System.Windows.Forms.Panel
        Me.btnCaptureQRCodeFIND = New ClassiInterfaccia.clsBoxButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtSearch = New ClassiAnagrafica.clsTxtSearchAnagraficaTextBox
        Me.btnDN = New ClassiInterfaccia.clsBoxButton
        Me.btnUP = New ClassiInterfaccia.clsBoxButton
        Me.lstAnagrafica = New System.Windows.Forms.ListView
        Me.colID = New System.Windows.Forms.ColumnHeader
        Me.colDescr = New System.Windows.Forms.ColumnHeader
        Me.colPI = New System.Windows.Forms.ColumnHeader
        Me.colCF = New System.Windows.Forms.ColumnHeader
        Me.btnNew = New ClassiInterfaccia.clsBoxButton
        Me.btnCancel = New ClassiInterfaccia.clsBoxButton
        Me.btnOKRicerca = New ClassiInterfaccia.clsBoxButton
        Me.UsrStandardKeyboard = New ClassiInterfaccia.usrStandardKeyboard
        Me.btnCheckCF = New ClassiInterfaccia.clsBoxButton
        Me.Panel1.SuspendLayout()
        Me.grpLocalita.SuspendLayout()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEditAnagrafica.SuspendLayout()
        Me.pnlEditEditor.SuspendLayout()
        Me.pnlExitEditor.SuspendLayout()
        Me.pnlRICERCA.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkPrivato
        '
        Me.chkPrivato.BorderColor = System.Drawing.Color.Silver
        Me.chkPrivato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkPrivato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.chkPrivato.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkPrivato.Checked = False
        Me.chkPrivato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivato.Image = CType(resources.GetObject("chkPrivato.Image"), System.Drawing.Image)
        Me.chkPrivato.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkPrivato.Location = New System.Drawing.Point(6, 134)
        Me.chkPrivato.Name = "chkPrivato"
        Me.chkPrivato.Size = New System.Drawing.Size(70, 109)
        Me.chkPrivato.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkPrivato.TabIndex = 2
        Me.chkPrivato.TabStop = False
        Me.chkPrivato.text = "PRIVATO"
        Me.chkPrivato.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkPrivato.UseVisualStyleBackColor = True
        '
        'txtNome
        '
        Me.txtNome.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNome.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNome.Location = New System.Drawing.Point(85, 209)
        Me.txtNome.MaxLength = 50
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(251, 26)
        Me.txtNome.TabIndex = 4
        '
        'txtCognome
        '
        Me.txtCognome.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCognome.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCognome.Location = New System.Drawing.Point(85, 161)
        Me.txtCognome.MaxLength = 50
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(251, 26)
        Me.txtCognome.TabIndex = 3
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNome.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNome.Location = New System.Drawing.Point(82, 190)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(43, 16)
        Me.lblNome.TabIndex = 2
        Me.lblNome.Text = "Nome"
        '
        'lblCognome
        '
        Me.lblCognome.AutoSize = True
        Me.lblCognome.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCognome.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCognome.Location = New System.Drawing.Point(82, 140)
        Me.lblCognome.Name = "lblCognome"
        Me.lblCognome.Size = New System.Drawing.Size(67, 16)
        Me.lblCognome.TabIndex = 0
        Me.lblCognome.Text = "Cognome"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.btnCaptureQRCode)
        Me.Panel1.Controls.Add(Me.btnCheckPartitaIva)
        Me.Panel1.Controls.Add(Me.grpLocalita)
        Me.Panel1.Controls.Add(Me.chkPrivato)
        Me.Panel1.Controls.Add(Me.chkAzienda)
        Me.Panel1.Controls.Add(Me.btnSaveAzienda)
        Me.Panel1.Controls.Add(Me.txtNome)
        Me.Panel1.Controls.Add(Me.txtRagSoc)
        Me.Panel1.Controls.Add(Me.txtCognome)
        Me.Panel1.Controls.Add(Me.lblNome)
        Me.Panel1.Controls.Add(Me.lblRagSoc)
        Me.Panel1.Controls.Add(Me.lblCognome)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(887, 251)
        Me.Panel1.TabIndex = 0
        '
        'btnCaptureQRCode
        '
        Me.btnCaptureQRCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCaptureQRCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCaptureQRCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCaptureQRCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCaptureQRCode.BorderColor = System.Drawing.Color.DimGray
        Me.btnCaptureQRCode.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCaptureQRCode.BorderRoundRect = CType(10.0!, Single)
        Me.btnCaptureQRCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.btnCaptureQRCode.Debug = False
        Me.btnCaptureQRCode.Enabled = False
        Me.btnCaptureQRCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCaptureQRCode.ForeColor = System.Drawing.Color.White
        Me.btnCaptureQRCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCaptureQRCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCaptureQRCode.HotWhenPressed = True
        Me.btnCaptureQRCode.Image = CType(resources.GetObject("btnCaptureQRCode.Image"), System.Drawing.Image)
        Me.btnCaptureQRCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCaptureQRCode.LastPressed = False
        Me.btnCaptureQRCode.Location = New System.Drawing.Point(85, 8)
        Me.btnCaptureQRCode.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureQRCode.Name = "btnCaptureQRCode"
        Me.btnCaptureQRCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureQRCode.Size = New System.Drawing.Size(251, 32)
        Me.btnCaptureQRCode.TabIndex = 8
        Me.btnCaptureQRCode.TabStop = False
        Me.btnCaptureQRCode.Text = "Importa da QRCode"
        Me.btnCaptureQRCode.TranslateObject = False
        Me.btnCaptureQRCode.UseCompatibleTextRendering = True
        Me.btnCaptureQRCode.UseVisualStyleBackColor = True
        Me.btnCaptureQRCode.Visible = False
        Me.btnCaptureQRCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnCheckPartitaIva
        '
        Me.btnCheckPartitaIva.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckPartitaIva.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckPartitaIva.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckPartitaIva.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckPartitaIva.BorderColor = System.Drawing.Color.DimGray
        Me.btnCheckPartitaIva.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckPartitaIva.BorderRoundRect = CType(10.0!, Single)
        Me.btnCheckPartitaIva.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.btnCheckPartitaIva.Debug = False
        Me.btnCheckPartitaIva.Enabled = False
        Me.btnCheckPartitaIva.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckPartitaIva.ForeColor = System.Drawing.Color.White
        Me.btnCheckPartitaIva.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckPartitaIva.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckPartitaIva.HotWhenPressed = True
        Me.btnCheckPartitaIva.Image = CType(resources.GetObject("btnCheckPartitaIva.Image"), System.Drawing.Image)
        Me.btnCheckPartitaIva.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckPartitaIva.LastPressed = False
        Me.btnCheckPartitaIva.Location = New System.Drawing.Point(85, 96)
        Me.btnCheckPartitaIva.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckPartitaIva.Name = "btnCheckPartitaIva"
        Me.btnCheckPartitaIva.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckPartitaIva.Size = New System.Drawing.Size(251, 32)
        Me.btnCheckPartitaIva.TabIndex = 7
        Me.btnCheckPartitaIva.TabStop = False
        Me.btnCheckPartitaIva.Text = "Verifica Partita IVA"
        Me.btnCheckPartitaIva.TranslateObject = False
        Me.btnCheckPartitaIva.UseCompatibleTextRendering = True
        Me.btnCheckPartitaIva.UseVisualStyleBackColor = True
        Me.btnCheckPartitaIva.Visible = False
        Me.btnCheckPartitaIva.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'grpLocalita
        '
        Me.grpLocalita.Controls.Add(Me.btnCheckCF)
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
        Me.grpLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpLocalita.Location = New System.Drawing.Point(342, 3)
        Me.grpLocalita.Name = "grpLocalita"
        Me.grpLocalita.Size = New System.Drawing.Size(440, 240)
        Me.grpLocalita.TabIndex = 5
        Me.grpLocalita.TabStop = False
        Me.grpLocalita.Text = "Dati anagrafici"
        '
        'chkHelpLocalita
        '
        Me.chkHelpLocalita.AutoSize = True
        Me.chkHelpLocalita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHelpLocalita.Location = New System.Drawing.Point(267, 74)
        Me.chkHelpLocalita.Name = "chkHelpLocalita"
        Me.chkHelpLocalita.Size = New System.Drawing.Size(167, 20)
        Me.chkHelpLocalita.TabIndex = 12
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
        Me.btnSearchIndirizzo.BorderRoundRect = CType(10.0!, Single)
        Me.btnSearchIndirizzo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnSearchIndirizzo.Debug = False
        Me.btnSearchIndirizzo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchIndirizzo.ForeColor = System.Drawing.Color.White
        Me.btnSearchIndirizzo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearchIndirizzo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearchIndirizzo.HotWhenPressed = True
        Me.btnSearchIndirizzo.Image = CType(resources.GetObject("btnSearchIndirizzo.Image"), System.Drawing.Image)
        Me.btnSearchIndirizzo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSearchIndirizzo.LastPressed = False
        Me.btnSearchIndirizzo.Location = New System.Drawing.Point(300, 19)
        Me.btnSearchIndirizzo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchIndirizzo.Name = "btnSearchIndirizzo"
        Me.btnSearchIndirizzo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchIndirizzo.Size = New System.Drawing.Size(68, 45)
        Me.btnSearchIndirizzo.TabIndex = 2
        Me.btnSearchIndirizzo.TabStop = False
        Me.btnSearchIndirizzo.Text = "Cerca" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Indiriz."
        Me.btnSearchIndirizzo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSearchIndirizzo.TranslateObject = False
        Me.btnSearchIndirizzo.UseCompatibleTextRendering = True
        Me.btnSearchIndirizzo.UseVisualStyleBackColor = True
        Me.btnSearchIndirizzo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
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
        Me.dgvIndirizzo.Location = New System.Drawing.Point(6, 57)
        Me.dgvIndirizzo.MaximumSize = New System.Drawing.Size(393, 134)
        Me.dgvIndirizzo.MultiSelect = False
        Me.dgvIndirizzo.Name = "dgvIndirizzo"
        Me.dgvIndirizzo.RowHeadersVisible = False
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvIndirizzo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndirizzo.Size = New System.Drawing.Size(16, 16)
        Me.dgvIndirizzo.TabIndex = 5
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
        Me.dgvNazione.Location = New System.Drawing.Point(190, 161)
        Me.dgvNazione.MaximumSize = New System.Drawing.Size(241, 72)
        Me.dgvNazione.MultiSelect = False
        Me.dgvNazione.Name = "dgvNazione"
        Me.dgvNazione.RowHeadersVisible = False
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvNazione.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNazione.Size = New System.Drawing.Size(18, 16)
        Me.dgvNazione.TabIndex = 18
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
        Me.dgvLocalita.Location = New System.Drawing.Point(106, 126)
        Me.dgvLocalita.MaximumSize = New System.Drawing.Size(383, 94)
        Me.dgvLocalita.MultiSelect = False
        Me.dgvLocalita.Name = "dgvLocalita"
        Me.dgvLocalita.RowHeadersVisible = False
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvLocalita.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLocalita.Size = New System.Drawing.Size(16, 16)
        Me.dgvLocalita.TabIndex = 11
        Me.dgvLocalita.Visible = False
        '
        'txtNazione
        '
        Me.txtNazione.CausesValidation = False
        Me.txtNazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNazione.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNazione.Location = New System.Drawing.Point(106, 161)
        Me.txtNazione.MaxLength = 2
        Me.txtNazione.Name = "txtNazione"
        Me.txtNazione.Size = New System.Drawing.Size(78, 26)
        Me.txtNazione.TabIndex = 17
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
        Me.dgvCAP.Location = New System.Drawing.Point(9, 126)
        Me.dgvCAP.MaximumSize = New System.Drawing.Size(125, 72)
        Me.dgvCAP.MultiSelect = False
        Me.dgvCAP.Name = "dgvCAP"
        Me.dgvCAP.RowHeadersVisible = False
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvCAP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCAP.Size = New System.Drawing.Size(18, 17)
        Me.dgvCAP.TabIndex = 8
        Me.dgvCAP.Visible = False
        '
        'txtCap
        '
        Me.txtCap.CausesValidation = False
        Me.txtCap.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCap.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCap.Location = New System.Drawing.Point(9, 100)
        Me.txtCap.MaxLength = 10
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(78, 26)
        Me.txtCap.TabIndex = 7
        '
        'txtLocalita
        '
        Me.txtLocalita.CausesValidation = False
        Me.txtLocalita.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLocalita.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalita.Location = New System.Drawing.Point(106, 100)
        Me.txtLocalita.MaxLength = 100
        Me.txtLocalita.Name = "txtLocalita"
        Me.txtLocalita.Size = New System.Drawing.Size(326, 26)
        Me.txtLocalita.TabIndex = 10
        '
        'txtProvincia
        '
        Me.txtProvincia.CausesValidation = False
        Me.txtProvincia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProvincia.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvincia.Location = New System.Drawing.Point(9, 161)
        Me.txtProvincia.MaxLength = 2
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Size = New System.Drawing.Size(40, 26)
        Me.txtProvincia.TabIndex = 14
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
        Me.dgvPROVINCIA.Location = New System.Drawing.Point(55, 161)
        Me.dgvPROVINCIA.MaximumSize = New System.Drawing.Size(241, 72)
        Me.dgvPROVINCIA.MultiSelect = False
        Me.dgvPROVINCIA.Name = "dgvPROVINCIA"
        Me.dgvPROVINCIA.RowHeadersVisible = False
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPROVINCIA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPROVINCIA.Size = New System.Drawing.Size(18, 16)
        Me.dgvPROVINCIA.TabIndex = 15
        Me.dgvPROVINCIA.Visible = False
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.CausesValidation = False
        Me.txtIndirizzo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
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
        Me.lblPIazienda.Location = New System.Drawing.Point(6, 190)
        Me.lblPIazienda.Name = "lblPIazienda"
        Me.lblPIazienda.Size = New System.Drawing.Size(81, 16)
        Me.lblPIazienda.TabIndex = 19
        Me.lblPIazienda.Text = "Partita IVA"
        '
        'lblCFazienda
        '
        Me.lblCFazienda.AutoSize = True
        Me.lblCFazienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCFazienda.Location = New System.Drawing.Point(198, 190)
        Me.lblCFazienda.Name = "lblCFazienda"
        Me.lblCFazienda.Size = New System.Drawing.Size(96, 16)
        Me.lblCFazienda.TabIndex = 21
        Me.lblCFazienda.Text = "Codice Fiscale"
        '
        'txtCivico
        '
        Me.txtCivico.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCivico.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCivico.Location = New System.Drawing.Point(374, 37)
        Me.txtCivico.MaxLength = 20
        Me.txtCivico.Name = "txtCivico"
        Me.txtCivico.Size = New System.Drawing.Size(58, 26)
        Me.txtCivico.TabIndex = 4
        '
        'lblCivico
        '
        Me.lblCivico.AutoSize = True
        Me.lblCivico.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCivico.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCivico.Location = New System.Drawing.Point(374, 18)
        Me.lblCivico.Name = "lblCivico"
        Me.lblCivico.Size = New System.Drawing.Size(45, 16)
        Me.lblCivico.TabIndex = 3
        Me.lblCivico.Text = "Civico"
        '
        'txtCFazienda
        '
        Me.txtCFazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCFazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFazienda.Location = New System.Drawing.Point(201, 209)
        Me.txtCFazienda.MaxLength = 16
        Me.txtCFazienda.Name = "txtCFazienda"
        Me.txtCFazienda.Size = New System.Drawing.Size(231, 26)
        Me.txtCFazienda.TabIndex = 22
        '
        'txtPIazienda
        '
        Me.txtPIazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPIazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIazienda.Location = New System.Drawing.Point(6, 209)
        Me.txtPIazienda.MaxLength = 15
        Me.txtPIazienda.Name = "txtPIazienda"
        Me.txtPIazienda.Size = New System.Drawing.Size(173, 26)
        Me.txtPIazienda.TabIndex = 20
        '
        'lblindirizzo
        '
        Me.lblindirizzo.AutoSize = True
        Me.lblindirizzo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblindirizzo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblindirizzo.Location = New System.Drawing.Point(3, 19)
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
        Me.lblLocalita.Location = New System.Drawing.Point(103, 83)
        Me.lblLocalita.Name = "lblLocalita"
        Me.lblLocalita.Size = New System.Drawing.Size(58, 16)
        Me.lblLocalita.TabIndex = 9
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
        Me.lblProvincia.TabIndex = 13
        Me.lblProvincia.Text = "Provincia"
        '
        'lblCap
        '
        Me.lblCap.AutoSize = True
        Me.lblCap.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCap.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCap.Location = New System.Drawing.Point(8, 83)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(34, 16)
        Me.lblCap.TabIndex = 6
        Me.lblCap.Text = "CAP"
        '
        'lblNazione
        '
        Me.lblNazione.AutoSize = True
        Me.lblNazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNazione.Location = New System.Drawing.Point(103, 140)
        Me.lblNazione.Name = "lblNazione"
        Me.lblNazione.Size = New System.Drawing.Size(58, 16)
        Me.lblNazione.TabIndex = 16
        Me.lblNazione.Text = "Nazione"
        '
        'chkAzienda
        '
        Me.chkAzienda.BorderColor = System.Drawing.Color.Silver
        Me.chkAzienda.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkAzienda.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.chkAzienda.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAzienda.Checked = False
        Me.chkAzienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAzienda.Image = CType(resources.GetObject("chkAzienda.Image"), System.Drawing.Image)
        Me.chkAzienda.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkAzienda.Location = New System.Drawing.Point(6, 8)
        Me.chkAzienda.Name = "chkAzienda"
        Me.chkAzienda.Size = New System.Drawing.Size(70, 120)
        Me.chkAzienda.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkAzienda.TabIndex = 0
        Me.chkAzienda.TabStop = False
        Me.chkAzienda.text = "AZIENDA"
        Me.chkAzienda.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkAzienda.UseVisualStyleBackColor = True
        '
        'btnSaveAzienda
        '
        Me.btnSaveAzienda.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveAzienda.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveAzienda.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveAzienda.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveAzienda.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveAzienda.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveAzienda.BorderRoundRect = CType(10.0!, Single)
        Me.btnSaveAzienda.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnSaveAzienda.Debug = False
        Me.btnSaveAzienda.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAzienda.ForeColor = System.Drawing.Color.White
        Me.btnSaveAzienda.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveAzienda.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveAzienda.HotWhenPressed = True
        Me.btnSaveAzienda.Image = CType(resources.GetObject("btnSaveAzienda.Image"), System.Drawing.Image)
        Me.btnSaveAzienda.LastPressed = False
        Me.btnSaveAzienda.Location = New System.Drawing.Point(788, 8)
        Me.btnSaveAzienda.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveAzienda.Name = "btnSaveAzienda"
        Me.btnSaveAzienda.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveAzienda.Size = New System.Drawing.Size(91, 235)
        Me.btnSaveAzienda.TabIndex = 6
        Me.btnSaveAzienda.TabStop = False
        Me.btnSaveAzienda.Text = "Salva"
        Me.btnSaveAzienda.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveAzienda.TranslateObject = False
        Me.btnSaveAzienda.UseCompatibleTextRendering = True
        Me.btnSaveAzienda.UseVisualStyleBackColor = True
        Me.btnSaveAzienda.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'txtRagSoc
        '
        Me.txtRagSoc.CausesValidation = False
        Me.txtRagSoc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRagSoc.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRagSoc.Location = New System.Drawing.Point(85, 59)
        Me.txtRagSoc.MaxLength = 100
        Me.txtRagSoc.Name = "txtRagSoc"
        Me.txtRagSoc.Size = New System.Drawing.Size(251, 26)
        Me.txtRagSoc.TabIndex = 1
        '
        'lblRagSoc
        '
        Me.lblRagSoc.AutoSize = True
        Me.lblRagSoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRagSoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRagSoc.Location = New System.Drawing.Point(82, 40)
        Me.lblRagSoc.Name = "lblRagSoc"
        Me.lblRagSoc.Size = New System.Drawing.Size(109, 16)
        Me.lblRagSoc.TabIndex = 0
        Me.lblRagSoc.Text = "Ragione Sociale"
        '
        'pnlEditAnagrafica
        '
        Me.pnlEditAnagrafica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditAnagrafica.Controls.Add(Me.pnlEditEditor)
        Me.pnlEditAnagrafica.Controls.Add(Me.pnlExitEditor)
        Me.pnlEditAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditAnagrafica.Location = New System.Drawing.Point(0, 288)
        Me.pnlEditAnagrafica.Name = "pnlEditAnagrafica"
        Me.pnlEditAnagrafica.Size = New System.Drawing.Size(983, 255)
        Me.pnlEditAnagrafica.TabIndex = 1
        Me.pnlEditAnagrafica.Visible = False
        '
        'pnlEditEditor
        '
        Me.pnlEditEditor.Controls.Add(Me.Panel1)
        Me.pnlEditEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditEditor.Location = New System.Drawing.Point(92, 0)
        Me.pnlEditEditor.Name = "pnlEditEditor"
        Me.pnlEditEditor.Size = New System.Drawing.Size(887, 251)
        Me.pnlEditEditor.TabIndex = 3
        '
        'pnlExitEditor
        '
        Me.pnlExitEditor.Controls.Add(Me.btnCloseEditor)
        Me.pnlExitEditor.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlExitEditor.Location = New System.Drawing.Point(0, 0)
        Me.pnlExitEditor.Name = "pnlExitEditor"
        Me.pnlExitEditor.Size = New System.Drawing.Size(92, 251)
        Me.pnlExitEditor.TabIndex = 0
        '
        'btnCloseEditor
        '
        Me.btnCloseEditor.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseEditor.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseEditor.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseEditor.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseEditor.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseEditor.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseEditor.BorderRoundRect = CType(10.0!, Single)
        Me.btnCloseEditor.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnCloseEditor.Debug = False
        Me.btnCloseEditor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseEditor.ForeColor = System.Drawing.Color.White
        Me.btnCloseEditor.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseEditor.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseEditor.HotWhenPressed = True
        Me.btnCloseEditor.Image = CType(resources.GetObject("btnCloseEditor.Image"), System.Drawing.Image)
        Me.btnCloseEditor.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCloseEditor.LastPressed = False
        Me.btnCloseEditor.Location = New System.Drawing.Point(5, 8)
        Me.btnCloseEditor.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseEditor.Name = "btnCloseEditor"
        Me.btnCloseEditor.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseEditor.Size = New System.Drawing.Size(87, 235)
        Me.btnCloseEditor.TabIndex = 0
        Me.btnCloseEditor.TabStop = False
        Me.btnCloseEditor.Text = "Ritorna su" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  Ricerca" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Anagrafica"
        Me.btnCloseEditor.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCloseEditor.TranslateObject = False
        Me.btnCloseEditor.UseCompatibleTextRendering = True
        Me.btnCloseEditor.UseVisualStyleBackColor = True
        Me.btnCloseEditor.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'pnlRICERCA
        '
        Me.pnlRICERCA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRICERCA.Controls.Add(Me.btnCaptureQRCodeFIND)
        Me.pnlRICERCA.Controls.Add(Me.txtSearch)
        Me.pnlRICERCA.Controls.Add(Me.btnDN)
        Me.pnlRICERCA.Controls.Add(Me.btnUP)
        Me.pnlRICERCA.Controls.Add(Me.lstAnagrafica)
        Me.pnlRICERCA.Controls.Add(Me.btnNew)
        Me.pnlRICERCA.Controls.Add(Me.btnCancel)
        Me.pnlRICERCA.Controls.Add(Me.btnOKRicerca)
        Me.pnlRICERCA.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRICERCA.Location = New System.Drawing.Point(0, 33)
        Me.pnlRICERCA.Name = "pnlRICERCA"
        Me.pnlRICERCA.Size = New System.Drawing.Size(983, 255)
        Me.pnlRICERCA.TabIndex = 0
        '
        'btnCaptureQRCodeFIND
        '
        Me.btnCaptureQRCodeFIND.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCaptureQRCodeFIND.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCaptureQRCodeFIND.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCaptureQRCodeFIND.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCaptureQRCodeFIND.BorderColor = System.Drawing.Color.DimGray
        Me.btnCaptureQRCodeFIND.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCaptureQRCodeFIND.BorderRoundRect = CType(10.0!, Single)
        Me.btnCaptureQRCodeFIND.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnCaptureQRCodeFIND.Debug = False
        Me.btnCaptureQRCodeFIND.Enabled = False
        Me.btnCaptureQRCodeFIND.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCaptureQRCodeFIND.ForeColor = System.Drawing.Color.White
        Me.btnCaptureQRCodeFIND.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCaptureQRCodeFIND.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCaptureQRCodeFIND.HotWhenPressed = True
        Me.btnCaptureQRCodeFIND.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCaptureQRCodeFIND.ImageIndex = 1
        Me.btnCaptureQRCodeFIND.ImageList = Me.ImageList1
        Me.btnCaptureQRCodeFIND.LastPressed = False
        Me.btnCaptureQRCodeFIND.Location = New System.Drawing.Point(5, 93)
        Me.btnCaptureQRCodeFIND.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureQRCodeFIND.Name = "btnCaptureQRCodeFIND"
        Me.btnCaptureQRCodeFIND.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCaptureQRCodeFIND.Size = New System.Drawing.Size(87, 66)
        Me.btnCaptureQRCodeFIND.TabIndex = 7
        Me.btnCaptureQRCodeFIND.TabStop = False
        Me.btnCaptureQRCodeFIND.Text = "QRCode"
        Me.btnCaptureQRCodeFIND.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCaptureQRCodeFIND.TranslateObject = False
        Me.btnCaptureQRCodeFIND.UseCompatibleTextRendering = True
        Me.btnCaptureQRCodeFIND.UseVisualStyleBackColor = True
        Me.btnCaptureQRCodeFIND.Visible = False
        Me.btnCaptureQRCodeFIND.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "scan_wait.png")
        Me.ImageList1.Images.SetKeyName(1, "www.meldelin.it.png")
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(98, 3)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(712, 27)
        Me.txtSearch.TabIndex = 0
        Me.txtSearch.TabStop = False
        '
        'btnDN
        '
        Me.btnDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDN.BorderRoundRect = CType(10.0!, Single)
        Me.btnDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.btnDN.Debug = False
        Me.btnDN.ForeColor = System.Drawing.Color.White
        Me.btnDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDN.HotWhenPressed = True
        Me.btnDN.Image = CType(resources.GetObject("btnDN.Image"), System.Drawing.Image)
        Me.btnDN.LastPressed = False
        Me.btnDN.Location = New System.Drawing.Point(811, 192)
        Me.btnDN.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Name = "btnDN"
        Me.btnDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Size = New System.Drawing.Size(58, 55)
        Me.btnDN.TabIndex = 6
        Me.btnDN.TabStop = False
        Me.btnDN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDN.TranslateObject = False
        Me.btnDN.UseCompatibleTextRendering = True
        Me.btnDN.UseVisualStyleBackColor = True
        Me.btnDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnUP
        '
        Me.btnUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUP.BorderRoundRect = CType(10.0!, Single)
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.btnUP.Debug = False
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(811, 31)
        Me.btnUP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(58, 55)
        Me.btnUP.TabIndex = 5
        Me.btnUP.TabStop = False
        Me.btnUP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUP.TranslateObject = False
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'lstAnagrafica
        '
        Me.lstAnagrafica.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colID, Me.colDescr, Me.colPI, Me.colCF})
        Me.lstAnagrafica.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAnagrafica.FullRowSelect = True
        Me.lstAnagrafica.GridLines = True
        Me.lstAnagrafica.HideSelection = False
        Me.lstAnagrafica.Location = New System.Drawing.Point(98, 31)
        Me.lstAnagrafica.MultiSelect = False
        Me.lstAnagrafica.Name = "lstAnagrafica"
        Me.lstAnagrafica.ShowGroups = False
        Me.lstAnagrafica.ShowItemToolTips = True
        Me.lstAnagrafica.Size = New System.Drawing.Size(712, 216)
        Me.lstAnagrafica.TabIndex = 1
        Me.lstAnagrafica.TabStop = False
        Me.lstAnagrafica.UseCompatibleStateImageBehavior = False
        Me.lstAnagrafica.View = System.Windows.Forms.View.Details
        '
        'colID
        '
        Me.colID.Width = 0
        '
        'colDescr
        '
        Me.colDescr.Text = "Denominazione"
        Me.colDescr.Width = 393
        '
        'colPI
        '
        Me.colPI.Text = "Partita IVA"
        Me.colPI.Width = 124
        '
        'colCF
        '
        Me.colCF.Text = "Codice Fiscale"
        Me.colCF.Width = 120
        '
        'btnNew
        '
        Me.btnNew.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNew.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNew.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNew.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNew.BorderColor = System.Drawing.Color.DimGray
        Me.btnNew.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNew.BorderRoundRect = CType(10.0!, Single)
        Me.btnNew.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnNew.Debug = False
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNew.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNew.HotWhenPressed = True
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.LastPressed = False
        Me.btnNew.Location = New System.Drawing.Point(5, 165)
        Me.btnNew.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Name = "btnNew"
        Me.btnNew.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Size = New System.Drawing.Size(87, 82)
        Me.btnNew.TabIndex = 4
        Me.btnNew.TabStop = False
        Me.btnNew.Text = "Nuovo"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.TranslateObject = False
        Me.btnNew.UseCompatibleTextRendering = True
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnNew.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnCancel
        '
        Me.btnCancel.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCancel.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCancel.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCancel.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.DimGray
        Me.btnCancel.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCancel.BorderRoundRect = CType(10.0!, Single)
        Me.btnCancel.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnCancel.Debug = False
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCancel.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCancel.HotWhenPressed = True
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.LastPressed = False
        Me.btnCancel.Location = New System.Drawing.Point(5, 4)
        Me.btnCancel.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCancel.Size = New System.Drawing.Size(87, 83)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Chiudi"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.TranslateObject = False
        Me.btnCancel.UseCompatibleTextRendering = True
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnOKRicerca
        '
        Me.btnOKRicerca.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOKRicerca.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOKRicerca.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOKRicerca.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOKRicerca.BorderColor = System.Drawing.Color.DimGray
        Me.btnOKRicerca.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOKRicerca.BorderRoundRect = CType(10.0!, Single)
        Me.btnOKRicerca.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fixed3D
        Me.btnOKRicerca.Debug = False
        Me.btnOKRicerca.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOKRicerca.ForeColor = System.Drawing.Color.White
        Me.btnOKRicerca.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOKRicerca.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOKRicerca.HotWhenPressed = True
        Me.btnOKRicerca.Image = CType(resources.GetObject("btnOKRicerca.Image"), System.Drawing.Image)
        Me.btnOKRicerca.LastPressed = False
        Me.btnOKRicerca.Location = New System.Drawing.Point(880, 4)
        Me.btnOKRicerca.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOKRicerca.Name = "btnOKRicerca"
        Me.btnOKRicerca.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOKRicerca.Size = New System.Drawing.Size(91, 243)
        Me.btnOKRicerca.TabIndex = 2
        Me.btnOKRicerca.TabStop = False
        Me.btnOKRicerca.Text = "Conferma"
        Me.btnOKRicerca.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOKRicerca.TranslateObject = False
        Me.btnOKRicerca.UseCompatibleTextRendering = True
        Me.btnOKRicerca.UseVisualStyleBackColor = True
        Me.btnOKRicerca.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'UsrStandardKeyboard
        '
        Me.UsrStandardKeyboard.AutoSize = True
        Me.UsrStandardKeyboard.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UsrStandardKeyboard.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrStandardKeyboard.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrStandardKeyboard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrStandardKeyboard.Location = New System.Drawing.Point(0, 543)
        Me.UsrStandardKeyboard.MaximumSize = New System.Drawing.Size(983, 239)
        Me.UsrStandardKeyboard.MinimumSize = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.Name = "UsrStandardKeyboard"
        Me.UsrStandardKeyboard.Size = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.TabIndex = 2
        '
        'btnCheckCF
        '
        Me.btnCheckCF.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckCF.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckCF.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckCF.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckCF.BorderColor = System.Drawing.Color.DimGray
        Me.btnCheckCF.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckCF.BorderRoundRect = CType(10.0!, Single)
        Me.btnCheckCF.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FixedSingle
        Me.btnCheckCF.Debug = False
        Me.btnCheckCF.Enabled = False
        Me.btnCheckCF.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckCF.ForeColor = System.Drawing.Color.White
        Me.btnCheckCF.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckCF.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckCF.HotWhenPressed = True
        Me.btnCheckCF.Image = CType(resources.GetObject("btnCheckCF.Image"), System.Drawing.Image)
        Me.btnCheckCF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckCF.LastPressed = False
        Me.btnCheckCF.Location = New System.Drawing.Point(300, 174)
        Me.btnCheckCF.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckCF.Name = "btnCheckCF"
        Me.btnCheckCF.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckCF.Size = New System.Drawing.Size(132, 32)
        Me.btnCheckCF.TabIndex = 23
        Me.btnCheckCF.TabStop = False
        Me.btnCheckCF.Text = "Verifica Cod.Fisc."
        Me.btnCheckCF.TranslateObject = False
        Me.btnCheckCF.UseCompatibleTextRendering = True
        Me.btnCheckCF.UseVisualStyleBackColor = True
        Me.btnCheckCF.Visible = False
        Me.btnCheckCF.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'frmAnagraficaFatturazione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(983, 767)
        Me.Controls.Add(Me.UsrStandardKeyboard)
        Me.Controls.Add(Me.pnlEditAnagrafica)
        Me.Controls.Add(Me.pnlRICERCA)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAnagraficaFatturazione"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Anagrafica Fatturazione"
        Me.Controls.SetChildIndex(Me.pnlRICERCA, 0)
        Me.Controls.SetChildIndex(Me.pnlEditAnagrafica, 0)
        Me.Controls.SetChildIndex(Me.UsrStandardKeyboard, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpLocalita.ResumeLayout(False)
        Me.grpLocalita.PerformLayout()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEditAnagrafica.ResumeLayout(False)
        Me.pnlEditEditor.ResumeLayout(False)
        Me.pnlExitEditor.ResumeLayout(False)
        Me.pnlRICERCA.ResumeLayout(False)
        Me.pnlRICERCA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
