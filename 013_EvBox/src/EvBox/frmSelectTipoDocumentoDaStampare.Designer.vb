Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectTipoDocumentoDaStampare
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectTipoDocumentoDaStampare))
        Me.btnSCONTRINO = New ClassiInterfaccia.clsBoxButton()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.btnCambioIVA = New ClassiInterfaccia.clsBoxButton()
        Me.btnFATTURA_TAXFREE = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnFATTURA = New ClassiInterfaccia.clsBoxButton()
        Me.btnRICEVUTA = New ClassiInterfaccia.clsBoxButton()
        Me.btnFATTURA_SPLIT_PAYMENT = New ClassiInterfaccia.clsBoxButton()
        Me.PanelMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSCONTRINO
        '
        Me.btnSCONTRINO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSCONTRINO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSCONTRINO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSCONTRINO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSCONTRINO.BorderColor = System.Drawing.Color.DimGray
        Me.btnSCONTRINO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSCONTRINO.BorderRoundRect = 10.0!
        Me.btnSCONTRINO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSCONTRINO.Debug = False
        Me.btnSCONTRINO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSCONTRINO.ForeColor = System.Drawing.Color.White
        Me.btnSCONTRINO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSCONTRINO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSCONTRINO.HotWhenPressed = True
        Me.btnSCONTRINO.Image = CType(resources.GetObject("btnSCONTRINO.Image"), System.Drawing.Image)
        Me.btnSCONTRINO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSCONTRINO.LastPressed = False
        Me.btnSCONTRINO.Location = New System.Drawing.Point(155, 7)
        Me.btnSCONTRINO.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSCONTRINO.Name = "btnSCONTRINO"
        Me.btnSCONTRINO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSCONTRINO.Size = New System.Drawing.Size(406, 160)
        Me.btnSCONTRINO.TabIndex = 2
        Me.btnSCONTRINO.Text = "Scontrino Fiscale"
        Me.btnSCONTRINO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSCONTRINO.TranslateObject = True
        Me.btnSCONTRINO.UseCompatibleTextRendering = True
        Me.btnSCONTRINO.UseVisualStyleBackColor = True
        Me.btnSCONTRINO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
        '
        'PanelMenu
        '
        Me.PanelMenu.AutoSize = True
        Me.PanelMenu.BackColor = System.Drawing.Color.DimGray
        Me.PanelMenu.Controls.Add(Me.btnFATTURA_SPLIT_PAYMENT)
        Me.PanelMenu.Controls.Add(Me.btnCambioIVA)
        Me.PanelMenu.Controls.Add(Me.btnFATTURA_TAXFREE)
        Me.PanelMenu.Controls.Add(Me.btnExit)
        Me.PanelMenu.Controls.Add(Me.btnFATTURA)
        Me.PanelMenu.Controls.Add(Me.btnRICEVUTA)
        Me.PanelMenu.Controls.Add(Me.btnSCONTRINO)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMenu.Location = New System.Drawing.Point(0, 33)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Padding = New System.Windows.Forms.Padding(4)
        Me.PanelMenu.Size = New System.Drawing.Size(569, 406)
        Me.PanelMenu.TabIndex = 4
        '
        'btnCambioIVA
        '
        Me.btnCambioIVA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCambioIVA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCambioIVA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCambioIVA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCambioIVA.BorderColor = System.Drawing.Color.DimGray
        Me.btnCambioIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCambioIVA.BorderRoundRect = 10.0!
        Me.btnCambioIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCambioIVA.Debug = False
        Me.btnCambioIVA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambioIVA.ForeColor = System.Drawing.Color.White
        Me.btnCambioIVA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCambioIVA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCambioIVA.HotWhenPressed = True
        Me.btnCambioIVA.Image = CType(resources.GetObject("btnCambioIVA.Image"), System.Drawing.Image)
        Me.btnCambioIVA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambioIVA.LastPressed = False
        Me.btnCambioIVA.Location = New System.Drawing.Point(155, 336)
        Me.btnCambioIVA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCambioIVA.Name = "btnCambioIVA"
        Me.btnCambioIVA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCambioIVA.Size = New System.Drawing.Size(406, 58)
        Me.btnCambioIVA.TabIndex = 7
        Me.btnCambioIVA.Text = "Cambio IVA"
        Me.btnCambioIVA.TranslateObject = True
        Me.btnCambioIVA.UseCompatibleTextRendering = True
        Me.btnCambioIVA.UseVisualStyleBackColor = True
        Me.btnCambioIVA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
        '
        'btnFATTURA_TAXFREE
        '
        Me.btnFATTURA_TAXFREE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFATTURA_TAXFREE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFATTURA_TAXFREE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFATTURA_TAXFREE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFATTURA_TAXFREE.BorderColor = System.Drawing.Color.DimGray
        Me.btnFATTURA_TAXFREE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFATTURA_TAXFREE.BorderRoundRect = 10.0!
        Me.btnFATTURA_TAXFREE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFATTURA_TAXFREE.Debug = False
        Me.btnFATTURA_TAXFREE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFATTURA_TAXFREE.ForeColor = System.Drawing.Color.White
        Me.btnFATTURA_TAXFREE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFATTURA_TAXFREE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFATTURA_TAXFREE.HotWhenPressed = True
        Me.btnFATTURA_TAXFREE.Image = CType(resources.GetObject("btnFATTURA_TAXFREE.Image"), System.Drawing.Image)
        Me.btnFATTURA_TAXFREE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFATTURA_TAXFREE.LastPressed = False
        Me.btnFATTURA_TAXFREE.Location = New System.Drawing.Point(60, 75)
        Me.btnFATTURA_TAXFREE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURA_TAXFREE.Name = "btnFATTURA_TAXFREE"
        Me.btnFATTURA_TAXFREE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURA_TAXFREE.Size = New System.Drawing.Size(39, 38)
        Me.btnFATTURA_TAXFREE.TabIndex = 6
        Me.btnFATTURA_TAXFREE.Text = "Fattura TAX FREE"
        Me.btnFATTURA_TAXFREE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFATTURA_TAXFREE.TranslateObject = True
        Me.btnFATTURA_TAXFREE.UseCompatibleTextRendering = True
        Me.btnFATTURA_TAXFREE.UseVisualStyleBackColor = True
        Me.btnFATTURA_TAXFREE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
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
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(7, 7)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(142, 387)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
        '
        'btnFATTURA
        '
        Me.btnFATTURA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFATTURA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFATTURA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFATTURA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFATTURA.BorderColor = System.Drawing.Color.DimGray
        Me.btnFATTURA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFATTURA.BorderRoundRect = 10.0!
        Me.btnFATTURA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFATTURA.Debug = False
        Me.btnFATTURA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFATTURA.ForeColor = System.Drawing.Color.White
        Me.btnFATTURA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFATTURA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFATTURA.HotWhenPressed = True
        Me.btnFATTURA.Image = CType(resources.GetObject("btnFATTURA.Image"), System.Drawing.Image)
        Me.btnFATTURA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFATTURA.LastPressed = False
        Me.btnFATTURA.Location = New System.Drawing.Point(361, 172)
        Me.btnFATTURA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURA.Name = "btnFATTURA"
        Me.btnFATTURA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURA.Size = New System.Drawing.Size(200, 160)
        Me.btnFATTURA.TabIndex = 4
        Me.btnFATTURA.Text = "Fattura"
        Me.btnFATTURA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFATTURA.TranslateObject = True
        Me.btnFATTURA.UseCompatibleTextRendering = True
        Me.btnFATTURA.UseVisualStyleBackColor = True
        Me.btnFATTURA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
        '
        'btnRICEVUTA
        '
        Me.btnRICEVUTA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRICEVUTA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRICEVUTA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRICEVUTA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRICEVUTA.BorderColor = System.Drawing.Color.DimGray
        Me.btnRICEVUTA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRICEVUTA.BorderRoundRect = 10.0!
        Me.btnRICEVUTA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRICEVUTA.Debug = False
        Me.btnRICEVUTA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRICEVUTA.ForeColor = System.Drawing.Color.White
        Me.btnRICEVUTA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRICEVUTA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRICEVUTA.HotWhenPressed = True
        Me.btnRICEVUTA.Image = CType(resources.GetObject("btnRICEVUTA.Image"), System.Drawing.Image)
        Me.btnRICEVUTA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRICEVUTA.LastPressed = False
        Me.btnRICEVUTA.Location = New System.Drawing.Point(155, 172)
        Me.btnRICEVUTA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRICEVUTA.Name = "btnRICEVUTA"
        Me.btnRICEVUTA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRICEVUTA.Size = New System.Drawing.Size(200, 160)
        Me.btnRICEVUTA.TabIndex = 3
        Me.btnRICEVUTA.Text = "Ricevuta Fiscale"
        Me.btnRICEVUTA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRICEVUTA.TranslateObject = True
        Me.btnRICEVUTA.UseCompatibleTextRendering = True
        Me.btnRICEVUTA.UseVisualStyleBackColor = True
        Me.btnRICEVUTA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
        '
        'btnFATTURA_SPLIT_PAYMENT
        '
        Me.btnFATTURA_SPLIT_PAYMENT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFATTURA_SPLIT_PAYMENT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFATTURA_SPLIT_PAYMENT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFATTURA_SPLIT_PAYMENT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFATTURA_SPLIT_PAYMENT.BorderColor = System.Drawing.Color.DimGray
        Me.btnFATTURA_SPLIT_PAYMENT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFATTURA_SPLIT_PAYMENT.BorderRoundRect = 10.0!
        Me.btnFATTURA_SPLIT_PAYMENT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnFATTURA_SPLIT_PAYMENT.Debug = False
        Me.btnFATTURA_SPLIT_PAYMENT.Enabled = False
        Me.btnFATTURA_SPLIT_PAYMENT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFATTURA_SPLIT_PAYMENT.ForeColor = System.Drawing.Color.White
        Me.btnFATTURA_SPLIT_PAYMENT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFATTURA_SPLIT_PAYMENT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFATTURA_SPLIT_PAYMENT.HotWhenPressed = True
        Me.btnFATTURA_SPLIT_PAYMENT.Image = CType(resources.GetObject("btnFATTURA_SPLIT_PAYMENT.Image"), System.Drawing.Image)
        Me.btnFATTURA_SPLIT_PAYMENT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFATTURA_SPLIT_PAYMENT.LastPressed = False
        Me.btnFATTURA_SPLIT_PAYMENT.Location = New System.Drawing.Point(60, 31)
        Me.btnFATTURA_SPLIT_PAYMENT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURA_SPLIT_PAYMENT.Name = "btnFATTURA_SPLIT_PAYMENT"
        Me.btnFATTURA_SPLIT_PAYMENT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURA_SPLIT_PAYMENT.Size = New System.Drawing.Size(39, 38)
        Me.btnFATTURA_SPLIT_PAYMENT.TabIndex = 8
        Me.btnFATTURA_SPLIT_PAYMENT.Text = "Fattura SPLIT PAYMENT"
        Me.btnFATTURA_SPLIT_PAYMENT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFATTURA_SPLIT_PAYMENT.TranslateObject = True
        Me.btnFATTURA_SPLIT_PAYMENT.UseCompatibleTextRendering = True
        Me.btnFATTURA_SPLIT_PAYMENT.UseVisualStyleBackColor = True
        Me.btnFATTURA_SPLIT_PAYMENT.Visible = False
        Me.btnFATTURA_SPLIT_PAYMENT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientXYPipes
        '
        'frmSelectTipoDocumentoDaStampare
        '
        Me.AutoSize = True
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(569, 439)
        Me.Controls.Add(Me.PanelMenu)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectTipoDocumentoDaStampare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Selezionare il tipo di Emissione"
        Me.Controls.SetChildIndex(Me.PanelMenu, 0)
        Me.PanelMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSCONTRINO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents btnFATTURA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRICEVUTA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFATTURA_TAXFREE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCambioIVA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFATTURA_SPLIT_PAYMENT As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
