<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditCodiciScontiArticoli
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditCodiciScontiArticoli))
        Me.dgvTabSconti = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ClsLabel5 = New ClassiInterfaccia.clsLabel()
        Me.numQtaScontata = New System.Windows.Forms.NumericUpDown()
        Me.radioQTA = New ClassiInterfaccia.clsRadioButton()
        Me.radioPERC = New ClassiInterfaccia.clsRadioButton()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.numQtaMin = New System.Windows.Forms.NumericUpDown()
        Me.chkSempre = New ClassiInterfaccia.clsCheckBox()
        Me.chkRighe = New ClassiInterfaccia.clsCheckBox()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.dtFine = New System.Windows.Forms.DateTimePicker()
        Me.ClsLabel4 = New ClassiInterfaccia.clsLabel()
        Me.dtInizio = New System.Windows.Forms.DateTimePicker()
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel()
        Me.numPerc = New System.Windows.Forms.NumericUpDown()
        Me.txtDescr = New System.Windows.Forms.TextBox()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.txtCodice = New System.Windows.Forms.TextBox()
        Me.ClsLabel6 = New ClassiInterfaccia.clsLabel()
        CType(Me.dgvTabSconti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.numQtaScontata, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numQtaMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPerc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvTabSconti
        '
        Me.dgvTabSconti.AllowUserToAddRows = False
        Me.dgvTabSconti.AllowUserToDeleteRows = False
        Me.dgvTabSconti.AllowUserToResizeColumns = False
        Me.dgvTabSconti.AllowUserToResizeRows = False
        Me.dgvTabSconti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTabSconti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTabSconti.Location = New System.Drawing.Point(0, 259)
        Me.dgvTabSconti.Name = "dgvTabSconti"
        Me.dgvTabSconti.RowHeadersVisible = False
        Me.dgvTabSconti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTabSconti.Size = New System.Drawing.Size(687, 197)
        Me.dgvTabSconti.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtCodice)
        Me.Panel1.Controls.Add(Me.ClsLabel6)
        Me.Panel1.Controls.Add(Me.ClsLabel5)
        Me.Panel1.Controls.Add(Me.numQtaScontata)
        Me.Panel1.Controls.Add(Me.radioQTA)
        Me.Panel1.Controls.Add(Me.radioPERC)
        Me.Panel1.Controls.Add(Me.ClsLabel2)
        Me.Panel1.Controls.Add(Me.numQtaMin)
        Me.Panel1.Controls.Add(Me.chkSempre)
        Me.Panel1.Controls.Add(Me.chkRighe)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.dtFine)
        Me.Panel1.Controls.Add(Me.ClsLabel4)
        Me.Panel1.Controls.Add(Me.dtInizio)
        Me.Panel1.Controls.Add(Me.ClsLabel3)
        Me.Panel1.Controls.Add(Me.numPerc)
        Me.Panel1.Controls.Add(Me.txtDescr)
        Me.Panel1.Controls.Add(Me.ClsLabel1)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.btnADD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(687, 226)
        Me.Panel1.TabIndex = 0
        '
        'ClsLabel5
        '
        Me.ClsLabel5.AutoSize = True
        Me.ClsLabel5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel5.Location = New System.Drawing.Point(308, 123)
        Me.ClsLabel5.Name = "ClsLabel5"
        Me.ClsLabel5.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel5.Size = New System.Drawing.Size(98, 16)
        Me.ClsLabel5.TabIndex = 24
        Me.ClsLabel5.Text = "Q.tà Scontata"
        Me.ClsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel5.TranslateObject = False
        '
        'numQtaScontata
        '
        Me.numQtaScontata.Enabled = False
        Me.numQtaScontata.Location = New System.Drawing.Point(412, 121)
        Me.numQtaScontata.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numQtaScontata.Name = "numQtaScontata"
        Me.numQtaScontata.Size = New System.Drawing.Size(60, 23)
        Me.numQtaScontata.TabIndex = 9
        Me.numQtaScontata.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numQtaScontata.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'radioQTA
        '
        Me.radioQTA.AutoSize = True
        Me.radioQTA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioQTA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioQTA.Location = New System.Drawing.Point(375, 66)
        Me.radioQTA.Name = "radioQTA"
        Me.radioQTA.Size = New System.Drawing.Size(99, 20)
        Me.radioQTA.TabIndex = 7
        Me.radioQTA.TabStop = True
        Me.radioQTA.Text = "In Quantità"
        Me.radioQTA.TranslateObject = False
        Me.radioQTA.UseVisualStyleBackColor = True
        '
        'radioPERC
        '
        Me.radioPERC.AutoSize = True
        Me.radioPERC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioPERC.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioPERC.Location = New System.Drawing.Point(206, 61)
        Me.radioPERC.Name = "radioPERC"
        Me.radioPERC.Size = New System.Drawing.Size(121, 20)
        Me.radioPERC.TabIndex = 5
        Me.radioPERC.TabStop = True
        Me.radioPERC.Text = "In Percentuale"
        Me.radioPERC.TranslateObject = False
        Me.radioPERC.UseVisualStyleBackColor = True
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(341, 94)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(65, 16)
        Me.ClsLabel2.TabIndex = 20
        Me.ClsLabel2.Text = "Q.tà Min."
        Me.ClsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel2.TranslateObject = False
        '
        'numQtaMin
        '
        Me.numQtaMin.Enabled = False
        Me.numQtaMin.Location = New System.Drawing.Point(412, 92)
        Me.numQtaMin.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numQtaMin.Name = "numQtaMin"
        Me.numQtaMin.Size = New System.Drawing.Size(60, 23)
        Me.numQtaMin.TabIndex = 8
        Me.numQtaMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numQtaMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkSempre
        '
        Me.chkSempre.AutoSize = True
        Me.chkSempre.Checked = True
        Me.chkSempre.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSempre.Enabled = False
        Me.chkSempre.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSempre.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSempre.Location = New System.Drawing.Point(206, 142)
        Me.chkSempre.Name = "chkSempre"
        Me.chkSempre.Size = New System.Drawing.Size(117, 20)
        Me.chkSempre.TabIndex = 10
        Me.chkSempre.Text = "sempre valido"
        Me.chkSempre.TranslateObject = False
        Me.chkSempre.UseVisualStyleBackColor = True
        '
        'chkRighe
        '
        Me.chkRighe.Enabled = False
        Me.chkRighe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRighe.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkRighe.Location = New System.Drawing.Point(108, 62)
        Me.chkRighe.Name = "chkRighe"
        Me.chkRighe.Size = New System.Drawing.Size(104, 53)
        Me.chkRighe.TabIndex = 4
        Me.chkRighe.Text = "Applicabile in base all'articolo"
        Me.chkRighe.TranslateObject = False
        Me.chkRighe.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSave.Enabled = False
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(496, 2)
        Me.btnSave.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(89, 222)
        Me.btnSave.TabIndex = 13
        Me.btnSave.Text = "Conferma"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = False
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientRounded
        '
        'dtFine
        '
        Me.dtFine.CustomFormat = "dddd dd MMMM yyyy HH.mm"
        Me.dtFine.Enabled = False
        Me.dtFine.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFine.Location = New System.Drawing.Point(206, 191)
        Me.dtFine.Name = "dtFine"
        Me.dtFine.Size = New System.Drawing.Size(268, 23)
        Me.dtFine.TabIndex = 12
        '
        'ClsLabel4
        '
        Me.ClsLabel4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel4.Location = New System.Drawing.Point(108, 194)
        Me.ClsLabel4.Name = "ClsLabel4"
        Me.ClsLabel4.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel4.Size = New System.Drawing.Size(92, 16)
        Me.ClsLabel4.TabIndex = 12
        Me.ClsLabel4.Text = "Al"
        Me.ClsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel4.TranslateObject = False
        '
        'dtInizio
        '
        Me.dtInizio.CustomFormat = "dddd dd MMMM yyyy HH.mm"
        Me.dtInizio.Enabled = False
        Me.dtInizio.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtInizio.Location = New System.Drawing.Point(206, 162)
        Me.dtInizio.Name = "dtInizio"
        Me.dtInizio.Size = New System.Drawing.Size(268, 23)
        Me.dtInizio.TabIndex = 11
        '
        'ClsLabel3
        '
        Me.ClsLabel3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(171, 165)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel3.Size = New System.Drawing.Size(29, 20)
        Me.ClsLabel3.TabIndex = 10
        Me.ClsLabel3.Text = "Dal"
        Me.ClsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel3.TranslateObject = False
        '
        'numPerc
        '
        Me.numPerc.Enabled = False
        Me.numPerc.Location = New System.Drawing.Point(206, 87)
        Me.numPerc.Name = "numPerc"
        Me.numPerc.Size = New System.Drawing.Size(60, 23)
        Me.numPerc.TabIndex = 6
        Me.numPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDescr
        '
        Me.txtDescr.Enabled = False
        Me.txtDescr.Location = New System.Drawing.Point(206, 12)
        Me.txtDescr.MaxLength = 50
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(266, 23)
        Me.txtDescr.TabIndex = 1
        '
        'ClsLabel1
        '
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(108, 15)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(92, 16)
        Me.ClsLabel1.TabIndex = 0
        Me.ClsLabel1.Text = "Descrizione"
        Me.ClsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel1.TranslateObject = False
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 2)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(100, 222)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientRounded
        '
        'btnADD
        '
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnADD.Debug = False
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(585, 2)
        Me.btnADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(100, 222)
        Me.btnADD.TabIndex = 14
        Me.btnADD.Text = "Aggiungi"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientRounded
        '
        'txtCodice
        '
        Me.txtCodice.Enabled = False
        Me.txtCodice.Location = New System.Drawing.Point(206, 37)
        Me.txtCodice.MaxLength = 50
        Me.txtCodice.Name = "txtCodice"
        Me.txtCodice.Size = New System.Drawing.Size(266, 23)
        Me.txtCodice.TabIndex = 3
        '
        'ClsLabel6
        '
        Me.ClsLabel6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel6.Location = New System.Drawing.Point(108, 40)
        Me.ClsLabel6.Name = "ClsLabel6"
        Me.ClsLabel6.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel6.Size = New System.Drawing.Size(92, 16)
        Me.ClsLabel6.TabIndex = 2
        Me.ClsLabel6.Text = "Codice"
        Me.ClsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel6.TranslateObject = False
        '
        'frmEditCodiciScontiArticoli
        '
        Me.ClientSize = New System.Drawing.Size(687, 456)
        Me.Controls.Add(Me.dgvTabSconti)
        Me.Controls.Add(Me.Panel1)
        Me.HeaderVisible = True
        Me.Name = "frmEditCodiciScontiArticoli"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tabella dei codici di sconto"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.dgvTabSconti, 0)
        CType(Me.dgvTabSconti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.numQtaScontata, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numQtaMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPerc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvTabSconti As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dtFine As System.Windows.Forms.DateTimePicker
    Friend WithEvents ClsLabel4 As ClassiInterfaccia.clsLabel
    Friend WithEvents dtInizio As System.Windows.Forms.DateTimePicker
    Friend WithEvents ClsLabel3 As ClassiInterfaccia.clsLabel
    Friend WithEvents numPerc As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDescr As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkRighe As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkSempre As ClassiInterfaccia.clsCheckBox
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents numQtaMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents radioQTA As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioPERC As ClassiInterfaccia.clsRadioButton
    Friend WithEvents ClsLabel5 As ClassiInterfaccia.clsLabel
    Friend WithEvents numQtaScontata As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtCodice As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel6 As ClassiInterfaccia.clsLabel
End Class
