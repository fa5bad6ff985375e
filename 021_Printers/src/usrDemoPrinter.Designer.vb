<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrDemoPrinter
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlDisplay = New System.Windows.Forms.Panel()
        Me.lblLine2 = New System.Windows.Forms.Label()
        Me.lblLine1 = New System.Windows.Forms.Label()
        Me.pnlContainerDisplay = New System.Windows.Forms.Panel()
        Me.btnBraccioDisplay = New ClassiInterfaccia.clsBoxButton()
        Me.btnBorderDisplay = New ClassiInterfaccia.clsBoxButton()
        Me.btnSfondoStampante = New ClassiInterfaccia.clsBoxButton()
        Me.pnlMainItems = New System.Windows.Forms.Panel()
        Me.pnlDisplay.SuspendLayout()
        Me.pnlContainerDisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDisplay
        '
        Me.pnlDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDisplay.Controls.Add(Me.lblLine2)
        Me.pnlDisplay.Controls.Add(Me.lblLine1)
        Me.pnlDisplay.Location = New System.Drawing.Point(8, 5)
        Me.pnlDisplay.Name = "pnlDisplay"
        Me.pnlDisplay.Size = New System.Drawing.Size(260, 40)
        Me.pnlDisplay.TabIndex = 1
        '
        'lblLine2
        '
        Me.lblLine2.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLine2.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLine2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLine2.Location = New System.Drawing.Point(0, 20)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(256, 20)
        Me.lblLine2.TabIndex = 1
        Me.lblLine2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLine1
        '
        Me.lblLine1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLine1.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLine1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLine1.Location = New System.Drawing.Point(0, 0)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(256, 20)
        Me.lblLine1.TabIndex = 0
        Me.lblLine1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlContainerDisplay
        '
        Me.pnlContainerDisplay.BackColor = System.Drawing.Color.Black
        Me.pnlContainerDisplay.Controls.Add(Me.pnlDisplay)
        Me.pnlContainerDisplay.Controls.Add(Me.btnBraccioDisplay)
        Me.pnlContainerDisplay.Controls.Add(Me.btnBorderDisplay)
        Me.pnlContainerDisplay.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContainerDisplay.Location = New System.Drawing.Point(3, 3)
        Me.pnlContainerDisplay.Name = "pnlContainerDisplay"
        Me.pnlContainerDisplay.Size = New System.Drawing.Size(268, 97)
        Me.pnlContainerDisplay.TabIndex = 2
        '
        'btnBraccioDisplay
        '
        Me.btnBraccioDisplay.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBraccioDisplay.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBraccioDisplay.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBraccioDisplay.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBraccioDisplay.BorderColor = System.Drawing.Color.DimGray
        Me.btnBraccioDisplay.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBraccioDisplay.BorderRoundRect = 10.0!
        Me.btnBraccioDisplay.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Cornice
        Me.btnBraccioDisplay.Debug = False
        Me.btnBraccioDisplay.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnBraccioDisplay.Enabled = False
        Me.btnBraccioDisplay.ForeColor = System.Drawing.Color.White
        Me.btnBraccioDisplay.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBraccioDisplay.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBraccioDisplay.HotWhenPressed = True
        Me.btnBraccioDisplay.LastPressed = False
        Me.btnBraccioDisplay.Location = New System.Drawing.Point(215, 65)
        Me.btnBraccioDisplay.Name = "btnBraccioDisplay"
        Me.btnBraccioDisplay.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBraccioDisplay.Size = New System.Drawing.Size(53, 32)
        Me.btnBraccioDisplay.TabIndex = 2
        Me.btnBraccioDisplay.TranslateObject = False
        Me.btnBraccioDisplay.UseCompatibleTextRendering = True
        Me.btnBraccioDisplay.UseVisualStyleBackColor = True
        Me.btnBraccioDisplay.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Solid
        '
        'btnBorderDisplay
        '
        Me.btnBorderDisplay.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBorderDisplay.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBorderDisplay.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBorderDisplay.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBorderDisplay.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnBorderDisplay.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBorderDisplay.BorderRoundRect = 10.0!
        Me.btnBorderDisplay.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MainPage
        Me.btnBorderDisplay.Debug = False
        Me.btnBorderDisplay.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnBorderDisplay.Enabled = False
        Me.btnBorderDisplay.ForeColor = System.Drawing.Color.White
        Me.btnBorderDisplay.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBorderDisplay.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBorderDisplay.HotWhenPressed = True
        Me.btnBorderDisplay.LastPressed = False
        Me.btnBorderDisplay.Location = New System.Drawing.Point(0, 0)
        Me.btnBorderDisplay.Name = "btnBorderDisplay"
        Me.btnBorderDisplay.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBorderDisplay.Size = New System.Drawing.Size(268, 65)
        Me.btnBorderDisplay.TabIndex = 0
        Me.btnBorderDisplay.TranslateObject = False
        Me.btnBorderDisplay.UseCompatibleTextRendering = True
        Me.btnBorderDisplay.UseVisualStyleBackColor = True
        Me.btnBorderDisplay.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Solid
        '
        'btnSfondoStampante
        '
        Me.btnSfondoStampante.BackColor = System.Drawing.SystemColors.Control
        Me.btnSfondoStampante.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSfondoStampante.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSfondoStampante.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSfondoStampante.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSfondoStampante.BorderColor = System.Drawing.Color.DimGray
        Me.btnSfondoStampante.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSfondoStampante.BorderRoundRect = 10.0!
        Me.btnSfondoStampante.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Cornice
        Me.btnSfondoStampante.Debug = False
        Me.btnSfondoStampante.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSfondoStampante.Enabled = False
        Me.btnSfondoStampante.ForeColor = System.Drawing.Color.White
        Me.btnSfondoStampante.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSfondoStampante.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSfondoStampante.HotWhenPressed = True
        Me.btnSfondoStampante.LastPressed = False
        Me.btnSfondoStampante.Location = New System.Drawing.Point(3, 100)
        Me.btnSfondoStampante.Name = "btnSfondoStampante"
        Me.btnSfondoStampante.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSfondoStampante.Size = New System.Drawing.Size(268, 129)
        Me.btnSfondoStampante.TabIndex = 3
        Me.btnSfondoStampante.TranslateObject = False
        Me.btnSfondoStampante.UseCompatibleTextRendering = True
        Me.btnSfondoStampante.UseVisualStyleBackColor = False
        Me.btnSfondoStampante.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Solid
        '
        'pnlMainItems
        '
        Me.pnlMainItems.AutoScroll = True
        Me.pnlMainItems.BackColor = System.Drawing.Color.Beige
        Me.pnlMainItems.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMainItems.Location = New System.Drawing.Point(8, 103)
        Me.pnlMainItems.Name = "pnlMainItems"
        Me.pnlMainItems.Size = New System.Drawing.Size(202, 116)
        Me.pnlMainItems.TabIndex = 4
        '
        'usrDemoPrinter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlMainItems)
        Me.Controls.Add(Me.btnSfondoStampante)
        Me.Controls.Add(Me.pnlContainerDisplay)
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrDemoPrinter"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(274, 232)
        Me.pnlDisplay.ResumeLayout(False)
        Me.pnlContainerDisplay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region "Display Cliente"
    Friend WithEvents pnlDisplay As System.Windows.Forms.Panel
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Friend WithEvents pnlContainerDisplay As System.Windows.Forms.Panel
    Friend WithEvents btnBraccioDisplay As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnBorderDisplay As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSfondoStampante As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMainItems As System.Windows.Forms.Panel
#End Region

End Class
