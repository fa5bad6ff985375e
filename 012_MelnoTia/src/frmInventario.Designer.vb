Partial Class frmInventario
    Inherits ClassiInterfaccia.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventario))
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.txtQta = New ClassiInterfaccia.clsTextBoxNumber()
        Me.dgvInventario = New System.Windows.Forms.DataGridView()
        Me.pnlBarCode = New System.Windows.Forms.Panel()
        Me.clsPanelBarCodeARTICOLI = New ClassiInterfaccia.clsPanelBarCode()
        Me.txtBarCode = New System.Windows.Forms.TextBox()
        Me.lblBarCode = New ClassiInterfaccia.clsLabel()
        Me.pctBarCodeFound = New System.Windows.Forms.PictureBox()
        Me.pctViewBarCode = New System.Windows.Forms.PictureBox()
        Me.ImageListBarCodeSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.chkCategoria = New ClassiInterfaccia.clsCheckBox()
        Me.txtCosto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.lblTitDataInventario = New System.Windows.Forms.Label()
        Me.lblDataInventario = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.btnNote = New ClassiInterfaccia.clsBoxButton()
        Me.pnlTotali = New System.Windows.Forms.Panel()
        Me.pctLoadingTotali = New ClassiInterfaccia.clsAnimatedGifBoxButton()
        Me.dgvTotali = New System.Windows.Forms.DataGridView()
        Me.lblTitleTotali = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnImportFile = New ClassiInterfaccia.clsBoxButton()
        CType(Me.dgvInventario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBarCode.SuspendLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctViewBarCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTotali.SuspendLayout()
        CType(Me.dgvTotali, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FillImage_FillText
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(733, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(257, 69)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FillImage_FillText
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 3)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(73, 69)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'txtQta
        '
        Me.txtQta.Enabled = False
        Me.txtQta.EnterRaisesEvents = False
        Me.txtQta.Location = New System.Drawing.Point(397, 103)
        Me.txtQta.Mask = "#.##0,00"
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQta.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQta.Size = New System.Drawing.Size(120, 23)
        Me.txtQta.TabIndex = 5
        Me.txtQta.TabRaisesEvents = False
        Me.txtQta.Text = " 00000"
        Me.txtQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQta.Visible = False
        '
        'dgvInventario
        '
        Me.dgvInventario.AllowUserToAddRows = False
        Me.dgvInventario.AllowUserToDeleteRows = False
        Me.dgvInventario.AllowUserToResizeColumns = False
        Me.dgvInventario.AllowUserToResizeRows = False
        DataGridViewCellStyle36.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvInventario.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle36
        Me.dgvInventario.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInventario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInventario.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvInventario.Location = New System.Drawing.Point(0, 62)
        Me.dgvInventario.Name = "dgvInventario"
        Me.dgvInventario.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInventario.Size = New System.Drawing.Size(994, 449)
        Me.dgvInventario.TabIndex = 6
        '
        'pnlBarCode
        '
        Me.pnlBarCode.BackColor = System.Drawing.Color.Black
        Me.pnlBarCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBarCode.Controls.Add(Me.clsPanelBarCodeARTICOLI)
        Me.pnlBarCode.Controls.Add(Me.txtBarCode)
        Me.pnlBarCode.Controls.Add(Me.lblBarCode)
        Me.pnlBarCode.Controls.Add(Me.pctBarCodeFound)
        Me.pnlBarCode.Controls.Add(Me.pctViewBarCode)
        Me.pnlBarCode.Location = New System.Drawing.Point(268, 3)
        Me.pnlBarCode.Name = "pnlBarCode"
        Me.pnlBarCode.Size = New System.Drawing.Size(459, 69)
        Me.pnlBarCode.TabIndex = 21
        '
        'clsPanelBarCodeARTICOLI
        '
        Me.clsPanelBarCodeARTICOLI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.clsPanelBarCodeARTICOLI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.clsPanelBarCodeARTICOLI.ControlLinked = Nothing
        Me.clsPanelBarCodeARTICOLI.Location = New System.Drawing.Point(3, 64)
        Me.clsPanelBarCodeARTICOLI.Name = "clsPanelBarCodeARTICOLI"
        Me.clsPanelBarCodeARTICOLI.Size = New System.Drawing.Size(212, 50)
        Me.clsPanelBarCodeARTICOLI.TabIndex = 6
        '
        'txtBarCode
        '
        Me.txtBarCode.AcceptsReturn = True
        Me.txtBarCode.Location = New System.Drawing.Point(99, 31)
        Me.txtBarCode.Multiline = True
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(256, 21)
        Me.txtBarCode.TabIndex = 4
        '
        'lblBarCode
        '
        Me.lblBarCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBarCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBarCode.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblBarCode.Location = New System.Drawing.Point(75, 0)
        Me.lblBarCode.Name = "lblBarCode"
        Me.lblBarCode.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblBarCode.Size = New System.Drawing.Size(305, 28)
        Me.lblBarCode.TabIndex = 5
        Me.lblBarCode.Text = "Selezione Articoli con Codici a Barre"
        Me.lblBarCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBarCode.TranslateObject = False
        '
        'pctBarCodeFound
        '
        Me.pctBarCodeFound.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctBarCodeFound.Image = CType(resources.GetObject("pctBarCodeFound.Image"), System.Drawing.Image)
        Me.pctBarCodeFound.Location = New System.Drawing.Point(380, 0)
        Me.pctBarCodeFound.Name = "pctBarCodeFound"
        Me.pctBarCodeFound.Size = New System.Drawing.Size(75, 65)
        Me.pctBarCodeFound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctBarCodeFound.TabIndex = 8
        Me.pctBarCodeFound.TabStop = False
        '
        'pctViewBarCode
        '
        Me.pctViewBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctViewBarCode.Image = CType(resources.GetObject("pctViewBarCode.Image"), System.Drawing.Image)
        Me.pctViewBarCode.Location = New System.Drawing.Point(0, 0)
        Me.pctViewBarCode.Name = "pctViewBarCode"
        Me.pctViewBarCode.Size = New System.Drawing.Size(75, 65)
        Me.pctViewBarCode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctViewBarCode.TabIndex = 9
        Me.pctViewBarCode.TabStop = False
        '
        'ImageListBarCodeSearch
        '
        Me.ImageListBarCodeSearch.ImageStream = CType(resources.GetObject("ImageListBarCodeSearch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBarCodeSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBarCodeSearch.Images.SetKeyName(0, "question.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(1, "ok_128.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(2, "exclamation.png")
        '
        'chkCategoria
        '
        Me.chkCategoria.AutoSize = True
        Me.chkCategoria.Checked = True
        Me.chkCategoria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCategoria.Enabled = False
        Me.chkCategoria.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoria.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCategoria.Location = New System.Drawing.Point(12, 3)
        Me.chkCategoria.Name = "chkCategoria"
        Me.chkCategoria.Size = New System.Drawing.Size(158, 20)
        Me.chkCategoria.TabIndex = 22
        Me.chkCategoria.Text = "Diviso per Categoria"
        Me.chkCategoria.TranslateObject = False
        Me.chkCategoria.UseVisualStyleBackColor = True
        '
        'txtCosto
        '
        Me.txtCosto.Enabled = False
        Me.txtCosto.EnterRaisesEvents = False
        Me.txtCosto.Location = New System.Drawing.Point(523, 103)
        Me.txtCosto.Mask = "000.000.000,00"
        Me.txtCosto.Name = "txtCosto"
        Me.txtCosto.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCosto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCosto.Size = New System.Drawing.Size(100, 23)
        Me.txtCosto.TabIndex = 23
        Me.txtCosto.TabRaisesEvents = False
        Me.txtCosto.Text = "00000000000"
        Me.txtCosto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCosto.Visible = False
        '
        'lblTitDataInventario
        '
        Me.lblTitDataInventario.AutoSize = True
        Me.lblTitDataInventario.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitDataInventario.ForeColor = System.Drawing.Color.Gold
        Me.lblTitDataInventario.Location = New System.Drawing.Point(245, -1)
        Me.lblTitDataInventario.Name = "lblTitDataInventario"
        Me.lblTitDataInventario.Size = New System.Drawing.Size(274, 23)
        Me.lblTitDataInventario.TabIndex = 24
        Me.lblTitDataInventario.Text = "Data Inventario Provvisorio"
        '
        'lblDataInventario
        '
        Me.lblDataInventario.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataInventario.ForeColor = System.Drawing.Color.Yellow
        Me.lblDataInventario.Location = New System.Drawing.Point(525, 0)
        Me.lblDataInventario.Name = "lblDataInventario"
        Me.lblDataInventario.Size = New System.Drawing.Size(225, 19)
        Me.lblDataInventario.TabIndex = 25
        Me.lblDataInventario.Text = "00-00-0000 00.00.00"
        Me.lblDataInventario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.txtNote)
        Me.pnlButtons.Controls.Add(Me.btnNote)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Controls.Add(Me.pnlBarCode)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 639)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(994, 79)
        Me.pnlButtons.TabIndex = 26
        '
        'txtNote
        '
        Me.txtNote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.Location = New System.Drawing.Point(160, 3)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNote.Size = New System.Drawing.Size(102, 69)
        Me.txtNote.TabIndex = 23
        Me.txtNote.Visible = False
        Me.txtNote.WordWrap = False
        '
        'btnNote
        '
        Me.btnNote.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNote.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNote.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNote.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNote.BorderColor = System.Drawing.Color.DimGray
        Me.btnNote.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNote.BorderRoundRect = 10.0!
        Me.btnNote.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FillImage_FillText
        Me.btnNote.Debug = False
        Me.btnNote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNote.ForeColor = System.Drawing.Color.White
        Me.btnNote.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNote.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNote.HotWhenPressed = True
        Me.btnNote.Image = CType(resources.GetObject("btnNote.Image"), System.Drawing.Image)
        Me.btnNote.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNote.LastPressed = False
        Me.btnNote.Location = New System.Drawing.Point(81, 3)
        Me.btnNote.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNote.Name = "btnNote"
        Me.btnNote.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNote.Size = New System.Drawing.Size(73, 69)
        Me.btnNote.TabIndex = 22
        Me.btnNote.Text = "Note"
        Me.btnNote.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNote.TranslateObject = False
        Me.btnNote.UseCompatibleTextRendering = True
        Me.btnNote.UseVisualStyleBackColor = True
        Me.btnNote.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'pnlTotali
        '
        Me.pnlTotali.Controls.Add(Me.pctLoadingTotali)
        Me.pnlTotali.Controls.Add(Me.dgvTotali)
        Me.pnlTotali.Controls.Add(Me.lblTitleTotali)
        Me.pnlTotali.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTotali.Location = New System.Drawing.Point(0, 511)
        Me.pnlTotali.Name = "pnlTotali"
        Me.pnlTotali.Size = New System.Drawing.Size(994, 128)
        Me.pnlTotali.TabIndex = 27
        '
        'pctLoadingTotali
        '
        Me.pctLoadingTotali.AnimationInerval = 100
        Me.pctLoadingTotali.BackColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.pctLoadingTotali.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.pctLoadingTotali.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.pctLoadingTotali.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.pctLoadingTotali.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.pctLoadingTotali.BorderColor = System.Drawing.Color.Black
        Me.pctLoadingTotali.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.pctLoadingTotali.BorderRoundRect = 10.0!
        Me.pctLoadingTotali.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FillOneEnd
        Me.pctLoadingTotali.Debug = False
        Me.pctLoadingTotali.Enabled = False
        Me.pctLoadingTotali.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctLoadingTotali.ForeColor = System.Drawing.Color.White
        Me.pctLoadingTotali.ForeColorDisable = System.Drawing.Color.WhiteSmoke
        Me.pctLoadingTotali.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.pctLoadingTotali.HotWhenPressed = True
        Me.pctLoadingTotali.Image = CType(resources.GetObject("pctLoadingTotali.Image"), System.Drawing.Image)
        Me.pctLoadingTotali.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pctLoadingTotali.LastPressed = False
        Me.pctLoadingTotali.Location = New System.Drawing.Point(238, 40)
        Me.pctLoadingTotali.Name = "pctLoadingTotali"
        Me.pctLoadingTotali.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.pctLoadingTotali.Size = New System.Drawing.Size(518, 57)
        Me.pctLoadingTotali.TabIndex = 3
        Me.pctLoadingTotali.Text = "Caricamento totali... Procedere da subito nell'inserimento del contato.  "
        Me.pctLoadingTotali.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pctLoadingTotali.TranslateObject = False
        Me.pctLoadingTotali.UseCompatibleTextRendering = True
        Me.pctLoadingTotali.UseVisualStyleBackColor = False
        Me.pctLoadingTotali.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'dgvTotali
        '
        Me.dgvTotali.AllowUserToAddRows = False
        Me.dgvTotali.AllowUserToDeleteRows = False
        Me.dgvTotali.AllowUserToOrderColumns = True
        Me.dgvTotali.AllowUserToResizeRows = False
        Me.dgvTotali.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTotali.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTotali.Location = New System.Drawing.Point(0, 20)
        Me.dgvTotali.MaximumSize = New System.Drawing.Size(1000, 100)
        Me.dgvTotali.Name = "dgvTotali"
        Me.dgvTotali.ReadOnly = True
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTotali.RowHeadersDefaultCellStyle = DataGridViewCellStyle37
        Me.dgvTotali.RowHeadersVisible = False
        Me.dgvTotali.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgvTotali.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTotali.Size = New System.Drawing.Size(994, 100)
        Me.dgvTotali.TabIndex = 0
        '
        'lblTitleTotali
        '
        Me.lblTitleTotali.BackColor = System.Drawing.Color.DimGray
        Me.lblTitleTotali.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleTotali.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleTotali.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleTotali.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleTotali.Name = "lblTitleTotali"
        Me.lblTitleTotali.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitleTotali.Size = New System.Drawing.Size(994, 20)
        Me.lblTitleTotali.TabIndex = 1
        Me.lblTitleTotali.Text = "Totali"
        Me.lblTitleTotali.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleTotali.TranslateObject = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnImportFile)
        Me.Panel1.Controls.Add(Me.lblDataInventario)
        Me.Panel1.Controls.Add(Me.chkCategoria)
        Me.Panel1.Controls.Add(Me.lblTitDataInventario)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(994, 29)
        Me.Panel1.TabIndex = 28
        '
        'btnImportFile
        '
        Me.btnImportFile.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnImportFile.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnImportFile.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnImportFile.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnImportFile.BorderColor = System.Drawing.Color.DimGray
        Me.btnImportFile.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnImportFile.BorderRoundRect = 10.0!
        Me.btnImportFile.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FillOneEnd
        Me.btnImportFile.Debug = False
        Me.btnImportFile.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnImportFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportFile.ForeColor = System.Drawing.Color.White
        Me.btnImportFile.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnImportFile.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnImportFile.HotWhenPressed = True
        Me.btnImportFile.LastPressed = False
        Me.btnImportFile.Location = New System.Drawing.Point(893, 0)
        Me.btnImportFile.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportFile.Name = "btnImportFile"
        Me.btnImportFile.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImportFile.Size = New System.Drawing.Size(101, 29)
        Me.btnImportFile.TabIndex = 26
        Me.btnImportFile.Text = "Importa File"
        Me.btnImportFile.TranslateObject = False
        Me.btnImportFile.UseCompatibleTextRendering = True
        Me.btnImportFile.UseVisualStyleBackColor = True
        Me.btnImportFile.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'frmInventario
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(994, 718)
        Me.Controls.Add(Me.txtQta)
        Me.Controls.Add(Me.txtCosto)
        Me.Controls.Add(Me.dgvInventario)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTotali)
        Me.Controls.Add(Me.pnlButtons)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInventario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Inventario"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTotali, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.dgvInventario, 0)
        Me.Controls.SetChildIndex(Me.txtCosto, 0)
        Me.Controls.SetChildIndex(Me.txtQta, 0)
        CType(Me.dgvInventario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBarCode.ResumeLayout(False)
        Me.pnlBarCode.PerformLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctViewBarCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.pnlTotali.ResumeLayout(False)
        CType(Me.dgvTotali, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
