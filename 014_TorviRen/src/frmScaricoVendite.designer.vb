<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScaricoVendite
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScaricoVendite))
        Me.dgvArticoliGiacenze = New System.Windows.Forms.DataGridView()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.pnlDgvScarico = New System.Windows.Forms.Panel()
        Me.lblTitleGrid = New ClassiInterfaccia.clsLabel()
        Me.SplitterFrameDETT = New ClassiInterfaccia.SplitterFrame()
        Me.pnlGdvDettagli = New System.Windows.Forms.Panel()
        Me.dgvDettagli = New System.Windows.Forms.DataGridView()
        Me.lblTitleDettagli = New ClassiInterfaccia.clsLabel()
        Me.btnDettaglioGlobale = New ClassiInterfaccia.clsBoxButton()
        Me.btnDettaglioComponente = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnStopDettaglio = New ClassiInterfaccia.clsBoxButton()
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.pnlMessages = New System.Windows.Forms.Panel()
        Me.lblMessages = New ClassiInterfaccia.clsLabel()
        Me.BackgroundWorkerDetails = New System.ComponentModel.BackgroundWorker()
        Me.TimerDetails = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvArticoliGiacenze, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        Me.pnlDgvScarico.SuspendLayout()
        Me.pnlGdvDettagli.SuspendLayout()
        CType(Me.dgvDettagli, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.pnlMessages.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvArticoliGiacenze
        '
        Me.dgvArticoliGiacenze.AllowUserToAddRows = False
        Me.dgvArticoliGiacenze.AllowUserToDeleteRows = False
        Me.dgvArticoliGiacenze.AllowUserToResizeColumns = False
        Me.dgvArticoliGiacenze.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvArticoliGiacenze.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvArticoliGiacenze.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvArticoliGiacenze.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvArticoliGiacenze.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvArticoliGiacenze.Location = New System.Drawing.Point(0, 28)
        Me.dgvArticoliGiacenze.MultiSelect = False
        Me.dgvArticoliGiacenze.Name = "dgvArticoliGiacenze"
        Me.dgvArticoliGiacenze.RowHeadersVisible = False
        Me.dgvArticoliGiacenze.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvArticoliGiacenze.Size = New System.Drawing.Size(992, 551)
        Me.dgvArticoliGiacenze.TabIndex = 2
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.pnlDgvScarico)
        Me.pnlGrid.Controls.Add(Me.SplitterFrameDETT)
        Me.pnlGrid.Controls.Add(Me.pnlGdvDettagli)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 33)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlGrid.Size = New System.Drawing.Size(1018, 585)
        Me.pnlGrid.TabIndex = 3
        '
        'pnlDgvScarico
        '
        Me.pnlDgvScarico.Controls.Add(Me.dgvArticoliGiacenze)
        Me.pnlDgvScarico.Controls.Add(Me.lblTitleGrid)
        Me.pnlDgvScarico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDgvScarico.Location = New System.Drawing.Point(3, 3)
        Me.pnlDgvScarico.Name = "pnlDgvScarico"
        Me.pnlDgvScarico.Size = New System.Drawing.Size(992, 579)
        Me.pnlDgvScarico.TabIndex = 11
        '
        'lblTitleGrid
        '
        Me.lblTitleGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleGrid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleGrid.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleGrid.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleGrid.Name = "lblTitleGrid"
        Me.lblTitleGrid.Size = New System.Drawing.Size(992, 28)
        Me.lblTitleGrid.TabIndex = 10
        Me.lblTitleGrid.Text = "Articoli da scaricare"
        Me.lblTitleGrid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleGrid.TranslateObject = True
        '
        'SplitterFrameDETT
        '
        Me.SplitterFrameDETT.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterFrameDETT.DrawType = CType(1, ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef)
        Me.SplitterFrameDETT.Location = New System.Drawing.Point(995, 3)
        Me.SplitterFrameDETT.Name = "SplitterFrameDETT"
        Me.SplitterFrameDETT.Size = New System.Drawing.Size(10, 579)
        Me.SplitterFrameDETT.TabIndex = 10
        Me.SplitterFrameDETT.TabStop = False
        Me.SplitterFrameDETT.TextSplitter = ""
        '
        'pnlGdvDettagli
        '
        Me.pnlGdvDettagli.Controls.Add(Me.dgvDettagli)
        Me.pnlGdvDettagli.Controls.Add(Me.lblTitleDettagli)
        Me.pnlGdvDettagli.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlGdvDettagli.Location = New System.Drawing.Point(1005, 3)
        Me.pnlGdvDettagli.Name = "pnlGdvDettagli"
        Me.pnlGdvDettagli.Size = New System.Drawing.Size(10, 579)
        Me.pnlGdvDettagli.TabIndex = 9
        '
        'dgvDettagli
        '
        Me.dgvDettagli.AllowUserToAddRows = False
        Me.dgvDettagli.AllowUserToDeleteRows = False
        Me.dgvDettagli.AllowUserToResizeColumns = False
        Me.dgvDettagli.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvDettagli.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDettagli.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDettagli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDettagli.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDettagli.Location = New System.Drawing.Point(0, 28)
        Me.dgvDettagli.MultiSelect = False
        Me.dgvDettagli.Name = "dgvDettagli"
        Me.dgvDettagli.RowHeadersVisible = False
        Me.dgvDettagli.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvDettagli.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDettagli.Size = New System.Drawing.Size(10, 551)
        Me.dgvDettagli.TabIndex = 8
        '
        'lblTitleDettagli
        '
        Me.lblTitleDettagli.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleDettagli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleDettagli.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleDettagli.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleDettagli.Name = "lblTitleDettagli"
        Me.lblTitleDettagli.Size = New System.Drawing.Size(10, 28)
        Me.lblTitleDettagli.TabIndex = 9
        Me.lblTitleDettagli.Text = "Dettagli"
        Me.lblTitleDettagli.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleDettagli.TranslateObject = False
        '
        'btnDettaglioGlobale
        '
        Me.btnDettaglioGlobale.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDettaglioGlobale.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDettaglioGlobale.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDettaglioGlobale.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDettaglioGlobale.BorderColor = System.Drawing.Color.DimGray
        Me.btnDettaglioGlobale.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDettaglioGlobale.BorderRoundRect = 10.0!
        Me.btnDettaglioGlobale.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_3_Borders
        Me.btnDettaglioGlobale.Debug = False
        Me.btnDettaglioGlobale.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDettaglioGlobale.Enabled = False
        Me.btnDettaglioGlobale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDettaglioGlobale.ForeColor = System.Drawing.Color.White
        Me.btnDettaglioGlobale.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDettaglioGlobale.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDettaglioGlobale.HotWhenPressed = True
        Me.btnDettaglioGlobale.Image = CType(resources.GetObject("btnDettaglioGlobale.Image"), System.Drawing.Image)
        Me.btnDettaglioGlobale.LastPressed = False
        Me.btnDettaglioGlobale.Location = New System.Drawing.Point(555, 26)
        Me.btnDettaglioGlobale.Name = "btnDettaglioGlobale"
        Me.btnDettaglioGlobale.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettaglioGlobale.Size = New System.Drawing.Size(138, 115)
        Me.btnDettaglioGlobale.TabIndex = 7
        Me.btnDettaglioGlobale.Text = "Dettaglio Globale"
        Me.btnDettaglioGlobale.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDettaglioGlobale.TranslateObject = True
        Me.btnDettaglioGlobale.UseCompatibleTextRendering = True
        Me.btnDettaglioGlobale.UseVisualStyleBackColor = True
        Me.btnDettaglioGlobale.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Plane
        '
        'btnDettaglioComponente
        '
        Me.btnDettaglioComponente.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDettaglioComponente.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDettaglioComponente.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDettaglioComponente.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDettaglioComponente.BorderColor = System.Drawing.Color.DimGray
        Me.btnDettaglioComponente.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDettaglioComponente.BorderRoundRect = 10.0!
        Me.btnDettaglioComponente.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_3_Borders
        Me.btnDettaglioComponente.Debug = False
        Me.btnDettaglioComponente.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDettaglioComponente.Enabled = False
        Me.btnDettaglioComponente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDettaglioComponente.ForeColor = System.Drawing.Color.White
        Me.btnDettaglioComponente.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDettaglioComponente.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDettaglioComponente.HotWhenPressed = True
        Me.btnDettaglioComponente.Image = CType(resources.GetObject("btnDettaglioComponente.Image"), System.Drawing.Image)
        Me.btnDettaglioComponente.LastPressed = False
        Me.btnDettaglioComponente.Location = New System.Drawing.Point(693, 26)
        Me.btnDettaglioComponente.Name = "btnDettaglioComponente"
        Me.btnDettaglioComponente.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettaglioComponente.Size = New System.Drawing.Size(138, 115)
        Me.btnDettaglioComponente.TabIndex = 6
        Me.btnDettaglioComponente.Text = "Dettaglio Componente"
        Me.btnDettaglioComponente.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDettaglioComponente.TranslateObject = True
        Me.btnDettaglioComponente.UseCompatibleTextRendering = True
        Me.btnDettaglioComponente.UseVisualStyleBackColor = True
        Me.btnDettaglioComponente.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Plane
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_3_Borders
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 26)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(271, 115)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Plane
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnStopDettaglio)
        Me.pnlButtons.Controls.Add(Me.btnDettaglioComponente)
        Me.pnlButtons.Controls.Add(Me.btnDettaglioGlobale)
        Me.pnlButtons.Controls.Add(Me.SplitterFrame1)
        Me.pnlButtons.Controls.Add(Me.btnSave)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Controls.Add(Me.pnlMessages)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 618)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlButtons.Size = New System.Drawing.Size(1018, 144)
        Me.pnlButtons.TabIndex = 6
        '
        'btnStopDettaglio
        '
        Me.btnStopDettaglio.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStopDettaglio.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStopDettaglio.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStopDettaglio.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStopDettaglio.BorderColor = System.Drawing.Color.DimGray
        Me.btnStopDettaglio.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStopDettaglio.BorderRoundRect = 10.0!
        Me.btnStopDettaglio.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_3_Borders
        Me.btnStopDettaglio.Debug = False
        Me.btnStopDettaglio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStopDettaglio.Enabled = False
        Me.btnStopDettaglio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopDettaglio.ForeColor = System.Drawing.Color.White
        Me.btnStopDettaglio.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnStopDettaglio.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnStopDettaglio.HotWhenPressed = True
        Me.btnStopDettaglio.Image = CType(resources.GetObject("btnStopDettaglio.Image"), System.Drawing.Image)
        Me.btnStopDettaglio.LastPressed = False
        Me.btnStopDettaglio.Location = New System.Drawing.Point(831, 26)
        Me.btnStopDettaglio.Name = "btnStopDettaglio"
        Me.btnStopDettaglio.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStopDettaglio.Size = New System.Drawing.Size(184, 115)
        Me.btnStopDettaglio.TabIndex = 9
        Me.btnStopDettaglio.Text = "Interrompi"
        Me.btnStopDettaglio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStopDettaglio.TranslateObject = True
        Me.btnStopDettaglio.UseCompatibleTextRendering = True
        Me.btnStopDettaglio.UseVisualStyleBackColor = True
        Me.btnStopDettaglio.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Plane
        '
        'SplitterFrame1
        '
        Me.SplitterFrame1.DrawType = CType(1, ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef)
        Me.SplitterFrame1.Enabled = False
        Me.SplitterFrame1.Location = New System.Drawing.Point(545, 26)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(10, 115)
        Me.SplitterFrame1.TabIndex = 11
        Me.SplitterFrame1.TabStop = False
        Me.SplitterFrame1.TextSplitter = ""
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
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_3_Borders
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(274, 26)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(271, 115)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Conferma Scarico Giacenze"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = True
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Plane
        '
        'pnlMessages
        '
        Me.pnlMessages.Controls.Add(Me.lblMessages)
        Me.pnlMessages.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMessages.Location = New System.Drawing.Point(3, 3)
        Me.pnlMessages.Name = "pnlMessages"
        Me.pnlMessages.Size = New System.Drawing.Size(1012, 23)
        Me.pnlMessages.TabIndex = 8
        '
        'lblMessages
        '
        Me.lblMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessages.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMessages.Location = New System.Drawing.Point(0, 0)
        Me.lblMessages.Name = "lblMessages"
        Me.lblMessages.Size = New System.Drawing.Size(1012, 23)
        Me.lblMessages.TabIndex = 0
        Me.lblMessages.Text = "..."
        Me.lblMessages.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessages.TranslateObject = False
        '
        'BackgroundWorkerDetails
        '
        Me.BackgroundWorkerDetails.WorkerReportsProgress = True
        Me.BackgroundWorkerDetails.WorkerSupportsCancellation = True
        '
        'frmScaricoVendite
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1018, 762)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmScaricoVendite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Scarico Giacenze"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        CType(Me.dgvArticoliGiacenze, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        Me.pnlDgvScarico.ResumeLayout(False)
        Me.pnlGdvDettagli.ResumeLayout(False)
        CType(Me.dgvDettagli, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlMessages.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvArticoliGiacenze As System.Windows.Forms.DataGridView
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDettaglioComponente As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDettaglioGlobale As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGdvDettagli As System.Windows.Forms.Panel
    Friend WithEvents dgvDettagli As System.Windows.Forms.DataGridView
    Friend WithEvents SplitterFrameDETT As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlMessages As System.Windows.Forms.Panel
    Friend WithEvents lblMessages As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlDgvScarico As System.Windows.Forms.Panel
    Friend WithEvents lblTitleDettagli As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitleGrid As ClassiInterfaccia.clsLabel
    Friend WithEvents BackgroundWorkerDetails As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerDetails As System.Windows.Forms.Timer
    Friend WithEvents btnStopDettaglio As ClassiInterfaccia.clsBoxButton
    Friend WithEvents SplitterFrame1 As ClassiInterfaccia.SplitterFrame
End Class
