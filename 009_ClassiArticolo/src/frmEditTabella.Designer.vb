<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTabella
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditTabella))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlMenuTop = New System.Windows.Forms.Panel()
        Me.btnMODIFY = New ClassiInterfaccia.clsBoxButton()
        Me.btnSEARCH = New ClassiInterfaccia.clsBoxButton()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.btnDEL = New ClassiInterfaccia.clsBoxButton()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnUNDO = New ClassiInterfaccia.clsBoxButton()
        Me.btnINFO = New ClassiInterfaccia.clsBoxButton()
        Me.btnHELP = New ClassiInterfaccia.clsBoxButton()
        Me.btnLOCK = New ClassiInterfaccia.clsBoxButton()
        Me.btnUNLOCK = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.dgvTAB = New System.Windows.Forms.DataGridView()
        Me.pnlMenuTop.SuspendLayout()
        CType(Me.dgvTAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.Controls.Add(Me.btnUNDO)
        Me.pnlMenuTop.Controls.Add(Me.btnMODIFY)
        Me.pnlMenuTop.Controls.Add(Me.btnSEARCH)
        Me.pnlMenuTop.Controls.Add(Me.btnINFO)
        Me.pnlMenuTop.Controls.Add(Me.btnHELP)
        Me.pnlMenuTop.Controls.Add(Me.btnSAVE)
        Me.pnlMenuTop.Controls.Add(Me.btnDEL)
        Me.pnlMenuTop.Controls.Add(Me.btnADD)
        Me.pnlMenuTop.Controls.Add(Me.btnExit)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Size = New System.Drawing.Size(634, 65)
        Me.pnlMenuTop.TabIndex = 2
        '
        'btnMODIFY
        '
        Me.btnMODIFY.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMODIFY.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMODIFY.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnMODIFY.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnMODIFY.BorderColor = System.Drawing.Color.DimGray
        Me.btnMODIFY.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMODIFY.BorderRoundRect = 10.0!
        Me.btnMODIFY.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnMODIFY.Debug = False
        Me.btnMODIFY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMODIFY.ForeColor = System.Drawing.Color.White
        Me.btnMODIFY.HotWhenPressed = True
        Me.btnMODIFY.Image = CType(resources.GetObject("btnMODIFY.Image"), System.Drawing.Image)
        Me.btnMODIFY.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMODIFY.LastPressed = False
        Me.btnMODIFY.Location = New System.Drawing.Point(142, 1)
        Me.btnMODIFY.Name = "btnMODIFY"
        Me.btnMODIFY.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMODIFY.Size = New System.Drawing.Size(70, 63)
        Me.btnMODIFY.TabIndex = 18
        Me.btnMODIFY.Text = "Modifica"
        Me.btnMODIFY.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMODIFY.UseCompatibleTextRendering = True
        Me.btnMODIFY.UseVisualStyleBackColor = True
        Me.btnMODIFY.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnSEARCH
        '
        Me.btnSEARCH.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSEARCH.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSEARCH.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSEARCH.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSEARCH.BorderColor = System.Drawing.Color.DimGray
        Me.btnSEARCH.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSEARCH.BorderRoundRect = 10.0!
        Me.btnSEARCH.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnSEARCH.Debug = False
        Me.btnSEARCH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSEARCH.ForeColor = System.Drawing.Color.White
        Me.btnSEARCH.HotWhenPressed = True
        Me.btnSEARCH.Image = CType(resources.GetObject("btnSEARCH.Image"), System.Drawing.Image)
        Me.btnSEARCH.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSEARCH.LastPressed = False
        Me.btnSEARCH.Location = New System.Drawing.Point(282, 1)
        Me.btnSEARCH.Name = "btnSEARCH"
        Me.btnSEARCH.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSEARCH.Size = New System.Drawing.Size(70, 63)
        Me.btnSEARCH.TabIndex = 19
        Me.btnSEARCH.Text = "Cerca"
        Me.btnSEARCH.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSEARCH.UseCompatibleTextRendering = True
        Me.btnSEARCH.UseVisualStyleBackColor = True
        Me.btnSEARCH.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(562, 1)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(70, 63)
        Me.btnSAVE.TabIndex = 7
        Me.btnSAVE.Text = "Salva"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnDEL
        '
        Me.btnDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDEL.BorderRoundRect = 10.0!
        Me.btnDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnDEL.Debug = False
        Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDEL.ForeColor = System.Drawing.Color.White
        Me.btnDEL.HotWhenPressed = True
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDEL.LastPressed = False
        Me.btnDEL.Location = New System.Drawing.Point(212, 1)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDEL.Size = New System.Drawing.Size(70, 63)
        Me.btnDEL.TabIndex = 4
        Me.btnDEL.Text = "Elimina"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.UseCompatibleTextRendering = True
        Me.btnDEL.UseVisualStyleBackColor = True
        Me.btnDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnADD
        '
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnADD.Debug = False
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(72, 1)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(70, 63)
        Me.btnADD.TabIndex = 3
        Me.btnADD.Text = "Nuovo"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 1)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(70, 63)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnUNDO
        '
        Me.btnUNDO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUNDO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUNDO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUNDO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUNDO.BorderColor = System.Drawing.Color.DimGray
        Me.btnUNDO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUNDO.BorderRoundRect = 10.0!
        Me.btnUNDO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnUNDO.Debug = False
        Me.btnUNDO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUNDO.ForeColor = System.Drawing.Color.White
        Me.btnUNDO.HotWhenPressed = True
        Me.btnUNDO.Image = CType(resources.GetObject("btnUNDO.Image"), System.Drawing.Image)
        Me.btnUNDO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUNDO.LastPressed = False
        Me.btnUNDO.Location = New System.Drawing.Point(492, 1)
        Me.btnUNDO.Name = "btnUNDO"
        Me.btnUNDO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUNDO.Size = New System.Drawing.Size(70, 63)
        Me.btnUNDO.TabIndex = 8
        Me.btnUNDO.Text = "Annulla"
        Me.btnUNDO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUNDO.UseCompatibleTextRendering = True
        Me.btnUNDO.UseVisualStyleBackColor = True
        Me.btnUNDO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnINFO
        '
        Me.btnINFO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnINFO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnINFO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnINFO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnINFO.BorderColor = System.Drawing.Color.DimGray
        Me.btnINFO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnINFO.BorderRoundRect = 10.0!
        Me.btnINFO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnINFO.Debug = False
        Me.btnINFO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnINFO.ForeColor = System.Drawing.Color.White
        Me.btnINFO.HotWhenPressed = True
        Me.btnINFO.Image = CType(resources.GetObject("btnINFO.Image"), System.Drawing.Image)
        Me.btnINFO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnINFO.LastPressed = False
        Me.btnINFO.Location = New System.Drawing.Point(352, 1)
        Me.btnINFO.Name = "btnINFO"
        Me.btnINFO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnINFO.Size = New System.Drawing.Size(70, 63)
        Me.btnINFO.TabIndex = 7
        Me.btnINFO.Text = "Info"
        Me.btnINFO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnINFO.UseCompatibleTextRendering = True
        Me.btnINFO.UseVisualStyleBackColor = True
        Me.btnINFO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnHELP
        '
        Me.btnHELP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnHELP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnHELP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnHELP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnHELP.BorderColor = System.Drawing.Color.DimGray
        Me.btnHELP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnHELP.BorderRoundRect = 10.0!
        Me.btnHELP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnHELP.Debug = False
        Me.btnHELP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHELP.ForeColor = System.Drawing.Color.White
        Me.btnHELP.HotWhenPressed = True
        Me.btnHELP.Image = CType(resources.GetObject("btnHELP.Image"), System.Drawing.Image)
        Me.btnHELP.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnHELP.LastPressed = False
        Me.btnHELP.Location = New System.Drawing.Point(422, 1)
        Me.btnHELP.Name = "btnHELP"
        Me.btnHELP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHELP.Size = New System.Drawing.Size(70, 63)
        Me.btnHELP.TabIndex = 8
        Me.btnHELP.Text = "Help"
        Me.btnHELP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnHELP.UseCompatibleTextRendering = True
        Me.btnHELP.UseVisualStyleBackColor = True
        Me.btnHELP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnLOCK
        '
        Me.btnLOCK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLOCK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLOCK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnLOCK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnLOCK.BorderColor = System.Drawing.Color.DimGray
        Me.btnLOCK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLOCK.BorderRoundRect = 10.0!
        Me.btnLOCK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnLOCK.Debug = False
        Me.btnLOCK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOCK.ForeColor = System.Drawing.Color.White
        Me.btnLOCK.HotWhenPressed = True
        Me.btnLOCK.Image = CType(resources.GetObject("btnLOCK.Image"), System.Drawing.Image)
        Me.btnLOCK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLOCK.LastPressed = False
        Me.btnLOCK.Location = New System.Drawing.Point(352, 186)
        Me.btnLOCK.Name = "btnLOCK"
        Me.btnLOCK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLOCK.Size = New System.Drawing.Size(70, 63)
        Me.btnLOCK.TabIndex = 9
        Me.btnLOCK.Text = "Blocca"
        Me.btnLOCK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLOCK.UseCompatibleTextRendering = True
        Me.btnLOCK.UseVisualStyleBackColor = True
        Me.btnLOCK.Visible = False
        Me.btnLOCK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnUNLOCK
        '
        Me.btnUNLOCK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUNLOCK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUNLOCK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUNLOCK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUNLOCK.BorderColor = System.Drawing.Color.DimGray
        Me.btnUNLOCK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUNLOCK.BorderRoundRect = 10.0!
        Me.btnUNLOCK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnUNLOCK.Debug = False
        Me.btnUNLOCK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUNLOCK.ForeColor = System.Drawing.Color.White
        Me.btnUNLOCK.HotWhenPressed = True
        Me.btnUNLOCK.Image = CType(resources.GetObject("btnUNLOCK.Image"), System.Drawing.Image)
        Me.btnUNLOCK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUNLOCK.LastPressed = False
        Me.btnUNLOCK.Location = New System.Drawing.Point(276, 186)
        Me.btnUNLOCK.Name = "btnUNLOCK"
        Me.btnUNLOCK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUNLOCK.Size = New System.Drawing.Size(70, 63)
        Me.btnUNLOCK.TabIndex = 10
        Me.btnUNLOCK.Text = "Slocca"
        Me.btnUNLOCK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUNLOCK.UseCompatibleTextRendering = True
        Me.btnUNLOCK.UseVisualStyleBackColor = True
        Me.btnUNLOCK.Visible = False
        Me.btnUNLOCK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_Filled
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(428, 186)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(70, 63)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Ok"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FadeHorizontal_3dDect
        '
        'dgvTAB
        '
        Me.dgvTAB.AllowUserToAddRows = False
        Me.dgvTAB.AllowUserToDeleteRows = False
        Me.dgvTAB.AllowUserToOrderColumns = True
        Me.dgvTAB.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.DarkGray
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.dgvTAB.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTAB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTAB.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTAB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTAB.Location = New System.Drawing.Point(0, 98)
        Me.dgvTAB.MultiSelect = False
        Me.dgvTAB.Name = "dgvTAB"
        Me.dgvTAB.ReadOnly = True
        Me.dgvTAB.RowHeadersVisible = False
        Me.dgvTAB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTAB.Size = New System.Drawing.Size(634, 376)
        Me.dgvTAB.TabIndex = 20
        '
        'frmEditTabella
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(634, 474)
        Me.Controls.Add(Me.btnLOCK)
        Me.Controls.Add(Me.btnUNLOCK)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.dgvTAB)
        Me.Controls.Add(Me.pnlMenuTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmEditTabella"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Edit Tabella"
        Me.Controls.SetChildIndex(Me.pnlMenuTop, 0)
        Me.Controls.SetChildIndex(Me.dgvTAB, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnUNLOCK, 0)
        Me.Controls.SetChildIndex(Me.btnLOCK, 0)
        Me.pnlMenuTop.ResumeLayout(False)
        CType(Me.dgvTAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuTop As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUNDO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnINFO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnHELP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnLOCK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUNLOCK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMODIFY As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSEARCH As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvTAB As System.Windows.Forms.DataGridView
End Class
