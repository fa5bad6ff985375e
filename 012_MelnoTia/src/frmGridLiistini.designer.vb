Partial Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGridLiistini))
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.dgvHeader = New System.Windows.Forms.DataGridView()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.dgvRow = New System.Windows.Forms.DataGridView()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlFilterLoad = New System.Windows.Forms.Panel()
        Me.pnlPreFilterAnagrafiche = New System.Windows.Forms.Panel()
        Me.lstViewPreFilterAnagrafica = New System.Windows.Forms.ListView()
        Me.pnlPreFilterAnagraficheMENU = New System.Windows.Forms.Panel()
        Me.btnPreFilterAnagraficaREVERSE = New ClassiInterfaccia.clsBoxButton()
        Me.btnPreFilterAnagraficaNONE = New ClassiInterfaccia.clsBoxButton()
        Me.btnPreFilterAnagraficaALL = New ClassiInterfaccia.clsBoxButton()
        Me.pnlParamFilter = New System.Windows.Forms.Panel()
        Me.chkDatiStorici = New ClassiInterfaccia.clsCheckBox()
        Me.btnLOAD_DATI = New ClassiInterfaccia.clsBoxButton()
        Me.btnCHECK_DATI = New ClassiInterfaccia.clsBoxButton()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.pnlHeader.SuspendLayout()
        CType(Me.dgvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBody.SuspendLayout()
        CType(Me.dgvRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnlFilterLoad.SuspendLayout()
        Me.pnlPreFilterAnagrafiche.SuspendLayout()
        Me.pnlPreFilterAnagraficheMENU.SuspendLayout()
        Me.pnlParamFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeader.Controls.Add(Me.dgvHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 139)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1016, 30)
        Me.pnlHeader.TabIndex = 2
        '
        'dgvHeader
        '
        Me.dgvHeader.AllowUserToAddRows = False
        Me.dgvHeader.AllowUserToDeleteRows = False
        Me.dgvHeader.AllowUserToResizeColumns = False
        Me.dgvHeader.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvHeader.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvHeader.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvHeader.ColumnHeadersVisible = False
        Me.dgvHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvHeader.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvHeader.Location = New System.Drawing.Point(0, 0)
        Me.dgvHeader.MultiSelect = False
        Me.dgvHeader.Name = "dgvHeader"
        Me.dgvHeader.RowHeadersVisible = False
        Me.dgvHeader.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvHeader.Size = New System.Drawing.Size(1012, 26)
        Me.dgvHeader.TabIndex = 0
        '
        'pnlBody
        '
        Me.pnlBody.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBody.Controls.Add(Me.dgvRow)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 169)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(1016, 591)
        Me.pnlBody.TabIndex = 3
        '
        'dgvRow
        '
        Me.dgvRow.AllowUserToAddRows = False
        Me.dgvRow.AllowUserToDeleteRows = False
        Me.dgvRow.AllowUserToOrderColumns = True
        Me.dgvRow.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        Me.dgvRow.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvRow.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRow.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRow.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRow.Location = New System.Drawing.Point(0, 0)
        Me.dgvRow.Name = "dgvRow"
        Me.dgvRow.RowHeadersVisible = False
        Me.dgvRow.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvRow.Size = New System.Drawing.Size(1012, 587)
        Me.dgvRow.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.DimGray
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.pnlTitle)
        Me.pnlButtons.Controls.Add(Me.btnEXIT)
        Me.pnlButtons.Controls.Add(Me.pnlFilterLoad)
        Me.pnlButtons.Controls.Add(Me.btnLOAD_DATI)
        Me.pnlButtons.Controls.Add(Me.btnCHECK_DATI)
        Me.pnlButtons.Controls.Add(Me.btnSAVE)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 33)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(1016, 106)
        Me.pnlButtons.TabIndex = 4
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.prgBar)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTitle.Location = New System.Drawing.Point(110, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTitle.Size = New System.Drawing.Size(116, 102)
        Me.pnlTitle.TabIndex = 7
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.Gold
        Me.lblTitle.Location = New System.Drawing.Point(3, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitle.Size = New System.Drawing.Size(110, 75)
        Me.lblTitle.TabIndex = 6
        Me.lblTitle.Text = "Listini di Vendita"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
        Me.lblTitle.UseCompatibleTextRendering = True
        '
        'prgBar
        '
        Me.prgBar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.prgBar.ForeColor = System.Drawing.Color.Green
        Me.prgBar.Location = New System.Drawing.Point(3, 78)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(110, 21)
        Me.prgBar.Step = 1
        Me.prgBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgBar.TabIndex = 5
        Me.prgBar.Visible = False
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(110, 102)
        Me.btnEXIT.TabIndex = 0
        Me.btnEXIT.Text = "Abbandona"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
        '
        'pnlFilterLoad
        '
        Me.pnlFilterLoad.Controls.Add(Me.pnlPreFilterAnagrafiche)
        Me.pnlFilterLoad.Controls.Add(Me.pnlParamFilter)
        Me.pnlFilterLoad.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFilterLoad.Location = New System.Drawing.Point(226, 0)
        Me.pnlFilterLoad.Name = "pnlFilterLoad"
        Me.pnlFilterLoad.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlFilterLoad.Size = New System.Drawing.Size(463, 102)
        Me.pnlFilterLoad.TabIndex = 6
        '
        'pnlPreFilterAnagrafiche
        '
        Me.pnlPreFilterAnagrafiche.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPreFilterAnagrafiche.Controls.Add(Me.lstViewPreFilterAnagrafica)
        Me.pnlPreFilterAnagrafiche.Controls.Add(Me.pnlPreFilterAnagraficheMENU)
        Me.pnlPreFilterAnagrafiche.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreFilterAnagrafiche.Location = New System.Drawing.Point(102, 2)
        Me.pnlPreFilterAnagrafiche.Name = "pnlPreFilterAnagrafiche"
        Me.pnlPreFilterAnagrafiche.Size = New System.Drawing.Size(359, 98)
        Me.pnlPreFilterAnagrafiche.TabIndex = 3
        '
        'lstViewPreFilterAnagrafica
        '
        Me.lstViewPreFilterAnagrafica.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstViewPreFilterAnagrafica.CheckBoxes = True
        Me.lstViewPreFilterAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewPreFilterAnagrafica.LabelWrap = False
        Me.lstViewPreFilterAnagrafica.Location = New System.Drawing.Point(81, 0)
        Me.lstViewPreFilterAnagrafica.Name = "lstViewPreFilterAnagrafica"
        Me.lstViewPreFilterAnagrafica.Size = New System.Drawing.Size(274, 94)
        Me.lstViewPreFilterAnagrafica.TabIndex = 3
        Me.lstViewPreFilterAnagrafica.UseCompatibleStateImageBehavior = False
        Me.lstViewPreFilterAnagrafica.View = System.Windows.Forms.View.List
        '
        'pnlPreFilterAnagraficheMENU
        '
        Me.pnlPreFilterAnagraficheMENU.Controls.Add(Me.btnPreFilterAnagraficaREVERSE)
        Me.pnlPreFilterAnagraficheMENU.Controls.Add(Me.btnPreFilterAnagraficaNONE)
        Me.pnlPreFilterAnagraficheMENU.Controls.Add(Me.btnPreFilterAnagraficaALL)
        Me.pnlPreFilterAnagraficheMENU.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPreFilterAnagraficheMENU.Location = New System.Drawing.Point(0, 0)
        Me.pnlPreFilterAnagraficheMENU.Name = "pnlPreFilterAnagraficheMENU"
        Me.pnlPreFilterAnagraficheMENU.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.pnlPreFilterAnagraficheMENU.Size = New System.Drawing.Size(81, 94)
        Me.pnlPreFilterAnagraficheMENU.TabIndex = 2
        '
        'btnPreFilterAnagraficaREVERSE
        '
        Me.btnPreFilterAnagraficaREVERSE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPreFilterAnagraficaREVERSE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPreFilterAnagraficaREVERSE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPreFilterAnagraficaREVERSE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPreFilterAnagraficaREVERSE.BorderColor = System.Drawing.Color.DimGray
        Me.btnPreFilterAnagraficaREVERSE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPreFilterAnagraficaREVERSE.BorderRoundRect = 10.0!
        Me.btnPreFilterAnagraficaREVERSE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnPreFilterAnagraficaREVERSE.Debug = False
        Me.btnPreFilterAnagraficaREVERSE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPreFilterAnagraficaREVERSE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreFilterAnagraficaREVERSE.ForeColor = System.Drawing.Color.White
        Me.btnPreFilterAnagraficaREVERSE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPreFilterAnagraficaREVERSE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPreFilterAnagraficaREVERSE.HotWhenPressed = True
        Me.btnPreFilterAnagraficaREVERSE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPreFilterAnagraficaREVERSE.LastPressed = False
        Me.btnPreFilterAnagraficaREVERSE.Location = New System.Drawing.Point(2, 62)
        Me.btnPreFilterAnagraficaREVERSE.Name = "btnPreFilterAnagraficaREVERSE"
        Me.btnPreFilterAnagraficaREVERSE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPreFilterAnagraficaREVERSE.Size = New System.Drawing.Size(77, 32)
        Me.btnPreFilterAnagraficaREVERSE.TabIndex = 3
        Me.btnPreFilterAnagraficaREVERSE.Text = "Inverti"
        Me.btnPreFilterAnagraficaREVERSE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPreFilterAnagraficaREVERSE.TranslateObject = False
        Me.btnPreFilterAnagraficaREVERSE.UseCompatibleTextRendering = True
        Me.btnPreFilterAnagraficaREVERSE.UseVisualStyleBackColor = True
        Me.btnPreFilterAnagraficaREVERSE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
        '
        'btnPreFilterAnagraficaNONE
        '
        Me.btnPreFilterAnagraficaNONE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPreFilterAnagraficaNONE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPreFilterAnagraficaNONE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPreFilterAnagraficaNONE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPreFilterAnagraficaNONE.BorderColor = System.Drawing.Color.DimGray
        Me.btnPreFilterAnagraficaNONE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPreFilterAnagraficaNONE.BorderRoundRect = 10.0!
        Me.btnPreFilterAnagraficaNONE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnPreFilterAnagraficaNONE.Debug = False
        Me.btnPreFilterAnagraficaNONE.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPreFilterAnagraficaNONE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreFilterAnagraficaNONE.ForeColor = System.Drawing.Color.White
        Me.btnPreFilterAnagraficaNONE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPreFilterAnagraficaNONE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPreFilterAnagraficaNONE.HotWhenPressed = True
        Me.btnPreFilterAnagraficaNONE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPreFilterAnagraficaNONE.LastPressed = False
        Me.btnPreFilterAnagraficaNONE.Location = New System.Drawing.Point(2, 31)
        Me.btnPreFilterAnagraficaNONE.Name = "btnPreFilterAnagraficaNONE"
        Me.btnPreFilterAnagraficaNONE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPreFilterAnagraficaNONE.Size = New System.Drawing.Size(77, 31)
        Me.btnPreFilterAnagraficaNONE.TabIndex = 2
        Me.btnPreFilterAnagraficaNONE.Text = "Nessuno"
        Me.btnPreFilterAnagraficaNONE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPreFilterAnagraficaNONE.TranslateObject = False
        Me.btnPreFilterAnagraficaNONE.UseCompatibleTextRendering = True
        Me.btnPreFilterAnagraficaNONE.UseVisualStyleBackColor = True
        Me.btnPreFilterAnagraficaNONE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
        '
        'btnPreFilterAnagraficaALL
        '
        Me.btnPreFilterAnagraficaALL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPreFilterAnagraficaALL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPreFilterAnagraficaALL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPreFilterAnagraficaALL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPreFilterAnagraficaALL.BorderColor = System.Drawing.Color.DimGray
        Me.btnPreFilterAnagraficaALL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPreFilterAnagraficaALL.BorderRoundRect = 10.0!
        Me.btnPreFilterAnagraficaALL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnPreFilterAnagraficaALL.Debug = False
        Me.btnPreFilterAnagraficaALL.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPreFilterAnagraficaALL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreFilterAnagraficaALL.ForeColor = System.Drawing.Color.White
        Me.btnPreFilterAnagraficaALL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPreFilterAnagraficaALL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPreFilterAnagraficaALL.HotWhenPressed = True
        Me.btnPreFilterAnagraficaALL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPreFilterAnagraficaALL.LastPressed = False
        Me.btnPreFilterAnagraficaALL.Location = New System.Drawing.Point(2, 0)
        Me.btnPreFilterAnagraficaALL.Name = "btnPreFilterAnagraficaALL"
        Me.btnPreFilterAnagraficaALL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPreFilterAnagraficaALL.Size = New System.Drawing.Size(77, 31)
        Me.btnPreFilterAnagraficaALL.TabIndex = 1
        Me.btnPreFilterAnagraficaALL.Text = "Tutti"
        Me.btnPreFilterAnagraficaALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPreFilterAnagraficaALL.TranslateObject = False
        Me.btnPreFilterAnagraficaALL.UseCompatibleTextRendering = True
        Me.btnPreFilterAnagraficaALL.UseVisualStyleBackColor = True
        Me.btnPreFilterAnagraficaALL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
        '
        'pnlParamFilter
        '
        Me.pnlParamFilter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlParamFilter.Controls.Add(Me.chkDatiStorici)
        Me.pnlParamFilter.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlParamFilter.Location = New System.Drawing.Point(2, 2)
        Me.pnlParamFilter.Name = "pnlParamFilter"
        Me.pnlParamFilter.Size = New System.Drawing.Size(100, 98)
        Me.pnlParamFilter.TabIndex = 2
        '
        'chkDatiStorici
        '
        Me.chkDatiStorici.AutoSize = True
        Me.chkDatiStorici.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkDatiStorici.Location = New System.Drawing.Point(3, 10)
        Me.chkDatiStorici.Name = "chkDatiStorici"
        Me.chkDatiStorici.Size = New System.Drawing.Size(95, 17)
        Me.chkDatiStorici.TabIndex = 0
        Me.chkDatiStorici.Text = "Listini Chiusi"
        Me.chkDatiStorici.TranslateObject = False
        Me.chkDatiStorici.UseVisualStyleBackColor = True
        '
        'btnLOAD_DATI
        '
        Me.btnLOAD_DATI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLOAD_DATI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLOAD_DATI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLOAD_DATI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLOAD_DATI.BorderColor = System.Drawing.Color.DimGray
        Me.btnLOAD_DATI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLOAD_DATI.BorderRoundRect = 10.0!
        Me.btnLOAD_DATI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnLOAD_DATI.Debug = False
        Me.btnLOAD_DATI.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnLOAD_DATI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOAD_DATI.ForeColor = System.Drawing.Color.White
        Me.btnLOAD_DATI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLOAD_DATI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLOAD_DATI.HotWhenPressed = True
        Me.btnLOAD_DATI.Image = CType(resources.GetObject("btnLOAD_DATI.Image"), System.Drawing.Image)
        Me.btnLOAD_DATI.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLOAD_DATI.LastPressed = False
        Me.btnLOAD_DATI.Location = New System.Drawing.Point(689, 0)
        Me.btnLOAD_DATI.Name = "btnLOAD_DATI"
        Me.btnLOAD_DATI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLOAD_DATI.Size = New System.Drawing.Size(110, 102)
        Me.btnLOAD_DATI.TabIndex = 5
        Me.btnLOAD_DATI.Text = "Carica dati"
        Me.btnLOAD_DATI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLOAD_DATI.TranslateObject = False
        Me.btnLOAD_DATI.UseCompatibleTextRendering = True
        Me.btnLOAD_DATI.UseVisualStyleBackColor = True
        Me.btnLOAD_DATI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
        '
        'btnCHECK_DATI
        '
        Me.btnCHECK_DATI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCHECK_DATI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCHECK_DATI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCHECK_DATI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCHECK_DATI.BorderColor = System.Drawing.Color.DimGray
        Me.btnCHECK_DATI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCHECK_DATI.BorderRoundRect = 10.0!
        Me.btnCHECK_DATI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnCHECK_DATI.Debug = False
        Me.btnCHECK_DATI.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCHECK_DATI.Enabled = False
        Me.btnCHECK_DATI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCHECK_DATI.ForeColor = System.Drawing.Color.White
        Me.btnCHECK_DATI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCHECK_DATI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCHECK_DATI.HotWhenPressed = True
        Me.btnCHECK_DATI.Image = CType(resources.GetObject("btnCHECK_DATI.Image"), System.Drawing.Image)
        Me.btnCHECK_DATI.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCHECK_DATI.LastPressed = False
        Me.btnCHECK_DATI.Location = New System.Drawing.Point(799, 0)
        Me.btnCHECK_DATI.Name = "btnCHECK_DATI"
        Me.btnCHECK_DATI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCHECK_DATI.Size = New System.Drawing.Size(110, 102)
        Me.btnCHECK_DATI.TabIndex = 2
        Me.btnCHECK_DATI.Text = "Verifica dati"
        Me.btnCHECK_DATI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCHECK_DATI.TranslateObject = False
        Me.btnCHECK_DATI.UseCompatibleTextRendering = True
        Me.btnCHECK_DATI.UseVisualStyleBackColor = True
        Me.btnCHECK_DATI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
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
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Enabled = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(909, 0)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(103, 102)
        Me.btnSAVE.TabIndex = 1
        Me.btnSAVE.Text = "Salva Listini"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonRect
        '
        'frmGridLiistini
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(1016, 760)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGridLiistini"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Listini di Vendita per filiali"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.pnlBody, 0)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.dgvHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBody.ResumeLayout(False)
        CType(Me.dgvRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlFilterLoad.ResumeLayout(False)
        Me.pnlPreFilterAnagrafiche.ResumeLayout(False)
        Me.pnlPreFilterAnagraficheMENU.ResumeLayout(False)
        Me.pnlParamFilter.ResumeLayout(False)
        Me.pnlParamFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
