Namespace EvBox
Partial Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuFunzioni))
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpREPORTS = New System.Windows.Forms.GroupBox
        Me.btnAltriReports = New ClassiInterfaccia.clsBoxButton
        Me.btnPrezzi = New ClassiInterfaccia.clsBoxButton
        Me.btnIncassoOperatore = New ClassiInterfaccia.clsBoxButton
        Me.grpRICEVUTE_FATTURE = New System.Windows.Forms.GroupBox
        Me.btnFunzionRicevuteFatture = New ClassiInterfaccia.clsBoxButton
        Me.grpFISCALI = New System.Windows.Forms.GroupBox
        Me.btnCHIUSURA = New ClassiInterfaccia.clsBoxButton
        Me.btnGiornale = New ClassiInterfaccia.clsBoxButton
        Me.btnRistampaChiusura = New ClassiInterfaccia.clsBoxButton
        Me.btnDataOra = New ClassiInterfaccia.clsBoxButton
        Me.btnReparti = New ClassiInterfaccia.clsBoxButton
        Me.btnOpenCashDrawer = New ClassiInterfaccia.clsBoxButton
        Me.grpFUNZIONI = New System.Windows.Forms.GroupBox
        Me.btnRitiro = New ClassiInterfaccia.clsBoxButton
        Me.btnCards = New ClassiInterfaccia.clsBoxButton
        Me.btnOrdiniConsegnati = New ClassiInterfaccia.clsBoxButton
        Me.btnAssegnaOrdineAOperatore = New ClassiInterfaccia.clsBoxButton
        Me.btnDROP = New ClassiInterfaccia.clsBoxButton
        Me.btnOrdiniDaFatturare = New ClassiInterfaccia.clsBoxButton
        Me.btnPreferiti = New ClassiInterfaccia.clsBoxButton
        Me.btnPrelievoBancomat = New ClassiInterfaccia.clsBoxButton
        Me.btnValoriBollati = New ClassiInterfaccia.clsBoxButton
        Me.btnLayout = New ClassiInterfaccia.clsBoxButton
        Me.ImageListsx_dx = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnRESTART = New ClassiInterfaccia.clsBoxButton
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.btnSbloccaFunzioni = New ClassiInterfaccia.clsBoxButton
        Me.chkStampaComande = New ClassiInterfaccia.clsBoxCheckBox
        Me.pnlMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpREPORTS.SuspendLayout()
        Me.grpRICEVUTE_FATTURE.SuspendLayout()
        Me.grpFISCALI.SuspendLayout()
        Me.grpFUNZIONI.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.Black
        Me.pnlMenu.Controls.Add(Me.Panel1)
        Me.pnlMenu.Controls.Add(Me.grpFISCALI)
        Me.pnlMenu.Controls.Add(Me.grpFUNZIONI)
        Me.pnlMenu.Controls.Add(Me.Panel2)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(4, 6, 6, 6)
        Me.pnlMenu.Size = New System.Drawing.Size(877, 524)
        Me.pnlMenu.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.grpREPORTS)
        Me.Panel1.Controls.Add(Me.grpRICEVUTE_FATTURE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(716, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Panel1.Size = New System.Drawing.Size(156, 512)
        Me.Panel1.TabIndex = 22
        '
        'grpREPORTS
        '
        Me.grpREPORTS.BackColor = System.Drawing.Color.Transparent
        Me.grpREPORTS.Controls.Add(Me.chkStampaComande)
        Me.grpREPORTS.Controls.Add(Me.btnAltriReports)
        Me.grpREPORTS.Controls.Add(Me.btnPrezzi)
        Me.grpREPORTS.Controls.Add(Me.btnIncassoOperatore)
        Me.grpREPORTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpREPORTS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpREPORTS.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpREPORTS.Location = New System.Drawing.Point(6, 136)
        Me.grpREPORTS.Name = "grpREPORTS"
        Me.grpREPORTS.Size = New System.Drawing.Size(144, 376)
        Me.grpREPORTS.TabIndex = 19
        Me.grpREPORTS.TabStop = False
        Me.grpREPORTS.Text = "Report"
        '
        'btnAltriReports
        '
        Me.btnAltriReports.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAltriReports.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAltriReports.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAltriReports.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAltriReports.BorderColor = System.Drawing.Color.DimGray
        Me.btnAltriReports.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAltriReports.BorderRoundRect = 10.0!
        Me.btnAltriReports.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAltriReports.Debug = False
        Me.btnAltriReports.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAltriReports.ForeColor = System.Drawing.Color.White
        Me.btnAltriReports.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAltriReports.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAltriReports.HotWhenPressed = True
        Me.btnAltriReports.Image = CType(resources.GetObject("btnAltriReports.Image"), System.Drawing.Image)
        Me.btnAltriReports.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAltriReports.LastPressed = False
        Me.btnAltriReports.Location = New System.Drawing.Point(4, 194)
        Me.btnAltriReports.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAltriReports.Name = "btnAltriReports"
        Me.btnAltriReports.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAltriReports.Size = New System.Drawing.Size(137, 82)
        Me.btnAltriReports.TabIndex = 11
        Me.btnAltriReports.Tag = "FUNZ_SERVIZIO_ALTRI_REPORTS"
        Me.btnAltriReports.Text = "Altri Reports"
        Me.btnAltriReports.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAltriReports.TranslateObject = True
        Me.btnAltriReports.UseCompatibleTextRendering = True
        Me.btnAltriReports.UseVisualStyleBackColor = True
        Me.btnAltriReports.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnPrezzi
        '
        Me.btnPrezzi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPrezzi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPrezzi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPrezzi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPrezzi.BorderColor = System.Drawing.Color.DimGray
        Me.btnPrezzi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPrezzi.BorderRoundRect = 10.0!
        Me.btnPrezzi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPrezzi.Debug = False
        Me.btnPrezzi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrezzi.ForeColor = System.Drawing.Color.White
        Me.btnPrezzi.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPrezzi.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPrezzi.HotWhenPressed = True
        Me.btnPrezzi.Image = CType(resources.GetObject("btnPrezzi.Image"), System.Drawing.Image)
        Me.btnPrezzi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrezzi.LastPressed = False
        Me.btnPrezzi.Location = New System.Drawing.Point(3, 20)
        Me.btnPrezzi.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrezzi.Name = "btnPrezzi"
        Me.btnPrezzi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrezzi.Size = New System.Drawing.Size(137, 82)
        Me.btnPrezzi.TabIndex = 9
        Me.btnPrezzi.Tag = "FUNZ_SERVIZIO_LISTINO"
        Me.btnPrezzi.Text = "Listino Prezzi"
        Me.btnPrezzi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrezzi.TranslateObject = True
        Me.btnPrezzi.UseCompatibleTextRendering = True
        Me.btnPrezzi.UseVisualStyleBackColor = True
        Me.btnPrezzi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnIncassoOperatore
        '
        Me.btnIncassoOperatore.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIncassoOperatore.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIncassoOperatore.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIncassoOperatore.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIncassoOperatore.BorderColor = System.Drawing.Color.DimGray
        Me.btnIncassoOperatore.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIncassoOperatore.BorderRoundRect = 10.0!
        Me.btnIncassoOperatore.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnIncassoOperatore.Debug = False
        Me.btnIncassoOperatore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIncassoOperatore.ForeColor = System.Drawing.Color.White
        Me.btnIncassoOperatore.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIncassoOperatore.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIncassoOperatore.HotWhenPressed = True
        Me.btnIncassoOperatore.Image = CType(resources.GetObject("btnIncassoOperatore.Image"), System.Drawing.Image)
        Me.btnIncassoOperatore.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIncassoOperatore.LastPressed = False
        Me.btnIncassoOperatore.Location = New System.Drawing.Point(4, 107)
        Me.btnIncassoOperatore.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIncassoOperatore.Name = "btnIncassoOperatore"
        Me.btnIncassoOperatore.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIncassoOperatore.Size = New System.Drawing.Size(137, 82)
        Me.btnIncassoOperatore.TabIndex = 8
        Me.btnIncassoOperatore.Tag = "FUNZ_SERVIZIO_INCASSO_OPERATORE"
        Me.btnIncassoOperatore.Text = "Incasso Operatore"
        Me.btnIncassoOperatore.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIncassoOperatore.TranslateObject = True
        Me.btnIncassoOperatore.UseCompatibleTextRendering = True
        Me.btnIncassoOperatore.UseVisualStyleBackColor = True
        Me.btnIncassoOperatore.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'grpRICEVUTE_FATTURE
        '
        Me.grpRICEVUTE_FATTURE.BackColor = System.Drawing.Color.Transparent
        Me.grpRICEVUTE_FATTURE.Controls.Add(Me.btnFunzionRicevuteFatture)
        Me.grpRICEVUTE_FATTURE.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpRICEVUTE_FATTURE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRICEVUTE_FATTURE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpRICEVUTE_FATTURE.Location = New System.Drawing.Point(6, 0)
        Me.grpRICEVUTE_FATTURE.Name = "grpRICEVUTE_FATTURE"
        Me.grpRICEVUTE_FATTURE.Size = New System.Drawing.Size(144, 136)
        Me.grpRICEVUTE_FATTURE.TabIndex = 21
        Me.grpRICEVUTE_FATTURE.TabStop = False
        Me.grpRICEVUTE_FATTURE.Text = "Ricevute/Fatture"
        '
        'btnFunzionRicevuteFatture
        '
        Me.btnFunzionRicevuteFatture.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFunzionRicevuteFatture.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFunzionRicevuteFatture.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFunzionRicevuteFatture.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFunzionRicevuteFatture.BorderColor = System.Drawing.Color.DimGray
        Me.btnFunzionRicevuteFatture.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFunzionRicevuteFatture.BorderRoundRect = 10.0!
        Me.btnFunzionRicevuteFatture.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFunzionRicevuteFatture.Debug = False
        Me.btnFunzionRicevuteFatture.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFunzionRicevuteFatture.ForeColor = System.Drawing.Color.White
        Me.btnFunzionRicevuteFatture.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFunzionRicevuteFatture.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFunzionRicevuteFatture.HotWhenPressed = True
        Me.btnFunzionRicevuteFatture.Image = CType(resources.GetObject("btnFunzionRicevuteFatture.Image"), System.Drawing.Image)
        Me.btnFunzionRicevuteFatture.LastPressed = False
        Me.btnFunzionRicevuteFatture.Location = New System.Drawing.Point(3, 19)
        Me.btnFunzionRicevuteFatture.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunzionRicevuteFatture.Name = "btnFunzionRicevuteFatture"
        Me.btnFunzionRicevuteFatture.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunzionRicevuteFatture.Size = New System.Drawing.Size(137, 115)
        Me.btnFunzionRicevuteFatture.TabIndex = 10
        Me.btnFunzionRicevuteFatture.Tag = "FUNZ_SERVIZIO_RICEVUTE_FATTURE"
        Me.btnFunzionRicevuteFatture.Text = "Ricevute/Fatture"
        Me.btnFunzionRicevuteFatture.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFunzionRicevuteFatture.TranslateObject = True
        Me.btnFunzionRicevuteFatture.UseCompatibleTextRendering = True
        Me.btnFunzionRicevuteFatture.UseVisualStyleBackColor = True
        Me.btnFunzionRicevuteFatture.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'grpFISCALI
        '
        Me.grpFISCALI.BackColor = System.Drawing.Color.Transparent
        Me.grpFISCALI.Controls.Add(Me.btnCHIUSURA)
        Me.grpFISCALI.Controls.Add(Me.btnGiornale)
        Me.grpFISCALI.Controls.Add(Me.btnRistampaChiusura)
        Me.grpFISCALI.Controls.Add(Me.btnDataOra)
        Me.grpFISCALI.Controls.Add(Me.btnReparti)
        Me.grpFISCALI.Controls.Add(Me.btnOpenCashDrawer)
        Me.grpFISCALI.Dock = System.Windows.Forms.DockStyle.Left
        Me.grpFISCALI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFISCALI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpFISCALI.Location = New System.Drawing.Point(428, 6)
        Me.grpFISCALI.Name = "grpFISCALI"
        Me.grpFISCALI.Size = New System.Drawing.Size(288, 512)
        Me.grpFISCALI.TabIndex = 20
        Me.grpFISCALI.TabStop = False
        Me.grpFISCALI.Text = "Stampanti Fiscali"
        '
        'btnCHIUSURA
        '
        Me.btnCHIUSURA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCHIUSURA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCHIUSURA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCHIUSURA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCHIUSURA.BorderColor = System.Drawing.Color.DimGray
        Me.btnCHIUSURA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCHIUSURA.BorderRoundRect = 10.0!
        Me.btnCHIUSURA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCHIUSURA.Debug = False
        Me.btnCHIUSURA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCHIUSURA.ForeColor = System.Drawing.Color.White
        Me.btnCHIUSURA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCHIUSURA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCHIUSURA.HotWhenPressed = True
        Me.btnCHIUSURA.Image = CType(resources.GetObject("btnCHIUSURA.Image"), System.Drawing.Image)
        Me.btnCHIUSURA.LastPressed = False
        Me.btnCHIUSURA.Location = New System.Drawing.Point(145, 19)
        Me.btnCHIUSURA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCHIUSURA.Name = "btnCHIUSURA"
        Me.btnCHIUSURA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCHIUSURA.Size = New System.Drawing.Size(137, 127)
        Me.btnCHIUSURA.TabIndex = 5
        Me.btnCHIUSURA.Tag = "FUNZ_SERVIZIO_CHIUSURA_GIORNATA"
        Me.btnCHIUSURA.Text = "Chiusura Giornata"
        Me.btnCHIUSURA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCHIUSURA.TranslateObject = True
        Me.btnCHIUSURA.UseCompatibleTextRendering = True
        Me.btnCHIUSURA.UseVisualStyleBackColor = True
        Me.btnCHIUSURA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnGiornale
        '
        Me.btnGiornale.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnGiornale.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnGiornale.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnGiornale.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnGiornale.BorderColor = System.Drawing.Color.DimGray
        Me.btnGiornale.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnGiornale.BorderRoundRect = 10.0!
        Me.btnGiornale.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnGiornale.Debug = False
        Me.btnGiornale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGiornale.ForeColor = System.Drawing.Color.White
        Me.btnGiornale.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnGiornale.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnGiornale.HotWhenPressed = True
        Me.btnGiornale.Image = CType(resources.GetObject("btnGiornale.Image"), System.Drawing.Image)
        Me.btnGiornale.LastPressed = False
        Me.btnGiornale.Location = New System.Drawing.Point(5, 286)
        Me.btnGiornale.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGiornale.Name = "btnGiornale"
        Me.btnGiornale.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGiornale.Size = New System.Drawing.Size(137, 126)
        Me.btnGiornale.TabIndex = 7
        Me.btnGiornale.Tag = "FUNZ_SERVIZIO_GIORNALE_DI_FONDO"
        Me.btnGiornale.Text = "Giornale di fondo"
        Me.btnGiornale.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGiornale.TranslateObject = True
        Me.btnGiornale.UseCompatibleTextRendering = True
        Me.btnGiornale.UseVisualStyleBackColor = True
        Me.btnGiornale.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnRistampaChiusura
        '
        Me.btnRistampaChiusura.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRistampaChiusura.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRistampaChiusura.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRistampaChiusura.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRistampaChiusura.BorderColor = System.Drawing.Color.DimGray
        Me.btnRistampaChiusura.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRistampaChiusura.BorderRoundRect = 10.0!
        Me.btnRistampaChiusura.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRistampaChiusura.Debug = False
        Me.btnRistampaChiusura.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRistampaChiusura.ForeColor = System.Drawing.Color.White
        Me.btnRistampaChiusura.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRistampaChiusura.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRistampaChiusura.HotWhenPressed = True
        Me.btnRistampaChiusura.Image = CType(resources.GetObject("btnRistampaChiusura.Image"), System.Drawing.Image)
        Me.btnRistampaChiusura.LastPressed = False
        Me.btnRistampaChiusura.Location = New System.Drawing.Point(145, 152)
        Me.btnRistampaChiusura.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRistampaChiusura.Name = "btnRistampaChiusura"
        Me.btnRistampaChiusura.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRistampaChiusura.Size = New System.Drawing.Size(137, 126)
        Me.btnRistampaChiusura.TabIndex = 6
        Me.btnRistampaChiusura.Tag = "FUNZ_SERVIZIO_RISTAMPA_CHIUSURA"
        Me.btnRistampaChiusura.Text = "Ristampa Chiusura"
        Me.btnRistampaChiusura.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRistampaChiusura.TranslateObject = True
        Me.btnRistampaChiusura.UseCompatibleTextRendering = True
        Me.btnRistampaChiusura.UseVisualStyleBackColor = True
        Me.btnRistampaChiusura.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnDataOra
        '
        Me.btnDataOra.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDataOra.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDataOra.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDataOra.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDataOra.BorderColor = System.Drawing.Color.DimGray
        Me.btnDataOra.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDataOra.BorderRoundRect = 10.0!
        Me.btnDataOra.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnDataOra.Debug = False
        Me.btnDataOra.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDataOra.ForeColor = System.Drawing.Color.White
        Me.btnDataOra.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDataOra.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDataOra.HotWhenPressed = True
        Me.btnDataOra.Image = CType(resources.GetObject("btnDataOra.Image"), System.Drawing.Image)
        Me.btnDataOra.LastPressed = False
        Me.btnDataOra.Location = New System.Drawing.Point(6, 152)
        Me.btnDataOra.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDataOra.Name = "btnDataOra"
        Me.btnDataOra.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDataOra.Size = New System.Drawing.Size(137, 126)
        Me.btnDataOra.TabIndex = 3
        Me.btnDataOra.Tag = "FUNZ_SERVIZIO_DATAORA_PRINT"
        Me.btnDataOra.Text = "Data Ora Stampante"
        Me.btnDataOra.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDataOra.TranslateObject = True
        Me.btnDataOra.UseCompatibleTextRendering = True
        Me.btnDataOra.UseVisualStyleBackColor = True
        Me.btnDataOra.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnReparti
        '
        Me.btnReparti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnReparti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnReparti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnReparti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnReparti.BorderColor = System.Drawing.Color.DimGray
        Me.btnReparti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnReparti.BorderRoundRect = 10.0!
        Me.btnReparti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnReparti.Debug = False
        Me.btnReparti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReparti.ForeColor = System.Drawing.Color.White
        Me.btnReparti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnReparti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnReparti.HotWhenPressed = True
        Me.btnReparti.Image = CType(resources.GetObject("btnReparti.Image"), System.Drawing.Image)
        Me.btnReparti.LastPressed = False
        Me.btnReparti.Location = New System.Drawing.Point(6, 19)
        Me.btnReparti.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReparti.Name = "btnReparti"
        Me.btnReparti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReparti.Size = New System.Drawing.Size(137, 127)
        Me.btnReparti.TabIndex = 4
        Me.btnReparti.Tag = "FUNZ_SERVIZIO_LETTURA_REPARTI"
        Me.btnReparti.Text = "Lettura Reparti"
        Me.btnReparti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReparti.TranslateObject = True
        Me.btnReparti.UseCompatibleTextRendering = True
        Me.btnReparti.UseVisualStyleBackColor = True
        Me.btnReparti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnOpenCashDrawer
        '
        Me.btnOpenCashDrawer.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOpenCashDrawer.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOpenCashDrawer.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOpenCashDrawer.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOpenCashDrawer.BorderColor = System.Drawing.Color.DimGray
        Me.btnOpenCashDrawer.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOpenCashDrawer.BorderRoundRect = 10.0!
        Me.btnOpenCashDrawer.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOpenCashDrawer.Debug = False
        Me.btnOpenCashDrawer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenCashDrawer.ForeColor = System.Drawing.Color.White
        Me.btnOpenCashDrawer.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOpenCashDrawer.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOpenCashDrawer.HotWhenPressed = True
        Me.btnOpenCashDrawer.Image = CType(resources.GetObject("btnOpenCashDrawer.Image"), System.Drawing.Image)
        Me.btnOpenCashDrawer.LastPressed = False
        Me.btnOpenCashDrawer.Location = New System.Drawing.Point(145, 286)
        Me.btnOpenCashDrawer.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenCashDrawer.Name = "btnOpenCashDrawer"
        Me.btnOpenCashDrawer.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenCashDrawer.Size = New System.Drawing.Size(137, 125)
        Me.btnOpenCashDrawer.TabIndex = 2
        Me.btnOpenCashDrawer.Tag = "FUNZ_SERVIZIO_APERTURA_CASSETTO"
        Me.btnOpenCashDrawer.Text = "Apertura Cassetto"
        Me.btnOpenCashDrawer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpenCashDrawer.TranslateObject = True
        Me.btnOpenCashDrawer.UseCompatibleTextRendering = True
        Me.btnOpenCashDrawer.UseVisualStyleBackColor = True
        Me.btnOpenCashDrawer.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'grpFUNZIONI
        '
        Me.grpFUNZIONI.BackColor = System.Drawing.Color.Transparent
        Me.grpFUNZIONI.Controls.Add(Me.btnRitiro)
        Me.grpFUNZIONI.Controls.Add(Me.btnCards)
        Me.grpFUNZIONI.Controls.Add(Me.btnOrdiniConsegnati)
        Me.grpFUNZIONI.Controls.Add(Me.btnAssegnaOrdineAOperatore)
        Me.grpFUNZIONI.Controls.Add(Me.btnDROP)
        Me.grpFUNZIONI.Controls.Add(Me.btnOrdiniDaFatturare)
        Me.grpFUNZIONI.Controls.Add(Me.btnPreferiti)
        Me.grpFUNZIONI.Controls.Add(Me.btnPrelievoBancomat)
        Me.grpFUNZIONI.Controls.Add(Me.btnValoriBollati)
        Me.grpFUNZIONI.Controls.Add(Me.btnLayout)
        Me.grpFUNZIONI.Dock = System.Windows.Forms.DockStyle.Left
        Me.grpFUNZIONI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFUNZIONI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpFUNZIONI.Location = New System.Drawing.Point(141, 6)
        Me.grpFUNZIONI.Name = "grpFUNZIONI"
        Me.grpFUNZIONI.Size = New System.Drawing.Size(287, 512)
        Me.grpFUNZIONI.TabIndex = 18
        Me.grpFUNZIONI.TabStop = False
        Me.grpFUNZIONI.Text = "Funzioni"
        '
        'btnRitiro
        '
        Me.btnRitiro.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRitiro.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRitiro.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRitiro.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRitiro.BorderColor = System.Drawing.Color.DimGray
        Me.btnRitiro.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRitiro.BorderRoundRect = 10.0!
        Me.btnRitiro.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRitiro.Debug = False
        Me.btnRitiro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRitiro.ForeColor = System.Drawing.Color.White
        Me.btnRitiro.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRitiro.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRitiro.HotWhenPressed = True
        Me.btnRitiro.Image = CType(resources.GetObject("btnRitiro.Image"), System.Drawing.Image)
        Me.btnRitiro.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRitiro.LastPressed = False
        Me.btnRitiro.Location = New System.Drawing.Point(6, 19)
        Me.btnRitiro.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRitiro.Name = "btnRitiro"
        Me.btnRitiro.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRitiro.Size = New System.Drawing.Size(137, 92)
        Me.btnRitiro.TabIndex = 20
        Me.btnRitiro.Tag = "FUNZ_SERVIZIO_RITIRI"
        Me.btnRitiro.Text = "Ritiro Ordini"
        Me.btnRitiro.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRitiro.TranslateObject = True
        Me.btnRitiro.UseCompatibleTextRendering = True
        Me.btnRitiro.UseVisualStyleBackColor = True
        Me.btnRitiro.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnCards
        '
        Me.btnCards.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCards.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCards.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCards.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCards.BorderColor = System.Drawing.Color.DimGray
        Me.btnCards.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCards.BorderRoundRect = 10.0!
        Me.btnCards.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCards.Debug = False
        Me.btnCards.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCards.ForeColor = System.Drawing.Color.White
        Me.btnCards.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCards.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCards.HotWhenPressed = True
        Me.btnCards.Image = CType(resources.GetObject("btnCards.Image"), System.Drawing.Image)
        Me.btnCards.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCards.LastPressed = False
        Me.btnCards.Location = New System.Drawing.Point(144, 119)
        Me.btnCards.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCards.Name = "btnCards"
        Me.btnCards.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCards.Size = New System.Drawing.Size(137, 92)
        Me.btnCards.TabIndex = 19
        Me.btnCards.Tag = "FUNZ_SERVIZIO_CARDS"
        Me.btnCards.Text = "Carte e Coupons"
        Me.btnCards.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCards.TranslateObject = True
        Me.btnCards.UseCompatibleTextRendering = True
        Me.btnCards.UseVisualStyleBackColor = True
        Me.btnCards.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnOrdiniConsegnati
        '
        Me.btnOrdiniConsegnati.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOrdiniConsegnati.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOrdiniConsegnati.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOrdiniConsegnati.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOrdiniConsegnati.BorderColor = System.Drawing.Color.DimGray
        Me.btnOrdiniConsegnati.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOrdiniConsegnati.BorderRoundRect = 10.0!
        Me.btnOrdiniConsegnati.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOrdiniConsegnati.Debug = False
        Me.btnOrdiniConsegnati.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdiniConsegnati.ForeColor = System.Drawing.Color.White
        Me.btnOrdiniConsegnati.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOrdiniConsegnati.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOrdiniConsegnati.HotWhenPressed = True
        Me.btnOrdiniConsegnati.Image = CType(resources.GetObject("btnOrdiniConsegnati.Image"), System.Drawing.Image)
        Me.btnOrdiniConsegnati.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOrdiniConsegnati.LastPressed = False
        Me.btnOrdiniConsegnati.Location = New System.Drawing.Point(5, 217)
        Me.btnOrdiniConsegnati.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdiniConsegnati.Name = "btnOrdiniConsegnati"
        Me.btnOrdiniConsegnati.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdiniConsegnati.Size = New System.Drawing.Size(137, 92)
        Me.btnOrdiniConsegnati.TabIndex = 18
        Me.btnOrdiniConsegnati.Tag = "FUNZ_SERVIZIO_CONSEGNA_ORDINI"
        Me.btnOrdiniConsegnati.Text = "Consegna ORDINI"
        Me.btnOrdiniConsegnati.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOrdiniConsegnati.TranslateObject = True
        Me.btnOrdiniConsegnati.UseCompatibleTextRendering = True
        Me.btnOrdiniConsegnati.UseVisualStyleBackColor = True
        Me.btnOrdiniConsegnati.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnAssegnaOrdineAOperatore
        '
        Me.btnAssegnaOrdineAOperatore.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAssegnaOrdineAOperatore.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAssegnaOrdineAOperatore.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAssegnaOrdineAOperatore.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAssegnaOrdineAOperatore.BorderColor = System.Drawing.Color.DimGray
        Me.btnAssegnaOrdineAOperatore.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAssegnaOrdineAOperatore.BorderRoundRect = 10.0!
        Me.btnAssegnaOrdineAOperatore.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAssegnaOrdineAOperatore.Debug = False
        Me.btnAssegnaOrdineAOperatore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAssegnaOrdineAOperatore.ForeColor = System.Drawing.Color.White
        Me.btnAssegnaOrdineAOperatore.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAssegnaOrdineAOperatore.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAssegnaOrdineAOperatore.HotWhenPressed = True
        Me.btnAssegnaOrdineAOperatore.Image = CType(resources.GetObject("btnAssegnaOrdineAOperatore.Image"), System.Drawing.Image)
        Me.btnAssegnaOrdineAOperatore.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAssegnaOrdineAOperatore.LastPressed = False
        Me.btnAssegnaOrdineAOperatore.Location = New System.Drawing.Point(144, 19)
        Me.btnAssegnaOrdineAOperatore.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAssegnaOrdineAOperatore.Name = "btnAssegnaOrdineAOperatore"
        Me.btnAssegnaOrdineAOperatore.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAssegnaOrdineAOperatore.Size = New System.Drawing.Size(137, 92)
        Me.btnAssegnaOrdineAOperatore.TabIndex = 16
        Me.btnAssegnaOrdineAOperatore.Tag = "FUNZ_SERVIZIO_ARCHIVIA_ORDINE_OPERATORE"
        Me.btnAssegnaOrdineAOperatore.Text = "Assegna Ordine a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      Operatore"
        Me.btnAssegnaOrdineAOperatore.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAssegnaOrdineAOperatore.TranslateObject = True
        Me.btnAssegnaOrdineAOperatore.UseCompatibleTextRendering = True
        Me.btnAssegnaOrdineAOperatore.UseVisualStyleBackColor = True
        Me.btnAssegnaOrdineAOperatore.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnDROP
        '
        Me.btnDROP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDROP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDROP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDROP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDROP.BorderColor = System.Drawing.Color.DimGray
        Me.btnDROP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDROP.BorderRoundRect = 10.0!
        Me.btnDROP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnDROP.Debug = False
        Me.btnDROP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDROP.ForeColor = System.Drawing.Color.White
        Me.btnDROP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDROP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDROP.HotWhenPressed = True
        Me.btnDROP.Image = CType(resources.GetObject("btnDROP.Image"), System.Drawing.Image)
        Me.btnDROP.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDROP.LastPressed = False
        Me.btnDROP.Location = New System.Drawing.Point(5, 413)
        Me.btnDROP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDROP.Name = "btnDROP"
        Me.btnDROP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDROP.Size = New System.Drawing.Size(137, 92)
        Me.btnDROP.TabIndex = 13
        Me.btnDROP.Tag = "FUNZ_SERVIZIO_DROP"
        Me.btnDROP.Text = "DROP"
        Me.btnDROP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDROP.TranslateObject = True
        Me.btnDROP.UseCompatibleTextRendering = True
        Me.btnDROP.UseVisualStyleBackColor = True
        Me.btnDROP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnOrdiniDaFatturare
        '
        Me.btnOrdiniDaFatturare.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOrdiniDaFatturare.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOrdiniDaFatturare.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOrdiniDaFatturare.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOrdiniDaFatturare.BorderColor = System.Drawing.Color.DimGray
        Me.btnOrdiniDaFatturare.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOrdiniDaFatturare.BorderRoundRect = 10.0!
        Me.btnOrdiniDaFatturare.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOrdiniDaFatturare.Debug = False
        Me.btnOrdiniDaFatturare.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdiniDaFatturare.ForeColor = System.Drawing.Color.White
        Me.btnOrdiniDaFatturare.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOrdiniDaFatturare.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOrdiniDaFatturare.HotWhenPressed = True
        Me.btnOrdiniDaFatturare.Image = CType(resources.GetObject("btnOrdiniDaFatturare.Image"), System.Drawing.Image)
        Me.btnOrdiniDaFatturare.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOrdiniDaFatturare.LastPressed = False
        Me.btnOrdiniDaFatturare.Location = New System.Drawing.Point(144, 217)
        Me.btnOrdiniDaFatturare.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdiniDaFatturare.Name = "btnOrdiniDaFatturare"
        Me.btnOrdiniDaFatturare.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdiniDaFatturare.Size = New System.Drawing.Size(137, 92)
        Me.btnOrdiniDaFatturare.TabIndex = 12
        Me.btnOrdiniDaFatturare.Tag = "FUNZ_SERVIZIO_ORDINI_DA_FATTURARE"
        Me.btnOrdiniDaFatturare.Text = "Ordini da Fatturare"
        Me.btnOrdiniDaFatturare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOrdiniDaFatturare.TranslateObject = True
        Me.btnOrdiniDaFatturare.UseCompatibleTextRendering = True
        Me.btnOrdiniDaFatturare.UseVisualStyleBackColor = True
        Me.btnOrdiniDaFatturare.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnPreferiti
        '
        Me.btnPreferiti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPreferiti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPreferiti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPreferiti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPreferiti.BorderColor = System.Drawing.Color.DimGray
        Me.btnPreferiti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPreferiti.BorderRoundRect = 10.0!
        Me.btnPreferiti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPreferiti.Debug = False
        Me.btnPreferiti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreferiti.ForeColor = System.Drawing.Color.White
        Me.btnPreferiti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPreferiti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPreferiti.HotWhenPressed = True
        Me.btnPreferiti.Image = CType(resources.GetObject("btnPreferiti.Image"), System.Drawing.Image)
        Me.btnPreferiti.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPreferiti.LastPressed = False
        Me.btnPreferiti.Location = New System.Drawing.Point(5, 119)
        Me.btnPreferiti.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPreferiti.Name = "btnPreferiti"
        Me.btnPreferiti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPreferiti.Size = New System.Drawing.Size(137, 92)
        Me.btnPreferiti.TabIndex = 17
        Me.btnPreferiti.Tag = "FUNZ_SERVIZIO_PREFERITI"
        Me.btnPreferiti.Text = "Preferiti"
        Me.btnPreferiti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPreferiti.TranslateObject = True
        Me.btnPreferiti.UseCompatibleTextRendering = True
        Me.btnPreferiti.UseVisualStyleBackColor = True
        Me.btnPreferiti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnPrelievoBancomat
        '
        Me.btnPrelievoBancomat.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPrelievoBancomat.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPrelievoBancomat.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPrelievoBancomat.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPrelievoBancomat.BorderColor = System.Drawing.Color.DimGray
        Me.btnPrelievoBancomat.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPrelievoBancomat.BorderRoundRect = 10.0!
        Me.btnPrelievoBancomat.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPrelievoBancomat.Debug = False
        Me.btnPrelievoBancomat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrelievoBancomat.ForeColor = System.Drawing.Color.White
        Me.btnPrelievoBancomat.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPrelievoBancomat.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPrelievoBancomat.HotWhenPressed = True
        Me.btnPrelievoBancomat.Image = CType(resources.GetObject("btnPrelievoBancomat.Image"), System.Drawing.Image)
        Me.btnPrelievoBancomat.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrelievoBancomat.LastPressed = False
        Me.btnPrelievoBancomat.Location = New System.Drawing.Point(144, 315)
        Me.btnPrelievoBancomat.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrelievoBancomat.Name = "btnPrelievoBancomat"
        Me.btnPrelievoBancomat.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrelievoBancomat.Size = New System.Drawing.Size(137, 92)
        Me.btnPrelievoBancomat.TabIndex = 11
        Me.btnPrelievoBancomat.Tag = "FUNZ_SERVIZIO_PRELIEVO_BANCOMAT"
        Me.btnPrelievoBancomat.Text = "Prelievo BANCOMAT"
        Me.btnPrelievoBancomat.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrelievoBancomat.TranslateObject = True
        Me.btnPrelievoBancomat.UseCompatibleTextRendering = True
        Me.btnPrelievoBancomat.UseVisualStyleBackColor = True
        Me.btnPrelievoBancomat.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnValoriBollati
        '
        Me.btnValoriBollati.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnValoriBollati.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnValoriBollati.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnValoriBollati.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnValoriBollati.BorderColor = System.Drawing.Color.DimGray
        Me.btnValoriBollati.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnValoriBollati.BorderRoundRect = 10.0!
        Me.btnValoriBollati.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnValoriBollati.Debug = False
        Me.btnValoriBollati.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValoriBollati.ForeColor = System.Drawing.Color.White
        Me.btnValoriBollati.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnValoriBollati.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnValoriBollati.HotWhenPressed = True
        Me.btnValoriBollati.Image = CType(resources.GetObject("btnValoriBollati.Image"), System.Drawing.Image)
        Me.btnValoriBollati.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnValoriBollati.LastPressed = False
        Me.btnValoriBollati.Location = New System.Drawing.Point(5, 315)
        Me.btnValoriBollati.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValoriBollati.Name = "btnValoriBollati"
        Me.btnValoriBollati.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValoriBollati.Size = New System.Drawing.Size(137, 92)
        Me.btnValoriBollati.TabIndex = 14
        Me.btnValoriBollati.Tag = "FUNZ_SERVIZIO_GRATTA_VINCI"
        Me.btnValoriBollati.Text = "Gratta e Vinci"
        Me.btnValoriBollati.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnValoriBollati.TranslateObject = True
        Me.btnValoriBollati.UseCompatibleTextRendering = True
        Me.btnValoriBollati.UseVisualStyleBackColor = True
        Me.btnValoriBollati.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnLayout
        '
        Me.btnLayout.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLayout.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLayout.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLayout.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLayout.BorderColor = System.Drawing.Color.DimGray
        Me.btnLayout.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLayout.BorderRoundRect = 10.0!
        Me.btnLayout.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnLayout.Debug = False
        Me.btnLayout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLayout.ForeColor = System.Drawing.Color.White
        Me.btnLayout.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLayout.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLayout.HotWhenPressed = True
        Me.btnLayout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLayout.ImageIndex = 0
        Me.btnLayout.ImageList = Me.ImageListsx_dx
        Me.btnLayout.LastPressed = False
        Me.btnLayout.Location = New System.Drawing.Point(144, 413)
        Me.btnLayout.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLayout.Name = "btnLayout"
        Me.btnLayout.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLayout.Size = New System.Drawing.Size(137, 92)
        Me.btnLayout.TabIndex = 1
        Me.btnLayout.Tag = "FUNZ_SERVIZIO_LAYOUT_DXSX"
        Me.btnLayout.Text = "Layout Sinistra"
        Me.btnLayout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLayout.TranslateObject = True
        Me.btnLayout.UseCompatibleTextRendering = True
        Me.btnLayout.UseVisualStyleBackColor = True
        Me.btnLayout.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'ImageListsx_dx
        '
        Me.ImageListsx_dx.ImageStream = CType(resources.GetObject("ImageListsx_dx.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListsx_dx.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListsx_dx.Images.SetKeyName(0, "handSX64.png")
        Me.ImageListsx_dx.Images.SetKeyName(1, "handDX64.png")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnRESTART)
        Me.Panel2.Controls.Add(Me.btnEXIT)
        Me.Panel2.Controls.Add(Me.btnSbloccaFunzioni)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(4, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.Size = New System.Drawing.Size(137, 512)
        Me.Panel2.TabIndex = 23
        '
        'btnRESTART
        '
        Me.btnRESTART.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRESTART.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRESTART.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRESTART.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRESTART.BorderColor = System.Drawing.Color.DimGray
        Me.btnRESTART.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRESTART.BorderRoundRect = 10.0!
        Me.btnRESTART.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRESTART.Debug = False
        Me.btnRESTART.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnRESTART.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRESTART.ForeColor = System.Drawing.Color.White
        Me.btnRESTART.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRESTART.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRESTART.HotWhenPressed = True
        Me.btnRESTART.Image = CType(resources.GetObject("btnRESTART.Image"), System.Drawing.Image)
        Me.btnRESTART.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRESTART.LastPressed = False
        Me.btnRESTART.Location = New System.Drawing.Point(3, 438)
        Me.btnRESTART.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRESTART.Name = "btnRESTART"
        Me.btnRESTART.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRESTART.Size = New System.Drawing.Size(131, 71)
        Me.btnRESTART.TabIndex = 14
        Me.btnRESTART.Tag = "FUNZ_SERVIZIO_DROP"
        Me.btnRESTART.Text = "Riavvia Applicazione"
        Me.btnRESTART.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRESTART.TranslateObject = True
        Me.btnRESTART.UseCompatibleTextRendering = True
        Me.btnRESTART.UseVisualStyleBackColor = True
        Me.btnRESTART.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.Red
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Yellow
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(3, 3)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(131, 331)
        Me.btnEXIT.TabIndex = 1
        Me.btnEXIT.Tag = "EXIT"
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'btnSbloccaFunzioni
        '
        Me.btnSbloccaFunzioni.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSbloccaFunzioni.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSbloccaFunzioni.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSbloccaFunzioni.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSbloccaFunzioni.BorderColor = System.Drawing.Color.DimGray
        Me.btnSbloccaFunzioni.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSbloccaFunzioni.BorderRoundRect = 10.0!
        Me.btnSbloccaFunzioni.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSbloccaFunzioni.Debug = False
        Me.btnSbloccaFunzioni.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSbloccaFunzioni.ForeColor = System.Drawing.Color.White
        Me.btnSbloccaFunzioni.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSbloccaFunzioni.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSbloccaFunzioni.HotWhenPressed = True
        Me.btnSbloccaFunzioni.Image = CType(resources.GetObject("btnSbloccaFunzioni.Image"), System.Drawing.Image)
        Me.btnSbloccaFunzioni.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSbloccaFunzioni.LastPressed = False
        Me.btnSbloccaFunzioni.Location = New System.Drawing.Point(3, 340)
        Me.btnSbloccaFunzioni.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSbloccaFunzioni.Name = "btnSbloccaFunzioni"
        Me.btnSbloccaFunzioni.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSbloccaFunzioni.Size = New System.Drawing.Size(131, 92)
        Me.btnSbloccaFunzioni.TabIndex = 15
        Me.btnSbloccaFunzioni.Tag = "FUNZ_SERVIZIO_PASSWORD_UNLOCK_SERVICE"
        Me.btnSbloccaFunzioni.Text = "Sblocca Funzioni"
        Me.btnSbloccaFunzioni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSbloccaFunzioni.TranslateObject = True
        Me.btnSbloccaFunzioni.UseCompatibleTextRendering = True
        Me.btnSbloccaFunzioni.UseVisualStyleBackColor = True
        Me.btnSbloccaFunzioni.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ZoomInzioFill
        '
        'chkStampaComande
        '
        Me.chkStampaComande.BorderColor = System.Drawing.Color.DimGray
        Me.chkStampaComande.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkStampaComande.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.chkStampaComande.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkStampaComande.Checked = False
        Me.chkStampaComande.Image = CType(resources.GetObject("chkStampaComande.Image"), System.Drawing.Image)
        Me.chkStampaComande.Location = New System.Drawing.Point(4, 277)
        Me.chkStampaComande.Name = "chkStampaComande"
        Me.chkStampaComande.Size = New System.Drawing.Size(136, 92)
        Me.chkStampaComande.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkStampaComande.TabIndex = 12
        Me.chkStampaComande.Text = "Stampa Comande"
        Me.chkStampaComande.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkStampaComande.UseVisualStyleBackColor = True
        '
        'frmMenuFunzioni
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(877, 557)
        Me.Controls.Add(Me.pnlMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenuFunzioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Funzioni di servizio"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlMenu, 0)
        Me.pnlMenu.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpREPORTS.ResumeLayout(False)
        Me.grpRICEVUTE_FATTURE.ResumeLayout(False)
        Me.grpFISCALI.ResumeLayout(False)
        Me.grpFUNZIONI.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
