Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdine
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
        Me.components = New System.ComponentModel.Container()
        Dim clsScroller5 As ClassiInterfaccia.clsScroller = New ClassiInterfaccia.clsScroller()
        Dim clsScroller6 As ClassiInterfaccia.clsScroller = New ClassiInterfaccia.clsScroller()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrdine))
        Me.pnlRigheOrdine = New ClassiInterfaccia.clsPanelScroll()
        Me.pnlGruppi = New ClassiInterfaccia.clsPanelScroll()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnAdd = New ClassiInterfaccia.clsBoxButton()
        Me.btnCliente = New ClassiInterfaccia.clsBoxButton()
        Me.btnContoRelease = New ClassiInterfaccia.clsBoxButton()
        Me.btnConto = New ClassiInterfaccia.clsBoxButton()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.btnTavoli = New ClassiInterfaccia.clsBoxButton()
        Me.btnCoperti = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlTitleOrdine = New System.Windows.Forms.Panel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.lblRow = New ClassiInterfaccia.clsLabel()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.pnlScrollRigheOrdine = New ClassiInterfaccia.clsPanelMainContainer()
        Me.pnlOrdine = New System.Windows.Forms.Panel()
        Me.pnlContainerGruppi = New System.Windows.Forms.Panel()
        Me.pnlMainGruppi = New ClassiInterfaccia.clsPanelMainContainer()
        Me.lblGrp = New ClassiInterfaccia.clsLabel()
        Me.ClsEvoVScrollbarRigheOrdine = New ClassiInterfaccia.clsEvoVScrollbar()
        Me.TimerViewTastiera = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTotaliOrdine = New System.Windows.Forms.Panel()
        Me.pnlImporto = New System.Windows.Forms.Panel()
        Me.lblTitImporto = New System.Windows.Forms.Label()
        Me.lblTotaleOrdine = New System.Windows.Forms.Label()
        Me.pnlFillBotRght = New System.Windows.Forms.Panel()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.TimerTime = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTop.SuspendLayout()
        Me.pnlTitleOrdine.SuspendLayout()
        Me.pnlScrollRigheOrdine.SuspendLayout()
        Me.pnlOrdine.SuspendLayout()
        Me.pnlContainerGruppi.SuspendLayout()
        Me.pnlMainGruppi.SuspendLayout()
        Me.pnlTotaliOrdine.SuspendLayout()
        Me.pnlImporto.SuspendLayout()
        Me.pnlFillBotRght.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRigheOrdine
        '
        Me.pnlRigheOrdine.BackGroundText = ""
        Me.pnlRigheOrdine.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlRigheOrdine.ExtendControlInside = True
        Me.pnlRigheOrdine.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlRigheOrdine.IsComplexControlInside = False
        Me.pnlRigheOrdine.IsFlow = True
        Me.pnlRigheOrdine.IsMainPanel = False
        Me.pnlRigheOrdine.Location = New System.Drawing.Point(0, 0)
        Me.pnlRigheOrdine.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlRigheOrdine.Name = "pnlRigheOrdine"
        clsScroller5.ContainerToScroll = Me.pnlRigheOrdine
        clsScroller5.CurrentPoint = New System.Drawing.Point(0, 0)
        clsScroller5.DestinationPoint = New System.Drawing.Point(0, 0)
        clsScroller5.IsComplexControlInside = False
        clsScroller5.LastPoint = New System.Drawing.Point(0, 0)
        clsScroller5.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        clsScroller5.Tollerance = 10.0!
        Me.pnlRigheOrdine.Scroller = clsScroller5
        Me.pnlRigheOrdine.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlRigheOrdine.Size = New System.Drawing.Size(50, 50)
        Me.pnlRigheOrdine.TabIndex = 0
        Me.pnlRigheOrdine.TouchScroll = True
        Me.pnlRigheOrdine.TouchTollerance = 10.0!
        '
        'pnlGruppi
        '
        Me.pnlGruppi.BackGroundText = ""
        Me.pnlGruppi.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlGruppi.ExtendControlInside = True
        Me.pnlGruppi.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlGruppi.IsComplexControlInside = False
        Me.pnlGruppi.IsFlow = True
        Me.pnlGruppi.IsMainPanel = False
        Me.pnlGruppi.Location = New System.Drawing.Point(0, 0)
        Me.pnlGruppi.MinimumSize = New System.Drawing.Size(40, 40)
        Me.pnlGruppi.Name = "pnlGruppi"
        clsScroller6.ContainerToScroll = Me.pnlGruppi
        clsScroller6.CurrentPoint = New System.Drawing.Point(0, 0)
        clsScroller6.DestinationPoint = New System.Drawing.Point(0, 0)
        clsScroller6.IsComplexControlInside = False
        clsScroller6.LastPoint = New System.Drawing.Point(0, 0)
        clsScroller6.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        clsScroller6.Tollerance = 10.0!
        Me.pnlGruppi.Scroller = clsScroller6
        Me.pnlGruppi.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlGruppi.Size = New System.Drawing.Size(40, 40)
        Me.pnlGruppi.TabIndex = 0
        Me.pnlGruppi.TouchScroll = True
        Me.pnlGruppi.TouchTollerance = 10.0!
        '
        'pnlTop
        '
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Controls.Add(Me.btnCliente)
        Me.pnlTop.Controls.Add(Me.btnContoRelease)
        Me.pnlTop.Controls.Add(Me.btnConto)
        Me.pnlTop.Controls.Add(Me.btnSAVE)
        Me.pnlTop.Controls.Add(Me.btnTavoli)
        Me.pnlTop.Controls.Add(Me.btnCoperti)
        Me.pnlTop.Controls.Add(Me.btnExit)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(996, 75)
        Me.pnlTop.TabIndex = 2
        '
        'btnAdd
        '
        Me.btnAdd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAdd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAdd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAdd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAdd.BorderColor = System.Drawing.Color.DimGray
        Me.btnAdd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAdd.BorderRoundRect = 10.0!
        Me.btnAdd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnAdd.Debug = False
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAdd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAdd.HotWhenPressed = True
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdd.LastPressed = False
        Me.btnAdd.Location = New System.Drawing.Point(590, 0)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAdd.Size = New System.Drawing.Size(302, 71)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.Text = "Aggiungi Prodotti"
        Me.btnAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAdd.TranslateObject = True
        Me.btnAdd.UseCompatibleTextRendering = True
        Me.btnAdd.UseVisualStyleBackColor = True
        Me.btnAdd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'btnCliente
        '
        Me.btnCliente.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCliente.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCliente.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCliente.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCliente.BorderColor = System.Drawing.Color.DimGray
        Me.btnCliente.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCliente.BorderRoundRect = 10.0!
        Me.btnCliente.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnCliente.Debug = False
        Me.btnCliente.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCliente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCliente.ForeColor = System.Drawing.Color.White
        Me.btnCliente.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCliente.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCliente.HotWhenPressed = True
        Me.btnCliente.Image = CType(resources.GetObject("btnCliente.Image"), System.Drawing.Image)
        Me.btnCliente.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCliente.LastPressed = False
        Me.btnCliente.Location = New System.Drawing.Point(492, 0)
        Me.btnCliente.Name = "btnCliente"
        Me.btnCliente.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCliente.Size = New System.Drawing.Size(98, 71)
        Me.btnCliente.TabIndex = 4
        Me.btnCliente.Text = "Cliente"
        Me.btnCliente.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCliente.TranslateObject = True
        Me.btnCliente.UseCompatibleTextRendering = True
        Me.btnCliente.UseVisualStyleBackColor = True
        Me.btnCliente.Visible = False
        Me.btnCliente.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'btnContoRelease
        '
        Me.btnContoRelease.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnContoRelease.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnContoRelease.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnContoRelease.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnContoRelease.BorderColor = System.Drawing.Color.DimGray
        Me.btnContoRelease.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnContoRelease.BorderRoundRect = 10.0!
        Me.btnContoRelease.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnContoRelease.Debug = False
        Me.btnContoRelease.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnContoRelease.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContoRelease.ForeColor = System.Drawing.Color.White
        Me.btnContoRelease.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnContoRelease.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnContoRelease.HotWhenPressed = True
        Me.btnContoRelease.Image = CType(resources.GetObject("btnContoRelease.Image"), System.Drawing.Image)
        Me.btnContoRelease.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnContoRelease.LastPressed = False
        Me.btnContoRelease.Location = New System.Drawing.Point(394, 0)
        Me.btnContoRelease.Name = "btnContoRelease"
        Me.btnContoRelease.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnContoRelease.Size = New System.Drawing.Size(98, 71)
        Me.btnContoRelease.TabIndex = 4
        Me.btnContoRelease.Text = "Conto e Libera"
        Me.btnContoRelease.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnContoRelease.TranslateObject = True
        Me.btnContoRelease.UseCompatibleTextRendering = True
        Me.btnContoRelease.UseVisualStyleBackColor = True
        Me.btnContoRelease.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'btnConto
        '
        Me.btnConto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnConto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnConto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnConto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnConto.BorderColor = System.Drawing.Color.DimGray
        Me.btnConto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnConto.BorderRoundRect = 10.0!
        Me.btnConto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnConto.Debug = False
        Me.btnConto.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnConto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConto.ForeColor = System.Drawing.Color.White
        Me.btnConto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnConto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnConto.HotWhenPressed = True
        Me.btnConto.Image = CType(resources.GetObject("btnConto.Image"), System.Drawing.Image)
        Me.btnConto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnConto.LastPressed = False
        Me.btnConto.Location = New System.Drawing.Point(296, 0)
        Me.btnConto.Name = "btnConto"
        Me.btnConto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConto.Size = New System.Drawing.Size(98, 71)
        Me.btnConto.TabIndex = 2
        Me.btnConto.Text = "Chiedi Conto"
        Me.btnConto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnConto.TranslateObject = True
        Me.btnConto.UseCompatibleTextRendering = True
        Me.btnConto.UseVisualStyleBackColor = True
        Me.btnConto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(892, 0)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(100, 71)
        Me.btnSAVE.TabIndex = 1
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'btnTavoli
        '
        Me.btnTavoli.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoli.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoli.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoli.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoli.BorderColor = System.Drawing.Color.DimGray
        Me.btnTavoli.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoli.BorderRoundRect = 10.0!
        Me.btnTavoli.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnTavoli.Debug = False
        Me.btnTavoli.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoli.ForeColor = System.Drawing.Color.White
        Me.btnTavoli.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTavoli.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTavoli.HotWhenPressed = True
        Me.btnTavoli.Image = CType(resources.GetObject("btnTavoli.Image"), System.Drawing.Image)
        Me.btnTavoli.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoli.LastPressed = False
        Me.btnTavoli.Location = New System.Drawing.Point(198, 0)
        Me.btnTavoli.Name = "btnTavoli"
        Me.btnTavoli.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoli.Size = New System.Drawing.Size(98, 71)
        Me.btnTavoli.TabIndex = 6
        Me.btnTavoli.Text = "Tavoli"
        Me.btnTavoli.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoli.TranslateObject = True
        Me.btnTavoli.UseCompatibleTextRendering = True
        Me.btnTavoli.UseVisualStyleBackColor = True
        Me.btnTavoli.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'btnCoperti
        '
        Me.btnCoperti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCoperti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCoperti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCoperti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCoperti.BorderColor = System.Drawing.Color.DimGray
        Me.btnCoperti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCoperti.BorderRoundRect = 10.0!
        Me.btnCoperti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
        Me.btnCoperti.Debug = False
        Me.btnCoperti.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCoperti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCoperti.ForeColor = System.Drawing.Color.White
        Me.btnCoperti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCoperti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCoperti.HotWhenPressed = True
        Me.btnCoperti.Image = CType(resources.GetObject("btnCoperti.Image"), System.Drawing.Image)
        Me.btnCoperti.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCoperti.LastPressed = False
        Me.btnCoperti.Location = New System.Drawing.Point(100, 0)
        Me.btnCoperti.Name = "btnCoperti"
        Me.btnCoperti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCoperti.Size = New System.Drawing.Size(98, 71)
        Me.btnCoperti.TabIndex = 5
        Me.btnCoperti.Text = "Coperti"
        Me.btnCoperti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCoperti.TranslateObject = True
        Me.btnCoperti.UseCompatibleTextRendering = True
        Me.btnCoperti.UseVisualStyleBackColor = True
        Me.btnCoperti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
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
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(100, 71)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TRASPARENTE
        '
        'pnlTitleOrdine
        '
        Me.pnlTitleOrdine.Controls.Add(Me.Label3)
        Me.pnlTitleOrdine.Controls.Add(Me.Label1)
        Me.pnlTitleOrdine.Controls.Add(Me.lblRow)
        Me.pnlTitleOrdine.Controls.Add(Me.Label2)
        Me.pnlTitleOrdine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleOrdine.Location = New System.Drawing.Point(95, 0)
        Me.pnlTitleOrdine.Name = "pnlTitleOrdine"
        Me.pnlTitleOrdine.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.pnlTitleOrdine.Size = New System.Drawing.Size(854, 22)
        Me.pnlTitleOrdine.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(141, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(610, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Articolo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.TranslateObject = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(751, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Stato"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TranslateObject = False
        '
        'lblRow
        '
        Me.lblRow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRow.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow.ForeColor = System.Drawing.Color.Black
        Me.lblRow.Location = New System.Drawing.Point(103, 0)
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(38, 22)
        Me.lblRow.TabIndex = 0
        Me.lblRow.Text = "Riga"
        Me.lblRow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRow.TranslateObject = False
        Me.lblRow.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Q.tà"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.TranslateObject = False
        '
        'pnlScrollRigheOrdine
        '
        Me.pnlScrollRigheOrdine.Controls.Add(Me.pnlRigheOrdine)
        Me.pnlScrollRigheOrdine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollRigheOrdine.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlScrollRigheOrdine.IsFlow = False
        Me.pnlScrollRigheOrdine.IsMainPanel = True
        Me.pnlScrollRigheOrdine.Location = New System.Drawing.Point(95, 22)
        Me.pnlScrollRigheOrdine.Name = "pnlScrollRigheOrdine"
        Me.pnlScrollRigheOrdine.Size = New System.Drawing.Size(854, 384)
        Me.pnlScrollRigheOrdine.TabIndex = 6
        '
        'pnlOrdine
        '
        Me.pnlOrdine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOrdine.Controls.Add(Me.pnlScrollRigheOrdine)
        Me.pnlOrdine.Controls.Add(Me.pnlTitleOrdine)
        Me.pnlOrdine.Controls.Add(Me.pnlContainerGruppi)
        Me.pnlOrdine.Controls.Add(Me.ClsEvoVScrollbarRigheOrdine)
        Me.pnlOrdine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOrdine.Location = New System.Drawing.Point(0, 108)
        Me.pnlOrdine.Name = "pnlOrdine"
        Me.pnlOrdine.Size = New System.Drawing.Size(996, 410)
        Me.pnlOrdine.TabIndex = 7
        '
        'pnlContainerGruppi
        '
        Me.pnlContainerGruppi.Controls.Add(Me.pnlMainGruppi)
        Me.pnlContainerGruppi.Controls.Add(Me.lblGrp)
        Me.pnlContainerGruppi.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlContainerGruppi.Location = New System.Drawing.Point(0, 0)
        Me.pnlContainerGruppi.Name = "pnlContainerGruppi"
        Me.pnlContainerGruppi.Size = New System.Drawing.Size(95, 406)
        Me.pnlContainerGruppi.TabIndex = 7
        '
        'pnlMainGruppi
        '
        Me.pnlMainGruppi.Controls.Add(Me.pnlGruppi)
        Me.pnlMainGruppi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainGruppi.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlMainGruppi.IsFlow = False
        Me.pnlMainGruppi.IsMainPanel = True
        Me.pnlMainGruppi.Location = New System.Drawing.Point(0, 22)
        Me.pnlMainGruppi.Name = "pnlMainGruppi"
        Me.pnlMainGruppi.Size = New System.Drawing.Size(95, 384)
        Me.pnlMainGruppi.TabIndex = 2
        '
        'lblGrp
        '
        Me.lblGrp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblGrp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGrp.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblGrp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrp.ForeColor = System.Drawing.Color.Black
        Me.lblGrp.Location = New System.Drawing.Point(0, 0)
        Me.lblGrp.Name = "lblGrp"
        Me.lblGrp.Size = New System.Drawing.Size(95, 22)
        Me.lblGrp.TabIndex = 1
        Me.lblGrp.Text = "Turno"
        Me.lblGrp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblGrp.TranslateObject = False
        '
        'ClsEvoVScrollbarRigheOrdine
        '
        Me.ClsEvoVScrollbarRigheOrdine.ActiveMoveControl = False
        Me.ClsEvoVScrollbarRigheOrdine.Contaniner = Me.pnlScrollRigheOrdine
        Me.ClsEvoVScrollbarRigheOrdine.Dock = System.Windows.Forms.DockStyle.Right
        Me.ClsEvoVScrollbarRigheOrdine.Location = New System.Drawing.Point(949, 0)
        Me.ClsEvoVScrollbarRigheOrdine.Manual = False
        Me.ClsEvoVScrollbarRigheOrdine.Name = "ClsEvoVScrollbarRigheOrdine"
        Me.ClsEvoVScrollbarRigheOrdine.Size = New System.Drawing.Size(43, 406)
        Me.ClsEvoVScrollbarRigheOrdine.SizeCtrl = 50.0!
        Me.ClsEvoVScrollbarRigheOrdine.SizeView = 384.0!
        Me.ClsEvoVScrollbarRigheOrdine.TabIndex = 8
        Me.ClsEvoVScrollbarRigheOrdine.Value = 0.0!
        '
        'pnlTotaliOrdine
        '
        Me.pnlTotaliOrdine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTotaliOrdine.Controls.Add(Me.pnlImporto)
        Me.pnlTotaliOrdine.Controls.Add(Me.pnlFillBotRght)
        Me.pnlTotaliOrdine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTotaliOrdine.Location = New System.Drawing.Point(0, 518)
        Me.pnlTotaliOrdine.Name = "pnlTotaliOrdine"
        Me.pnlTotaliOrdine.Size = New System.Drawing.Size(996, 28)
        Me.pnlTotaliOrdine.TabIndex = 8
        '
        'pnlImporto
        '
        Me.pnlImporto.Controls.Add(Me.lblTitImporto)
        Me.pnlImporto.Controls.Add(Me.lblTotaleOrdine)
        Me.pnlImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlImporto.Location = New System.Drawing.Point(589, 0)
        Me.pnlImporto.MaximumSize = New System.Drawing.Size(500, 50)
        Me.pnlImporto.MinimumSize = New System.Drawing.Size(135, 0)
        Me.pnlImporto.Name = "pnlImporto"
        Me.pnlImporto.Size = New System.Drawing.Size(208, 24)
        Me.pnlImporto.TabIndex = 1
        '
        'lblTitImporto
        '
        Me.lblTitImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTitImporto.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitImporto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitImporto.Location = New System.Drawing.Point(0, 0)
        Me.lblTitImporto.Name = "lblTitImporto"
        Me.lblTitImporto.Size = New System.Drawing.Size(73, 24)
        Me.lblTitImporto.TabIndex = 1
        Me.lblTitImporto.Text = "Totale"
        Me.lblTitImporto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotaleOrdine
        '
        Me.lblTotaleOrdine.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTotaleOrdine.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaleOrdine.ForeColor = System.Drawing.Color.Orange
        Me.lblTotaleOrdine.Location = New System.Drawing.Point(73, 0)
        Me.lblTotaleOrdine.MinimumSize = New System.Drawing.Size(135, 0)
        Me.lblTotaleOrdine.Name = "lblTotaleOrdine"
        Me.lblTotaleOrdine.Size = New System.Drawing.Size(135, 24)
        Me.lblTotaleOrdine.TabIndex = 0
        Me.lblTotaleOrdine.Text = "0,00"
        Me.lblTotaleOrdine.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlFillBotRght
        '
        Me.pnlFillBotRght.Controls.Add(Me.lblTime)
        Me.pnlFillBotRght.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFillBotRght.Location = New System.Drawing.Point(797, 0)
        Me.pnlFillBotRght.MaximumSize = New System.Drawing.Size(195, 50)
        Me.pnlFillBotRght.MinimumSize = New System.Drawing.Size(195, 0)
        Me.pnlFillBotRght.Name = "pnlFillBotRght"
        Me.pnlFillBotRght.Size = New System.Drawing.Size(195, 24)
        Me.pnlFillBotRght.TabIndex = 0
        '
        'lblTime
        '
        Me.lblTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.lblTime.Location = New System.Drawing.Point(0, 0)
        Me.lblTime.MinimumSize = New System.Drawing.Size(135, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(195, 24)
        Me.lblTime.TabIndex = 1
        Me.lblTime.Text = "00-00-0000 00.00.00"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerTime
        '
        Me.TimerTime.Enabled = True
        Me.TimerTime.Interval = 1000
        '
        'frmOrdine
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(996, 546)
        Me.Controls.Add(Me.pnlOrdine)
        Me.Controls.Add(Me.pnlTotaliOrdine)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOrdine"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TextForm = "Ordine"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlTotaliOrdine, 0)
        Me.Controls.SetChildIndex(Me.pnlOrdine, 0)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTitleOrdine.ResumeLayout(False)
        Me.pnlScrollRigheOrdine.ResumeLayout(False)
        Me.pnlOrdine.ResumeLayout(False)
        Me.pnlContainerGruppi.ResumeLayout(False)
        Me.pnlMainGruppi.ResumeLayout(False)
        Me.pnlTotaliOrdine.ResumeLayout(False)
        Me.pnlImporto.ResumeLayout(False)
        Me.pnlFillBotRght.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleOrdine As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollRigheOrdine As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlRigheOrdine As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents pnlOrdine As System.Windows.Forms.Panel
    Friend WithEvents pnlContainerGruppi As System.Windows.Forms.Panel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRow As ClassiInterfaccia.clsLabel
    Friend WithEvents lblGrp As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMainGruppi As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlGruppi As ClassiInterfaccia.clsPanelScroll
    Private WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnConto As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnCliente As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TimerViewTastiera As System.Windows.Forms.Timer
    Private WithEvents btnCoperti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsEvoVScrollbarRigheOrdine As ClassiInterfaccia.clsEvoVScrollbar
    Private WithEvents btnTavoli As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnAdd As ClassiInterfaccia.clsBoxButton
    Private WithEvents btnContoRelease As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlTotaliOrdine As System.Windows.Forms.Panel
    Friend WithEvents pnlImporto As System.Windows.Forms.Panel
    Friend WithEvents lblTotaleOrdine As System.Windows.Forms.Label
    Friend WithEvents pnlFillBotRght As System.Windows.Forms.Panel
    Friend WithEvents lblTitImporto As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents TimerTime As System.Windows.Forms.Timer
End Class
End Namespace
