Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicevutaFatturaCambioPrezzo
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
        Dim scroller1 As ClassiInterfaccia.clsScroller = New ClassiInterfaccia.clsScroller
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicevutaFatturaCambioPrezzo))
        Me.panelRighe = New ClassiInterfaccia.clsPanelScroll
        Me.panelRigheMain = New ClassiInterfaccia.clsPanelMainContainer
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.UsrCalculator = New EvBox.usrCalculator
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.panelRigheMain.SuspendLayout()
        Me.panelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelRighe
        '
        Me.panelRighe.BackGroundText = ""
        Me.panelRighe.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.panelRighe.ExtendControlInside = False
        Me.panelRighe.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.panelRighe.IsComplexControlInside = True
        Me.panelRighe.IsFlow = True
        Me.panelRighe.IsMainPanel = False
        Me.panelRighe.Location = New System.Drawing.Point(0, 0)
        Me.panelRighe.MinimumSize = New System.Drawing.Size(50, 50)
        Me.panelRighe.Name = "panelRighe"
        scroller1.ContainerToScroll = Me.panelRighe
        scroller1.CurrentPoint = New System.Drawing.Point(0, 0)
        scroller1.DestinationPoint = New System.Drawing.Point(0, 0)
        scroller1.IsComplexControlInside = True
        scroller1.LastPoint = New System.Drawing.Point(0, 0)
        scroller1.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        scroller1.Tollerance = 10.0!
        Me.panelRighe.Scroller = scroller1
        Me.panelRighe.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.panelRighe.Size = New System.Drawing.Size(50, 50)
        Me.panelRighe.TabIndex = 0
        Me.panelRighe.TouchScroll = True
        Me.panelRighe.TouchTollerance = 10.0!
        '
        'panelRigheMain
        '
        Me.panelRigheMain.Controls.Add(Me.panelRighe)
        Me.panelRigheMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelRigheMain.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.panelRigheMain.IsFlow = False
        Me.panelRigheMain.IsMainPanel = True
        Me.panelRigheMain.Location = New System.Drawing.Point(0, 33)
        Me.panelRigheMain.Name = "panelRigheMain"
        Me.panelRigheMain.Size = New System.Drawing.Size(492, 537)
        Me.panelRigheMain.TabIndex = 2
        '
        'panelButtons
        '
        Me.panelButtons.Controls.Add(Me.UsrCalculator)
        Me.panelButtons.Controls.Add(Me.btnABORT)
        Me.panelButtons.Controls.Add(Me.btnOK)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelButtons.Location = New System.Drawing.Point(492, 33)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Padding = New System.Windows.Forms.Padding(2)
        Me.panelButtons.Size = New System.Drawing.Size(300, 537)
        Me.panelButtons.TabIndex = 3
        '
        'UsrCalculator
        '
        Me.UsrCalculator.BackColor = System.Drawing.Color.Black
        Me.UsrCalculator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrCalculator.CalcRows = CType(resources.GetObject("UsrCalculator.CalcRows"), Microsoft.VisualBasic.Collection)
        Me.UsrCalculator.CanOpenCalcForm = False
        Me.UsrCalculator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrCalculator.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrCalculator.Location = New System.Drawing.Point(2, 2)
        Me.UsrCalculator.LockedNumberWriteToDisplay = False
        Me.UsrCalculator.Margin = New System.Windows.Forms.Padding(6)
        Me.UsrCalculator.Name = "UsrCalculator"
        Me.UsrCalculator.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.UsrCalculator.Size = New System.Drawing.Size(296, 378)
        Me.UsrCalculator.Symbol = "€"
        Me.UsrCalculator.SymbolDisplayed = True
        Me.UsrCalculator.TabIndex = 2
        '
        'btnABORT
        '
        Me.btnABORT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnABORT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnABORT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnABORT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnABORT.BorderColor = System.Drawing.Color.DimGray
        Me.btnABORT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnABORT.BorderRoundRect = 10.0!
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
        Me.btnABORT.Debug = False
        Me.btnABORT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnABORT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnABORT.ForeColor = System.Drawing.Color.White
        Me.btnABORT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT.HotWhenPressed = True
        Me.btnABORT.Image = CType(resources.GetObject("btnABORT.Image"), System.Drawing.Image)
        Me.btnABORT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnABORT.LastPressed = False
        Me.btnABORT.Location = New System.Drawing.Point(2, 380)
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(296, 66)
        Me.btnABORT.TabIndex = 0
        Me.btnABORT.Text = "Abbandona  "
        Me.btnABORT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DEF_VISUAL_BLACK
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(2, 446)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(296, 89)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DEF_VISUAL_BLACK
        '
        'frmRicevutaFatturaCambioPrezzo
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(792, 570)
        Me.Controls.Add(Me.panelRigheMain)
        Me.Controls.Add(Me.panelButtons)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRicevutaFatturaCambioPrezzo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Cambio Prezzo"
        Me.Controls.SetChildIndex(Me.panelButtons, 0)
        Me.Controls.SetChildIndex(Me.panelRigheMain, 0)
        Me.panelRigheMain.ResumeLayout(False)
        Me.panelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelRigheMain As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents panelButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrCalculator As usrCalculator
    Friend WithEvents panelRighe As ClassiInterfaccia.clsPanelScroll
End Class
End Namespace
