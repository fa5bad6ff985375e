Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicevutaFatturaContoScalare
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicevutaFatturaContoScalare))
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.UsrModPag = New EvBox.usrModPag
        Me.UsrCalculator = New EvBox.usrCalculator
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.panelItemMain = New ClassiInterfaccia.clsPanelMainContainer
        Me.panelItems = New ClassiInterfaccia.clsPanelScroll
        Me.lblTotale = New ClassiInterfaccia.clsLabel
        Me.panelTotale = New System.Windows.Forms.Panel
        Me.lblValSaldo = New System.Windows.Forms.Label
        Me.lblSaldo = New ClassiInterfaccia.clsLabel
        Me.lblValTotale = New System.Windows.Forms.Label
        Me.panelButtons.SuspendLayout()
        Me.panelItemMain.SuspendLayout()
        Me.panelTotale.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelButtons
        '
        Me.panelButtons.Controls.Add(Me.UsrModPag)
        Me.panelButtons.Controls.Add(Me.UsrCalculator)
        Me.panelButtons.Controls.Add(Me.btnABORT)
        Me.panelButtons.Controls.Add(Me.btnOK)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelButtons.Location = New System.Drawing.Point(716, 33)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Padding = New System.Windows.Forms.Padding(2)
        Me.panelButtons.Size = New System.Drawing.Size(300, 538)
        Me.panelButtons.TabIndex = 4
        '
        'UsrModPag
        '
        Me.UsrModPag.BackColor = System.Drawing.Color.Transparent
        Me.UsrModPag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrModPag.CanCloseModPag = False
        Me.UsrModPag.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrModPag.Location = New System.Drawing.Point(25, 141)
        Me.UsrModPag.MinimumSize = New System.Drawing.Size(0, 76)
        Me.UsrModPag.Name = "UsrModPag"
        Me.UsrModPag.Padding = New System.Windows.Forms.Padding(1)
        Me.UsrModPag.Size = New System.Drawing.Size(251, 118)
        Me.UsrModPag.TabIndex = 3
        Me.UsrModPag.Visible = False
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
        Me.UsrCalculator.Size = New System.Drawing.Size(296, 379)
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
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT_ALL_COLOR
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
        Me.btnABORT.Location = New System.Drawing.Point(2, 381)
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(296, 66)
        Me.btnABORT.TabIndex = 0
        Me.btnABORT.Text = "Abbandona  "
        Me.btnABORT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SMALL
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT_ALL_COLOR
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
        Me.btnOK.Location = New System.Drawing.Point(2, 447)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(296, 89)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SMALL
        '
        'panelItemMain
        '
        Me.panelItemMain.Controls.Add(Me.panelItems)
        Me.panelItemMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelItemMain.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.panelItemMain.IsFlow = False
        Me.panelItemMain.IsMainPanel = True
        Me.panelItemMain.Location = New System.Drawing.Point(0, 73)
        Me.panelItemMain.Name = "panelItemMain"
        Me.panelItemMain.Size = New System.Drawing.Size(716, 498)
        Me.panelItemMain.TabIndex = 5
        '
        'panelItems
        '
        Me.panelItems.BackGroundText = ""
        Me.panelItems.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.panelItems.ExtendControlInside = False
        Me.panelItems.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.panelItems.IsComplexControlInside = True
        Me.panelItems.IsFlow = True
        Me.panelItems.IsMainPanel = False
        Me.panelItems.Location = New System.Drawing.Point(0, 0)
        Me.panelItems.MinimumSize = New System.Drawing.Size(50, 50)
        Me.panelItems.Name = "panelItems"
        Me.panelItems.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.VERTICAL
        Me.panelItems.Size = New System.Drawing.Size(50, 50)
        Me.panelItems.TabIndex = 0
        Me.panelItems.TouchScroll = True
        Me.panelItems.TouchTollerance = 10.0!
        '
        'lblTotale
        '
        Me.lblTotale.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTotale.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTotale.Location = New System.Drawing.Point(0, 0)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.Size = New System.Drawing.Size(70, 36)
        Me.lblTotale.TabIndex = 6
        Me.lblTotale.Text = "Totale"
        Me.lblTotale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTotale.TranslateObject = True
        '
        'panelTotale
        '
        Me.panelTotale.BackColor = System.Drawing.Color.DimGray
        Me.panelTotale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelTotale.Controls.Add(Me.lblValSaldo)
        Me.panelTotale.Controls.Add(Me.lblSaldo)
        Me.panelTotale.Controls.Add(Me.lblValTotale)
        Me.panelTotale.Controls.Add(Me.lblTotale)
        Me.panelTotale.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTotale.Location = New System.Drawing.Point(0, 33)
        Me.panelTotale.Name = "panelTotale"
        Me.panelTotale.Size = New System.Drawing.Size(716, 40)
        Me.panelTotale.TabIndex = 8
        '
        'lblValSaldo
        '
        Me.lblValSaldo.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblValSaldo.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValSaldo.ForeColor = System.Drawing.Color.Gold
        Me.lblValSaldo.Location = New System.Drawing.Point(322, 0)
        Me.lblValSaldo.Name = "lblValSaldo"
        Me.lblValSaldo.Size = New System.Drawing.Size(159, 36)
        Me.lblValSaldo.TabIndex = 11
        Me.lblValSaldo.Text = "000.000.000,00"
        Me.lblValSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSaldo
        '
        Me.lblSaldo.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSaldo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSaldo.Location = New System.Drawing.Point(229, 0)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(93, 36)
        Me.lblSaldo.TabIndex = 10
        Me.lblSaldo.Text = "Saldo"
        Me.lblSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSaldo.TranslateObject = True
        '
        'lblValTotale
        '
        Me.lblValTotale.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblValTotale.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValTotale.ForeColor = System.Drawing.Color.Gold
        Me.lblValTotale.Location = New System.Drawing.Point(70, 0)
        Me.lblValTotale.Name = "lblValTotale"
        Me.lblValTotale.Size = New System.Drawing.Size(159, 36)
        Me.lblValTotale.TabIndex = 9
        Me.lblValTotale.Text = "000.000.000,00"
        Me.lblValTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmRicevutaFatturaContoScalare
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1016, 571)
        Me.Controls.Add(Me.panelItemMain)
        Me.Controls.Add(Me.panelTotale)
        Me.Controls.Add(Me.panelButtons)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRicevutaFatturaContoScalare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Conto a Scalare"
        Me.Controls.SetChildIndex(Me.panelButtons, 0)
        Me.Controls.SetChildIndex(Me.panelTotale, 0)
        Me.Controls.SetChildIndex(Me.panelItemMain, 0)
        Me.panelButtons.ResumeLayout(False)
        Me.panelItemMain.ResumeLayout(False)
        Me.panelTotale.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelButtons As System.Windows.Forms.Panel
    Friend WithEvents UsrCalculator As EvBox.usrCalculator
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents panelItemMain As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents lblTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents panelTotale As System.Windows.Forms.Panel
    Friend WithEvents lblValTotale As System.Windows.Forms.Label
    Friend WithEvents lblValSaldo As System.Windows.Forms.Label
    Friend WithEvents lblSaldo As ClassiInterfaccia.clsLabel
    Friend WithEvents panelItems As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents UsrModPag As EvBox.usrModPag
End Class
End Namespace
