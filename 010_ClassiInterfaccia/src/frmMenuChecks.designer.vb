<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuChecks
    Inherits frmBase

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
        Dim Scroller1 As ClassiInterfaccia.clsScroller = New ClassiInterfaccia.clsScroller
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuChecks))
        Me.pnlItems = New ClassiInterfaccia.clsPanelScroll
        Me.btnOK_c = New ClassiInterfaccia.clsBoxButton
        Me.btnABORT_c = New ClassiInterfaccia.clsBoxButton
        Me.pnlButtonsSelect = New System.Windows.Forms.Panel
        Me.ClsPanelMainContainer1 = New ClassiInterfaccia.clsPanelMainContainer
        Me.btnAll = New ClassiInterfaccia.clsBoxButton
        Me.btnNone = New ClassiInterfaccia.clsBoxButton
        Me.btnReverse = New ClassiInterfaccia.clsBoxButton
        Me.pnlButtonsSelect.SuspendLayout()
        Me.ClsPanelMainContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlItems
        '
        Me.pnlItems.BackGroundText = ""
        Me.pnlItems.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlItems.ExtendControlInside = False
        Me.pnlItems.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItems.IsComplexControlInside = False
        Me.pnlItems.IsFlow = True
        Me.pnlItems.IsMainPanel = False
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlItems.Name = "pnlItems"
        Scroller1.ContainerToScroll = Me.pnlItems
        Scroller1.CurrentPoint = New System.Drawing.Point(0, 0)
        Scroller1.DestinationPoint = New System.Drawing.Point(0, 0)
        Scroller1.IsComplexControlInside = False
        Scroller1.LastPoint = New System.Drawing.Point(0, 0)
        Scroller1.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Scroller1.Tollerance = 10.0!
        Me.pnlItems.Scroller = Scroller1
        Me.pnlItems.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlItems.Size = New System.Drawing.Size(50, 50)
        Me.pnlItems.TabIndex = 0
        Me.pnlItems.TouchScroll = True
        Me.pnlItems.TouchTollerance = 10.0!
        '
        'btnOK_c
        '
        Me.btnOK_c.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK_c.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK_c.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK_c.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK_c.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK_c.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK_c.BorderRoundRect = 10.0!
        Me.btnOK_c.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnOK_c.Debug = False
        Me.btnOK_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK_c.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK_c.ForeColor = System.Drawing.Color.White
        Me.btnOK_c.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK_c.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK_c.HotWhenPressed = True
        Me.btnOK_c.Image = CType(resources.GetObject("btnOK_c.Image"), System.Drawing.Image)
        Me.btnOK_c.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK_c.LastPressed = False
        Me.btnOK_c.Location = New System.Drawing.Point(442, 2)
        Me.btnOK_c.Name = "btnOK_c"
        Me.btnOK_c.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK_c.Size = New System.Drawing.Size(101, 74)
        Me.btnOK_c.TabIndex = 0
        Me.btnOK_c.Text = "Conferma"
        Me.btnOK_c.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK_c.TranslateObject = False
        Me.btnOK_c.UseCompatibleTextRendering = True
        Me.btnOK_c.UseVisualStyleBackColor = True
        Me.btnOK_c.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'btnABORT_c
        '
        Me.btnABORT_c.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnABORT_c.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnABORT_c.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnABORT_c.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnABORT_c.BorderColor = System.Drawing.Color.DimGray
        Me.btnABORT_c.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnABORT_c.BorderRoundRect = 10.0!
        Me.btnABORT_c.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnABORT_c.Debug = False
        Me.btnABORT_c.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnABORT_c.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnABORT_c.ForeColor = System.Drawing.Color.White
        Me.btnABORT_c.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT_c.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT_c.HotWhenPressed = True
        Me.btnABORT_c.Image = CType(resources.GetObject("btnABORT_c.Image"), System.Drawing.Image)
        Me.btnABORT_c.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnABORT_c.LastPressed = False
        Me.btnABORT_c.Location = New System.Drawing.Point(2, 2)
        Me.btnABORT_c.Name = "btnABORT_c"
        Me.btnABORT_c.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT_c.Size = New System.Drawing.Size(110, 74)
        Me.btnABORT_c.TabIndex = 1
        Me.btnABORT_c.Text = "Abbandona"
        Me.btnABORT_c.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnABORT_c.TranslateObject = False
        Me.btnABORT_c.UseCompatibleTextRendering = True
        Me.btnABORT_c.UseVisualStyleBackColor = True
        Me.btnABORT_c.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'pnlButtonsSelect
        '
        Me.pnlButtonsSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtonsSelect.Controls.Add(Me.btnOK_c)
        Me.pnlButtonsSelect.Controls.Add(Me.btnReverse)
        Me.pnlButtonsSelect.Controls.Add(Me.btnNone)
        Me.pnlButtonsSelect.Controls.Add(Me.btnAll)
        Me.pnlButtonsSelect.Controls.Add(Me.btnABORT_c)
        Me.pnlButtonsSelect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtonsSelect.Location = New System.Drawing.Point(0, 355)
        Me.pnlButtonsSelect.Name = "pnlButtonsSelect"
        Me.pnlButtonsSelect.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlButtonsSelect.Size = New System.Drawing.Size(549, 82)
        Me.pnlButtonsSelect.TabIndex = 2
        '
        'ClsPanelMainContainer1
        '
        Me.ClsPanelMainContainer1.Controls.Add(Me.pnlItems)
        Me.ClsPanelMainContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsPanelMainContainer1.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.ClsPanelMainContainer1.IsFlow = False
        Me.ClsPanelMainContainer1.IsMainPanel = True
        Me.ClsPanelMainContainer1.Location = New System.Drawing.Point(0, 33)
        Me.ClsPanelMainContainer1.Name = "ClsPanelMainContainer1"
        Me.ClsPanelMainContainer1.Size = New System.Drawing.Size(549, 322)
        Me.ClsPanelMainContainer1.TabIndex = 3
        '
        'btnAll
        '
        Me.btnAll.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAll.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAll.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAll.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAll.BorderColor = System.Drawing.Color.DimGray
        Me.btnAll.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAll.BorderRoundRect = 10.0!
        Me.btnAll.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnAll.Debug = False
        Me.btnAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAll.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAll.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAll.HotWhenPressed = True
        Me.btnAll.Image = CType(resources.GetObject("btnAll.Image"), System.Drawing.Image)
        Me.btnAll.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAll.LastPressed = False
        Me.btnAll.Location = New System.Drawing.Point(112, 2)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAll.Size = New System.Drawing.Size(110, 74)
        Me.btnAll.TabIndex = 2
        Me.btnAll.Text = "Tutti"
        Me.btnAll.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAll.TranslateObject = False
        Me.btnAll.UseCompatibleTextRendering = True
        Me.btnAll.UseVisualStyleBackColor = True
        Me.btnAll.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'btnNone
        '
        Me.btnNone.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNone.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNone.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNone.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNone.BorderColor = System.Drawing.Color.DimGray
        Me.btnNone.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNone.BorderRoundRect = 10.0!
        Me.btnNone.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnNone.Debug = False
        Me.btnNone.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNone.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNone.ForeColor = System.Drawing.Color.White
        Me.btnNone.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNone.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNone.HotWhenPressed = True
        Me.btnNone.Image = CType(resources.GetObject("btnNone.Image"), System.Drawing.Image)
        Me.btnNone.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNone.LastPressed = False
        Me.btnNone.Location = New System.Drawing.Point(222, 2)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNone.Size = New System.Drawing.Size(110, 74)
        Me.btnNone.TabIndex = 3
        Me.btnNone.Text = "Nessuno"
        Me.btnNone.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNone.TranslateObject = False
        Me.btnNone.UseCompatibleTextRendering = True
        Me.btnNone.UseVisualStyleBackColor = True
        Me.btnNone.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'btnReverse
        '
        Me.btnReverse.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnReverse.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnReverse.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnReverse.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnReverse.BorderColor = System.Drawing.Color.DimGray
        Me.btnReverse.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnReverse.BorderRoundRect = 10.0!
        Me.btnReverse.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnReverse.Debug = False
        Me.btnReverse.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnReverse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReverse.ForeColor = System.Drawing.Color.White
        Me.btnReverse.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnReverse.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnReverse.HotWhenPressed = True
        Me.btnReverse.Image = CType(resources.GetObject("btnReverse.Image"), System.Drawing.Image)
        Me.btnReverse.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReverse.LastPressed = False
        Me.btnReverse.Location = New System.Drawing.Point(332, 2)
        Me.btnReverse.Name = "btnReverse"
        Me.btnReverse.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReverse.Size = New System.Drawing.Size(110, 74)
        Me.btnReverse.TabIndex = 4
        Me.btnReverse.Text = "Inverti"
        Me.btnReverse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReverse.TranslateObject = False
        Me.btnReverse.UseCompatibleTextRendering = True
        Me.btnReverse.UseVisualStyleBackColor = True
        Me.btnReverse.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'frmMenuChecks
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(549, 437)
        Me.Controls.Add(Me.ClsPanelMainContainer1)
        Me.Controls.Add(Me.pnlButtonsSelect)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Name = "frmMenuChecks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Selezione"
        Me.Controls.SetChildIndex(Me.pnlButtonsSelect, 0)
        Me.Controls.SetChildIndex(Me.ClsPanelMainContainer1, 0)
        Me.pnlButtonsSelect.ResumeLayout(False)
        Me.ClsPanelMainContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK_c As clsBoxButton
    Friend WithEvents btnABORT_c As clsBoxButton
    Friend WithEvents pnlButtonsSelect As System.Windows.Forms.Panel
    Friend WithEvents ClsPanelMainContainer1 As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlItems As clsPanelScroll
    Friend WithEvents btnReverse As clsBoxButton
    Friend WithEvents btnNone As clsBoxButton
    Friend WithEvents btnAll As clsBoxButton
End Class
