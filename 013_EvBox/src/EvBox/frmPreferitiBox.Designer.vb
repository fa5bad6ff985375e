Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferitiBox
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferitiBox))
        Me.pnlMainMenu = New System.Windows.Forms.Panel
        Me.btnNewArticoloPreferiti = New ClassiInterfaccia.clsBoxButton
        Me.btnRefresh = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.pnlTabControls = New System.Windows.Forms.Panel
        Me.pnlMainArticoliPreferiti = New ClassiInterfaccia.clsPanelMainContainer
        Me.pnlScrollArticolipreferiti = New ClassiInterfaccia.clsPanelScroll
        Me.pnlMenuArticoliPreferiti = New System.Windows.Forms.Panel
        Me.btnArtOrdDate = New EvBox.frmPreferitiBox.clsButtonArticoloSort
        Me.btnArtOrdName = New EvBox.frmPreferitiBox.clsButtonArticoloSort
        Me.btnArtBOT = New ClassiInterfaccia.clsBoxButton
        Me.btnArtTOP = New ClassiInterfaccia.clsBoxButton
        Me.pnlMainMenu.SuspendLayout()
        Me.pnlTabControls.SuspendLayout()
        Me.pnlMainArticoliPreferiti.SuspendLayout()
        Me.pnlMenuArticoliPreferiti.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMainMenu
        '
        Me.pnlMainMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMainMenu.Controls.Add(Me.btnNewArticoloPreferiti)
        Me.pnlMainMenu.Controls.Add(Me.btnRefresh)
        Me.pnlMainMenu.Controls.Add(Me.btnExit)
        Me.pnlMainMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainMenu.Name = "pnlMainMenu"
        Me.pnlMainMenu.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMainMenu.Size = New System.Drawing.Size(452, 81)
        Me.pnlMainMenu.TabIndex = 4
        '
        'btnNewArticoloPreferiti
        '
        Me.btnNewArticoloPreferiti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewArticoloPreferiti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewArticoloPreferiti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewArticoloPreferiti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewArticoloPreferiti.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewArticoloPreferiti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewArticoloPreferiti.BorderRoundRect = 10.0!
        Me.btnNewArticoloPreferiti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNewArticoloPreferiti.Debug = False
        Me.btnNewArticoloPreferiti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNewArticoloPreferiti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewArticoloPreferiti.ForeColor = System.Drawing.Color.White
        Me.btnNewArticoloPreferiti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewArticoloPreferiti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewArticoloPreferiti.HotWhenPressed = True
        Me.btnNewArticoloPreferiti.Image = CType(resources.GetObject("btnNewArticoloPreferiti.Image"), System.Drawing.Image)
        Me.btnNewArticoloPreferiti.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewArticoloPreferiti.LastPressed = False
        Me.btnNewArticoloPreferiti.Location = New System.Drawing.Point(159, 3)
        Me.btnNewArticoloPreferiti.Name = "btnNewArticoloPreferiti"
        Me.btnNewArticoloPreferiti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewArticoloPreferiti.Size = New System.Drawing.Size(290, 75)
        Me.btnNewArticoloPreferiti.TabIndex = 3
        Me.btnNewArticoloPreferiti.Text = "Nuovo Articolo"
        Me.btnNewArticoloPreferiti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewArticoloPreferiti.TranslateObject = True
        Me.btnNewArticoloPreferiti.UseCompatibleTextRendering = True
        Me.btnNewArticoloPreferiti.UseVisualStyleBackColor = True
        Me.btnNewArticoloPreferiti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRefresh.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRefresh.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRefresh.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRefresh.BorderColor = System.Drawing.Color.DimGray
        Me.btnRefresh.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRefresh.BorderRoundRect = 10.0!
        Me.btnRefresh.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRefresh.Debug = False
        Me.btnRefresh.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRefresh.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.ForeColor = System.Drawing.Color.White
        Me.btnRefresh.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRefresh.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRefresh.HotWhenPressed = True
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRefresh.LastPressed = False
        Me.btnRefresh.Location = New System.Drawing.Point(81, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRefresh.Size = New System.Drawing.Size(78, 75)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "Aggiorna"
        Me.btnRefresh.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRefresh.TranslateObject = True
        Me.btnRefresh.UseCompatibleTextRendering = True
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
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
        Me.btnExit.Location = New System.Drawing.Point(3, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(78, 75)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
        '
        'pnlTabControls
        '
        Me.pnlTabControls.Controls.Add(Me.pnlMainArticoliPreferiti)
        Me.pnlTabControls.Controls.Add(Me.pnlMenuArticoliPreferiti)
        Me.pnlTabControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTabControls.Location = New System.Drawing.Point(0, 114)
        Me.pnlTabControls.Name = "pnlTabControls"
        Me.pnlTabControls.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTabControls.Size = New System.Drawing.Size(452, 426)
        Me.pnlTabControls.TabIndex = 5
        '
        'pnlMainArticoliPreferiti
        '
        Me.pnlMainArticoliPreferiti.BackColor = System.Drawing.Color.DimGray
        Me.pnlMainArticoliPreferiti.Controls.Add(Me.pnlScrollArticolipreferiti)
        Me.pnlMainArticoliPreferiti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainArticoliPreferiti.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlMainArticoliPreferiti.IsFlow = False
        Me.pnlMainArticoliPreferiti.IsMainPanel = True
        Me.pnlMainArticoliPreferiti.Location = New System.Drawing.Point(3, 78)
        Me.pnlMainArticoliPreferiti.Name = "pnlMainArticoliPreferiti"
        Me.pnlMainArticoliPreferiti.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMainArticoliPreferiti.Size = New System.Drawing.Size(446, 345)
        Me.pnlMainArticoliPreferiti.TabIndex = 1
        '
        'pnlScrollArticolipreferiti
        '
        Me.pnlScrollArticolipreferiti.BackGroundText = ""
        Me.pnlScrollArticolipreferiti.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlScrollArticolipreferiti.ExtendControlInside = False
        Me.pnlScrollArticolipreferiti.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlScrollArticolipreferiti.IsComplexControlInside = False
        Me.pnlScrollArticolipreferiti.IsFlow = True
        Me.pnlScrollArticolipreferiti.IsMainPanel = False
        Me.pnlScrollArticolipreferiti.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollArticolipreferiti.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlScrollArticolipreferiti.Name = "pnlScrollArticolipreferiti"
        Me.pnlScrollArticolipreferiti.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlScrollArticolipreferiti.Size = New System.Drawing.Size(50, 50)
        Me.pnlScrollArticolipreferiti.TabIndex = 0
        Me.pnlScrollArticolipreferiti.TouchScroll = True
        Me.pnlScrollArticolipreferiti.TouchTollerance = 10.0!
        '
        'pnlMenuArticoliPreferiti
        '
        Me.pnlMenuArticoliPreferiti.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuArticoliPreferiti.Controls.Add(Me.btnArtOrdDate)
        Me.pnlMenuArticoliPreferiti.Controls.Add(Me.btnArtOrdName)
        Me.pnlMenuArticoliPreferiti.Controls.Add(Me.btnArtBOT)
        Me.pnlMenuArticoliPreferiti.Controls.Add(Me.btnArtTOP)
        Me.pnlMenuArticoliPreferiti.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuArticoliPreferiti.Location = New System.Drawing.Point(3, 3)
        Me.pnlMenuArticoliPreferiti.Name = "pnlMenuArticoliPreferiti"
        Me.pnlMenuArticoliPreferiti.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenuArticoliPreferiti.Size = New System.Drawing.Size(446, 75)
        Me.pnlMenuArticoliPreferiti.TabIndex = 2
        '
        'btnArtOrdDate
        '
        Me.btnArtOrdDate.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArtOrdDate.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArtOrdDate.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArtOrdDate.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArtOrdDate.BorderColor = System.Drawing.Color.DimGray
        Me.btnArtOrdDate.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArtOrdDate.BorderRoundRect = 10.0!
        Me.btnArtOrdDate.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnArtOrdDate.Debug = False
        Me.btnArtOrdDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnArtOrdDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArtOrdDate.ForeColor = System.Drawing.Color.White
        Me.btnArtOrdDate.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArtOrdDate.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArtOrdDate.HotWhenPressed = True
        Me.btnArtOrdDate.Image = CType(resources.GetObject("btnArtOrdDate.Image"), System.Drawing.Image)
        Me.btnArtOrdDate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArtOrdDate.LastPressed = False
        Me.btnArtOrdDate.Location = New System.Drawing.Point(333, 3)
        Me.btnArtOrdDate.Name = "btnArtOrdDate"
        Me.btnArtOrdDate.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtOrdDate.Size = New System.Drawing.Size(110, 69)
        Me.btnArtOrdDate.SortType = 1
        Me.btnArtOrdDate.TabIndex = 6
        Me.btnArtOrdDate.Text = "Data Creazione"
        Me.btnArtOrdDate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArtOrdDate.TranslateObject = True
        Me.btnArtOrdDate.UseCompatibleTextRendering = True
        Me.btnArtOrdDate.UseVisualStyleBackColor = True
        Me.btnArtOrdDate.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
        '
        'btnArtOrdName
        '
        Me.btnArtOrdName.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArtOrdName.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArtOrdName.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArtOrdName.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArtOrdName.BorderColor = System.Drawing.Color.DimGray
        Me.btnArtOrdName.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArtOrdName.BorderRoundRect = 10.0!
        Me.btnArtOrdName.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnArtOrdName.Debug = False
        Me.btnArtOrdName.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnArtOrdName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArtOrdName.ForeColor = System.Drawing.Color.White
        Me.btnArtOrdName.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArtOrdName.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArtOrdName.HotWhenPressed = True
        Me.btnArtOrdName.Image = CType(resources.GetObject("btnArtOrdName.Image"), System.Drawing.Image)
        Me.btnArtOrdName.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArtOrdName.LastPressed = False
        Me.btnArtOrdName.Location = New System.Drawing.Point(223, 3)
        Me.btnArtOrdName.Name = "btnArtOrdName"
        Me.btnArtOrdName.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtOrdName.Size = New System.Drawing.Size(110, 69)
        Me.btnArtOrdName.SortType = 1
        Me.btnArtOrdName.TabIndex = 5
        Me.btnArtOrdName.Text = "Abc"
        Me.btnArtOrdName.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArtOrdName.TranslateObject = True
        Me.btnArtOrdName.UseCompatibleTextRendering = True
        Me.btnArtOrdName.UseVisualStyleBackColor = True
        Me.btnArtOrdName.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
        '
        'btnArtBOT
        '
        Me.btnArtBOT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArtBOT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArtBOT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArtBOT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArtBOT.BorderColor = System.Drawing.Color.DimGray
        Me.btnArtBOT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArtBOT.BorderRoundRect = 10.0!
        Me.btnArtBOT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnArtBOT.Debug = False
        Me.btnArtBOT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnArtBOT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArtBOT.ForeColor = System.Drawing.Color.White
        Me.btnArtBOT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArtBOT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArtBOT.HotWhenPressed = True
        Me.btnArtBOT.Image = CType(resources.GetObject("btnArtBOT.Image"), System.Drawing.Image)
        Me.btnArtBOT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArtBOT.LastPressed = False
        Me.btnArtBOT.Location = New System.Drawing.Point(113, 3)
        Me.btnArtBOT.Name = "btnArtBOT"
        Me.btnArtBOT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtBOT.Size = New System.Drawing.Size(110, 69)
        Me.btnArtBOT.TabIndex = 4
        Me.btnArtBOT.Text = "Ultimo"
        Me.btnArtBOT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArtBOT.TranslateObject = True
        Me.btnArtBOT.UseCompatibleTextRendering = True
        Me.btnArtBOT.UseVisualStyleBackColor = True
        Me.btnArtBOT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
        '
        'btnArtTOP
        '
        Me.btnArtTOP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArtTOP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArtTOP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnArtTOP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnArtTOP.BorderColor = System.Drawing.Color.DimGray
        Me.btnArtTOP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArtTOP.BorderRoundRect = 10.0!
        Me.btnArtTOP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnArtTOP.Debug = False
        Me.btnArtTOP.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnArtTOP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArtTOP.ForeColor = System.Drawing.Color.White
        Me.btnArtTOP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArtTOP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArtTOP.HotWhenPressed = True
        Me.btnArtTOP.Image = CType(resources.GetObject("btnArtTOP.Image"), System.Drawing.Image)
        Me.btnArtTOP.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnArtTOP.LastPressed = False
        Me.btnArtTOP.Location = New System.Drawing.Point(3, 3)
        Me.btnArtTOP.Name = "btnArtTOP"
        Me.btnArtTOP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtTOP.Size = New System.Drawing.Size(110, 69)
        Me.btnArtTOP.TabIndex = 3
        Me.btnArtTOP.Text = "Primo"
        Me.btnArtTOP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArtTOP.TranslateObject = True
        Me.btnArtTOP.UseCompatibleTextRendering = True
        Me.btnArtTOP.UseVisualStyleBackColor = True
        Me.btnArtTOP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillBicolor
        '
        'frmPreferitiBox
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(452, 540)
        Me.Controls.Add(Me.pnlTabControls)
        Me.Controls.Add(Me.pnlMainMenu)
        Me.HeaderVisible = True
        Me.Name = "frmPreferitiBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Preferiti"
        Me.Controls.SetChildIndex(Me.pnlMainMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlTabControls, 0)
        Me.pnlMainMenu.ResumeLayout(False)
        Me.pnlTabControls.ResumeLayout(False)
        Me.pnlMainArticoliPreferiti.ResumeLayout(False)
        Me.pnlMenuArticoliPreferiti.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNewArticoloPreferiti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMainMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlTabControls As System.Windows.Forms.Panel
    Friend WithEvents pnlMainArticoliPreferiti As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlScrollArticolipreferiti As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents btnRefresh As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMenuArticoliPreferiti As System.Windows.Forms.Panel
    Friend WithEvents btnArtTOP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnArtOrdDate As EvBox.frmPreferitiBox.clsButtonArticoloSort
    Friend WithEvents btnArtOrdName As EvBox.frmPreferitiBox.clsButtonArticoloSort
    Friend WithEvents btnArtBOT As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
