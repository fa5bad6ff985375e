<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrEditRigaIdPrezzo
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrEditRigaIdPrezzo))
        Me.txtImponibile = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtImporto = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtQTA_UNI = New ClassiInterfaccia.clsTextBoxNumber()
        Me.pnlDate = New System.Windows.Forms.Panel()
        Me.pnlAnagrafica = New System.Windows.Forms.Panel()
        Me.cmbAnagrafica = New System.Windows.Forms.ComboBox()
        Me.ClsLabel5 = New ClassiInterfaccia.clsLabel()
        Me.pnlTipoListino = New System.Windows.Forms.Panel()
        Me.cmbTipo = New System.Windows.Forms.ComboBox()
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.cmbValuta = New System.Windows.Forms.ComboBox()
        Me.lblDal = New ClassiInterfaccia.clsLabel()
        Me.lblAl = New ClassiInterfaccia.clsLabel()
        Me.pnlQtaUni = New System.Windows.Forms.Panel()
        Me.txtQtaMax = New ClassiInterfaccia.clsTextBoxNumber()
        Me.txtQtaMin = New ClassiInterfaccia.clsTextBoxNumber()
        Me.lblQtaMax = New ClassiInterfaccia.clsLabel()
        Me.lblQtaMin = New ClassiInterfaccia.clsLabel()
        Me.lblQtaUni = New ClassiInterfaccia.clsLabel()
        Me.pnlPrezzo = New System.Windows.Forms.Panel()
        Me.cmbIdIva = New System.Windows.Forms.ComboBox()
        Me.lblIdIva = New ClassiInterfaccia.clsLabel()
        Me.lblImporto = New ClassiInterfaccia.clsLabel()
        Me.lblImponibile = New ClassiInterfaccia.clsLabel()
        Me.ImageListStato = New System.Windows.Forms.ImageList(Me.components)
        Me.btnStato = New System.Windows.Forms.Button()
        Me.ToolTipStato = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkMultiSelect = New System.Windows.Forms.CheckBox()
        Me.dtINIZIO = New MelnoTia.clsDateTimePikerValidita(Me.dNowFixed)
        Me.dtFINE = New MelnoTia.clsDateTimePikerValidita(Me.dNowFixed)
        Me.lblSeModificato = New System.Windows.Forms.Label()
        Me.pnlDate.SuspendLayout()
        Me.pnlAnagrafica.SuspendLayout()
        Me.pnlTipoListino.SuspendLayout()
        Me.pnlQtaUni.SuspendLayout()
        Me.pnlPrezzo.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtImponibile
        '
        Me.txtImponibile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImponibile.Location = New System.Drawing.Point(71, 40)
        Me.txtImponibile.Mask = "###,###,##0.00"
        Me.txtImponibile.Name = "txtImponibile"
        Me.txtImponibile.Number = New Decimal(New Integer() {1215752191, 23, 0, 131072})
        Me.txtImponibile.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtImponibile.Size = New System.Drawing.Size(96, 21)
        Me.txtImponibile.TabIndex = 3
        Me.txtImponibile.Text = "99999999999"
        Me.txtImponibile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtImporto
        '
        Me.txtImporto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImporto.Location = New System.Drawing.Point(71, 7)
        Me.txtImporto.Mask = "###,###,##0.00"
        Me.txtImporto.Name = "txtImporto"
        Me.txtImporto.Number = New Decimal(New Integer() {1215752191, 23, 0, 131072})
        Me.txtImporto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtImporto.Size = New System.Drawing.Size(96, 21)
        Me.txtImporto.TabIndex = 1
        Me.txtImporto.Text = "99999999999"
        Me.txtImporto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtQTA_UNI
        '
        Me.txtQTA_UNI.Location = New System.Drawing.Point(63, 7)
        Me.txtQTA_UNI.Mask = "########0.000000"
        Me.txtQTA_UNI.Name = "txtQTA_UNI"
        Me.txtQTA_UNI.Number = New Decimal(New Integer() {-1530494977, 232830, 0, 393216})
        Me.txtQTA_UNI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQTA_UNI.Size = New System.Drawing.Size(113, 20)
        Me.txtQTA_UNI.TabIndex = 1
        Me.txtQTA_UNI.Text = "999999999999999"
        Me.txtQTA_UNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlDate
        '
        Me.pnlDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDate.Controls.Add(Me.pnlAnagrafica)
        Me.pnlDate.Controls.Add(Me.pnlTipoListino)
        Me.pnlDate.Controls.Add(Me.lblDal)
        Me.pnlDate.Controls.Add(Me.lblAl)
        Me.pnlDate.Controls.Add(Me.dtINIZIO)
        Me.pnlDate.Controls.Add(Me.dtFINE)
        Me.pnlDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDate.Location = New System.Drawing.Point(0, 0)
        Me.pnlDate.Name = "pnlDate"
        Me.pnlDate.Size = New System.Drawing.Size(331, 128)
        Me.pnlDate.TabIndex = 0
        '
        'pnlAnagrafica
        '
        Me.pnlAnagrafica.Controls.Add(Me.cmbAnagrafica)
        Me.pnlAnagrafica.Controls.Add(Me.ClsLabel5)
        Me.pnlAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAnagrafica.Location = New System.Drawing.Point(0, 33)
        Me.pnlAnagrafica.Name = "pnlAnagrafica"
        Me.pnlAnagrafica.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlAnagrafica.Size = New System.Drawing.Size(329, 33)
        Me.pnlAnagrafica.TabIndex = 1
        '
        'cmbAnagrafica
        '
        Me.cmbAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAnagrafica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnagrafica.Enabled = False
        Me.cmbAnagrafica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAnagrafica.FormattingEnabled = True
        Me.cmbAnagrafica.Location = New System.Drawing.Point(82, 6)
        Me.cmbAnagrafica.Name = "cmbAnagrafica"
        Me.cmbAnagrafica.Size = New System.Drawing.Size(241, 21)
        Me.cmbAnagrafica.TabIndex = 1
        '
        'ClsLabel5
        '
        Me.ClsLabel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel5.Location = New System.Drawing.Point(6, 6)
        Me.ClsLabel5.Name = "ClsLabel5"
        Me.ClsLabel5.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.ClsLabel5.Size = New System.Drawing.Size(76, 21)
        Me.ClsLabel5.TabIndex = 0
        Me.ClsLabel5.Text = "Anagrafica"
        Me.ClsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ClsLabel5.TranslateObject = False
        '
        'pnlTipoListino
        '
        Me.pnlTipoListino.Controls.Add(Me.cmbTipo)
        Me.pnlTipoListino.Controls.Add(Me.ClsLabel3)
        Me.pnlTipoListino.Controls.Add(Me.ClsLabel2)
        Me.pnlTipoListino.Controls.Add(Me.cmbValuta)
        Me.pnlTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTipoListino.Location = New System.Drawing.Point(0, 0)
        Me.pnlTipoListino.Name = "pnlTipoListino"
        Me.pnlTipoListino.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlTipoListino.Size = New System.Drawing.Size(329, 33)
        Me.pnlTipoListino.TabIndex = 0
        '
        'cmbTipo
        '
        Me.cmbTipo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo.Enabled = False
        Me.cmbTipo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipo.FormattingEnabled = True
        Me.cmbTipo.Location = New System.Drawing.Point(41, 6)
        Me.cmbTipo.MinimumSize = New System.Drawing.Size(143, 0)
        Me.cmbTipo.Name = "cmbTipo"
        Me.cmbTipo.Size = New System.Drawing.Size(201, 21)
        Me.cmbTipo.TabIndex = 1
        '
        'ClsLabel3
        '
        Me.ClsLabel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.ClsLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(242, 6)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.ClsLabel3.Size = New System.Drawing.Size(27, 21)
        Me.ClsLabel3.TabIndex = 2
        Me.ClsLabel3.Text = "Val."
        Me.ClsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel3.TranslateObject = False
        '
        'ClsLabel2
        '
        Me.ClsLabel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(6, 6)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.ClsLabel2.Size = New System.Drawing.Size(35, 21)
        Me.ClsLabel2.TabIndex = 0
        Me.ClsLabel2.Text = "Tipo"
        Me.ClsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel2.TranslateObject = False
        '
        'cmbValuta
        '
        Me.cmbValuta.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmbValuta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValuta.Enabled = False
        Me.cmbValuta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbValuta.FormattingEnabled = True
        Me.cmbValuta.Location = New System.Drawing.Point(269, 6)
        Me.cmbValuta.Name = "cmbValuta"
        Me.cmbValuta.Size = New System.Drawing.Size(54, 21)
        Me.cmbValuta.TabIndex = 3
        '
        'lblDal
        '
        Me.lblDal.AutoSize = True
        Me.lblDal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDal.Location = New System.Drawing.Point(1, 74)
        Me.lblDal.Name = "lblDal"
        Me.lblDal.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblDal.Size = New System.Drawing.Size(64, 13)
        Me.lblDal.TabIndex = 2
        Me.lblDal.Text = "Dalla data"
        Me.lblDal.TranslateObject = False
        '
        'lblAl
        '
        Me.lblAl.AutoSize = True
        Me.lblAl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblAl.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAl.Location = New System.Drawing.Point(1, 102)
        Me.lblAl.Name = "lblAl"
        Me.lblAl.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblAl.Size = New System.Drawing.Size(57, 13)
        Me.lblAl.TabIndex = 4
        Me.lblAl.Text = "Alla data"
        Me.lblAl.TranslateObject = False
        '
        'pnlQtaUni
        '
        Me.pnlQtaUni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlQtaUni.Controls.Add(Me.txtQtaMax)
        Me.pnlQtaUni.Controls.Add(Me.txtQtaMin)
        Me.pnlQtaUni.Controls.Add(Me.lblQtaMax)
        Me.pnlQtaUni.Controls.Add(Me.lblQtaMin)
        Me.pnlQtaUni.Controls.Add(Me.lblQtaUni)
        Me.pnlQtaUni.Controls.Add(Me.txtQTA_UNI)
        Me.pnlQtaUni.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQtaUni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.pnlQtaUni.Location = New System.Drawing.Point(331, 0)
        Me.pnlQtaUni.Name = "pnlQtaUni"
        Me.pnlQtaUni.Size = New System.Drawing.Size(180, 128)
        Me.pnlQtaUni.TabIndex = 1
        '
        'txtQtaMax
        '
        Me.txtQtaMax.Location = New System.Drawing.Point(63, 71)
        Me.txtQtaMax.Mask = "########0.000000"
        Me.txtQtaMax.Name = "txtQtaMax"
        Me.txtQtaMax.Number = New Decimal(New Integer() {-1530494977, 232830, 0, 393216})
        Me.txtQtaMax.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaMax.Size = New System.Drawing.Size(113, 20)
        Me.txtQtaMax.TabIndex = 4
        Me.txtQtaMax.Text = "999999999999999"
        Me.txtQtaMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtQtaMin
        '
        Me.txtQtaMin.Location = New System.Drawing.Point(63, 39)
        Me.txtQtaMin.Mask = "########0.000000"
        Me.txtQtaMin.Name = "txtQtaMin"
        Me.txtQtaMin.Number = New Decimal(New Integer() {-1530494977, 232830, 0, 393216})
        Me.txtQtaMin.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQtaMin.Size = New System.Drawing.Size(113, 20)
        Me.txtQtaMin.TabIndex = 2
        Me.txtQtaMin.Text = "999999999999999"
        Me.txtQtaMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblQtaMax
        '
        Me.lblQtaMax.AutoSize = True
        Me.lblQtaMax.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQtaMax.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaMax.Location = New System.Drawing.Point(1, 71)
        Me.lblQtaMax.Name = "lblQtaMax"
        Me.lblQtaMax.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblQtaMax.Size = New System.Drawing.Size(57, 13)
        Me.lblQtaMax.TabIndex = 3
        Me.lblQtaMax.Text = "Q.tà Max"
        Me.lblQtaMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblQtaMax.TranslateObject = False
        '
        'lblQtaMin
        '
        Me.lblQtaMin.AutoSize = True
        Me.lblQtaMin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQtaMin.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaMin.Location = New System.Drawing.Point(1, 39)
        Me.lblQtaMin.Name = "lblQtaMin"
        Me.lblQtaMin.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblQtaMin.Size = New System.Drawing.Size(56, 13)
        Me.lblQtaMin.TabIndex = 2
        Me.lblQtaMin.Text = "Q.tà Min."
        Me.lblQtaMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblQtaMin.TranslateObject = False
        '
        'lblQtaUni
        '
        Me.lblQtaUni.AutoSize = True
        Me.lblQtaUni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblQtaUni.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaUni.Location = New System.Drawing.Point(3, 10)
        Me.lblQtaUni.Name = "lblQtaUni"
        Me.lblQtaUni.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblQtaUni.Size = New System.Drawing.Size(54, 13)
        Me.lblQtaUni.TabIndex = 0
        Me.lblQtaUni.Text = "Q.tà Uni."
        Me.lblQtaUni.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblQtaUni.TranslateObject = False
        '
        'pnlPrezzo
        '
        Me.pnlPrezzo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPrezzo.Controls.Add(Me.lblSeModificato)
        Me.pnlPrezzo.Controls.Add(Me.txtImponibile)
        Me.pnlPrezzo.Controls.Add(Me.cmbIdIva)
        Me.pnlPrezzo.Controls.Add(Me.lblIdIva)
        Me.pnlPrezzo.Controls.Add(Me.lblImporto)
        Me.pnlPrezzo.Controls.Add(Me.lblImponibile)
        Me.pnlPrezzo.Controls.Add(Me.txtImporto)
        Me.pnlPrezzo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPrezzo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPrezzo.Location = New System.Drawing.Point(511, 0)
        Me.pnlPrezzo.Name = "pnlPrezzo"
        Me.pnlPrezzo.Size = New System.Drawing.Size(174, 128)
        Me.pnlPrezzo.TabIndex = 2
        '
        'cmbIdIva
        '
        Me.cmbIdIva.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIdIva.FormattingEnabled = True
        Me.cmbIdIva.Location = New System.Drawing.Point(71, 71)
        Me.cmbIdIva.Name = "cmbIdIva"
        Me.cmbIdIva.Size = New System.Drawing.Size(96, 21)
        Me.cmbIdIva.TabIndex = 5
        '
        'lblIdIva
        '
        Me.lblIdIva.AutoSize = True
        Me.lblIdIva.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblIdIva.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblIdIva.Location = New System.Drawing.Point(2, 74)
        Me.lblIdIva.Name = "lblIdIva"
        Me.lblIdIva.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblIdIva.Size = New System.Drawing.Size(54, 13)
        Me.lblIdIva.TabIndex = 4
        Me.lblIdIva.Text = "Aliquota"
        Me.lblIdIva.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblIdIva.TranslateObject = False
        '
        'lblImporto
        '
        Me.lblImporto.AutoSize = True
        Me.lblImporto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblImporto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblImporto.Location = New System.Drawing.Point(2, 9)
        Me.lblImporto.Name = "lblImporto"
        Me.lblImporto.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblImporto.Size = New System.Drawing.Size(54, 13)
        Me.lblImporto.TabIndex = 0
        Me.lblImporto.Text = "Importo"
        Me.lblImporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblImporto.TranslateObject = False
        '
        'lblImponibile
        '
        Me.lblImponibile.AutoSize = True
        Me.lblImponibile.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblImponibile.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblImponibile.Location = New System.Drawing.Point(2, 41)
        Me.lblImponibile.Name = "lblImponibile"
        Me.lblImponibile.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), Object)
        Me.lblImponibile.Size = New System.Drawing.Size(67, 13)
        Me.lblImponibile.TabIndex = 2
        Me.lblImponibile.Text = "Imponibile"
        Me.lblImponibile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblImponibile.TranslateObject = False
        '
        'ImageListStato
        '
        Me.ImageListStato.ImageStream = CType(resources.GetObject("ImageListStato.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListStato.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListStato.Images.SetKeyName(0, "collection_accounting_lock_48_hot.png")
        Me.ImageListStato.Images.SetKeyName(1, "collection_accounting_add_48_hot.png")
        Me.ImageListStato.Images.SetKeyName(2, "collection_accounting_48_hot.png")
        Me.ImageListStato.Images.SetKeyName(3, "collection_accounting_48_hot_Hijack.png")
        '
        'btnStato
        '
        Me.btnStato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStato.ImageIndex = 0
        Me.btnStato.ImageList = Me.ImageListStato
        Me.btnStato.Location = New System.Drawing.Point(685, 0)
        Me.btnStato.Name = "btnStato"
        Me.btnStato.Size = New System.Drawing.Size(75, 128)
        Me.btnStato.TabIndex = 3
        Me.btnStato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnStato.UseVisualStyleBackColor = True
        '
        'ToolTipStato
        '
        Me.ToolTipStato.IsBalloon = True
        Me.ToolTipStato.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipStato.ToolTipTitle = "Stato riga"
        '
        'chkMultiSelect
        '
        Me.chkMultiSelect.AutoSize = True
        Me.chkMultiSelect.Location = New System.Drawing.Point(742, 111)
        Me.chkMultiSelect.Name = "chkMultiSelect"
        Me.chkMultiSelect.Size = New System.Drawing.Size(15, 14)
        Me.chkMultiSelect.TabIndex = 4
        Me.chkMultiSelect.UseVisualStyleBackColor = True
        '
        'dtINIZIO
        '
        Me.dtINIZIO.CustomFormat = "dd-MM-yyyy HH.mm.ss"
        Me.dtINIZIO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtINIZIO.Location = New System.Drawing.Point(82, 71)
        Me.dtINIZIO.MinimumSize = New System.Drawing.Size(170, 23)
        Me.dtINIZIO.Name = "dtINIZIO"
        Me.dtINIZIO.Size = New System.Drawing.Size(240, 23)
        Me.dtINIZIO.TabIndex = 3
        Me.dtINIZIO.TipoData = ClassiArticolo.ClassiArticoli.TipoDataValidita.Inizio
        Me.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
        Me.dtINIZIO.TranslateObject = False
        Me.dtINIZIO.Value = New Date(2012, 11, 14, 19, 33, 55, 773)
        '
        'dtFINE
        '
        Me.dtFINE.CustomFormat = "dd-MM-yyyy HH.mm.ss"
        Me.dtFINE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFINE.Location = New System.Drawing.Point(82, 97)
        Me.dtFINE.MinimumSize = New System.Drawing.Size(170, 23)
        Me.dtFINE.Name = "dtFINE"
        Me.dtFINE.Size = New System.Drawing.Size(240, 23)
        Me.dtFINE.TabIndex = 5
        Me.dtFINE.TipoData = ClassiArticolo.ClassiArticoli.TipoDataValidita.Fine
        Me.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
        Me.dtFINE.TranslateObject = False
        '
        'lblSeModificato
        '
        Me.lblSeModificato.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSeModificato.ForeColor = System.Drawing.Color.Gold
        Me.lblSeModificato.Location = New System.Drawing.Point(0, 102)
        Me.lblSeModificato.Name = "lblSeModificato"
        Me.lblSeModificato.Size = New System.Drawing.Size(172, 24)
        Me.lblSeModificato.TabIndex = 6
        Me.lblSeModificato.Text = "Modificato"
        Me.lblSeModificato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSeModificato.Visible = False
        '
        'usrEditRigaIdPrezzo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.chkMultiSelect)
        Me.Controls.Add(Me.btnStato)
        Me.Controls.Add(Me.pnlPrezzo)
        Me.Controls.Add(Me.pnlQtaUni)
        Me.Controls.Add(Me.pnlDate)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(760, 128)
        Me.Name = "usrEditRigaIdPrezzo"
        Me.Size = New System.Drawing.Size(760, 128)
        Me.pnlDate.ResumeLayout(False)
        Me.pnlDate.PerformLayout()
        Me.pnlAnagrafica.ResumeLayout(False)
        Me.pnlTipoListino.ResumeLayout(False)
        Me.pnlQtaUni.ResumeLayout(False)
        Me.pnlQtaUni.PerformLayout()
        Me.pnlPrezzo.ResumeLayout(False)
        Me.pnlPrezzo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtINIZIO As MelnoTia.clsDateTimePikerValidita
    Friend WithEvents dtFINE As MelnoTia.clsDateTimePikerValidita
    Friend WithEvents txtImponibile As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtImporto As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtQTA_UNI As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents pnlDate As System.Windows.Forms.Panel
    Friend WithEvents pnlQtaUni As System.Windows.Forms.Panel
    Friend WithEvents pnlPrezzo As System.Windows.Forms.Panel
    Friend WithEvents lblDal As ClassiInterfaccia.clsLabel
    Friend WithEvents lblAl As ClassiInterfaccia.clsLabel
    Friend WithEvents lblQtaMax As ClassiInterfaccia.clsLabel
    Friend WithEvents lblQtaMin As ClassiInterfaccia.clsLabel
    Friend WithEvents lblQtaUni As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbIdIva As System.Windows.Forms.ComboBox
    Friend WithEvents lblIdIva As ClassiInterfaccia.clsLabel
    Friend WithEvents lblImporto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblImponibile As ClassiInterfaccia.clsLabel
    Friend WithEvents txtQtaMax As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtQtaMin As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents ImageListStato As System.Windows.Forms.ImageList
    Friend WithEvents btnStato As System.Windows.Forms.Button
    Friend WithEvents pnlAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents cmbAnagrafica As System.Windows.Forms.ComboBox
    Friend WithEvents ClsLabel5 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTipoListino As System.Windows.Forms.Panel
    Friend WithEvents cmbTipo As System.Windows.Forms.ComboBox
    Friend WithEvents ClsLabel3 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbValuta As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTipStato As System.Windows.Forms.ToolTip
    Friend WithEvents chkMultiSelect As System.Windows.Forms.CheckBox
    Friend WithEvents lblSeModificato As System.Windows.Forms.Label

End Class
