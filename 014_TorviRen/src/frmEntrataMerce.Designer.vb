<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntrataMerce
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata con Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntrataMerce))
        Me.dgvEntrata = New System.Windows.Forms.DataGridView()
        Me.txtQta = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtCosto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.chkCategoria = New ClassiInterfaccia.clsCheckBox()
        Me.pnlMittente = New System.Windows.Forms.Panel()
        Me.btnFornitoreAbituale = New ClassiInterfaccia.clsBoxButton()
        Me.chkFilterProdottiMittente = New ClassiInterfaccia.clsCheckBox()
        Me.btnSelectAnagrafica = New ClassiInterfaccia.clsBoxButton()
        Me.txtMittente = New System.Windows.Forms.TextBox()
        Me.lblMittente = New ClassiInterfaccia.clsLabel()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnArticoli = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnNewArt = New ClassiInterfaccia.clsBoxButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.dgvEntrata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMittente.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvEntrata
        '
        Me.dgvEntrata.AllowUserToAddRows = False
        Me.dgvEntrata.AllowUserToDeleteRows = False
        Me.dgvEntrata.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvEntrata.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvEntrata.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEntrata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEntrata.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvEntrata.Location = New System.Drawing.Point(2, 2)
        Me.dgvEntrata.Name = "dgvEntrata"
        Me.dgvEntrata.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEntrata.Size = New System.Drawing.Size(644, 297)
        Me.dgvEntrata.TabIndex = 7
        '
        'txtQta
        '
        Me.txtQta.Enabled = False
        Me.txtQta.Location = New System.Drawing.Point(376, 59)
        Me.txtQta.Mask = "#.##0,00"
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQta.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQta.Size = New System.Drawing.Size(120, 23)
        Me.txtQta.TabIndex = 10
        Me.txtQta.Text = " 00000"
        Me.txtQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQta.Visible = False
        '
        'txtCosto
        '
        Me.txtCosto.Enabled = False
        Me.txtCosto.Location = New System.Drawing.Point(495, 59)
        Me.txtCosto.Mask = "#.##0,00"
        Me.txtCosto.Name = "txtCosto"
        Me.txtCosto.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCosto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCosto.Size = New System.Drawing.Size(120, 23)
        Me.txtCosto.TabIndex = 11
        Me.txtCosto.Text = " 00000"
        Me.txtCosto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCosto.Visible = False
        '
        'chkCategoria
        '
        Me.chkCategoria.AutoSize = True
        Me.chkCategoria.Checked = True
        Me.chkCategoria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCategoria.Enabled = False
        Me.chkCategoria.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoria.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkCategoria.Location = New System.Drawing.Point(15, 52)
        Me.chkCategoria.Name = "chkCategoria"
        Me.chkCategoria.Size = New System.Drawing.Size(158, 20)
        Me.chkCategoria.TabIndex = 23
        Me.chkCategoria.Text = "Disivo per Categoria"
        Me.chkCategoria.TranslateObject = False
        Me.chkCategoria.UseVisualStyleBackColor = True
        '
        'pnlMittente
        '
        Me.pnlMittente.BackColor = System.Drawing.Color.DimGray
        Me.pnlMittente.Controls.Add(Me.btnFornitoreAbituale)
        Me.pnlMittente.Controls.Add(Me.chkFilterProdottiMittente)
        Me.pnlMittente.Controls.Add(Me.btnSelectAnagrafica)
        Me.pnlMittente.Controls.Add(Me.txtMittente)
        Me.pnlMittente.Controls.Add(Me.lblMittente)
        Me.pnlMittente.Controls.Add(Me.chkCategoria)
        Me.pnlMittente.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMittente.Location = New System.Drawing.Point(0, 33)
        Me.pnlMittente.Name = "pnlMittente"
        Me.pnlMittente.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMittente.Size = New System.Drawing.Size(648, 107)
        Me.pnlMittente.TabIndex = 24
        '
        'btnFornitoreAbituale
        '
        Me.btnFornitoreAbituale.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFornitoreAbituale.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFornitoreAbituale.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFornitoreAbituale.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFornitoreAbituale.BorderColor = System.Drawing.Color.DimGray
        Me.btnFornitoreAbituale.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFornitoreAbituale.BorderRoundRect = 10.0!
        Me.btnFornitoreAbituale.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFornitoreAbituale.Debug = False
        Me.btnFornitoreAbituale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFornitoreAbituale.ForeColor = System.Drawing.Color.White
        Me.btnFornitoreAbituale.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFornitoreAbituale.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFornitoreAbituale.HotWhenPressed = True
        Me.btnFornitoreAbituale.Image = CType(resources.GetObject("btnFornitoreAbituale.Image"), System.Drawing.Image)
        Me.btnFornitoreAbituale.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFornitoreAbituale.LastPressed = False
        Me.btnFornitoreAbituale.Location = New System.Drawing.Point(569, 4)
        Me.btnFornitoreAbituale.Name = "btnFornitoreAbituale"
        Me.btnFornitoreAbituale.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFornitoreAbituale.Size = New System.Drawing.Size(79, 80)
        Me.btnFornitoreAbituale.TabIndex = 25
        Me.btnFornitoreAbituale.Text = "Fornitore" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Abituale"
        Me.btnFornitoreAbituale.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFornitoreAbituale.TranslateObject = False
        Me.btnFornitoreAbituale.UseCompatibleTextRendering = True
        Me.btnFornitoreAbituale.UseVisualStyleBackColor = True
        Me.btnFornitoreAbituale.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GreyDark
        '
        'chkFilterProdottiMittente
        '
        Me.chkFilterProdottiMittente.AutoSize = True
        Me.chkFilterProdottiMittente.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFilterProdottiMittente.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkFilterProdottiMittente.Location = New System.Drawing.Point(15, 73)
        Me.chkFilterProdottiMittente.Name = "chkFilterProdottiMittente"
        Me.chkFilterProdottiMittente.Size = New System.Drawing.Size(201, 20)
        Me.chkFilterProdottiMittente.TabIndex = 24
        Me.chkFilterProdottiMittente.Text = "Solo i prodotti del mittente"
        Me.chkFilterProdottiMittente.TranslateObject = False
        Me.chkFilterProdottiMittente.UseVisualStyleBackColor = True
        '
        'btnSelectAnagrafica
        '
        Me.btnSelectAnagrafica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSelectAnagrafica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSelectAnagrafica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSelectAnagrafica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSelectAnagrafica.BorderColor = System.Drawing.Color.DimGray
        Me.btnSelectAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSelectAnagrafica.BorderRoundRect = 10.0!
        Me.btnSelectAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSelectAnagrafica.Debug = False
        Me.btnSelectAnagrafica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnSelectAnagrafica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSelectAnagrafica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSelectAnagrafica.HotWhenPressed = True
        Me.btnSelectAnagrafica.Image = CType(resources.GetObject("btnSelectAnagrafica.Image"), System.Drawing.Image)
        Me.btnSelectAnagrafica.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSelectAnagrafica.LastPressed = False
        Me.btnSelectAnagrafica.Location = New System.Drawing.Point(487, 4)
        Me.btnSelectAnagrafica.Name = "btnSelectAnagrafica"
        Me.btnSelectAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelectAnagrafica.Size = New System.Drawing.Size(76, 80)
        Me.btnSelectAnagrafica.TabIndex = 2
        Me.btnSelectAnagrafica.Text = "Anagrafica"
        Me.btnSelectAnagrafica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSelectAnagrafica.TranslateObject = False
        Me.btnSelectAnagrafica.UseCompatibleTextRendering = True
        Me.btnSelectAnagrafica.UseVisualStyleBackColor = True
        Me.btnSelectAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GreyDark
        '
        'txtMittente
        '
        Me.txtMittente.Location = New System.Drawing.Point(149, 6)
        Me.txtMittente.Name = "txtMittente"
        Me.txtMittente.ReadOnly = True
        Me.txtMittente.Size = New System.Drawing.Size(334, 23)
        Me.txtMittente.TabIndex = 1
        '
        'lblMittente
        '
        Me.lblMittente.AutoSize = True
        Me.lblMittente.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMittente.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMittente.Location = New System.Drawing.Point(12, 9)
        Me.lblMittente.Name = "lblMittente"
        Me.lblMittente.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblMittente.Size = New System.Drawing.Size(131, 16)
        Me.lblMittente.TabIndex = 0
        Me.lblMittente.Text = "Mittente/Fornitore"
        Me.lblMittente.TranslateObject = False
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.dgvEntrata)
        Me.pnlGrid.Controls.Add(Me.txtQta)
        Me.pnlGrid.Controls.Add(Me.txtCosto)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 140)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlGrid.Size = New System.Drawing.Size(648, 301)
        Me.pnlGrid.TabIndex = 26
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(4, 4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(133, 78)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GreyDark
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(511, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(133, 78)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GreyDark
        '
        'btnArticoli
        '
        Me.btnArticoli.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArticoli.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArticoli.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArticoli.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArticoli.BorderColor = System.Drawing.Color.DimGray
        Me.btnArticoli.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArticoli.BorderRoundRect = 10.0!
        Me.btnArticoli.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnArticoli.Debug = False
        Me.btnArticoli.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnArticoli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArticoli.ForeColor = System.Drawing.Color.White
        Me.btnArticoli.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArticoli.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArticoli.HotWhenPressed = True
        Me.btnArticoli.Image = CType(resources.GetObject("btnArticoli.Image"), System.Drawing.Image)
        Me.btnArticoli.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArticoli.LastPressed = False
        Me.btnArticoli.Location = New System.Drawing.Point(147, 4)
        Me.btnArticoli.Name = "btnArticoli"
        Me.btnArticoli.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArticoli.Size = New System.Drawing.Size(133, 78)
        Me.btnArticoli.TabIndex = 26
        Me.btnArticoli.Text = "Anagrafica Prodotti"
        Me.btnArticoli.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArticoli.TranslateObject = False
        Me.btnArticoli.UseCompatibleTextRendering = True
        Me.btnArticoli.UseVisualStyleBackColor = True
        Me.btnArticoli.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GreyDark
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.DimGray
        Me.pnlButtons.Controls.Add(Me.btnNewArt)
        Me.pnlButtons.Controls.Add(Me.Panel2)
        Me.pnlButtons.Controls.Add(Me.btnArticoli)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Controls.Add(Me.Panel1)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 441)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlButtons.Size = New System.Drawing.Size(648, 86)
        Me.pnlButtons.TabIndex = 25
        '
        'btnNewArt
        '
        Me.btnNewArt.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewArt.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewArt.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewArt.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewArt.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewArt.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewArt.BorderRoundRect = 10.0!
        Me.btnNewArt.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNewArt.Debug = False
        Me.btnNewArt.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNewArt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewArt.ForeColor = System.Drawing.Color.White
        Me.btnNewArt.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewArt.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewArt.HotWhenPressed = True
        Me.btnNewArt.Image = CType(resources.GetObject("btnNewArt.Image"), System.Drawing.Image)
        Me.btnNewArt.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewArt.LastPressed = False
        Me.btnNewArt.Location = New System.Drawing.Point(290, 4)
        Me.btnNewArt.Name = "btnNewArt"
        Me.btnNewArt.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewArt.Size = New System.Drawing.Size(133, 78)
        Me.btnNewArt.TabIndex = 27
        Me.btnNewArt.Text = "Aggiungi un prodotto"
        Me.btnNewArt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewArt.TranslateObject = False
        Me.btnNewArt.UseCompatibleTextRendering = True
        Me.btnNewArt.UseVisualStyleBackColor = True
        Me.btnNewArt.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GreyDark
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(280, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(10, 78)
        Me.Panel2.TabIndex = 29
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(137, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(10, 78)
        Me.Panel1.TabIndex = 28
        '
        'frmEntrataMerce
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(648, 527)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlMittente)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEntrataMerce"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Entrata Merce"
        Me.Controls.SetChildIndex(Me.pnlMittente, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        CType(Me.dgvEntrata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMittente.ResumeLayout(False)
        Me.pnlMittente.PerformLayout()
        Me.pnlGrid.ResumeLayout(False)
        Me.pnlGrid.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvEntrata As System.Windows.Forms.DataGridView
    Friend WithEvents txtQta As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtCosto As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents chkCategoria As ClassiInterfaccia.clsCheckBox
    Friend WithEvents pnlMittente As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents lblMittente As ClassiInterfaccia.clsLabel
    Friend WithEvents txtMittente As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectAnagrafica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkFilterProdottiMittente As ClassiInterfaccia.clsCheckBox
    Friend WithEvents btnFornitoreAbituale As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnArticoli As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnNewArt As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
