Imports ClassiInterfaccia
Partial Class frmDocMag
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocMag))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpAnagrafica = New ClassiInterfaccia.clsGroupBox()
        Me.pnlCatGiacenza = New System.Windows.Forms.Panel()
        Me.pnlCatGiacenzaDestinatario = New System.Windows.Forms.Panel()
        Me.cmbCatDestinatario = New System.Windows.Forms.ComboBox()
        Me.lblCatDestinatario = New ClassiInterfaccia.clsLabel()
        Me.pnlSpace = New System.Windows.Forms.Panel()
        Me.pnlCatGiacenzaMittente = New System.Windows.Forms.Panel()
        Me.cmbCatMittente = New System.Windows.Forms.ComboBox()
        Me.lblCatMittente = New ClassiInterfaccia.clsLabel()
        Me.pnlAnagrafica = New System.Windows.Forms.Panel()
        Me.lblBarCodeRiferimento = New System.Windows.Forms.Label()
        Me.lblCodDoc = New ClassiInterfaccia.clsLabel()
        Me.lblIntestazione = New ClassiInterfaccia.clsLabel()
        Me.txtAnagrafica = New System.Windows.Forms.TextBox()
        Me.lblDataDoc = New ClassiInterfaccia.clsLabel()
        Me.lblRifDoc = New ClassiInterfaccia.clsLabel()
        Me.lblAnagrafica = New ClassiInterfaccia.clsLabel()
        Me.txtRifDoc = New System.Windows.Forms.TextBox()
        Me.dtDoc = New System.Windows.Forms.DateTimePicker()
        Me.grpBoxBottom = New ClassiInterfaccia.clsGroupBox()
        Me.pnlDiba = New System.Windows.Forms.Panel()
        Me.dgvDiba = New System.Windows.Forms.DataGridView()
        Me.pnlMenuDiba = New System.Windows.Forms.Panel()
        Me.btnEliminaDiba = New ClassiInterfaccia.clsBoxButton()
        Me.btnEliminaRigaDiba = New ClassiInterfaccia.clsBoxButton()
        Me.btnConfermaDiba = New ClassiInterfaccia.clsBoxButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnAbbandonaDiba = New ClassiInterfaccia.clsBoxButton()
        Me.lblTitleDiba = New System.Windows.Forms.Label()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.btnDelALL = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelRIGA = New ClassiInterfaccia.clsBoxButton()
        Me.btnImport = New ClassiInterfaccia.clsBoxButton()
        Me.btnImportArticoliMagazzino = New ClassiInterfaccia.clsBoxButton()
        Me.btnImportArticoliMittente = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton()
        Me.ToolTipDocMag = New System.Windows.Forms.ToolTip(Me.components)
        Me.dgvDoc = New System.Windows.Forms.DataGridView()
        Me.pnlRighe = New System.Windows.Forms.Panel()
        Me.ContextMenuColonne = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TESTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitterDiba = New System.Windows.Forms.Splitter()
        Me.lblPorto = New ClassiInterfaccia.clsLabel()
        Me.cmbPorto = New System.Windows.Forms.ComboBox()
        Me.lblAspetto = New ClassiInterfaccia.clsLabel()
        Me.cmbAspetto = New System.Windows.Forms.ComboBox()
        Me.NumColli = New System.Windows.Forms.NumericUpDown()
        Me.lblColli = New ClassiInterfaccia.clsLabel()
        Me.grpTrasporto = New System.Windows.Forms.GroupBox()
        Me.txtTrackId = New System.Windows.Forms.TextBox()
        Me.lblTrackId = New ClassiInterfaccia.clsLabel()
        Me.lblConsegna = New ClassiInterfaccia.clsLabel()
        Me.dtConsegna = New System.Windows.Forms.DateTimePicker()
        Me.lblSpedizione = New ClassiInterfaccia.clsLabel()
        Me.dtSpedizione = New System.Windows.Forms.DateTimePicker()
        Me.lblVettore = New ClassiInterfaccia.clsLabel()
        Me.btnVettore = New ClassiInterfaccia.clsBoxButton()
        Me.txtVettore = New System.Windows.Forms.TextBox()
        Me.grpBarCode = New System.Windows.Forms.GroupBox()
        Me.chkLockColonnaEdit = New System.Windows.Forms.CheckBox()
        Me.txtBarCode = New System.Windows.Forms.TextBox()
        Me.lblBarCode = New ClassiInterfaccia.clsLabel()
        Me.grpAnagrafica.SuspendLayout()
        Me.pnlCatGiacenza.SuspendLayout()
        Me.pnlCatGiacenzaDestinatario.SuspendLayout()
        Me.pnlCatGiacenzaMittente.SuspendLayout()
        Me.pnlAnagrafica.SuspendLayout()
        Me.grpBoxBottom.SuspendLayout()
        Me.pnlDiba.SuspendLayout()
        CType(Me.dgvDiba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenuDiba.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRighe.SuspendLayout()
        Me.ContextMenuColonne.SuspendLayout()
        CType(Me.NumColli, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTrasporto.SuspendLayout()
        Me.grpBarCode.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAnagrafica
        '
        Me.grpAnagrafica.BackColor = System.Drawing.Color.DimGray
        Me.grpAnagrafica.Controls.Add(Me.pnlCatGiacenza)
        Me.grpAnagrafica.Controls.Add(Me.pnlAnagrafica)
        Me.grpAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAnagrafica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAnagrafica.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpAnagrafica.Location = New System.Drawing.Point(2, 35)
        Me.grpAnagrafica.Name = "grpAnagrafica"
        Me.grpAnagrafica.Size = New System.Drawing.Size(1012, 140)
        Me.grpAnagrafica.TabIndex = 0
        Me.grpAnagrafica.TabStop = False
        Me.grpAnagrafica.Text = "Anagrafica"
        Me.grpAnagrafica.TranslateObject = False
        '
        'pnlCatGiacenza
        '
        Me.pnlCatGiacenza.Controls.Add(Me.pnlCatGiacenzaDestinatario)
        Me.pnlCatGiacenza.Controls.Add(Me.pnlSpace)
        Me.pnlCatGiacenza.Controls.Add(Me.pnlCatGiacenzaMittente)
        Me.pnlCatGiacenza.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCatGiacenza.Location = New System.Drawing.Point(3, 105)
        Me.pnlCatGiacenza.Name = "pnlCatGiacenza"
        Me.pnlCatGiacenza.Padding = New System.Windows.Forms.Padding(14, 2, 2, 2)
        Me.pnlCatGiacenza.Size = New System.Drawing.Size(1006, 30)
        Me.pnlCatGiacenza.TabIndex = 2
        '
        'pnlCatGiacenzaDestinatario
        '
        Me.pnlCatGiacenzaDestinatario.Controls.Add(Me.cmbCatDestinatario)
        Me.pnlCatGiacenzaDestinatario.Controls.Add(Me.lblCatDestinatario)
        Me.pnlCatGiacenzaDestinatario.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCatGiacenzaDestinatario.Location = New System.Drawing.Point(531, 2)
        Me.pnlCatGiacenzaDestinatario.MaximumSize = New System.Drawing.Size(450, 25)
        Me.pnlCatGiacenzaDestinatario.MinimumSize = New System.Drawing.Size(450, 25)
        Me.pnlCatGiacenzaDestinatario.Name = "pnlCatGiacenzaDestinatario"
        Me.pnlCatGiacenzaDestinatario.Size = New System.Drawing.Size(450, 25)
        Me.pnlCatGiacenzaDestinatario.TabIndex = 1
        Me.pnlCatGiacenzaDestinatario.TabStop = True
        '
        'cmbCatDestinatario
        '
        Me.cmbCatDestinatario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCatDestinatario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCatDestinatario.FormattingEnabled = True
        Me.cmbCatDestinatario.Location = New System.Drawing.Point(152, 0)
        Me.cmbCatDestinatario.Name = "cmbCatDestinatario"
        Me.cmbCatDestinatario.Size = New System.Drawing.Size(298, 24)
        Me.cmbCatDestinatario.TabIndex = 1
        '
        'lblCatDestinatario
        '
        Me.lblCatDestinatario.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblCatDestinatario.Location = New System.Drawing.Point(0, 0)
        Me.lblCatDestinatario.Name = "lblCatDestinatario"
        Me.lblCatDestinatario.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCatDestinatario.Size = New System.Drawing.Size(152, 25)
        Me.lblCatDestinatario.TabIndex = 0
        Me.lblCatDestinatario.Text = "Entrata nel magazzino"
        Me.lblCatDestinatario.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCatDestinatario.TranslateObject = False
        '
        'pnlSpace
        '
        Me.pnlSpace.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSpace.Location = New System.Drawing.Point(464, 2)
        Me.pnlSpace.Name = "pnlSpace"
        Me.pnlSpace.Size = New System.Drawing.Size(67, 26)
        Me.pnlSpace.TabIndex = 2
        Me.pnlSpace.Visible = False
        '
        'pnlCatGiacenzaMittente
        '
        Me.pnlCatGiacenzaMittente.Controls.Add(Me.cmbCatMittente)
        Me.pnlCatGiacenzaMittente.Controls.Add(Me.lblCatMittente)
        Me.pnlCatGiacenzaMittente.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCatGiacenzaMittente.Location = New System.Drawing.Point(14, 2)
        Me.pnlCatGiacenzaMittente.MaximumSize = New System.Drawing.Size(450, 25)
        Me.pnlCatGiacenzaMittente.MinimumSize = New System.Drawing.Size(450, 25)
        Me.pnlCatGiacenzaMittente.Name = "pnlCatGiacenzaMittente"
        Me.pnlCatGiacenzaMittente.Size = New System.Drawing.Size(450, 25)
        Me.pnlCatGiacenzaMittente.TabIndex = 0
        Me.pnlCatGiacenzaMittente.TabStop = True
        '
        'cmbCatMittente
        '
        Me.cmbCatMittente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCatMittente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCatMittente.FormattingEnabled = True
        Me.cmbCatMittente.Location = New System.Drawing.Point(152, 0)
        Me.cmbCatMittente.Name = "cmbCatMittente"
        Me.cmbCatMittente.Size = New System.Drawing.Size(298, 24)
        Me.cmbCatMittente.TabIndex = 1
        '
        'lblCatMittente
        '
        Me.lblCatMittente.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblCatMittente.Location = New System.Drawing.Point(0, 0)
        Me.lblCatMittente.Name = "lblCatMittente"
        Me.lblCatMittente.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCatMittente.Size = New System.Drawing.Size(152, 25)
        Me.lblCatMittente.TabIndex = 0
        Me.lblCatMittente.Text = "Uscita dal magazzino"
        Me.lblCatMittente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCatMittente.TranslateObject = False
        '
        'pnlAnagrafica
        '
        Me.pnlAnagrafica.Controls.Add(Me.lblBarCodeRiferimento)
        Me.pnlAnagrafica.Controls.Add(Me.lblCodDoc)
        Me.pnlAnagrafica.Controls.Add(Me.lblIntestazione)
        Me.pnlAnagrafica.Controls.Add(Me.txtAnagrafica)
        Me.pnlAnagrafica.Controls.Add(Me.lblDataDoc)
        Me.pnlAnagrafica.Controls.Add(Me.lblRifDoc)
        Me.pnlAnagrafica.Controls.Add(Me.lblAnagrafica)
        Me.pnlAnagrafica.Controls.Add(Me.txtRifDoc)
        Me.pnlAnagrafica.Controls.Add(Me.dtDoc)
        Me.pnlAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAnagrafica.Location = New System.Drawing.Point(3, 19)
        Me.pnlAnagrafica.Name = "pnlAnagrafica"
        Me.pnlAnagrafica.Size = New System.Drawing.Size(1006, 86)
        Me.pnlAnagrafica.TabIndex = 0
        '
        'lblBarCodeRiferimento
        '
        Me.lblBarCodeRiferimento.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblBarCodeRiferimento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBarCodeRiferimento.ForeColor = System.Drawing.Color.Black
        Me.lblBarCodeRiferimento.Location = New System.Drawing.Point(470, 53)
        Me.lblBarCodeRiferimento.Name = "lblBarCodeRiferimento"
        Me.lblBarCodeRiferimento.Size = New System.Drawing.Size(229, 23)
        Me.lblBarCodeRiferimento.TabIndex = 9
        '
        'lblCodDoc
        '
        Me.lblCodDoc.AutoSize = True
        Me.lblCodDoc.Location = New System.Drawing.Point(337, 57)
        Me.lblCodDoc.Name = "lblCodDoc"
        Me.lblCodDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCodDoc.Size = New System.Drawing.Size(127, 16)
        Me.lblCodDoc.TabIndex = 8
        Me.lblCodDoc.Text = "Codice Documento"
        Me.lblCodDoc.TranslateObject = False
        '
        'lblIntestazione
        '
        Me.lblIntestazione.BackColor = System.Drawing.Color.Gray
        Me.lblIntestazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIntestazione.Location = New System.Drawing.Point(3, 3)
        Me.lblIntestazione.Name = "lblIntestazione"
        Me.lblIntestazione.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblIntestazione.Size = New System.Drawing.Size(96, 73)
        Me.lblIntestazione.TabIndex = 7
        Me.lblIntestazione.Text = "Intestazione"
        Me.lblIntestazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblIntestazione.TranslateObject = True
        '
        'txtAnagrafica
        '
        Me.txtAnagrafica.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAnagrafica.Location = New System.Drawing.Point(105, 28)
        Me.txtAnagrafica.Name = "txtAnagrafica"
        Me.txtAnagrafica.ReadOnly = True
        Me.txtAnagrafica.Size = New System.Drawing.Size(356, 23)
        Me.txtAnagrafica.TabIndex = 2
        Me.txtAnagrafica.TabStop = False
        '
        'lblDataDoc
        '
        Me.lblDataDoc.AutoSize = True
        Me.lblDataDoc.Location = New System.Drawing.Point(705, 9)
        Me.lblDataDoc.Name = "lblDataDoc"
        Me.lblDataDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDataDoc.Size = New System.Drawing.Size(39, 16)
        Me.lblDataDoc.TabIndex = 5
        Me.lblDataDoc.Text = "Data"
        Me.lblDataDoc.TranslateObject = False
        '
        'lblRifDoc
        '
        Me.lblRifDoc.AutoSize = True
        Me.lblRifDoc.Location = New System.Drawing.Point(467, 9)
        Me.lblRifDoc.Name = "lblRifDoc"
        Me.lblRifDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRifDoc.Size = New System.Drawing.Size(160, 16)
        Me.lblRifDoc.TabIndex = 3
        Me.lblRifDoc.Text = "Riferimento Documento"
        Me.lblRifDoc.TranslateObject = False
        '
        'lblAnagrafica
        '
        Me.lblAnagrafica.AutoSize = True
        Me.lblAnagrafica.Location = New System.Drawing.Point(108, 9)
        Me.lblAnagrafica.Name = "lblAnagrafica"
        Me.lblAnagrafica.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblAnagrafica.Size = New System.Drawing.Size(79, 16)
        Me.lblAnagrafica.TabIndex = 1
        Me.lblAnagrafica.Text = "Anagrafica"
        Me.lblAnagrafica.TranslateObject = False
        '
        'txtRifDoc
        '
        Me.txtRifDoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtRifDoc.Location = New System.Drawing.Point(470, 28)
        Me.txtRifDoc.Name = "txtRifDoc"
        Me.txtRifDoc.ReadOnly = True
        Me.txtRifDoc.Size = New System.Drawing.Size(229, 23)
        Me.txtRifDoc.TabIndex = 4
        '
        'dtDoc
        '
        Me.dtDoc.CustomFormat = "dddd dd MMMM yyyy HH.mm"
        Me.dtDoc.Enabled = False
        Me.dtDoc.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDoc.Location = New System.Drawing.Point(709, 28)
        Me.dtDoc.Name = "dtDoc"
        Me.dtDoc.Size = New System.Drawing.Size(298, 23)
        Me.dtDoc.TabIndex = 6
        '
        'grpBoxBottom
        '
        Me.grpBoxBottom.BackColor = System.Drawing.Color.DimGray
        Me.grpBoxBottom.Controls.Add(Me.pnlDiba)
        Me.grpBoxBottom.Controls.Add(Me.pnlMenu)
        Me.grpBoxBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpBoxBottom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBoxBottom.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpBoxBottom.Location = New System.Drawing.Point(2, 450)
        Me.grpBoxBottom.Name = "grpBoxBottom"
        Me.grpBoxBottom.Size = New System.Drawing.Size(1012, 308)
        Me.grpBoxBottom.TabIndex = 4
        Me.grpBoxBottom.TabStop = False
        Me.grpBoxBottom.TranslateObject = False
        '
        'pnlDiba
        '
        Me.pnlDiba.Controls.Add(Me.dgvDiba)
        Me.pnlDiba.Controls.Add(Me.pnlMenuDiba)
        Me.pnlDiba.Controls.Add(Me.lblTitleDiba)
        Me.pnlDiba.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDiba.Location = New System.Drawing.Point(3, 19)
        Me.pnlDiba.Name = "pnlDiba"
        Me.pnlDiba.Size = New System.Drawing.Size(1006, 219)
        Me.pnlDiba.TabIndex = 5
        '
        'dgvDiba
        '
        Me.dgvDiba.AllowUserToAddRows = False
        Me.dgvDiba.AllowUserToDeleteRows = False
        Me.dgvDiba.AllowUserToOrderColumns = True
        Me.dgvDiba.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDiba.Enabled = False
        Me.dgvDiba.Location = New System.Drawing.Point(0, 20)
        Me.dgvDiba.Name = "dgvDiba"
        Me.dgvDiba.ReadOnly = True
        Me.dgvDiba.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.dgvDiba.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDiba.RowTemplate.Height = 50
        Me.dgvDiba.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDiba.Size = New System.Drawing.Size(1006, 132)
        Me.dgvDiba.TabIndex = 1
        Me.dgvDiba.TabStop = False
        '
        'pnlMenuDiba
        '
        Me.pnlMenuDiba.Controls.Add(Me.btnEliminaDiba)
        Me.pnlMenuDiba.Controls.Add(Me.btnEliminaRigaDiba)
        Me.pnlMenuDiba.Controls.Add(Me.btnConfermaDiba)
        Me.pnlMenuDiba.Controls.Add(Me.Panel3)
        Me.pnlMenuDiba.Controls.Add(Me.btnAbbandonaDiba)
        Me.pnlMenuDiba.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMenuDiba.Location = New System.Drawing.Point(0, 152)
        Me.pnlMenuDiba.Name = "pnlMenuDiba"
        Me.pnlMenuDiba.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenuDiba.Size = New System.Drawing.Size(1006, 67)
        Me.pnlMenuDiba.TabIndex = 2
        '
        'btnEliminaDiba
        '
        Me.btnEliminaDiba.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaDiba.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaDiba.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaDiba.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaDiba.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaDiba.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaDiba.BorderRoundRect = 10.0!
        Me.btnEliminaDiba.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnEliminaDiba.Debug = False
        Me.btnEliminaDiba.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEliminaDiba.ForeColor = System.Drawing.Color.White
        Me.btnEliminaDiba.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaDiba.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaDiba.HotWhenPressed = True
        Me.btnEliminaDiba.LastPressed = False
        Me.btnEliminaDiba.Location = New System.Drawing.Point(513, 3)
        Me.btnEliminaDiba.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaDiba.Name = "btnEliminaDiba"
        Me.btnEliminaDiba.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaDiba.Size = New System.Drawing.Size(198, 61)
        Me.btnEliminaDiba.TabIndex = 1
        Me.btnEliminaDiba.TabStop = False
        Me.btnEliminaDiba.Text = "Elimina Tutti i Componenti"
        Me.btnEliminaDiba.TranslateObject = False
        Me.btnEliminaDiba.UseCompatibleTextRendering = True
        Me.btnEliminaDiba.UseVisualStyleBackColor = True
        Me.btnEliminaDiba.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'btnEliminaRigaDiba
        '
        Me.btnEliminaRigaDiba.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaRigaDiba.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaRigaDiba.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaRigaDiba.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaRigaDiba.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaRigaDiba.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaRigaDiba.BorderRoundRect = 10.0!
        Me.btnEliminaRigaDiba.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnEliminaRigaDiba.Debug = False
        Me.btnEliminaRigaDiba.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEliminaRigaDiba.Enabled = False
        Me.btnEliminaRigaDiba.ForeColor = System.Drawing.Color.White
        Me.btnEliminaRigaDiba.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaRigaDiba.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaRigaDiba.HotWhenPressed = True
        Me.btnEliminaRigaDiba.LastPressed = False
        Me.btnEliminaRigaDiba.Location = New System.Drawing.Point(313, 3)
        Me.btnEliminaRigaDiba.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaRigaDiba.Name = "btnEliminaRigaDiba"
        Me.btnEliminaRigaDiba.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaRigaDiba.Size = New System.Drawing.Size(200, 61)
        Me.btnEliminaRigaDiba.TabIndex = 2
        Me.btnEliminaRigaDiba.TabStop = False
        Me.btnEliminaRigaDiba.Text = "Elimina Riga Componente"
        Me.btnEliminaRigaDiba.TranslateObject = False
        Me.btnEliminaRigaDiba.UseCompatibleTextRendering = True
        Me.btnEliminaRigaDiba.UseVisualStyleBackColor = True
        Me.btnEliminaRigaDiba.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'btnConfermaDiba
        '
        Me.btnConfermaDiba.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnConfermaDiba.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnConfermaDiba.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnConfermaDiba.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnConfermaDiba.BorderColor = System.Drawing.Color.DimGray
        Me.btnConfermaDiba.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnConfermaDiba.BorderRoundRect = 10.0!
        Me.btnConfermaDiba.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnConfermaDiba.Debug = False
        Me.btnConfermaDiba.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnConfermaDiba.ForeColor = System.Drawing.Color.White
        Me.btnConfermaDiba.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnConfermaDiba.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnConfermaDiba.HotWhenPressed = True
        Me.btnConfermaDiba.Image = CType(resources.GetObject("btnConfermaDiba.Image"), System.Drawing.Image)
        Me.btnConfermaDiba.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConfermaDiba.LastPressed = False
        Me.btnConfermaDiba.Location = New System.Drawing.Point(717, 3)
        Me.btnConfermaDiba.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfermaDiba.Name = "btnConfermaDiba"
        Me.btnConfermaDiba.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfermaDiba.Size = New System.Drawing.Size(286, 61)
        Me.btnConfermaDiba.TabIndex = 0
        Me.btnConfermaDiba.TabStop = False
        Me.btnConfermaDiba.Text = "Conferma lista dei Componenti"
        Me.btnConfermaDiba.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConfermaDiba.TranslateObject = False
        Me.btnConfermaDiba.UseCompatibleTextRendering = True
        Me.btnConfermaDiba.UseVisualStyleBackColor = True
        Me.btnConfermaDiba.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(296, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(17, 61)
        Me.Panel3.TabIndex = 1
        '
        'btnAbbandonaDiba
        '
        Me.btnAbbandonaDiba.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbbandonaDiba.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbbandonaDiba.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbbandonaDiba.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbbandonaDiba.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbbandonaDiba.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbbandonaDiba.BorderRoundRect = 10.0!
        Me.btnAbbandonaDiba.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnAbbandonaDiba.Debug = False
        Me.btnAbbandonaDiba.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbbandonaDiba.ForeColor = System.Drawing.Color.White
        Me.btnAbbandonaDiba.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbbandonaDiba.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbbandonaDiba.HotWhenPressed = True
        Me.btnAbbandonaDiba.Image = CType(resources.GetObject("btnAbbandonaDiba.Image"), System.Drawing.Image)
        Me.btnAbbandonaDiba.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAbbandonaDiba.LastPressed = False
        Me.btnAbbandonaDiba.Location = New System.Drawing.Point(3, 3)
        Me.btnAbbandonaDiba.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbbandonaDiba.Name = "btnAbbandonaDiba"
        Me.btnAbbandonaDiba.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbbandonaDiba.Size = New System.Drawing.Size(293, 61)
        Me.btnAbbandonaDiba.TabIndex = 3
        Me.btnAbbandonaDiba.TabStop = False
        Me.btnAbbandonaDiba.Text = "Abbandona inserimento componenti"
        Me.btnAbbandonaDiba.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAbbandonaDiba.TranslateObject = False
        Me.btnAbbandonaDiba.UseCompatibleTextRendering = True
        Me.btnAbbandonaDiba.UseVisualStyleBackColor = True
        Me.btnAbbandonaDiba.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'lblTitleDiba
        '
        Me.lblTitleDiba.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleDiba.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleDiba.Name = "lblTitleDiba"
        Me.lblTitleDiba.Size = New System.Drawing.Size(1006, 20)
        Me.lblTitleDiba.TabIndex = 0
        Me.lblTitleDiba.Text = "Componenti"
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnDelALL)
        Me.pnlMenu.Controls.Add(Me.btnDelRIGA)
        Me.pnlMenu.Controls.Add(Me.btnImport)
        Me.pnlMenu.Controls.Add(Me.btnImportArticoliMagazzino)
        Me.pnlMenu.Controls.Add(Me.btnImportArticoliMittente)
        Me.pnlMenu.Controls.Add(Me.btnOK)
        Me.pnlMenu.Controls.Add(Me.Panel1)
        Me.pnlMenu.Controls.Add(Me.btnABORT)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMenu.Location = New System.Drawing.Point(3, 238)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenu.Size = New System.Drawing.Size(1006, 67)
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
        Me.btnDelALL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnDelALL.Debug = False
        Me.btnDelALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelALL.ForeColor = System.Drawing.Color.White
        Me.btnDelALL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelALL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelALL.HotWhenPressed = True
        Me.btnDelALL.LastPressed = False
        Me.btnDelALL.Location = New System.Drawing.Point(535, 3)
        Me.btnDelALL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelALL.Name = "btnDelALL"
        Me.btnDelALL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelALL.Size = New System.Drawing.Size(100, 61)
        Me.btnDelALL.TabIndex = 1
        Me.btnDelALL.TabStop = False
        Me.btnDelALL.Text = "Elimina Tutto"
        Me.btnDelALL.TranslateObject = False
        Me.btnDelALL.UseCompatibleTextRendering = True
        Me.btnDelALL.UseVisualStyleBackColor = True
        Me.btnDelALL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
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
        Me.btnDelRIGA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnDelRIGA.Debug = False
        Me.btnDelRIGA.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelRIGA.Enabled = False
        Me.btnDelRIGA.ForeColor = System.Drawing.Color.White
        Me.btnDelRIGA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelRIGA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelRIGA.HotWhenPressed = True
        Me.btnDelRIGA.LastPressed = False
        Me.btnDelRIGA.Location = New System.Drawing.Point(435, 3)
        Me.btnDelRIGA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelRIGA.Name = "btnDelRIGA"
        Me.btnDelRIGA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelRIGA.Size = New System.Drawing.Size(100, 61)
        Me.btnDelRIGA.TabIndex = 2
        Me.btnDelRIGA.TabStop = False
        Me.btnDelRIGA.Text = "Elimina Riga"
        Me.btnDelRIGA.TranslateObject = False
        Me.btnDelRIGA.UseCompatibleTextRendering = True
        Me.btnDelRIGA.UseVisualStyleBackColor = True
        Me.btnDelRIGA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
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
        Me.btnImport.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnImport.Debug = False
        Me.btnImport.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImport.ForeColor = System.Drawing.Color.White
        Me.btnImport.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImport.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImport.HotWhenPressed = True
        Me.btnImport.LastPressed = False
        Me.btnImport.Location = New System.Drawing.Point(342, 3)
        Me.btnImport.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImport.Name = "btnImport"
        Me.btnImport.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImport.Size = New System.Drawing.Size(93, 61)
        Me.btnImport.TabIndex = 3
        Me.btnImport.TabStop = False
        Me.btnImport.Text = "Inserisci" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   da..."
        Me.btnImport.TranslateObject = False
        Me.btnImport.UseCompatibleTextRendering = True
        Me.btnImport.UseVisualStyleBackColor = True
        Me.btnImport.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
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
        Me.btnImportArticoliMagazzino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnImportArticoliMagazzino.Debug = False
        Me.btnImportArticoliMagazzino.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImportArticoliMagazzino.ForeColor = System.Drawing.Color.White
        Me.btnImportArticoliMagazzino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImportArticoliMagazzino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImportArticoliMagazzino.HotWhenPressed = True
        Me.btnImportArticoliMagazzino.LastPressed = False
        Me.btnImportArticoliMagazzino.Location = New System.Drawing.Point(249, 3)
        Me.btnImportArticoliMagazzino.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMagazzino.Name = "btnImportArticoliMagazzino"
        Me.btnImportArticoliMagazzino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMagazzino.Size = New System.Drawing.Size(93, 61)
        Me.btnImportArticoliMagazzino.TabIndex = 4
        Me.btnImportArticoliMagazzino.TabStop = False
        Me.btnImportArticoliMagazzino.Text = " Inserisci" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  Articoli" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Magazzino"
        Me.btnImportArticoliMagazzino.TranslateObject = False
        Me.btnImportArticoliMagazzino.UseCompatibleTextRendering = True
        Me.btnImportArticoliMagazzino.UseVisualStyleBackColor = True
        Me.btnImportArticoliMagazzino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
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
        Me.btnImportArticoliMittente.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnImportArticoliMittente.Debug = False
        Me.btnImportArticoliMittente.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImportArticoliMittente.ForeColor = System.Drawing.Color.White
        Me.btnImportArticoliMittente.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImportArticoliMittente.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImportArticoliMittente.HotWhenPressed = True
        Me.btnImportArticoliMittente.LastPressed = False
        Me.btnImportArticoliMittente.Location = New System.Drawing.Point(160, 3)
        Me.btnImportArticoliMittente.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMittente.Name = "btnImportArticoliMittente"
        Me.btnImportArticoliMittente.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportArticoliMittente.Size = New System.Drawing.Size(89, 61)
        Me.btnImportArticoliMittente.TabIndex = 5
        Me.btnImportArticoliMittente.TabStop = False
        Me.btnImportArticoliMittente.Text = "Inserisci" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Articoli" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mittente"
        Me.btnImportArticoliMittente.TranslateObject = False
        Me.btnImportArticoliMittente.UseCompatibleTextRendering = True
        Me.btnImportArticoliMittente.UseVisualStyleBackColor = True
        Me.btnImportArticoliMittente.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(875, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(128, 61)
        Me.btnOK.TabIndex = 0
        Me.btnOK.TabStop = False
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(143, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(17, 61)
        Me.Panel1.TabIndex = 5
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
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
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
        Me.btnABORT.TabIndex = 6
        Me.btnABORT.TabStop = False
        Me.btnABORT.Text = "Abbandona"
        Me.btnABORT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'dgvDoc
        '
        Me.dgvDoc.AllowUserToAddRows = False
        Me.dgvDoc.AllowUserToDeleteRows = False
        Me.dgvDoc.AllowUserToOrderColumns = True
        Me.dgvDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDoc.Enabled = False
        Me.dgvDoc.Location = New System.Drawing.Point(0, 0)
        Me.dgvDoc.Name = "dgvDoc"
        Me.dgvDoc.ReadOnly = True
        Me.dgvDoc.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        Me.dgvDoc.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDoc.RowTemplate.Height = 50
        Me.dgvDoc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDoc.Size = New System.Drawing.Size(1008, 105)
        Me.dgvDoc.TabIndex = 0
        Me.dgvDoc.TabStop = False
        '
        'pnlRighe
        '
        Me.pnlRighe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRighe.Controls.Add(Me.dgvDoc)
        Me.pnlRighe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRighe.Location = New System.Drawing.Point(2, 330)
        Me.pnlRighe.Name = "pnlRighe"
        Me.pnlRighe.Size = New System.Drawing.Size(1012, 109)
        Me.pnlRighe.TabIndex = 2
        '
        'ContextMenuColonne
        '
        Me.ContextMenuColonne.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TESTToolStripMenuItem})
        Me.ContextMenuColonne.Name = "ContextMenuColonne"
        Me.ContextMenuColonne.ShowCheckMargin = True
        Me.ContextMenuColonne.ShowImageMargin = False
        Me.ContextMenuColonne.Size = New System.Drawing.Size(101, 26)
        '
        'TESTToolStripMenuItem
        '
        Me.TESTToolStripMenuItem.Checked = True
        Me.TESTToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TESTToolStripMenuItem.Name = "TESTToolStripMenuItem"
        Me.TESTToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.TESTToolStripMenuItem.Text = "TEST"
        '
        'SplitterDiba
        '
        Me.SplitterDiba.BackColor = System.Drawing.Color.LightGray
        Me.SplitterDiba.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterDiba.Location = New System.Drawing.Point(2, 439)
        Me.SplitterDiba.Name = "SplitterDiba"
        Me.SplitterDiba.Size = New System.Drawing.Size(1012, 11)
        Me.SplitterDiba.TabIndex = 3
        Me.SplitterDiba.TabStop = False
        '
        'lblPorto
        '
        Me.lblPorto.AutoSize = True
        Me.lblPorto.Location = New System.Drawing.Point(108, 62)
        Me.lblPorto.Name = "lblPorto"
        Me.lblPorto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblPorto.Size = New System.Drawing.Size(44, 16)
        Me.lblPorto.TabIndex = 3
        Me.lblPorto.Text = "Porto"
        Me.lblPorto.TranslateObject = False
        '
        'cmbPorto
        '
        Me.cmbPorto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPorto.FormattingEnabled = True
        Me.cmbPorto.Location = New System.Drawing.Point(108, 78)
        Me.cmbPorto.Name = "cmbPorto"
        Me.cmbPorto.Size = New System.Drawing.Size(271, 24)
        Me.cmbPorto.TabIndex = 4
        '
        'lblAspetto
        '
        Me.lblAspetto.AutoSize = True
        Me.lblAspetto.Location = New System.Drawing.Point(473, 62)
        Me.lblAspetto.Name = "lblAspetto"
        Me.lblAspetto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblAspetto.Size = New System.Drawing.Size(179, 16)
        Me.lblAspetto.TabIndex = 7
        Me.lblAspetto.Text = "Aspetto esteriore dei beni"
        Me.lblAspetto.TranslateObject = False
        '
        'cmbAspetto
        '
        Me.cmbAspetto.FormattingEnabled = True
        Me.cmbAspetto.Location = New System.Drawing.Point(476, 80)
        Me.cmbAspetto.Name = "cmbAspetto"
        Me.cmbAspetto.Size = New System.Drawing.Size(244, 24)
        Me.cmbAspetto.TabIndex = 8
        '
        'NumColli
        '
        Me.NumColli.Location = New System.Drawing.Point(394, 79)
        Me.NumColli.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumColli.Name = "NumColli"
        Me.NumColli.Size = New System.Drawing.Size(70, 23)
        Me.NumColli.TabIndex = 6
        Me.NumColli.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblColli
        '
        Me.lblColli.AutoSize = True
        Me.lblColli.Location = New System.Drawing.Point(391, 62)
        Me.lblColli.Name = "lblColli"
        Me.lblColli.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblColli.Size = New System.Drawing.Size(45, 16)
        Me.lblColli.TabIndex = 5
        Me.lblColli.Text = "N.Colli"
        Me.lblColli.TranslateObject = False
        '
        'grpTrasporto
        '
        Me.grpTrasporto.BackColor = System.Drawing.Color.DimGray
        Me.grpTrasporto.Controls.Add(Me.txtTrackId)
        Me.grpTrasporto.Controls.Add(Me.lblTrackId)
        Me.grpTrasporto.Controls.Add(Me.lblConsegna)
        Me.grpTrasporto.Controls.Add(Me.dtConsegna)
        Me.grpTrasporto.Controls.Add(Me.lblSpedizione)
        Me.grpTrasporto.Controls.Add(Me.dtSpedizione)
        Me.grpTrasporto.Controls.Add(Me.lblVettore)
        Me.grpTrasporto.Controls.Add(Me.btnVettore)
        Me.grpTrasporto.Controls.Add(Me.txtVettore)
        Me.grpTrasporto.Controls.Add(Me.cmbAspetto)
        Me.grpTrasporto.Controls.Add(Me.lblAspetto)
        Me.grpTrasporto.Controls.Add(Me.NumColli)
        Me.grpTrasporto.Controls.Add(Me.lblPorto)
        Me.grpTrasporto.Controls.Add(Me.lblColli)
        Me.grpTrasporto.Controls.Add(Me.cmbPorto)
        Me.grpTrasporto.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTrasporto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTrasporto.ForeColor = System.Drawing.Color.White
        Me.grpTrasporto.Location = New System.Drawing.Point(2, 175)
        Me.grpTrasporto.Name = "grpTrasporto"
        Me.grpTrasporto.Size = New System.Drawing.Size(1012, 114)
        Me.grpTrasporto.TabIndex = 1
        Me.grpTrasporto.TabStop = False
        Me.grpTrasporto.Text = "Trasporto"
        '
        'txtTrackId
        '
        Me.txtTrackId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTrackId.Location = New System.Drawing.Point(476, 33)
        Me.txtTrackId.Name = "txtTrackId"
        Me.txtTrackId.ReadOnly = True
        Me.txtTrackId.Size = New System.Drawing.Size(244, 23)
        Me.txtTrackId.TabIndex = 14
        '
        'lblTrackId
        '
        Me.lblTrackId.AutoSize = True
        Me.lblTrackId.Location = New System.Drawing.Point(473, 14)
        Me.lblTrackId.Name = "lblTrackId"
        Me.lblTrackId.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTrackId.Size = New System.Drawing.Size(61, 16)
        Me.lblTrackId.TabIndex = 13
        Me.lblTrackId.Text = "Track ID"
        Me.lblTrackId.TranslateObject = False
        '
        'lblConsegna
        '
        Me.lblConsegna.AutoSize = True
        Me.lblConsegna.Location = New System.Drawing.Point(727, 62)
        Me.lblConsegna.Name = "lblConsegna"
        Me.lblConsegna.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblConsegna.Size = New System.Drawing.Size(71, 16)
        Me.lblConsegna.TabIndex = 11
        Me.lblConsegna.Text = "Consegna"
        Me.lblConsegna.TranslateObject = False
        '
        'dtConsegna
        '
        Me.dtConsegna.CustomFormat = "dddd dd MMMM yyyy HH.mm"
        Me.dtConsegna.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtConsegna.Location = New System.Drawing.Point(730, 81)
        Me.dtConsegna.Name = "dtConsegna"
        Me.dtConsegna.Size = New System.Drawing.Size(272, 23)
        Me.dtConsegna.TabIndex = 12
        '
        'lblSpedizione
        '
        Me.lblSpedizione.AutoSize = True
        Me.lblSpedizione.Location = New System.Drawing.Point(727, 14)
        Me.lblSpedizione.Name = "lblSpedizione"
        Me.lblSpedizione.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSpedizione.Size = New System.Drawing.Size(77, 16)
        Me.lblSpedizione.TabIndex = 9
        Me.lblSpedizione.Text = "Spedizione"
        Me.lblSpedizione.TranslateObject = False
        '
        'dtSpedizione
        '
        Me.dtSpedizione.CustomFormat = "dddd dd MMMM yyyy HH.mm"
        Me.dtSpedizione.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSpedizione.Location = New System.Drawing.Point(730, 33)
        Me.dtSpedizione.Name = "dtSpedizione"
        Me.dtSpedizione.Size = New System.Drawing.Size(272, 23)
        Me.dtSpedizione.TabIndex = 10
        '
        'lblVettore
        '
        Me.lblVettore.AutoSize = True
        Me.lblVettore.Location = New System.Drawing.Point(108, 14)
        Me.lblVettore.Name = "lblVettore"
        Me.lblVettore.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblVettore.Size = New System.Drawing.Size(61, 16)
        Me.lblVettore.TabIndex = 1
        Me.lblVettore.Text = "Corriere"
        Me.lblVettore.TranslateObject = False
        '
        'btnVettore
        '
        Me.btnVettore.BackColor = System.Drawing.Color.Black
        Me.btnVettore.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnVettore.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnVettore.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnVettore.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnVettore.BorderColor = System.Drawing.Color.DimGray
        Me.btnVettore.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnVettore.BorderRoundRect = 10.0!
        Me.btnVettore.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnVettore.Debug = False
        Me.btnVettore.ForeColor = System.Drawing.Color.White
        Me.btnVettore.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnVettore.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnVettore.HotWhenPressed = True
        Me.btnVettore.LastPressed = False
        Me.btnVettore.Location = New System.Drawing.Point(6, 22)
        Me.btnVettore.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVettore.Name = "btnVettore"
        Me.btnVettore.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVettore.Size = New System.Drawing.Size(96, 80)
        Me.btnVettore.TabIndex = 0
        Me.btnVettore.Text = "Seleziona" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Vettore"
        Me.btnVettore.TranslateObject = True
        Me.btnVettore.UseCompatibleTextRendering = True
        Me.btnVettore.UseVisualStyleBackColor = False
        Me.btnVettore.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Fumo
        '
        'txtVettore
        '
        Me.txtVettore.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtVettore.Location = New System.Drawing.Point(108, 33)
        Me.txtVettore.Name = "txtVettore"
        Me.txtVettore.ReadOnly = True
        Me.txtVettore.Size = New System.Drawing.Size(356, 23)
        Me.txtVettore.TabIndex = 2
        Me.txtVettore.TabStop = False
        '
        'grpBarCode
        '
        Me.grpBarCode.BackColor = System.Drawing.Color.DimGray
        Me.grpBarCode.Controls.Add(Me.chkLockColonnaEdit)
        Me.grpBarCode.Controls.Add(Me.txtBarCode)
        Me.grpBarCode.Controls.Add(Me.lblBarCode)
        Me.grpBarCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBarCode.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpBarCode.Location = New System.Drawing.Point(2, 289)
        Me.grpBarCode.Name = "grpBarCode"
        Me.grpBarCode.Size = New System.Drawing.Size(1012, 41)
        Me.grpBarCode.TabIndex = 6
        Me.grpBarCode.TabStop = False
        '
        'chkLockColonnaEdit
        '
        Me.chkLockColonnaEdit.AutoSize = True
        Me.chkLockColonnaEdit.Location = New System.Drawing.Point(776, 15)
        Me.chkLockColonnaEdit.Name = "chkLockColonnaEdit"
        Me.chkLockColonnaEdit.Size = New System.Drawing.Size(219, 20)
        Me.chkLockColonnaEdit.TabIndex = 5
        Me.chkLockColonnaEdit.Text = "Edita solo la colonna corrente"
        Me.chkLockColonnaEdit.UseVisualStyleBackColor = True
        '
        'txtBarCode
        '
        Me.txtBarCode.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtBarCode.Location = New System.Drawing.Point(414, 13)
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(356, 23)
        Me.txtBarCode.TabIndex = 4
        Me.txtBarCode.TabStop = False
        '
        'lblBarCode
        '
        Me.lblBarCode.AutoSize = True
        Me.lblBarCode.Location = New System.Drawing.Point(242, 16)
        Me.lblBarCode.Name = "lblBarCode"
        Me.lblBarCode.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblBarCode.Size = New System.Drawing.Size(170, 16)
        Me.lblBarCode.TabIndex = 3
        Me.lblBarCode.Text = "Inserimento con barcode"
        Me.lblBarCode.TranslateObject = False
        '
        'frmDocMag
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1016, 760)
        Me.Controls.Add(Me.pnlRighe)
        Me.Controls.Add(Me.grpBarCode)
        Me.Controls.Add(Me.grpTrasporto)
        Me.Controls.Add(Me.SplitterDiba)
        Me.Controls.Add(Me.grpBoxBottom)
        Me.Controls.Add(Me.grpAnagrafica)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDocMag"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Documento di Magazzino"
        Me.Controls.SetChildIndex(Me.grpAnagrafica, 0)
        Me.Controls.SetChildIndex(Me.grpBoxBottom, 0)
        Me.Controls.SetChildIndex(Me.SplitterDiba, 0)
        Me.Controls.SetChildIndex(Me.grpTrasporto, 0)
        Me.Controls.SetChildIndex(Me.grpBarCode, 0)
        Me.Controls.SetChildIndex(Me.pnlRighe, 0)
        Me.grpAnagrafica.ResumeLayout(False)
        Me.pnlCatGiacenza.ResumeLayout(False)
        Me.pnlCatGiacenzaDestinatario.ResumeLayout(False)
        Me.pnlCatGiacenzaMittente.ResumeLayout(False)
        Me.pnlAnagrafica.ResumeLayout(False)
        Me.pnlAnagrafica.PerformLayout()
        Me.grpBoxBottom.ResumeLayout(False)
        Me.pnlDiba.ResumeLayout(False)
        CType(Me.dgvDiba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenuDiba.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRighe.ResumeLayout(False)
        Me.ContextMenuColonne.ResumeLayout(False)
        CType(Me.NumColli, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTrasporto.ResumeLayout(False)
        Me.grpTrasporto.PerformLayout()
        Me.grpBarCode.ResumeLayout(False)
        Me.grpBarCode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
