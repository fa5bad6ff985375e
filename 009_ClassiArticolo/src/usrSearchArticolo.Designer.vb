Partial Class usrSearchArticolo
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvRow = New System.Windows.Forms.DataGridView()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.chkRicerca = New ClassiInterfaccia.clsBoxCheckBox()
        Me.btnRicerca = New ClassiInterfaccia.clsBoxButton()
        Me.btnPrint = New ClassiInterfaccia.clsBoxButton()
        Me.btnModifica = New ClassiInterfaccia.clsBoxButton()
        Me.btnNuovo = New ClassiInterfaccia.clsBoxButton()
        Me.btnListaArticoli = New ClassiInterfaccia.clsBoxButton()
        Me.chkArticoliAbituali = New ClassiInterfaccia.clsBoxCheckBox()
        Me.chkAnagrafica = New ClassiInterfaccia.clsBoxCheckBox()
        Me.btnClose = New ClassiInterfaccia.clsBoxButton()
        Me.pnlBarCode = New System.Windows.Forms.Panel()
        Me.usrTxtSearchBarCode = New ClassiInterfaccia.usrTxtSearch()
        Me.lblFill = New System.Windows.Forms.Label()
        Me.pnlHeaders = New System.Windows.Forms.Panel()
        Me.txtSearch = New ClassiArticolo.usrSearchArticolo.TextBoxExRaiseTab()
        Me.dgvHeader = New System.Windows.Forms.DataGridView()
        Me.pnlFiller = New System.Windows.Forms.Panel()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.ContextMenuColonne = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TESTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuPrint = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuLayoutView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuLayoutPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTipusrSearchArticolo = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCheckArticoliNegativi = New ClassiInterfaccia.clsCheckBox()
        CType(Me.dgvRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle.SuspendLayout()
        Me.pnlBarCode.SuspendLayout()
        Me.pnlHeaders.SuspendLayout()
        CType(Me.dgvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        Me.ContextMenuColonne.SuspendLayout()
        Me.ContextMenuPrint.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvRow
        '
        Me.dgvRow.AllowUserToAddRows = False
        Me.dgvRow.AllowUserToDeleteRows = False
        Me.dgvRow.AllowUserToResizeColumns = False
        Me.dgvRow.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.dgvRow.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRow.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRow.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRow.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRow.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRow.Location = New System.Drawing.Point(0, 0)
        Me.dgvRow.Name = "dgvRow"
        Me.dgvRow.ReadOnly = True
        Me.dgvRow.RowHeadersWidth = 4
        Me.dgvRow.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRow.Size = New System.Drawing.Size(1133, 389)
        Me.dgvRow.TabIndex = 0
        Me.dgvRow.TabStop = False
        '
        'pnlTitle
        '
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTitle.Controls.Add(Me.chkRicerca)
        Me.pnlTitle.Controls.Add(Me.btnRicerca)
        Me.pnlTitle.Controls.Add(Me.btnPrint)
        Me.pnlTitle.Controls.Add(Me.btnModifica)
        Me.pnlTitle.Controls.Add(Me.btnNuovo)
        Me.pnlTitle.Controls.Add(Me.btnListaArticoli)
        Me.pnlTitle.Controls.Add(Me.chkArticoliAbituali)
        Me.pnlTitle.Controls.Add(Me.chkAnagrafica)
        Me.pnlTitle.Controls.Add(Me.btnClose)
        Me.pnlTitle.Controls.Add(Me.pnlBarCode)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(3, 3)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(1133, 83)
        Me.pnlTitle.TabIndex = 1
        '
        'chkRicerca
        '
        Me.chkRicerca.BorderColor = System.Drawing.Color.DimGray
        Me.chkRicerca.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkRicerca.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.chkRicerca.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkRicerca.Checked = False
        Me.chkRicerca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkRicerca.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRicerca.ForeColor = System.Drawing.Color.Orange
        Me.chkRicerca.Location = New System.Drawing.Point(816, 0)
        Me.chkRicerca.Name = "chkRicerca"
        Me.chkRicerca.Size = New System.Drawing.Size(315, 53)
        Me.chkRicerca.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkRicerca.TabIndex = 6
        Me.chkRicerca.TabStop = False
        Me.chkRicerca.Text = "Ricerca " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "contestuale  "
        Me.chkRicerca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.chkRicerca, "Se selezionato ricerca e filtra le righe della lista in base ai caratteri digitati")
        Me.chkRicerca.UseVisualStyleBackColor = True
        '
        'btnRicerca
        '
        Me.btnRicerca.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRicerca.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRicerca.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRicerca.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRicerca.BorderColor = System.Drawing.Color.DimGray
        Me.btnRicerca.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRicerca.BorderRoundRect = 10.0!
        Me.btnRicerca.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.btnRicerca.Debug = False
        Me.btnRicerca.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRicerca.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRicerca.ForeColor = System.Drawing.Color.White
        Me.btnRicerca.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRicerca.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRicerca.HotWhenPressed = True
        Me.btnRicerca.LastPressed = False
        Me.btnRicerca.Location = New System.Drawing.Point(746, 0)
        Me.btnRicerca.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRicerca.Name = "btnRicerca"
        Me.btnRicerca.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRicerca.Size = New System.Drawing.Size(70, 53)
        Me.btnRicerca.TabIndex = 9
        Me.btnRicerca.TabStop = False
        Me.btnRicerca.Text = "Ricerca"
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.btnRicerca, "Avvia la ricerca")
        Me.btnRicerca.TranslateObject = False
        Me.btnRicerca.UseCompatibleTextRendering = True
        Me.btnRicerca.UseVisualStyleBackColor = True
        Me.btnRicerca.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SimpleClassic
        '
        'btnPrint
        '
        Me.btnPrint.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPrint.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPrint.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPrint.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPrint.BorderColor = System.Drawing.Color.DimGray
        Me.btnPrint.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPrint.BorderRoundRect = 10.0!
        Me.btnPrint.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.btnPrint.Debug = False
        Me.btnPrint.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.White
        Me.btnPrint.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPrint.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPrint.HotWhenPressed = True
        Me.btnPrint.LastPressed = False
        Me.btnPrint.Location = New System.Drawing.Point(676, 0)
        Me.btnPrint.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrint.Size = New System.Drawing.Size(70, 53)
        Me.btnPrint.TabIndex = 13
        Me.btnPrint.TabStop = False
        Me.btnPrint.Text = "Stampa"
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.btnPrint, "Stampa lista sottostante" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Utilizzare il tasto destro " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "per passare dal layout di" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Visualizzazione a quello di Stampa.")
        Me.btnPrint.TranslateObject = False
        Me.btnPrint.UseCompatibleTextRendering = True
        Me.btnPrint.UseVisualStyleBackColor = True
        Me.btnPrint.Visible = False
        Me.btnPrint.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SimpleClassic
        '
        'btnModifica
        '
        Me.btnModifica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnModifica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnModifica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnModifica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnModifica.BorderColor = System.Drawing.Color.DimGray
        Me.btnModifica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnModifica.BorderRoundRect = 10.0!
        Me.btnModifica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.btnModifica.Debug = False
        Me.btnModifica.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnModifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifica.ForeColor = System.Drawing.Color.White
        Me.btnModifica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnModifica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnModifica.HotWhenPressed = True
        Me.btnModifica.LastPressed = False
        Me.btnModifica.Location = New System.Drawing.Point(606, 0)
        Me.btnModifica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModifica.Name = "btnModifica"
        Me.btnModifica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModifica.Size = New System.Drawing.Size(70, 53)
        Me.btnModifica.TabIndex = 10
        Me.btnModifica.TabStop = False
        Me.btnModifica.Text = "Modifica"
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.btnModifica, "Modifica Articolo")
        Me.btnModifica.TranslateObject = False
        Me.btnModifica.UseCompatibleTextRendering = True
        Me.btnModifica.UseVisualStyleBackColor = True
        Me.btnModifica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SimpleClassic
        '
        'btnNuovo
        '
        Me.btnNuovo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNuovo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNuovo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNuovo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNuovo.BorderColor = System.Drawing.Color.DimGray
        Me.btnNuovo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNuovo.BorderRoundRect = 10.0!
        Me.btnNuovo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.btnNuovo.Debug = False
        Me.btnNuovo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNuovo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNuovo.ForeColor = System.Drawing.Color.White
        Me.btnNuovo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNuovo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNuovo.HotWhenPressed = True
        Me.btnNuovo.LastPressed = False
        Me.btnNuovo.Location = New System.Drawing.Point(536, 0)
        Me.btnNuovo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNuovo.Name = "btnNuovo"
        Me.btnNuovo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNuovo.Size = New System.Drawing.Size(70, 53)
        Me.btnNuovo.TabIndex = 8
        Me.btnNuovo.TabStop = False
        Me.btnNuovo.Text = "Nuovo"
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.btnNuovo, "Nuovo articolo")
        Me.btnNuovo.TranslateObject = False
        Me.btnNuovo.UseCompatibleTextRendering = True
        Me.btnNuovo.UseVisualStyleBackColor = True
        Me.btnNuovo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SimpleClassic
        '
        'btnListaArticoli
        '
        Me.btnListaArticoli.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnListaArticoli.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnListaArticoli.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnListaArticoli.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnListaArticoli.BorderColor = System.Drawing.Color.DimGray
        Me.btnListaArticoli.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnListaArticoli.BorderRoundRect = 10.0!
        Me.btnListaArticoli.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.btnListaArticoli.Debug = False
        Me.btnListaArticoli.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnListaArticoli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListaArticoli.ForeColor = System.Drawing.Color.White
        Me.btnListaArticoli.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnListaArticoli.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnListaArticoli.HotWhenPressed = True
        Me.btnListaArticoli.LastPressed = False
        Me.btnListaArticoli.Location = New System.Drawing.Point(466, 0)
        Me.btnListaArticoli.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnListaArticoli.Name = "btnListaArticoli"
        Me.btnListaArticoli.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnListaArticoli.Size = New System.Drawing.Size(70, 53)
        Me.btnListaArticoli.TabIndex = 11
        Me.btnListaArticoli.TabStop = False
        Me.btnListaArticoli.Text = " Lista" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Articoli"
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.btnListaArticoli, "Apre la lista degli articoli")
        Me.btnListaArticoli.TranslateObject = False
        Me.btnListaArticoli.UseCompatibleTextRendering = True
        Me.btnListaArticoli.UseVisualStyleBackColor = True
        Me.btnListaArticoli.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SimpleClassic
        '
        'chkArticoliAbituali
        '
        Me.chkArticoliAbituali.AutoEllipsis = True
        Me.chkArticoliAbituali.BorderColor = System.Drawing.Color.DimGray
        Me.chkArticoliAbituali.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkArticoliAbituali.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.chkArticoliAbituali.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkArticoliAbituali.Checked = False
        Me.chkArticoliAbituali.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkArticoliAbituali.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArticoliAbituali.ForeColor = System.Drawing.Color.Orange
        Me.chkArticoliAbituali.Location = New System.Drawing.Point(326, 0)
        Me.chkArticoliAbituali.Name = "chkArticoliAbituali"
        Me.chkArticoliAbituali.Size = New System.Drawing.Size(140, 53)
        Me.chkArticoliAbituali.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkArticoliAbituali.TabIndex = 14
        Me.chkArticoliAbituali.TabStop = False
        Me.chkArticoliAbituali.Text = "Solo articoli Abituali"
        Me.chkArticoliAbituali.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.chkArticoliAbituali, "Solo articoli Abituali")
        Me.chkArticoliAbituali.UseVisualStyleBackColor = True
        '
        'chkAnagrafica
        '
        Me.chkAnagrafica.AutoEllipsis = True
        Me.chkAnagrafica.BorderColor = System.Drawing.Color.DimGray
        Me.chkAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.chkAnagrafica.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAnagrafica.Checked = False
        Me.chkAnagrafica.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkAnagrafica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnagrafica.ForeColor = System.Drawing.Color.Orange
        Me.chkAnagrafica.Location = New System.Drawing.Point(59, 0)
        Me.chkAnagrafica.Name = "chkAnagrafica"
        Me.chkAnagrafica.Size = New System.Drawing.Size(267, 53)
        Me.chkAnagrafica.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkAnagrafica.TabIndex = 7
        Me.chkAnagrafica.TabStop = False
        Me.chkAnagrafica.Text = "Solo articoli di..."
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.chkAnagrafica, "Solo articoli legati all'anagrafica indicata")
        Me.chkAnagrafica.UseVisualStyleBackColor = True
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
        Me.btnClose.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.sbNone
        Me.btnClose.Debug = False
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClose.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClose.HotWhenPressed = True
        Me.btnClose.LastPressed = False
        Me.btnClose.Location = New System.Drawing.Point(0, 0)
        Me.btnClose.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClose.Name = "btnClose"
        Me.btnClose.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClose.Size = New System.Drawing.Size(59, 53)
        Me.btnClose.TabIndex = 5
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "Chiudi"
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.btnClose, "Chiudi")
        Me.btnClose.TranslateObject = False
        Me.btnClose.UseCompatibleTextRendering = True
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SimpleClassic
        '
        'pnlBarCode
        '
        Me.pnlBarCode.Controls.Add(Me.chkCheckArticoliNegativi)
        Me.pnlBarCode.Controls.Add(Me.usrTxtSearchBarCode)
        Me.pnlBarCode.Controls.Add(Me.lblFill)
        Me.pnlBarCode.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBarCode.Location = New System.Drawing.Point(0, 53)
        Me.pnlBarCode.Name = "pnlBarCode"
        Me.pnlBarCode.Size = New System.Drawing.Size(1131, 28)
        Me.pnlBarCode.TabIndex = 12
        '
        'usrTxtSearchBarCode
        '
        Me.usrTxtSearchBarCode.BackColor = System.Drawing.Color.Transparent
        Me.usrTxtSearchBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.usrTxtSearchBarCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTxtSearchBarCode.Location = New System.Drawing.Point(149, 0)
        Me.usrTxtSearchBarCode.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.usrTxtSearchBarCode.MinimumSize = New System.Drawing.Size(50, 28)
        Me.usrTxtSearchBarCode.Name = "usrTxtSearchBarCode"
        Me.usrTxtSearchBarCode.Padding = New System.Windows.Forms.Padding(3)
        Me.usrTxtSearchBarCode.SearchDescription = "Ricerca con barcode..."
        Me.usrTxtSearchBarCode.SearchValue = ""
        Me.usrTxtSearchBarCode.Size = New System.Drawing.Size(247, 28)
        Me.usrTxtSearchBarCode.TabIndex = 1
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.usrTxtSearchBarCode, "Ricerca con barcode")
        '
        'lblFill
        '
        Me.lblFill.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFill.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFill.Location = New System.Drawing.Point(0, 0)
        Me.lblFill.Name = "lblFill"
        Me.lblFill.Size = New System.Drawing.Size(149, 28)
        Me.lblFill.TabIndex = 2
        Me.lblFill.Text = "BARCODE:"
        Me.lblFill.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlHeaders
        '
        Me.pnlHeaders.Controls.Add(Me.txtSearch)
        Me.pnlHeaders.Controls.Add(Me.dgvHeader)
        Me.pnlHeaders.Controls.Add(Me.pnlFiller)
        Me.pnlHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaders.Location = New System.Drawing.Point(3, 86)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(1133, 90)
        Me.pnlHeaders.TabIndex = 2
        '
        'txtSearch
        '
        Me.txtSearch.Enabled = False
        Me.txtSearch.Location = New System.Drawing.Point(17, 22)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(167, 23)
        Me.txtSearch.TabIndex = 1
        Me.txtSearch.TabRaisesEvents = True
        Me.txtSearch.Visible = False
        '
        'dgvHeader
        '
        Me.dgvHeader.AllowUserToAddRows = False
        Me.dgvHeader.AllowUserToDeleteRows = False
        Me.dgvHeader.AllowUserToOrderColumns = True
        Me.dgvHeader.AllowUserToResizeRows = False
        Me.dgvHeader.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvHeader.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvHeader.Location = New System.Drawing.Point(0, 0)
        Me.dgvHeader.MultiSelect = False
        Me.dgvHeader.Name = "dgvHeader"
        Me.dgvHeader.RowHeadersWidth = 4
        Me.dgvHeader.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvHeader.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvHeader.Size = New System.Drawing.Size(1115, 90)
        Me.dgvHeader.TabIndex = 1
        Me.dgvHeader.TabStop = False
        Me.ToolTipusrSearchArticolo.SetToolTip(Me.dgvHeader, "Utilizzare il tasto destro del mouse per cambiare la configurazione")
        '
        'pnlFiller
        '
        Me.pnlFiller.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFiller.Location = New System.Drawing.Point(1115, 0)
        Me.pnlFiller.Name = "pnlFiller"
        Me.pnlFiller.Size = New System.Drawing.Size(18, 90)
        Me.pnlFiller.TabIndex = 2
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.dgvRow)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(3, 176)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(1133, 389)
        Me.pnlGrid.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(3, 565)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(1133, 74)
        Me.pnlButtons.TabIndex = 4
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
        'ContextMenuPrint
        '
        Me.ContextMenuPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuLayoutView, Me.ToolStripMenuLayoutPrint})
        Me.ContextMenuPrint.Name = "ContextMenuColonne"
        Me.ContextMenuPrint.ShowCheckMargin = True
        Me.ContextMenuPrint.ShowImageMargin = False
        Me.ContextMenuPrint.Size = New System.Drawing.Size(204, 48)
        '
        'ToolStripMenuLayoutView
        '
        Me.ToolStripMenuLayoutView.Checked = True
        Me.ToolStripMenuLayoutView.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuLayoutView.Name = "ToolStripMenuLayoutView"
        Me.ToolStripMenuLayoutView.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuLayoutView.Text = "Layout di visualizzazione"
        '
        'ToolStripMenuLayoutPrint
        '
        Me.ToolStripMenuLayoutPrint.Name = "ToolStripMenuLayoutPrint"
        Me.ToolStripMenuLayoutPrint.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuLayoutPrint.Text = "Layout di stampa"
        '
        'chkCheckArticoliNegativi
        '
        Me.chkCheckArticoliNegativi.AutoSize = True
        Me.chkCheckArticoliNegativi.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkCheckArticoliNegativi.Enabled = False
        Me.chkCheckArticoliNegativi.ForeColor = System.Drawing.Color.White
        Me.chkCheckArticoliNegativi.Location = New System.Drawing.Point(929, 0)
        Me.chkCheckArticoliNegativi.Name = "chkCheckArticoliNegativi"
        Me.chkCheckArticoliNegativi.Size = New System.Drawing.Size(202, 28)
        Me.chkCheckArticoliNegativi.TabIndex = 3
        Me.chkCheckArticoliNegativi.Text = "Solo articoli sotto giacenza"
        Me.chkCheckArticoliNegativi.TranslateObject = False
        Me.chkCheckArticoliNegativi.UseVisualStyleBackColor = True
        Me.chkCheckArticoliNegativi.Visible = False
        '
        'usrSearchArticolo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeaders)
        Me.Controls.Add(Me.pnlTitle)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "usrSearchArticolo"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(1139, 642)
        CType(Me.dgvRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlBarCode.ResumeLayout(False)
        Me.pnlBarCode.PerformLayout()
        Me.pnlHeaders.ResumeLayout(False)
        Me.pnlHeaders.PerformLayout()
        CType(Me.dgvHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        Me.ContextMenuColonne.ResumeLayout(False)
        Me.ContextMenuPrint.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
