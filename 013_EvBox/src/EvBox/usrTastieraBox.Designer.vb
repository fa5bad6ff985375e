Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrTastieraBox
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrTastieraBox))
        Me.pnlCATEGORIE_MAIN = New System.Windows.Forms.Panel
        Me.pnlTOP_CATEGORIE = New System.Windows.Forms.Panel
        Me.TimerResizeCategorie = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMove = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTastiera = New ClassiInterfaccia.clsPanelMainContainer
        Me.btnScrTasLFT = New ClassiInterfaccia.clsTrasparentButton
        Me.btnScrTasBOT = New ClassiInterfaccia.clsTrasparentButton
        Me.btnScrTasTOP = New ClassiInterfaccia.clsTrasparentButton
        Me.btnScrTasRGH = New ClassiInterfaccia.clsTrasparentButton
        Me.pnlButtonsTastiera = New ClassiInterfaccia.clsPanelScroll
        Me.SplitterFrameCATEGORIE_ARTICOLI = New ClassiInterfaccia.SplitterFrame
        Me.pnlScrollCATEGORIE = New ClassiInterfaccia.clsPanelMainContainer
        Me.pnlCATEGORIE = New ClassiInterfaccia.clsPanelScroll
        Me.btnDown = New ClassiInterfaccia.clsBoxButton
        Me.btnUP = New ClassiInterfaccia.clsBoxButton
        Me.pnlCATEGORIE_MAIN.SuspendLayout()
        Me.pnlTOP_CATEGORIE.SuspendLayout()
        Me.pnlTastiera.SuspendLayout()
        Me.pnlScrollCATEGORIE.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCATEGORIE_MAIN
        '
        Me.pnlCATEGORIE_MAIN.Controls.Add(Me.pnlScrollCATEGORIE)
        Me.pnlCATEGORIE_MAIN.Controls.Add(Me.pnlTOP_CATEGORIE)
        Me.pnlCATEGORIE_MAIN.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCATEGORIE_MAIN.Location = New System.Drawing.Point(0, 0)
        Me.pnlCATEGORIE_MAIN.Name = "pnlCATEGORIE_MAIN"
        Me.pnlCATEGORIE_MAIN.Size = New System.Drawing.Size(100, 227)
        Me.pnlCATEGORIE_MAIN.TabIndex = 0
        '
        'pnlTOP_CATEGORIE
        '
        Me.pnlTOP_CATEGORIE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTOP_CATEGORIE.Controls.Add(Me.btnDown)
        Me.pnlTOP_CATEGORIE.Controls.Add(Me.btnUP)
        Me.pnlTOP_CATEGORIE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTOP_CATEGORIE.Location = New System.Drawing.Point(0, 178)
        Me.pnlTOP_CATEGORIE.Name = "pnlTOP_CATEGORIE"
        Me.pnlTOP_CATEGORIE.Size = New System.Drawing.Size(100, 49)
        Me.pnlTOP_CATEGORIE.TabIndex = 1
        Me.pnlTOP_CATEGORIE.Visible = False
        '
        'TimerResizeCategorie
        '
        '
        'TimerMove
        '
        Me.TimerMove.Interval = 10
        '
        'pnlTastiera
        '
        Me.pnlTastiera.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTastiera.BackColor = System.Drawing.Color.Transparent
        Me.pnlTastiera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTastiera.Controls.Add(Me.btnScrTasLFT)
        Me.pnlTastiera.Controls.Add(Me.btnScrTasBOT)
        Me.pnlTastiera.Controls.Add(Me.btnScrTasTOP)
        Me.pnlTastiera.Controls.Add(Me.btnScrTasRGH)
        Me.pnlTastiera.Controls.Add(Me.pnlButtonsTastiera)
        Me.pnlTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTastiera.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlTastiera.IsFlow = False
        Me.pnlTastiera.IsMainPanel = True
        Me.pnlTastiera.Location = New System.Drawing.Point(106, 0)
        Me.pnlTastiera.Name = "pnlTastiera"
        Me.pnlTastiera.Size = New System.Drawing.Size(200, 227)
        Me.pnlTastiera.TabIndex = 1
        '
        'btnScrTasLFT
        '
        Me.btnScrTasLFT.BackgroundImage = CType(resources.GetObject("btnScrTasLFT.BackgroundImage"), System.Drawing.Image)
        Me.btnScrTasLFT.FlatAppearance.BorderSize = 0
        Me.btnScrTasLFT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScrTasLFT.Location = New System.Drawing.Point(0, 0)
        Me.btnScrTasLFT.Name = "btnScrTasLFT"
        Me.btnScrTasLFT.RatioEllipsedEnabled = False
        Me.btnScrTasLFT.RatioHeightPaintEllipse = CType(3, Single)
        Me.btnScrTasLFT.RatioLeftPaintEllipse = CType(2, Single)
        Me.btnScrTasLFT.RatioTopPaintEllipse = CType(5, Single)
        Me.btnScrTasLFT.RatioWidthPaintEllipse = CType(3, Single)
        Me.btnScrTasLFT.SaveScannedBitmapRegions = True
        Me.btnScrTasLFT.Size = New System.Drawing.Size(48, 48)
        Me.btnScrTasLFT.TabIndex = 9
        Me.btnScrTasLFT.TrasparentImage = CType(resources.GetObject("btnScrTasLFT.TrasparentImage"), System.Drawing.Image)
        Me.btnScrTasLFT.UseVisualStyleBackColor = True
        Me.btnScrTasLFT.Visible = False
        '
        'btnScrTasBOT
        '
        Me.btnScrTasBOT.BackgroundImage = CType(resources.GetObject("btnScrTasBOT.BackgroundImage"), System.Drawing.Image)
        Me.btnScrTasBOT.FlatAppearance.BorderSize = 0
        Me.btnScrTasBOT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScrTasBOT.Location = New System.Drawing.Point(0, 0)
        Me.btnScrTasBOT.Name = "btnScrTasBOT"
        Me.btnScrTasBOT.RatioEllipsedEnabled = False
        Me.btnScrTasBOT.RatioHeightPaintEllipse = CType(3, Single)
        Me.btnScrTasBOT.RatioLeftPaintEllipse = CType(2, Single)
        Me.btnScrTasBOT.RatioTopPaintEllipse = CType(5, Single)
        Me.btnScrTasBOT.RatioWidthPaintEllipse = CType(3, Single)
        Me.btnScrTasBOT.SaveScannedBitmapRegions = True
        Me.btnScrTasBOT.Size = New System.Drawing.Size(48, 48)
        Me.btnScrTasBOT.TabIndex = 11
        Me.btnScrTasBOT.TrasparentImage = CType(resources.GetObject("btnScrTasBOT.TrasparentImage"), System.Drawing.Image)
        Me.btnScrTasBOT.UseVisualStyleBackColor = True
        Me.btnScrTasBOT.Visible = False
        '
        'btnScrTasTOP
        '
        Me.btnScrTasTOP.BackgroundImage = CType(resources.GetObject("btnScrTasTOP.BackgroundImage"), System.Drawing.Image)
        Me.btnScrTasTOP.FlatAppearance.BorderSize = 0
        Me.btnScrTasTOP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScrTasTOP.Location = New System.Drawing.Point(0, 0)
        Me.btnScrTasTOP.Name = "btnScrTasTOP"
        Me.btnScrTasTOP.RatioEllipsedEnabled = False
        Me.btnScrTasTOP.RatioHeightPaintEllipse = CType(3, Single)
        Me.btnScrTasTOP.RatioLeftPaintEllipse = CType(2, Single)
        Me.btnScrTasTOP.RatioTopPaintEllipse = CType(5, Single)
        Me.btnScrTasTOP.RatioWidthPaintEllipse = CType(3, Single)
        Me.btnScrTasTOP.SaveScannedBitmapRegions = True
        Me.btnScrTasTOP.Size = New System.Drawing.Size(48, 48)
        Me.btnScrTasTOP.TabIndex = 10
        Me.btnScrTasTOP.TrasparentImage = CType(resources.GetObject("btnScrTasTOP.TrasparentImage"), System.Drawing.Image)
        Me.btnScrTasTOP.UseVisualStyleBackColor = True
        Me.btnScrTasTOP.Visible = False
        '
        'btnScrTasRGH
        '
        Me.btnScrTasRGH.BackgroundImage = CType(resources.GetObject("btnScrTasRGH.BackgroundImage"), System.Drawing.Image)
        Me.btnScrTasRGH.FlatAppearance.BorderSize = 0
        Me.btnScrTasRGH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScrTasRGH.Location = New System.Drawing.Point(0, 0)
        Me.btnScrTasRGH.Name = "btnScrTasRGH"
        Me.btnScrTasRGH.RatioEllipsedEnabled = False
        Me.btnScrTasRGH.RatioHeightPaintEllipse = CType(3, Single)
        Me.btnScrTasRGH.RatioLeftPaintEllipse = CType(2, Single)
        Me.btnScrTasRGH.RatioTopPaintEllipse = CType(5, Single)
        Me.btnScrTasRGH.RatioWidthPaintEllipse = CType(3, Single)
        Me.btnScrTasRGH.SaveScannedBitmapRegions = True
        Me.btnScrTasRGH.Size = New System.Drawing.Size(48, 48)
        Me.btnScrTasRGH.TabIndex = 12
        Me.btnScrTasRGH.TrasparentImage = CType(resources.GetObject("btnScrTasRGH.TrasparentImage"), System.Drawing.Image)
        Me.btnScrTasRGH.UseVisualStyleBackColor = True
        Me.btnScrTasRGH.Visible = False
        '
        'pnlButtonsTastiera
        '
        Me.pnlButtonsTastiera.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlButtonsTastiera.ExtendControlInside = False
        Me.pnlButtonsTastiera.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlButtonsTastiera.IsComplexControlInside = False
        Me.pnlButtonsTastiera.IsFlow = False
        Me.pnlButtonsTastiera.IsMainPanel = False
        Me.pnlButtonsTastiera.Location = New System.Drawing.Point(0, 0)
        Me.pnlButtonsTastiera.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlButtonsTastiera.Name = "pnlButtonsTastiera"
        Me.pnlButtonsTastiera.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Both
        Me.pnlButtonsTastiera.Size = New System.Drawing.Size(50, 50)
        Me.pnlButtonsTastiera.TabIndex = 0
        Me.pnlButtonsTastiera.TouchScroll = False
        Me.pnlButtonsTastiera.TouchTollerance = 10
        '
        'SplitterFrameCATEGORIE_ARTICOLI
        '
        Me.SplitterFrameCATEGORIE_ARTICOLI.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.DrawNone
        Me.SplitterFrameCATEGORIE_ARTICOLI.Enabled = False
        Me.SplitterFrameCATEGORIE_ARTICOLI.Location = New System.Drawing.Point(100, 0)
        Me.SplitterFrameCATEGORIE_ARTICOLI.Name = "SplitterFrameCATEGORIE_ARTICOLI"
        Me.SplitterFrameCATEGORIE_ARTICOLI.Size = New System.Drawing.Size(6, 227)
        Me.SplitterFrameCATEGORIE_ARTICOLI.TabIndex = 2
        Me.SplitterFrameCATEGORIE_ARTICOLI.TabStop = False
        Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = "Categorie"
        '
        'pnlScrollCATEGORIE
        '
        Me.pnlScrollCATEGORIE.Controls.Add(Me.pnlCATEGORIE)
        Me.pnlScrollCATEGORIE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollCATEGORIE.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlScrollCATEGORIE.IsFlow = False
        Me.pnlScrollCATEGORIE.IsMainPanel = True
        Me.pnlScrollCATEGORIE.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollCATEGORIE.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlScrollCATEGORIE.Name = "pnlScrollCATEGORIE"
        Me.pnlScrollCATEGORIE.Size = New System.Drawing.Size(100, 178)
        Me.pnlScrollCATEGORIE.TabIndex = 2
        '
        'pnlCATEGORIE
        '
        Me.pnlCATEGORIE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCATEGORIE.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlCATEGORIE.ExtendControlInside = False
        Me.pnlCATEGORIE.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlCATEGORIE.IsComplexControlInside = False
        Me.pnlCATEGORIE.IsFlow = False
        Me.pnlCATEGORIE.IsMainPanel = False
        Me.pnlCATEGORIE.Location = New System.Drawing.Point(0, 0)
        Me.pnlCATEGORIE.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlCATEGORIE.Name = "pnlCATEGORIE"
        Me.pnlCATEGORIE.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Both
        Me.pnlCATEGORIE.Size = New System.Drawing.Size(50, 50)
        Me.pnlCATEGORIE.TabIndex = 0
        Me.pnlCATEGORIE.TouchScroll = False
        Me.pnlCATEGORIE.TouchTollerance = 10
        '
        'btnDown
        '
        Me.btnDown.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDown.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDown.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDown.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDown.BorderColor = System.Drawing.Color.DimGray
        Me.btnDown.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDown.BorderRoundRect = 10.0!
        Me.btnDown.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedFixed
        Me.btnDown.Debug = False
        Me.btnDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDown.ForeColor = System.Drawing.Color.White
        Me.btnDown.HotWhenPressed = True
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.LastPressed = False
        Me.btnDown.Location = New System.Drawing.Point(50, 0)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDown.Size = New System.Drawing.Size(48, 47)
        Me.btnDown.TabIndex = 1
        Me.btnDown.UseCompatibleTextRendering = True
        Me.btnDown.UseVisualStyleBackColor = True
        Me.btnDown.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bezier
        '
        'btnUP
        '
        Me.btnUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUP.BorderRoundRect = 10.0!
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedFixed
        Me.btnUP.Debug = False
        Me.btnUP.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(0, 0)
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(50, 47)
        Me.btnUP.TabIndex = 0
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bezier
        '
        'usrTastieraBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlTastiera)
        Me.Controls.Add(Me.SplitterFrameCATEGORIE_ARTICOLI)
        Me.Controls.Add(Me.pnlCATEGORIE_MAIN)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrTastieraBox"
        Me.Size = New System.Drawing.Size(306, 227)
        Me.pnlCATEGORIE_MAIN.ResumeLayout(False)
        Me.pnlTOP_CATEGORIE.ResumeLayout(False)
        Me.pnlTastiera.ResumeLayout(False)
        Me.pnlScrollCATEGORIE.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCATEGORIE_MAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlTOP_CATEGORIE As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrameCATEGORIE_ARTICOLI As ClassiInterfaccia.SplitterFrame
    Friend WithEvents TimerResizeCategorie As System.Windows.Forms.Timer
    Friend WithEvents btnUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDown As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnScrTasLFT As ClassiInterfaccia.clsTrasparentButton
    Friend WithEvents btnScrTasBOT As ClassiInterfaccia.clsTrasparentButton
    Friend WithEvents btnScrTasRGH As ClassiInterfaccia.clsTrasparentButton
    Friend WithEvents btnScrTasTOP As ClassiInterfaccia.clsTrasparentButton
    Private WithEvents pnlTastiera As ClassiInterfaccia.clsPanelMainContainer
    Private WithEvents pnlCATEGORIE As ClassiInterfaccia.clsPanelScroll
    Private WithEvents pnlScrollCATEGORIE As ClassiInterfaccia.clsPanelMainContainer
    Private WithEvents pnlButtonsTastiera As ClassiInterfaccia.clsPanelScroll
    Private WithEvents TimerMove As System.Windows.Forms.Timer

End Class
End Namespace
