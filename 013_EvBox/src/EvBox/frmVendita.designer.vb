Namespace EvBox
Partial Class frmVendita
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendita))
        Me.pnlMenuVendita = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.btnRistampaOrdine = New ClassiInterfaccia.clsBoxButton
        Me.btnUNLOCK = New ClassiInterfaccia.clsBoxButton
        Me.btnLOCK = New ClassiInterfaccia.clsBoxButton
        Me.btnFaiConto = New ClassiInterfaccia.clsBoxButton
        Me.btnFaiContoLibera = New ClassiInterfaccia.clsBoxButton
        Me.btnLibera = New ClassiInterfaccia.clsBoxButton
        Me.btnOccupa = New ClassiInterfaccia.clsBoxButton
        Me.Splitter1 = New ClassiInterfaccia.SplitterFrame
        Me.btnWaitPAY = New ClassiInterfaccia.clsBoxButton
        Me.btnFatturazione = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliWAIT_CONTO = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliMERCE_PRONTA = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliWAIT = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliOCC = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliFREE = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliALL = New ClassiInterfaccia.clsBoxButton
        Me.btnMultiSelect = New ClassiInterfaccia.clsBoxButton
        Me.ImageListMultiSelect = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCassa = New ClassiInterfaccia.clsBoxButton
        Me.btnOperatore = New ClassiInterfaccia.clsBoxButton
        Me.btnAggiorna = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.UsrVenditaUbicazioni = New usrVenditaUbicazioni
        Me.pnlMenuVendita.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenuVendita
        '
        Me.pnlMenuVendita.Controls.Add(Me.Splitter2)
        Me.pnlMenuVendita.Controls.Add(Me.btnRistampaOrdine)
        Me.pnlMenuVendita.Controls.Add(Me.btnUNLOCK)
        Me.pnlMenuVendita.Controls.Add(Me.btnLOCK)
        Me.pnlMenuVendita.Controls.Add(Me.btnFaiConto)
        Me.pnlMenuVendita.Controls.Add(Me.btnFaiContoLibera)
        Me.pnlMenuVendita.Controls.Add(Me.btnLibera)
        Me.pnlMenuVendita.Controls.Add(Me.btnOccupa)
        Me.pnlMenuVendita.Controls.Add(Me.Splitter1)
        Me.pnlMenuVendita.Controls.Add(Me.btnWaitPAY)
        Me.pnlMenuVendita.Controls.Add(Me.btnFatturazione)
        Me.pnlMenuVendita.Controls.Add(Me.btnTavoliWAIT_CONTO)
        Me.pnlMenuVendita.Controls.Add(Me.btnTavoliMERCE_PRONTA)
        Me.pnlMenuVendita.Controls.Add(Me.btnTavoliWAIT)
        Me.pnlMenuVendita.Controls.Add(Me.btnTavoliOCC)
        Me.pnlMenuVendita.Controls.Add(Me.btnTavoliFREE)
        Me.pnlMenuVendita.Controls.Add(Me.btnTavoliALL)
        Me.pnlMenuVendita.Controls.Add(Me.btnMultiSelect)
        Me.pnlMenuVendita.Controls.Add(Me.btnCassa)
        Me.pnlMenuVendita.Controls.Add(Me.btnOperatore)
        Me.pnlMenuVendita.Controls.Add(Me.btnAggiorna)
        Me.pnlMenuVendita.Controls.Add(Me.btnExit)
        Me.pnlMenuVendita.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuVendita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMenuVendita.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuVendita.Name = "pnlMenuVendita"
        Me.pnlMenuVendita.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlMenuVendita.Size = New System.Drawing.Size(1551, 72)
        Me.pnlMenuVendita.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Splitter2.Location = New System.Drawing.Point(1615, 1)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 70)
        Me.Splitter2.TabIndex = 14
        Me.Splitter2.TabStop = False
        '
        'btnRistampaOrdine
        '
        Me.btnRistampaOrdine.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRistampaOrdine.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRistampaOrdine.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRistampaOrdine.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRistampaOrdine.BorderColor = System.Drawing.Color.DarkGray
        Me.btnRistampaOrdine.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRistampaOrdine.BorderRoundRect = 10.0!
        Me.btnRistampaOrdine.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRistampaOrdine.Debug = False
        Me.btnRistampaOrdine.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRistampaOrdine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRistampaOrdine.ForeColor = System.Drawing.Color.White
        Me.btnRistampaOrdine.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRistampaOrdine.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRistampaOrdine.HotWhenPressed = True
        Me.btnRistampaOrdine.Image = CType(resources.GetObject("btnRistampaOrdine.Image"), System.Drawing.Image)
        Me.btnRistampaOrdine.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRistampaOrdine.LastPressed = False
        Me.btnRistampaOrdine.Location = New System.Drawing.Point(1535, 1)
        Me.btnRistampaOrdine.Name = "btnRistampaOrdine"
        Me.btnRistampaOrdine.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRistampaOrdine.Size = New System.Drawing.Size(80, 70)
        Me.btnRistampaOrdine.TabIndex = 9
        Me.btnRistampaOrdine.Text = "Ristampa"
        Me.btnRistampaOrdine.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRistampaOrdine.TranslateObject = True
        Me.btnRistampaOrdine.UseCompatibleTextRendering = True
        Me.btnRistampaOrdine.UseVisualStyleBackColor = True
        Me.btnRistampaOrdine.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnUNLOCK
        '
        Me.btnUNLOCK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUNLOCK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUNLOCK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUNLOCK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUNLOCK.BorderColor = System.Drawing.Color.DarkGray
        Me.btnUNLOCK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUNLOCK.BorderRoundRect = 10.0!
        Me.btnUNLOCK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnUNLOCK.Debug = False
        Me.btnUNLOCK.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUNLOCK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUNLOCK.ForeColor = System.Drawing.Color.White
        Me.btnUNLOCK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUNLOCK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUNLOCK.HotWhenPressed = True
        Me.btnUNLOCK.Image = CType(resources.GetObject("btnUNLOCK.Image"), System.Drawing.Image)
        Me.btnUNLOCK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUNLOCK.LastPressed = False
        Me.btnUNLOCK.Location = New System.Drawing.Point(1455, 1)
        Me.btnUNLOCK.Name = "btnUNLOCK"
        Me.btnUNLOCK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUNLOCK.Size = New System.Drawing.Size(80, 70)
        Me.btnUNLOCK.TabIndex = 14
        Me.btnUNLOCK.Text = "Sblocca"
        Me.btnUNLOCK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUNLOCK.TranslateObject = True
        Me.btnUNLOCK.UseCompatibleTextRendering = True
        Me.btnUNLOCK.UseVisualStyleBackColor = True
        Me.btnUNLOCK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnLOCK
        '
        Me.btnLOCK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLOCK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLOCK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLOCK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLOCK.BorderColor = System.Drawing.Color.DarkGray
        Me.btnLOCK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLOCK.BorderRoundRect = 10.0!
        Me.btnLOCK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnLOCK.Debug = False
        Me.btnLOCK.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLOCK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOCK.ForeColor = System.Drawing.Color.White
        Me.btnLOCK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLOCK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLOCK.HotWhenPressed = True
        Me.btnLOCK.Image = CType(resources.GetObject("btnLOCK.Image"), System.Drawing.Image)
        Me.btnLOCK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLOCK.LastPressed = False
        Me.btnLOCK.Location = New System.Drawing.Point(1375, 1)
        Me.btnLOCK.Name = "btnLOCK"
        Me.btnLOCK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLOCK.Size = New System.Drawing.Size(80, 70)
        Me.btnLOCK.TabIndex = 13
        Me.btnLOCK.Text = "Blocca"
        Me.btnLOCK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLOCK.TranslateObject = True
        Me.btnLOCK.UseCompatibleTextRendering = True
        Me.btnLOCK.UseVisualStyleBackColor = True
        Me.btnLOCK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnFaiConto
        '
        Me.btnFaiConto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFaiConto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFaiConto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFaiConto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFaiConto.BorderColor = System.Drawing.Color.DarkGray
        Me.btnFaiConto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFaiConto.BorderRoundRect = 10.0!
        Me.btnFaiConto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFaiConto.Debug = False
        Me.btnFaiConto.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFaiConto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFaiConto.ForeColor = System.Drawing.Color.White
        Me.btnFaiConto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFaiConto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFaiConto.HotWhenPressed = True
        Me.btnFaiConto.Image = CType(resources.GetObject("btnFaiConto.Image"), System.Drawing.Image)
        Me.btnFaiConto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFaiConto.LastPressed = False
        Me.btnFaiConto.Location = New System.Drawing.Point(1295, 1)
        Me.btnFaiConto.Name = "btnFaiConto"
        Me.btnFaiConto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFaiConto.Size = New System.Drawing.Size(80, 70)
        Me.btnFaiConto.TabIndex = 10
        Me.btnFaiConto.Text = "Chiedi Conto"
        Me.btnFaiConto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFaiConto.TranslateObject = True
        Me.btnFaiConto.UseCompatibleTextRendering = True
        Me.btnFaiConto.UseVisualStyleBackColor = True
        Me.btnFaiConto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnFaiContoLibera
        '
        Me.btnFaiContoLibera.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFaiContoLibera.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFaiContoLibera.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFaiContoLibera.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFaiContoLibera.BorderColor = System.Drawing.Color.DarkGray
        Me.btnFaiContoLibera.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFaiContoLibera.BorderRoundRect = 10.0!
        Me.btnFaiContoLibera.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFaiContoLibera.Debug = False
        Me.btnFaiContoLibera.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFaiContoLibera.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFaiContoLibera.ForeColor = System.Drawing.Color.White
        Me.btnFaiContoLibera.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFaiContoLibera.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFaiContoLibera.HotWhenPressed = True
        Me.btnFaiContoLibera.Image = CType(resources.GetObject("btnFaiContoLibera.Image"), System.Drawing.Image)
        Me.btnFaiContoLibera.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFaiContoLibera.LastPressed = False
        Me.btnFaiContoLibera.Location = New System.Drawing.Point(1215, 1)
        Me.btnFaiContoLibera.Name = "btnFaiContoLibera"
        Me.btnFaiContoLibera.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFaiContoLibera.Size = New System.Drawing.Size(80, 70)
        Me.btnFaiContoLibera.TabIndex = 11
        Me.btnFaiContoLibera.Text = "Conto Libera"
        Me.btnFaiContoLibera.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFaiContoLibera.TranslateObject = True
        Me.btnFaiContoLibera.UseCompatibleTextRendering = True
        Me.btnFaiContoLibera.UseVisualStyleBackColor = True
        Me.btnFaiContoLibera.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnLibera
        '
        Me.btnLibera.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLibera.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLibera.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLibera.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLibera.BorderColor = System.Drawing.Color.DarkGray
        Me.btnLibera.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLibera.BorderRoundRect = 10.0!
        Me.btnLibera.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnLibera.Debug = False
        Me.btnLibera.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLibera.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLibera.ForeColor = System.Drawing.Color.White
        Me.btnLibera.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLibera.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLibera.HotWhenPressed = True
        Me.btnLibera.Image = CType(resources.GetObject("btnLibera.Image"), System.Drawing.Image)
        Me.btnLibera.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLibera.LastPressed = False
        Me.btnLibera.Location = New System.Drawing.Point(1135, 1)
        Me.btnLibera.Name = "btnLibera"
        Me.btnLibera.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLibera.Size = New System.Drawing.Size(80, 70)
        Me.btnLibera.TabIndex = 12
        Me.btnLibera.Text = "Libera tav."
        Me.btnLibera.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLibera.TranslateObject = True
        Me.btnLibera.UseCompatibleTextRendering = True
        Me.btnLibera.UseVisualStyleBackColor = True
        Me.btnLibera.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnOccupa
        '
        Me.btnOccupa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOccupa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOccupa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOccupa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOccupa.BorderColor = System.Drawing.Color.DarkGray
        Me.btnOccupa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOccupa.BorderRoundRect = 10.0!
        Me.btnOccupa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOccupa.Debug = False
        Me.btnOccupa.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOccupa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOccupa.ForeColor = System.Drawing.Color.White
        Me.btnOccupa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOccupa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOccupa.HotWhenPressed = True
        Me.btnOccupa.Image = CType(resources.GetObject("btnOccupa.Image"), System.Drawing.Image)
        Me.btnOccupa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOccupa.LastPressed = False
        Me.btnOccupa.Location = New System.Drawing.Point(1055, 1)
        Me.btnOccupa.Name = "btnOccupa"
        Me.btnOccupa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOccupa.Size = New System.Drawing.Size(80, 70)
        Me.btnOccupa.TabIndex = 18
        Me.btnOccupa.Text = "OCCUPA"
        Me.btnOccupa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOccupa.TranslateObject = True
        Me.btnOccupa.UseCompatibleTextRendering = True
        Me.btnOccupa.UseVisualStyleBackColor = True
        Me.btnOccupa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Black
        Me.Splitter1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.ColorSplitted
        Me.Splitter1.Location = New System.Drawing.Point(1041, 1)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(14, 70)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        Me.Splitter1.TextSplitter = ""
        '
        'btnWaitPAY
        '
        Me.btnWaitPAY.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnWaitPAY.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnWaitPAY.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnWaitPAY.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnWaitPAY.BorderColor = System.Drawing.Color.Gray
        Me.btnWaitPAY.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnWaitPAY.BorderRoundRect = 10.0!
        Me.btnWaitPAY.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnWaitPAY.Debug = False
        Me.btnWaitPAY.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnWaitPAY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWaitPAY.ForeColor = System.Drawing.Color.White
        Me.btnWaitPAY.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnWaitPAY.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnWaitPAY.HotWhenPressed = True
        Me.btnWaitPAY.Image = CType(resources.GetObject("btnWaitPAY.Image"), System.Drawing.Image)
        Me.btnWaitPAY.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnWaitPAY.LastPressed = False
        Me.btnWaitPAY.Location = New System.Drawing.Point(961, 1)
        Me.btnWaitPAY.Name = "btnWaitPAY"
        Me.btnWaitPAY.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnWaitPAY.Size = New System.Drawing.Size(80, 70)
        Me.btnWaitPAY.TabIndex = 8
        Me.btnWaitPAY.Text = "Pagamento"
        Me.btnWaitPAY.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnWaitPAY.TranslateObject = True
        Me.btnWaitPAY.UseCompatibleTextRendering = True
        Me.btnWaitPAY.UseVisualStyleBackColor = True
        Me.btnWaitPAY.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnFatturazione
        '
        Me.btnFatturazione.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFatturazione.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFatturazione.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFatturazione.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFatturazione.BorderColor = System.Drawing.Color.DarkGray
        Me.btnFatturazione.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFatturazione.BorderRoundRect = 10.0!
        Me.btnFatturazione.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFatturazione.Debug = False
        Me.btnFatturazione.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFatturazione.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFatturazione.ForeColor = System.Drawing.Color.White
        Me.btnFatturazione.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFatturazione.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFatturazione.HotWhenPressed = True
        Me.btnFatturazione.Image = CType(resources.GetObject("btnFatturazione.Image"), System.Drawing.Image)
        Me.btnFatturazione.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFatturazione.LastPressed = False
        Me.btnFatturazione.Location = New System.Drawing.Point(881, 1)
        Me.btnFatturazione.Name = "btnFatturazione"
        Me.btnFatturazione.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFatturazione.Size = New System.Drawing.Size(80, 70)
        Me.btnFatturazione.TabIndex = 7
        Me.btnFatturazione.Text = "da Fatturare"
        Me.btnFatturazione.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFatturazione.TranslateObject = True
        Me.btnFatturazione.UseCompatibleTextRendering = True
        Me.btnFatturazione.UseVisualStyleBackColor = True
        Me.btnFatturazione.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnTavoliWAIT_CONTO
        '
        Me.btnTavoliWAIT_CONTO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BorderColor = System.Drawing.Color.Gray
        Me.btnTavoliWAIT_CONTO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BorderRoundRect = 10.0!
        Me.btnTavoliWAIT_CONTO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTavoliWAIT_CONTO.Debug = False
        Me.btnTavoliWAIT_CONTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliWAIT_CONTO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliWAIT_CONTO.ForeColor = System.Drawing.Color.White
        Me.btnTavoliWAIT_CONTO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoliWAIT_CONTO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoliWAIT_CONTO.HotWhenPressed = True
        Me.btnTavoliWAIT_CONTO.Image = CType(resources.GetObject("btnTavoliWAIT_CONTO.Image"), System.Drawing.Image)
        Me.btnTavoliWAIT_CONTO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliWAIT_CONTO.LastPressed = False
        Me.btnTavoliWAIT_CONTO.Location = New System.Drawing.Point(801, 1)
        Me.btnTavoliWAIT_CONTO.Name = "btnTavoliWAIT_CONTO"
        Me.btnTavoliWAIT_CONTO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliWAIT_CONTO.Size = New System.Drawing.Size(80, 70)
        Me.btnTavoliWAIT_CONTO.TabIndex = 6
        Me.btnTavoliWAIT_CONTO.Text = "attesa Conto"
        Me.btnTavoliWAIT_CONTO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliWAIT_CONTO.TranslateObject = True
        Me.btnTavoliWAIT_CONTO.UseCompatibleTextRendering = True
        Me.btnTavoliWAIT_CONTO.UseVisualStyleBackColor = True
        Me.btnTavoliWAIT_CONTO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnTavoliMERCE_PRONTA
        '
        Me.btnTavoliMERCE_PRONTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliMERCE_PRONTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliMERCE_PRONTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliMERCE_PRONTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliMERCE_PRONTA.BorderColor = System.Drawing.Color.Gray
        Me.btnTavoliMERCE_PRONTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliMERCE_PRONTA.BorderRoundRect = 10.0!
        Me.btnTavoliMERCE_PRONTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTavoliMERCE_PRONTA.Debug = False
        Me.btnTavoliMERCE_PRONTA.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliMERCE_PRONTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliMERCE_PRONTA.ForeColor = System.Drawing.Color.White
        Me.btnTavoliMERCE_PRONTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoliMERCE_PRONTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoliMERCE_PRONTA.HotWhenPressed = True
        Me.btnTavoliMERCE_PRONTA.Image = CType(resources.GetObject("btnTavoliMERCE_PRONTA.Image"), System.Drawing.Image)
        Me.btnTavoliMERCE_PRONTA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliMERCE_PRONTA.LastPressed = False
        Me.btnTavoliMERCE_PRONTA.Location = New System.Drawing.Point(721, 1)
        Me.btnTavoliMERCE_PRONTA.Name = "btnTavoliMERCE_PRONTA"
        Me.btnTavoliMERCE_PRONTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliMERCE_PRONTA.Size = New System.Drawing.Size(80, 70)
        Me.btnTavoliMERCE_PRONTA.TabIndex = 5
        Me.btnTavoliMERCE_PRONTA.Text = "Consegnare"
        Me.btnTavoliMERCE_PRONTA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliMERCE_PRONTA.TranslateObject = True
        Me.btnTavoliMERCE_PRONTA.UseCompatibleTextRendering = True
        Me.btnTavoliMERCE_PRONTA.UseVisualStyleBackColor = True
        Me.btnTavoliMERCE_PRONTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnTavoliWAIT
        '
        Me.btnTavoliWAIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliWAIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliWAIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliWAIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliWAIT.BorderColor = System.Drawing.Color.Gray
        Me.btnTavoliWAIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliWAIT.BorderRoundRect = 10.0!
        Me.btnTavoliWAIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTavoliWAIT.Debug = False
        Me.btnTavoliWAIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliWAIT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliWAIT.ForeColor = System.Drawing.Color.White
        Me.btnTavoliWAIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoliWAIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoliWAIT.HotWhenPressed = True
        Me.btnTavoliWAIT.Image = CType(resources.GetObject("btnTavoliWAIT.Image"), System.Drawing.Image)
        Me.btnTavoliWAIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliWAIT.LastPressed = False
        Me.btnTavoliWAIT.Location = New System.Drawing.Point(641, 1)
        Me.btnTavoliWAIT.Name = "btnTavoliWAIT"
        Me.btnTavoliWAIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliWAIT.Size = New System.Drawing.Size(80, 70)
        Me.btnTavoliWAIT.TabIndex = 4
        Me.btnTavoliWAIT.Text = "Lavorazione"
        Me.btnTavoliWAIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliWAIT.TranslateObject = True
        Me.btnTavoliWAIT.UseCompatibleTextRendering = True
        Me.btnTavoliWAIT.UseVisualStyleBackColor = True
        Me.btnTavoliWAIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnTavoliOCC
        '
        Me.btnTavoliOCC.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliOCC.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliOCC.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliOCC.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliOCC.BorderColor = System.Drawing.Color.Gray
        Me.btnTavoliOCC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliOCC.BorderRoundRect = 10.0!
        Me.btnTavoliOCC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTavoliOCC.Debug = False
        Me.btnTavoliOCC.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliOCC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliOCC.ForeColor = System.Drawing.Color.White
        Me.btnTavoliOCC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoliOCC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoliOCC.HotWhenPressed = True
        Me.btnTavoliOCC.Image = CType(resources.GetObject("btnTavoliOCC.Image"), System.Drawing.Image)
        Me.btnTavoliOCC.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliOCC.LastPressed = False
        Me.btnTavoliOCC.Location = New System.Drawing.Point(561, 1)
        Me.btnTavoliOCC.Name = "btnTavoliOCC"
        Me.btnTavoliOCC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliOCC.Size = New System.Drawing.Size(80, 70)
        Me.btnTavoliOCC.TabIndex = 3
        Me.btnTavoliOCC.Text = "Occupati"
        Me.btnTavoliOCC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliOCC.TranslateObject = True
        Me.btnTavoliOCC.UseCompatibleTextRendering = True
        Me.btnTavoliOCC.UseVisualStyleBackColor = True
        Me.btnTavoliOCC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnTavoliFREE
        '
        Me.btnTavoliFREE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliFREE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliFREE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliFREE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliFREE.BorderColor = System.Drawing.Color.Gray
        Me.btnTavoliFREE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliFREE.BorderRoundRect = 10.0!
        Me.btnTavoliFREE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTavoliFREE.Debug = False
        Me.btnTavoliFREE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliFREE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliFREE.ForeColor = System.Drawing.Color.White
        Me.btnTavoliFREE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoliFREE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoliFREE.HotWhenPressed = True
        Me.btnTavoliFREE.Image = CType(resources.GetObject("btnTavoliFREE.Image"), System.Drawing.Image)
        Me.btnTavoliFREE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliFREE.LastPressed = False
        Me.btnTavoliFREE.Location = New System.Drawing.Point(481, 1)
        Me.btnTavoliFREE.Name = "btnTavoliFREE"
        Me.btnTavoliFREE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliFREE.Size = New System.Drawing.Size(80, 70)
        Me.btnTavoliFREE.TabIndex = 2
        Me.btnTavoliFREE.Text = "Liberi"
        Me.btnTavoliFREE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliFREE.TranslateObject = True
        Me.btnTavoliFREE.UseCompatibleTextRendering = True
        Me.btnTavoliFREE.UseVisualStyleBackColor = True
        Me.btnTavoliFREE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnTavoliALL
        '
        Me.btnTavoliALL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliALL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliALL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliALL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliALL.BorderColor = System.Drawing.Color.Gray
        Me.btnTavoliALL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliALL.BorderRoundRect = 10.0!
        Me.btnTavoliALL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTavoliALL.Debug = False
        Me.btnTavoliALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliALL.ForeColor = System.Drawing.Color.White
        Me.btnTavoliALL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoliALL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoliALL.HotWhenPressed = True
        Me.btnTavoliALL.Image = CType(resources.GetObject("btnTavoliALL.Image"), System.Drawing.Image)
        Me.btnTavoliALL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliALL.LastPressed = False
        Me.btnTavoliALL.Location = New System.Drawing.Point(401, 1)
        Me.btnTavoliALL.Name = "btnTavoliALL"
        Me.btnTavoliALL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliALL.Size = New System.Drawing.Size(80, 70)
        Me.btnTavoliALL.TabIndex = 1
        Me.btnTavoliALL.Text = "Tutti"
        Me.btnTavoliALL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliALL.TranslateObject = True
        Me.btnTavoliALL.UseCompatibleTextRendering = True
        Me.btnTavoliALL.UseVisualStyleBackColor = True
        Me.btnTavoliALL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnMultiSelect
        '
        Me.btnMultiSelect.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMultiSelect.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMultiSelect.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMultiSelect.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMultiSelect.BorderColor = System.Drawing.Color.Gray
        Me.btnMultiSelect.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMultiSelect.BorderRoundRect = 10.0!
        Me.btnMultiSelect.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMultiSelect.Debug = False
        Me.btnMultiSelect.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnMultiSelect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMultiSelect.ForeColor = System.Drawing.Color.White
        Me.btnMultiSelect.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMultiSelect.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMultiSelect.HotWhenPressed = True
        Me.btnMultiSelect.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMultiSelect.ImageIndex = 0
        Me.btnMultiSelect.ImageList = Me.ImageListMultiSelect
        Me.btnMultiSelect.LastPressed = False
        Me.btnMultiSelect.Location = New System.Drawing.Point(321, 1)
        Me.btnMultiSelect.Name = "btnMultiSelect"
        Me.btnMultiSelect.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Default
        Me.btnMultiSelect.Size = New System.Drawing.Size(80, 70)
        Me.btnMultiSelect.TabIndex = 16
        Me.btnMultiSelect.Text = "Sel. Singola"
        Me.btnMultiSelect.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMultiSelect.TranslateObject = True
        Me.btnMultiSelect.UseCompatibleTextRendering = True
        Me.btnMultiSelect.UseVisualStyleBackColor = True
        Me.btnMultiSelect.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'ImageListMultiSelect
        '
        Me.ImageListMultiSelect.ImageStream = CType(resources.GetObject("ImageListMultiSelect.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMultiSelect.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMultiSelect.Images.SetKeyName(0, "tableUbicazione48.png")
        Me.ImageListMultiSelect.Images.SetKeyName(1, "TableUbicazioneDouble48.png")
        '
        'btnCassa
        '
        Me.btnCassa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCassa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCassa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCassa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCassa.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCassa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCassa.BorderRoundRect = 10.0!
        Me.btnCassa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCassa.Debug = False
        Me.btnCassa.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCassa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCassa.ForeColor = System.Drawing.Color.White
        Me.btnCassa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCassa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCassa.HotWhenPressed = True
        Me.btnCassa.Image = CType(resources.GetObject("btnCassa.Image"), System.Drawing.Image)
        Me.btnCassa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCassa.LastPressed = False
        Me.btnCassa.Location = New System.Drawing.Point(241, 1)
        Me.btnCassa.Name = "btnCassa"
        Me.btnCassa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCassa.Size = New System.Drawing.Size(80, 70)
        Me.btnCassa.TabIndex = 15
        Me.btnCassa.Text = "Funzioni"
        Me.btnCassa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCassa.TranslateObject = True
        Me.btnCassa.UseCompatibleTextRendering = True
        Me.btnCassa.UseVisualStyleBackColor = True
        Me.btnCassa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnOperatore
        '
        Me.btnOperatore.AutoEllipsis = True
        Me.btnOperatore.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOperatore.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOperatore.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOperatore.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOperatore.BorderColor = System.Drawing.Color.DarkGray
        Me.btnOperatore.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOperatore.BorderRoundRect = 10.0!
        Me.btnOperatore.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOperatore.Debug = False
        Me.btnOperatore.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOperatore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOperatore.ForeColor = System.Drawing.Color.White
        Me.btnOperatore.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOperatore.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOperatore.HotWhenPressed = True
        Me.btnOperatore.Image = CType(resources.GetObject("btnOperatore.Image"), System.Drawing.Image)
        Me.btnOperatore.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOperatore.LastPressed = False
        Me.btnOperatore.Location = New System.Drawing.Point(161, 1)
        Me.btnOperatore.Name = "btnOperatore"
        Me.btnOperatore.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOperatore.Size = New System.Drawing.Size(80, 70)
        Me.btnOperatore.TabIndex = 17
        Me.btnOperatore.Text = "Operatore"
        Me.btnOperatore.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOperatore.TranslateObject = True
        Me.btnOperatore.UseCompatibleTextRendering = True
        Me.btnOperatore.UseVisualStyleBackColor = True
        Me.btnOperatore.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnAggiorna
        '
        Me.btnAggiorna.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAggiorna.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAggiorna.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAggiorna.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAggiorna.BorderColor = System.Drawing.Color.DarkGray
        Me.btnAggiorna.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAggiorna.BorderRoundRect = 10.0!
        Me.btnAggiorna.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAggiorna.Debug = False
        Me.btnAggiorna.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAggiorna.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAggiorna.ForeColor = System.Drawing.Color.White
        Me.btnAggiorna.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAggiorna.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAggiorna.HotWhenPressed = True
        Me.btnAggiorna.Image = CType(resources.GetObject("btnAggiorna.Image"), System.Drawing.Image)
        Me.btnAggiorna.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAggiorna.LastPressed = False
        Me.btnAggiorna.Location = New System.Drawing.Point(81, 1)
        Me.btnAggiorna.Name = "btnAggiorna"
        Me.btnAggiorna.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAggiorna.Size = New System.Drawing.Size(80, 70)
        Me.btnAggiorna.TabIndex = 0
        Me.btnAggiorna.Text = "Aggiorna"
        Me.btnAggiorna.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAggiorna.TranslateObject = True
        Me.btnAggiorna.UseCompatibleTextRendering = True
        Me.btnAggiorna.UseVisualStyleBackColor = True
        Me.btnAggiorna.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DarkGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(1, 1)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(80, 70)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Cycle
        '
        'UsrVenditaUbicazioni
        '
        Me.UsrVenditaUbicazioni.BackColor = System.Drawing.Color.Black
        Me.UsrVenditaUbicazioni.BlinkUbicazioni = CType(resources.GetObject("UsrVenditaUbicazioni.BlinkUbicazioni"), System.Collections.SortedList)
        Me.UsrVenditaUbicazioni.Connection = Nothing
        Me.UsrVenditaUbicazioni.DataLocked = False
        Me.UsrVenditaUbicazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrVenditaUbicazioni.FiltroStatoOrdine = CType(resources.GetObject("UsrVenditaUbicazioni.FiltroStatoOrdine"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.FiltroStatoTavoli = CType(resources.GetObject("UsrVenditaUbicazioni.FiltroStatoTavoli"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrVenditaUbicazioni.IdOrdineModificaTavoli = CType(0, Long)
        Me.UsrVenditaUbicazioni.Location = New System.Drawing.Point(0, 105)
        Me.UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.LoadAllChild
        Me.UsrVenditaUbicazioni.MultiSelect = False
        Me.UsrVenditaUbicazioni.Name = "UsrVenditaUbicazioni"
        Me.UsrVenditaUbicazioni.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.UsrVenditaUbicazioni.Size = New System.Drawing.Size(1551, 657)
        Me.UsrVenditaUbicazioni.TabIndex = 2
        Me.UsrVenditaUbicazioni.TimersRefreshEnabled = True
        Me.UsrVenditaUbicazioni.UbicazioneParent = Nothing
        Me.UsrVenditaUbicazioni.UbicazioneRoot = Nothing
        Me.UsrVenditaUbicazioni.UbicazioniSelected = CType(resources.GetObject("UsrVenditaUbicazioni.UbicazioniSelected"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.ViewOrari = False
        '
        'frmVendita
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1551, 762)
        Me.Controls.Add(Me.UsrVenditaUbicazioni)
        Me.Controls.Add(Me.pnlMenuVendita)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVendita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "18.04.30 X"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMenuVendita, 0)
        Me.Controls.SetChildIndex(Me.UsrVenditaUbicazioni, 0)
        Me.pnlMenuVendita.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
