<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class usrCodArt
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrCodArt))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmdTipoCodice = New System.Windows.Forms.ComboBox()
        Me.txtContatore = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlSelect = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDes = New ClassiInterfaccia.clsLabel()
        Me.btnOpenEdit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.dgvCODART_CONTATORI = New System.Windows.Forms.DataGridView()
        Me.pnlEditCode = New System.Windows.Forms.Panel()
        Me.numLength = New System.Windows.Forms.NumericUpDown()
        Me.lblEditWid = New ClassiInterfaccia.clsLabel()
        Me.btnEditAbort = New ClassiInterfaccia.clsBoxButton()
        Me.btnEditSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.txtEditDescrizione = New System.Windows.Forms.TextBox()
        Me.lbleditDesc = New ClassiInterfaccia.clsLabel()
        Me.txtEditCodice = New System.Windows.Forms.TextBox()
        Me.lblEditCode = New ClassiInterfaccia.clsLabel()
        Me.pnlEditMenu = New System.Windows.Forms.Panel()
        Me.btnClose = New ClassiInterfaccia.clsBoxButton()
        Me.btnDEL = New ClassiInterfaccia.clsBoxButton()
        Me.btnEditADD = New ClassiInterfaccia.clsBoxButton()
        Me.pnlSelect.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        CType(Me.dgvCODART_CONTATORI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEditCode.SuspendLayout()
        CType(Me.numLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEditMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdTipoCodice
        '
        Me.cmdTipoCodice.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmdTipoCodice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmdTipoCodice.DropDownWidth = 250
        Me.cmdTipoCodice.FormattingEnabled = True
        Me.cmdTipoCodice.Location = New System.Drawing.Point(36, 0)
        Me.cmdTipoCodice.Name = "cmdTipoCodice"
        Me.cmdTipoCodice.Size = New System.Drawing.Size(64, 22)
        Me.cmdTipoCodice.TabIndex = 1
        '
        'txtContatore
        '
        Me.txtContatore.BackColor = System.Drawing.Color.White
        Me.txtContatore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtContatore.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContatore.ForeColor = System.Drawing.Color.Black
        Me.txtContatore.Location = New System.Drawing.Point(105, 0)
        Me.txtContatore.Name = "txtContatore"
        Me.txtContatore.Size = New System.Drawing.Size(134, 22)
        Me.txtContatore.TabIndex = 3
        Me.txtContatore.WordWrap = False
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(100, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(5, 27)
        Me.Panel1.TabIndex = 2
        '
        'pnlSelect
        '
        Me.pnlSelect.BackColor = System.Drawing.Color.Transparent
        Me.pnlSelect.Controls.Add(Me.txtContatore)
        Me.pnlSelect.Controls.Add(Me.Panel2)
        Me.pnlSelect.Controls.Add(Me.Panel1)
        Me.pnlSelect.Controls.Add(Me.cmdTipoCodice)
        Me.pnlSelect.Controls.Add(Me.lblDes)
        Me.pnlSelect.Controls.Add(Me.btnOpenEdit)
        Me.pnlSelect.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelect.Location = New System.Drawing.Point(2, 2)
        Me.pnlSelect.Name = "pnlSelect"
        Me.pnlSelect.Size = New System.Drawing.Size(270, 27)
        Me.pnlSelect.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(239, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(5, 27)
        Me.Panel2.TabIndex = 4
        '
        'lblDes
        '
        Me.lblDes.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDes.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDes.Location = New System.Drawing.Point(0, 0)
        Me.lblDes.Name = "lblDes"
        Me.lblDes.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDes.Size = New System.Drawing.Size(36, 27)
        Me.lblDes.TabIndex = 0
        Me.lblDes.Text = "Cod."
        Me.lblDes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDes.TranslateObject = False
        '
        'btnOpenEdit
        '
        Me.btnOpenEdit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOpenEdit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOpenEdit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOpenEdit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOpenEdit.BorderColor = System.Drawing.Color.DimGray
        Me.btnOpenEdit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOpenEdit.BorderRoundRect = 10.0!
        Me.btnOpenEdit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CornerRounded
        Me.btnOpenEdit.Debug = False
        Me.btnOpenEdit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOpenEdit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenEdit.ForeColor = System.Drawing.Color.White
        Me.btnOpenEdit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOpenEdit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOpenEdit.HotWhenPressed = True
        Me.btnOpenEdit.Image = CType(resources.GetObject("btnOpenEdit.Image"), System.Drawing.Image)
        Me.btnOpenEdit.LastPressed = False
        Me.btnOpenEdit.Location = New System.Drawing.Point(244, 0)
        Me.btnOpenEdit.MaximumSize = New System.Drawing.Size(26, 24)
        Me.btnOpenEdit.MinimumSize = New System.Drawing.Size(26, 24)
        Me.btnOpenEdit.Name = "btnOpenEdit"
        Me.btnOpenEdit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenEdit.Size = New System.Drawing.Size(26, 24)
        Me.btnOpenEdit.TabIndex = 5
        Me.btnOpenEdit.TabStop = False
        Me.btnOpenEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpenEdit.TranslateObject = False
        Me.btnOpenEdit.UseCompatibleTextRendering = True
        Me.btnOpenEdit.UseVisualStyleBackColor = True
        Me.btnOpenEdit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BasicCustom
        '
        'pnlEdit
        '
        Me.pnlEdit.BackColor = System.Drawing.Color.DimGray
        Me.pnlEdit.Controls.Add(Me.dgvCODART_CONTATORI)
        Me.pnlEdit.Controls.Add(Me.pnlEditCode)
        Me.pnlEdit.Controls.Add(Me.pnlEditMenu)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEdit.Enabled = False
        Me.pnlEdit.Location = New System.Drawing.Point(2, 29)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(270, 342)
        Me.pnlEdit.TabIndex = 5
        '
        'dgvCODART_CONTATORI
        '
        Me.dgvCODART_CONTATORI.AllowUserToAddRows = False
        Me.dgvCODART_CONTATORI.AllowUserToDeleteRows = False
        Me.dgvCODART_CONTATORI.AllowUserToResizeColumns = False
        Me.dgvCODART_CONTATORI.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.dgvCODART_CONTATORI.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCODART_CONTATORI.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCODART_CONTATORI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCODART_CONTATORI.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCODART_CONTATORI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCODART_CONTATORI.Location = New System.Drawing.Point(0, 191)
        Me.dgvCODART_CONTATORI.MultiSelect = False
        Me.dgvCODART_CONTATORI.Name = "dgvCODART_CONTATORI"
        Me.dgvCODART_CONTATORI.ReadOnly = True
        Me.dgvCODART_CONTATORI.RowHeadersVisible = False
        Me.dgvCODART_CONTATORI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCODART_CONTATORI.Size = New System.Drawing.Size(270, 151)
        Me.dgvCODART_CONTATORI.TabIndex = 1
        '
        'pnlEditCode
        '
        Me.pnlEditCode.Controls.Add(Me.numLength)
        Me.pnlEditCode.Controls.Add(Me.lblEditWid)
        Me.pnlEditCode.Controls.Add(Me.btnEditAbort)
        Me.pnlEditCode.Controls.Add(Me.btnEditSAVE)
        Me.pnlEditCode.Controls.Add(Me.txtEditDescrizione)
        Me.pnlEditCode.Controls.Add(Me.lbleditDesc)
        Me.pnlEditCode.Controls.Add(Me.txtEditCodice)
        Me.pnlEditCode.Controls.Add(Me.lblEditCode)
        Me.pnlEditCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditCode.Location = New System.Drawing.Point(0, 56)
        Me.pnlEditCode.Name = "pnlEditCode"
        Me.pnlEditCode.Size = New System.Drawing.Size(270, 135)
        Me.pnlEditCode.TabIndex = 0
        '
        'numLength
        '
        Me.numLength.Location = New System.Drawing.Point(158, 62)
        Me.numLength.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLength.Name = "numLength"
        Me.numLength.Size = New System.Drawing.Size(94, 20)
        Me.numLength.TabIndex = 5
        Me.numLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLength.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblEditWid
        '
        Me.lblEditWid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditWid.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblEditWid.Location = New System.Drawing.Point(1, 61)
        Me.lblEditWid.Name = "lblEditWid"
        Me.lblEditWid.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblEditWid.Size = New System.Drawing.Size(151, 23)
        Me.lblEditWid.TabIndex = 4
        Me.lblEditWid.Text = "Lunghezza del codice"
        Me.lblEditWid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEditWid.TranslateObject = False
        '
        'btnEditAbort
        '
        Me.btnEditAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEditAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEditAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEditAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEditAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnEditAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEditAbort.BorderRoundRect = 10.0!
        Me.btnEditAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CornerRounded
        Me.btnEditAbort.Debug = False
        Me.btnEditAbort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditAbort.ForeColor = System.Drawing.Color.White
        Me.btnEditAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEditAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEditAbort.HotWhenPressed = True
        Me.btnEditAbort.Image = CType(resources.GetObject("btnEditAbort.Image"), System.Drawing.Image)
        Me.btnEditAbort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditAbort.LastPressed = False
        Me.btnEditAbort.Location = New System.Drawing.Point(4, 92)
        Me.btnEditAbort.Name = "btnEditAbort"
        Me.btnEditAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditAbort.Size = New System.Drawing.Size(121, 37)
        Me.btnEditAbort.TabIndex = 6
        Me.btnEditAbort.Text = "abbandona"
        Me.btnEditAbort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEditAbort.TranslateObject = False
        Me.btnEditAbort.UseCompatibleTextRendering = True
        Me.btnEditAbort.UseVisualStyleBackColor = True
        Me.btnEditAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BasicCustom
        '
        'btnEditSAVE
        '
        Me.btnEditSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEditSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEditSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEditSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEditSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnEditSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEditSAVE.BorderRoundRect = 10.0!
        Me.btnEditSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CornerRounded
        Me.btnEditSAVE.Debug = False
        Me.btnEditSAVE.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditSAVE.ForeColor = System.Drawing.Color.White
        Me.btnEditSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEditSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEditSAVE.HotWhenPressed = True
        Me.btnEditSAVE.Image = CType(resources.GetObject("btnEditSAVE.Image"), System.Drawing.Image)
        Me.btnEditSAVE.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEditSAVE.LastPressed = False
        Me.btnEditSAVE.Location = New System.Drawing.Point(131, 92)
        Me.btnEditSAVE.Name = "btnEditSAVE"
        Me.btnEditSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditSAVE.Size = New System.Drawing.Size(121, 37)
        Me.btnEditSAVE.TabIndex = 7
        Me.btnEditSAVE.Text = "conferma"
        Me.btnEditSAVE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditSAVE.TranslateObject = False
        Me.btnEditSAVE.UseCompatibleTextRendering = True
        Me.btnEditSAVE.UseVisualStyleBackColor = True
        Me.btnEditSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BasicCustom
        '
        'txtEditDescrizione
        '
        Me.txtEditDescrizione.Location = New System.Drawing.Point(91, 32)
        Me.txtEditDescrizione.MaxLength = 30
        Me.txtEditDescrizione.Name = "txtEditDescrizione"
        Me.txtEditDescrizione.Size = New System.Drawing.Size(161, 20)
        Me.txtEditDescrizione.TabIndex = 3
        '
        'lbleditDesc
        '
        Me.lbleditDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbleditDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lbleditDesc.Location = New System.Drawing.Point(1, 32)
        Me.lbleditDesc.Name = "lbleditDesc"
        Me.lbleditDesc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lbleditDesc.Size = New System.Drawing.Size(91, 23)
        Me.lbleditDesc.TabIndex = 2
        Me.lbleditDesc.Text = "Descrizione"
        Me.lbleditDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbleditDesc.TranslateObject = False
        '
        'txtEditCodice
        '
        Me.txtEditCodice.Location = New System.Drawing.Point(91, 3)
        Me.txtEditCodice.MaxLength = 30
        Me.txtEditCodice.Name = "txtEditCodice"
        Me.txtEditCodice.Size = New System.Drawing.Size(161, 20)
        Me.txtEditCodice.TabIndex = 1
        '
        'lblEditCode
        '
        Me.lblEditCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditCode.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblEditCode.Location = New System.Drawing.Point(3, 3)
        Me.lblEditCode.Name = "lblEditCode"
        Me.lblEditCode.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblEditCode.Size = New System.Drawing.Size(67, 23)
        Me.lblEditCode.TabIndex = 0
        Me.lblEditCode.Text = "Codice"
        Me.lblEditCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEditCode.TranslateObject = False
        '
        'pnlEditMenu
        '
        Me.pnlEditMenu.Controls.Add(Me.btnClose)
        Me.pnlEditMenu.Controls.Add(Me.btnDEL)
        Me.pnlEditMenu.Controls.Add(Me.btnEditADD)
        Me.pnlEditMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlEditMenu.Name = "pnlEditMenu"
        Me.pnlEditMenu.Size = New System.Drawing.Size(270, 56)
        Me.pnlEditMenu.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnClose.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnClose.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnClose.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnClose.BorderColor = System.Drawing.Color.DimGray
        Me.btnClose.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnClose.BorderRoundRect = 10.0!
        Me.btnClose.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CornerRounded
        Me.btnClose.Debug = False
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClose.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClose.HotWhenPressed = True
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.LastPressed = False
        Me.btnClose.Location = New System.Drawing.Point(170, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClose.Size = New System.Drawing.Size(100, 56)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "chiudi"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClose.TranslateObject = False
        Me.btnClose.UseCompatibleTextRendering = True
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BasicCustom
        '
        'btnDEL
        '
        Me.btnDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDEL.BorderRoundRect = 10.0!
        Me.btnDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CornerRounded
        Me.btnDEL.Debug = False
        Me.btnDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDEL.ForeColor = System.Drawing.Color.White
        Me.btnDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDEL.HotWhenPressed = True
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDEL.LastPressed = False
        Me.btnDEL.Location = New System.Drawing.Point(85, 0)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDEL.Size = New System.Drawing.Size(85, 56)
        Me.btnDEL.TabIndex = 1
        Me.btnDEL.Text = "elimina"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.TranslateObject = False
        Me.btnDEL.UseCompatibleTextRendering = True
        Me.btnDEL.UseVisualStyleBackColor = True
        Me.btnDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BasicCustom
        '
        'btnEditADD
        '
        Me.btnEditADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEditADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEditADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEditADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEditADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnEditADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEditADD.BorderRoundRect = 10.0!
        Me.btnEditADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CornerRounded
        Me.btnEditADD.Debug = False
        Me.btnEditADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEditADD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditADD.ForeColor = System.Drawing.Color.White
        Me.btnEditADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEditADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEditADD.HotWhenPressed = True
        Me.btnEditADD.Image = CType(resources.GetObject("btnEditADD.Image"), System.Drawing.Image)
        Me.btnEditADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditADD.LastPressed = False
        Me.btnEditADD.Location = New System.Drawing.Point(0, 0)
        Me.btnEditADD.Name = "btnEditADD"
        Me.btnEditADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditADD.Size = New System.Drawing.Size(85, 56)
        Me.btnEditADD.TabIndex = 0
        Me.btnEditADD.Text = "nuovo"
        Me.btnEditADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEditADD.TranslateObject = False
        Me.btnEditADD.UseCompatibleTextRendering = True
        Me.btnEditADD.UseVisualStyleBackColor = True
        Me.btnEditADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BasicCustom
        '
        'usrCodArt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlSelect)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.MaximumSize = New System.Drawing.Size(276, 375)
        Me.MinimumSize = New System.Drawing.Size(276, 30)
        Me.Name = "usrCodArt"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(274, 373)
        Me.pnlSelect.ResumeLayout(False)
        Me.pnlSelect.PerformLayout()
        Me.pnlEdit.ResumeLayout(False)
        CType(Me.dgvCODART_CONTATORI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEditCode.ResumeLayout(False)
        Me.pnlEditCode.PerformLayout()
        CType(Me.numLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEditMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdTipoCodice As System.Windows.Forms.ComboBox
    Friend WithEvents txtContatore As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDes As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlSelect As System.Windows.Forms.Panel
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents btnEditADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlEditCode As System.Windows.Forms.Panel
    Friend WithEvents txtEditDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents lbleditDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents txtEditCodice As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCode As ClassiInterfaccia.clsLabel
    Friend WithEvents dgvCODART_CONTATORI As System.Windows.Forms.DataGridView
    Friend WithEvents pnlEditMenu As System.Windows.Forms.Panel
    Friend WithEvents btnEditSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEditAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnClose As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents numLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblEditWid As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnOpenEdit As ClassiInterfaccia.clsBoxButton
End Class
