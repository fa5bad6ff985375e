Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrCalculator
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrCalculator))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnMULT = New ClassiInterfaccia.clsBoxButton
        Me.btnBackSpace = New ClassiInterfaccia.clsBoxButton
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_PLUS_MINUS = New ClassiInterfaccia.clsBoxButton
        Me.pnlProposeValues = New System.Windows.Forms.Panel
        Me.btnCANC_CE = New ClassiInterfaccia.clsBoxButton
        Me.btnRESULT = New ClassiInterfaccia.clsBoxButton
        Me.btnCANC = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_0 = New ClassiInterfaccia.clsBoxButton
        Me.btnDIV = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_07 = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_09 = New ClassiInterfaccia.clsBoxButton
        Me.btnMINUS = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_08 = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_04 = New ClassiInterfaccia.clsBoxButton
        Me.btnPLUS = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_06 = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_05 = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_COMMA = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_01 = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_02 = New ClassiInterfaccia.clsBoxButton
        Me.btnNUM_03 = New ClassiInterfaccia.clsBoxButton
        Me.chkLOCK = New ClassiInterfaccia.clsBoxCheckBox
        Me.pnlDisplay = New System.Windows.Forms.Panel
        Me.txtDISPLAY = New System.Windows.Forms.TextBox
        Me.btnDropDownValori = New ClassiInterfaccia.clsBoxButton
        Me.lblSymb = New ClassiInterfaccia.clsLabel
        Me.pnlMessages = New System.Windows.Forms.Panel
        Me.lblMsgCalculator = New ClassiInterfaccia.clsLabel
        Me.btnSize = New ClassiInterfaccia.clsBoxButton
        Me.ImageListSize = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlButtons.SuspendLayout()
        Me.pnlDisplay.SuspendLayout()
        Me.pnlMessages.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnMULT)
        Me.pnlButtons.Controls.Add(Me.btnBackSpace)
        Me.pnlButtons.Controls.Add(Me.btnEXIT)
        Me.pnlButtons.Controls.Add(Me.btnNUM_PLUS_MINUS)
        Me.pnlButtons.Controls.Add(Me.pnlProposeValues)
        Me.pnlButtons.Controls.Add(Me.btnCANC_CE)
        Me.pnlButtons.Controls.Add(Me.btnRESULT)
        Me.pnlButtons.Controls.Add(Me.btnCANC)
        Me.pnlButtons.Controls.Add(Me.btnNUM_0)
        Me.pnlButtons.Controls.Add(Me.btnDIV)
        Me.pnlButtons.Controls.Add(Me.btnNUM_07)
        Me.pnlButtons.Controls.Add(Me.btnNUM_09)
        Me.pnlButtons.Controls.Add(Me.btnMINUS)
        Me.pnlButtons.Controls.Add(Me.btnNUM_08)
        Me.pnlButtons.Controls.Add(Me.btnNUM_04)
        Me.pnlButtons.Controls.Add(Me.btnPLUS)
        Me.pnlButtons.Controls.Add(Me.btnNUM_06)
        Me.pnlButtons.Controls.Add(Me.btnNUM_05)
        Me.pnlButtons.Controls.Add(Me.btnNUM_COMMA)
        Me.pnlButtons.Controls.Add(Me.btnNUM_01)
        Me.pnlButtons.Controls.Add(Me.btnNUM_02)
        Me.pnlButtons.Controls.Add(Me.btnNUM_03)
        Me.pnlButtons.Controls.Add(Me.chkLOCK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(0, 48)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(294, 328)
        Me.pnlButtons.TabIndex = 19
        '
        'btnMULT
        '
        Me.btnMULT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMULT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMULT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMULT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMULT.BorderColor = System.Drawing.Color.DimGray
        Me.btnMULT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMULT.BorderRoundRect = 10.0!
        Me.btnMULT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnMULT.Debug = False
        Me.btnMULT.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMULT.ForeColor = System.Drawing.Color.White
        Me.btnMULT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMULT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMULT.HotWhenPressed = True
        Me.btnMULT.LastPressed = False
        Me.btnMULT.Location = New System.Drawing.Point(219, 51)
        Me.btnMULT.Margin = New System.Windows.Forms.Padding(6)
        Me.btnMULT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMULT.Name = "btnMULT"
        Me.btnMULT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMULT.Size = New System.Drawing.Size(75, 70)
        Me.btnMULT.TabIndex = 16
        Me.btnMULT.Tag = "*"
        Me.btnMULT.Text = "×"
        Me.btnMULT.TranslateObject = False
        Me.btnMULT.UseCompatibleTextRendering = True
        Me.btnMULT.UseVisualStyleBackColor = True
        Me.btnMULT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnBackSpace
        '
        Me.btnBackSpace.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBackSpace.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBackSpace.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBackSpace.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBackSpace.BorderColor = System.Drawing.Color.DarkGray
        Me.btnBackSpace.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBackSpace.BorderRoundRect = 10.0!
        Me.btnBackSpace.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnBackSpace.Debug = False
        Me.btnBackSpace.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackSpace.ForeColor = System.Drawing.Color.White
        Me.btnBackSpace.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBackSpace.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBackSpace.HotWhenPressed = False
        Me.btnBackSpace.Image = CType(resources.GetObject("btnBackSpace.Image"), System.Drawing.Image)
        Me.btnBackSpace.LastPressed = False
        Me.btnBackSpace.Location = New System.Drawing.Point(219, 0)
        Me.btnBackSpace.Margin = New System.Windows.Forms.Padding(6)
        Me.btnBackSpace.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBackSpace.Name = "btnBackSpace"
        Me.btnBackSpace.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBackSpace.Size = New System.Drawing.Size(75, 52)
        Me.btnBackSpace.TabIndex = 21
        Me.btnBackSpace.Tag = "BACKSPACE"
        Me.btnBackSpace.TranslateObject = False
        Me.btnBackSpace.UseCompatibleTextRendering = True
        Me.btnBackSpace.UseVisualStyleBackColor = True
        Me.btnBackSpace.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DarkGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(73, 0)
        Me.btnEXIT.Margin = New System.Windows.Forms.Padding(6)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(73, 52)
        Me.btnEXIT.TabIndex = 24
        Me.btnEXIT.Tag = "EXIT"
        Me.btnEXIT.Text = "Annulla"
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_PLUS_MINUS
        '
        Me.btnNUM_PLUS_MINUS.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_PLUS_MINUS.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_PLUS_MINUS.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_PLUS_MINUS.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_PLUS_MINUS.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_PLUS_MINUS.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_PLUS_MINUS.BorderRoundRect = 10.0!
        Me.btnNUM_PLUS_MINUS.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_PLUS_MINUS.Debug = False
        Me.btnNUM_PLUS_MINUS.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_PLUS_MINUS.ForeColor = System.Drawing.Color.White
        Me.btnNUM_PLUS_MINUS.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_PLUS_MINUS.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_PLUS_MINUS.HotWhenPressed = True
        Me.btnNUM_PLUS_MINUS.LastPressed = False
        Me.btnNUM_PLUS_MINUS.Location = New System.Drawing.Point(255, 55)
        Me.btnNUM_PLUS_MINUS.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_PLUS_MINUS.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_PLUS_MINUS.Name = "btnNUM_PLUS_MINUS"
        Me.btnNUM_PLUS_MINUS.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_PLUS_MINUS.Size = New System.Drawing.Size(33, 27)
        Me.btnNUM_PLUS_MINUS.TabIndex = 11
        Me.btnNUM_PLUS_MINUS.Tag = "+/-"
        Me.btnNUM_PLUS_MINUS.Text = "+/-"
        Me.btnNUM_PLUS_MINUS.TranslateObject = False
        Me.btnNUM_PLUS_MINUS.UseCompatibleTextRendering = True
        Me.btnNUM_PLUS_MINUS.UseVisualStyleBackColor = True
        Me.btnNUM_PLUS_MINUS.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'pnlProposeValues
        '
        Me.pnlProposeValues.AutoScroll = True
        Me.pnlProposeValues.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProposeValues.Location = New System.Drawing.Point(273, 5)
        Me.pnlProposeValues.Name = "pnlProposeValues"
        Me.pnlProposeValues.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlProposeValues.Size = New System.Drawing.Size(18, 19)
        Me.pnlProposeValues.TabIndex = 23
        Me.pnlProposeValues.Visible = False
        '
        'btnCANC_CE
        '
        Me.btnCANC_CE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCANC_CE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCANC_CE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCANC_CE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCANC_CE.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCANC_CE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCANC_CE.BorderRoundRect = 10.0!
        Me.btnCANC_CE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnCANC_CE.Debug = False
        Me.btnCANC_CE.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC_CE.ForeColor = System.Drawing.Color.White
        Me.btnCANC_CE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC_CE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC_CE.HotWhenPressed = False
        Me.btnCANC_CE.LastPressed = False
        Me.btnCANC_CE.Location = New System.Drawing.Point(146, 0)
        Me.btnCANC_CE.Margin = New System.Windows.Forms.Padding(6)
        Me.btnCANC_CE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC_CE.Name = "btnCANC_CE"
        Me.btnCANC_CE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC_CE.Size = New System.Drawing.Size(73, 52)
        Me.btnCANC_CE.TabIndex = 20
        Me.btnCANC_CE.Tag = "CANC_CE"
        Me.btnCANC_CE.Text = "CE"
        Me.btnCANC_CE.TranslateObject = False
        Me.btnCANC_CE.UseCompatibleTextRendering = True
        Me.btnCANC_CE.UseVisualStyleBackColor = True
        Me.btnCANC_CE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnRESULT
        '
        Me.btnRESULT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRESULT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRESULT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRESULT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRESULT.BorderColor = System.Drawing.Color.DarkGray
        Me.btnRESULT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRESULT.BorderRoundRect = 10.0!
        Me.btnRESULT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnRESULT.Debug = False
        Me.btnRESULT.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRESULT.ForeColor = System.Drawing.Color.White
        Me.btnRESULT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRESULT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRESULT.HotWhenPressed = True
        Me.btnRESULT.LastPressed = False
        Me.btnRESULT.Location = New System.Drawing.Point(146, 258)
        Me.btnRESULT.Margin = New System.Windows.Forms.Padding(6)
        Me.btnRESULT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRESULT.Name = "btnRESULT"
        Me.btnRESULT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRESULT.Size = New System.Drawing.Size(148, 70)
        Me.btnRESULT.TabIndex = 19
        Me.btnRESULT.Tag = "="
        Me.btnRESULT.Text = "="
        Me.btnRESULT.TranslateObject = True
        Me.btnRESULT.UseCompatibleTextRendering = True
        Me.btnRESULT.UseVisualStyleBackColor = True
        Me.btnRESULT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnCANC
        '
        Me.btnCANC.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCANC.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCANC.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCANC.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCANC.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCANC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCANC.BorderRoundRect = 10.0!
        Me.btnCANC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnCANC.Debug = False
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC.HotWhenPressed = False
        Me.btnCANC.LastPressed = False
        Me.btnCANC.Location = New System.Drawing.Point(0, 0)
        Me.btnCANC.Margin = New System.Windows.Forms.Padding(6)
        Me.btnCANC.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Size = New System.Drawing.Size(73, 52)
        Me.btnCANC.TabIndex = 13
        Me.btnCANC.Tag = "CANC"
        Me.btnCANC.Text = "C"
        Me.btnCANC.TranslateObject = False
        Me.btnCANC.UseCompatibleTextRendering = True
        Me.btnCANC.UseVisualStyleBackColor = True
        Me.btnCANC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_0
        '
        Me.btnNUM_0.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_0.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_0.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_0.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_0.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_0.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_0.BorderRoundRect = 10.0!
        Me.btnNUM_0.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_0.Debug = False
        Me.btnNUM_0.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_0.ForeColor = System.Drawing.Color.White
        Me.btnNUM_0.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_0.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_0.HotWhenPressed = True
        Me.btnNUM_0.LastPressed = False
        Me.btnNUM_0.Location = New System.Drawing.Point(0, 258)
        Me.btnNUM_0.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_0.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_0.Name = "btnNUM_0"
        Me.btnNUM_0.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_0.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_0.TabIndex = 9
        Me.btnNUM_0.Tag = "0"
        Me.btnNUM_0.Text = "0"
        Me.btnNUM_0.TranslateObject = False
        Me.btnNUM_0.UseCompatibleTextRendering = True
        Me.btnNUM_0.UseVisualStyleBackColor = True
        Me.btnNUM_0.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnDIV
        '
        Me.btnDIV.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDIV.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDIV.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDIV.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDIV.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnDIV.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDIV.BorderRoundRect = 10.0!
        Me.btnDIV.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnDIV.Debug = False
        Me.btnDIV.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDIV.ForeColor = System.Drawing.Color.White
        Me.btnDIV.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDIV.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDIV.HotWhenPressed = True
        Me.btnDIV.LastPressed = False
        Me.btnDIV.Location = New System.Drawing.Point(222, 55)
        Me.btnDIV.Margin = New System.Windows.Forms.Padding(6)
        Me.btnDIV.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDIV.Name = "btnDIV"
        Me.btnDIV.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDIV.Size = New System.Drawing.Size(33, 27)
        Me.btnDIV.TabIndex = 17
        Me.btnDIV.Tag = "/"
        Me.btnDIV.Text = "÷"
        Me.btnDIV.TranslateObject = False
        Me.btnDIV.UseCompatibleTextRendering = True
        Me.btnDIV.UseVisualStyleBackColor = True
        Me.btnDIV.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_07
        '
        Me.btnNUM_07.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_07.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_07.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_07.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_07.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_07.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_07.BorderRoundRect = 10.0!
        Me.btnNUM_07.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_07.Debug = False
        Me.btnNUM_07.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_07.ForeColor = System.Drawing.Color.White
        Me.btnNUM_07.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_07.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_07.HotWhenPressed = True
        Me.btnNUM_07.LastPressed = False
        Me.btnNUM_07.Location = New System.Drawing.Point(0, 51)
        Me.btnNUM_07.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_07.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_07.Name = "btnNUM_07"
        Me.btnNUM_07.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_07.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_07.TabIndex = 6
        Me.btnNUM_07.Tag = "7"
        Me.btnNUM_07.Text = "7"
        Me.btnNUM_07.TranslateObject = False
        Me.btnNUM_07.UseCompatibleTextRendering = True
        Me.btnNUM_07.UseVisualStyleBackColor = True
        Me.btnNUM_07.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_09
        '
        Me.btnNUM_09.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_09.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_09.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_09.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_09.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_09.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_09.BorderRoundRect = 10.0!
        Me.btnNUM_09.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_09.Debug = False
        Me.btnNUM_09.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_09.ForeColor = System.Drawing.Color.White
        Me.btnNUM_09.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_09.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_09.HotWhenPressed = True
        Me.btnNUM_09.LastPressed = False
        Me.btnNUM_09.Location = New System.Drawing.Point(146, 51)
        Me.btnNUM_09.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_09.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_09.Name = "btnNUM_09"
        Me.btnNUM_09.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_09.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_09.TabIndex = 8
        Me.btnNUM_09.Tag = "9"
        Me.btnNUM_09.Text = "9"
        Me.btnNUM_09.TranslateObject = False
        Me.btnNUM_09.UseCompatibleTextRendering = True
        Me.btnNUM_09.UseVisualStyleBackColor = True
        Me.btnNUM_09.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnMINUS
        '
        Me.btnMINUS.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMINUS.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMINUS.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMINUS.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMINUS.BorderColor = System.Drawing.Color.DarkGray
        Me.btnMINUS.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMINUS.BorderRoundRect = 10.0!
        Me.btnMINUS.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnMINUS.Debug = False
        Me.btnMINUS.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMINUS.ForeColor = System.Drawing.Color.White
        Me.btnMINUS.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMINUS.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMINUS.HotWhenPressed = True
        Me.btnMINUS.LastPressed = False
        Me.btnMINUS.Location = New System.Drawing.Point(219, 120)
        Me.btnMINUS.Margin = New System.Windows.Forms.Padding(6)
        Me.btnMINUS.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMINUS.Name = "btnMINUS"
        Me.btnMINUS.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMINUS.Size = New System.Drawing.Size(75, 70)
        Me.btnMINUS.TabIndex = 15
        Me.btnMINUS.Tag = "-"
        Me.btnMINUS.Text = "-"
        Me.btnMINUS.TranslateObject = False
        Me.btnMINUS.UseCompatibleTextRendering = True
        Me.btnMINUS.UseVisualStyleBackColor = True
        Me.btnMINUS.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_08
        '
        Me.btnNUM_08.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_08.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_08.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_08.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_08.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_08.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_08.BorderRoundRect = 10.0!
        Me.btnNUM_08.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_08.Debug = False
        Me.btnNUM_08.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_08.ForeColor = System.Drawing.Color.White
        Me.btnNUM_08.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_08.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_08.HotWhenPressed = True
        Me.btnNUM_08.LastPressed = False
        Me.btnNUM_08.Location = New System.Drawing.Point(73, 51)
        Me.btnNUM_08.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_08.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_08.Name = "btnNUM_08"
        Me.btnNUM_08.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_08.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_08.TabIndex = 7
        Me.btnNUM_08.Tag = "8"
        Me.btnNUM_08.Text = "8"
        Me.btnNUM_08.TranslateObject = False
        Me.btnNUM_08.UseCompatibleTextRendering = True
        Me.btnNUM_08.UseVisualStyleBackColor = True
        Me.btnNUM_08.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_04
        '
        Me.btnNUM_04.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_04.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_04.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_04.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_04.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_04.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_04.BorderRoundRect = 10.0!
        Me.btnNUM_04.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_04.Debug = False
        Me.btnNUM_04.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_04.ForeColor = System.Drawing.Color.White
        Me.btnNUM_04.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_04.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_04.HotWhenPressed = True
        Me.btnNUM_04.LastPressed = False
        Me.btnNUM_04.Location = New System.Drawing.Point(0, 120)
        Me.btnNUM_04.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_04.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_04.Name = "btnNUM_04"
        Me.btnNUM_04.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_04.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_04.TabIndex = 3
        Me.btnNUM_04.Tag = "4"
        Me.btnNUM_04.Text = "4"
        Me.btnNUM_04.TranslateObject = False
        Me.btnNUM_04.UseCompatibleTextRendering = True
        Me.btnNUM_04.UseVisualStyleBackColor = True
        Me.btnNUM_04.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnPLUS
        '
        Me.btnPLUS.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPLUS.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPLUS.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPLUS.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPLUS.BorderColor = System.Drawing.Color.DarkGray
        Me.btnPLUS.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPLUS.BorderRoundRect = 10.0!
        Me.btnPLUS.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnPLUS.Debug = False
        Me.btnPLUS.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPLUS.ForeColor = System.Drawing.Color.White
        Me.btnPLUS.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPLUS.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPLUS.HotWhenPressed = True
        Me.btnPLUS.LastPressed = False
        Me.btnPLUS.Location = New System.Drawing.Point(219, 189)
        Me.btnPLUS.Margin = New System.Windows.Forms.Padding(6)
        Me.btnPLUS.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPLUS.Name = "btnPLUS"
        Me.btnPLUS.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPLUS.Size = New System.Drawing.Size(75, 70)
        Me.btnPLUS.TabIndex = 12
        Me.btnPLUS.Tag = "+"
        Me.btnPLUS.Text = "+"
        Me.btnPLUS.TranslateObject = False
        Me.btnPLUS.UseCompatibleTextRendering = True
        Me.btnPLUS.UseVisualStyleBackColor = True
        Me.btnPLUS.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_06
        '
        Me.btnNUM_06.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_06.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_06.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_06.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_06.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_06.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_06.BorderRoundRect = 10.0!
        Me.btnNUM_06.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_06.Debug = False
        Me.btnNUM_06.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_06.ForeColor = System.Drawing.Color.White
        Me.btnNUM_06.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_06.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_06.HotWhenPressed = True
        Me.btnNUM_06.LastPressed = False
        Me.btnNUM_06.Location = New System.Drawing.Point(146, 120)
        Me.btnNUM_06.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_06.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_06.Name = "btnNUM_06"
        Me.btnNUM_06.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_06.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_06.TabIndex = 5
        Me.btnNUM_06.Tag = "6"
        Me.btnNUM_06.Text = "6"
        Me.btnNUM_06.TranslateObject = False
        Me.btnNUM_06.UseCompatibleTextRendering = True
        Me.btnNUM_06.UseVisualStyleBackColor = False
        Me.btnNUM_06.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_05
        '
        Me.btnNUM_05.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_05.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_05.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_05.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_05.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_05.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_05.BorderRoundRect = 10.0!
        Me.btnNUM_05.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_05.Debug = False
        Me.btnNUM_05.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_05.ForeColor = System.Drawing.Color.White
        Me.btnNUM_05.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_05.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_05.HotWhenPressed = True
        Me.btnNUM_05.LastPressed = False
        Me.btnNUM_05.Location = New System.Drawing.Point(73, 120)
        Me.btnNUM_05.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_05.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_05.Name = "btnNUM_05"
        Me.btnNUM_05.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_05.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_05.TabIndex = 4
        Me.btnNUM_05.Tag = "5"
        Me.btnNUM_05.Text = "5"
        Me.btnNUM_05.TranslateObject = False
        Me.btnNUM_05.UseCompatibleTextRendering = True
        Me.btnNUM_05.UseVisualStyleBackColor = True
        Me.btnNUM_05.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_COMMA
        '
        Me.btnNUM_COMMA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_COMMA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_COMMA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_COMMA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_COMMA.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_COMMA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_COMMA.BorderRoundRect = 10.0!
        Me.btnNUM_COMMA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_COMMA.Debug = False
        Me.btnNUM_COMMA.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_COMMA.ForeColor = System.Drawing.Color.White
        Me.btnNUM_COMMA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_COMMA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_COMMA.HotWhenPressed = True
        Me.btnNUM_COMMA.LastPressed = False
        Me.btnNUM_COMMA.Location = New System.Drawing.Point(73, 258)
        Me.btnNUM_COMMA.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_COMMA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_COMMA.Name = "btnNUM_COMMA"
        Me.btnNUM_COMMA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_COMMA.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_COMMA.TabIndex = 10
        Me.btnNUM_COMMA.Tag = "."
        Me.btnNUM_COMMA.Text = "."
        Me.btnNUM_COMMA.TranslateObject = False
        Me.btnNUM_COMMA.UseCompatibleTextRendering = True
        Me.btnNUM_COMMA.UseVisualStyleBackColor = True
        Me.btnNUM_COMMA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_01
        '
        Me.btnNUM_01.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_01.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_01.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_01.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_01.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_01.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_01.BorderRoundRect = 10.0!
        Me.btnNUM_01.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_01.Debug = False
        Me.btnNUM_01.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_01.ForeColor = System.Drawing.Color.White
        Me.btnNUM_01.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_01.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_01.HotWhenPressed = True
        Me.btnNUM_01.LastPressed = False
        Me.btnNUM_01.Location = New System.Drawing.Point(0, 189)
        Me.btnNUM_01.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_01.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_01.Name = "btnNUM_01"
        Me.btnNUM_01.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_01.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_01.TabIndex = 0
        Me.btnNUM_01.Tag = "1"
        Me.btnNUM_01.Text = "1"
        Me.btnNUM_01.TranslateObject = False
        Me.btnNUM_01.UseCompatibleTextRendering = True
        Me.btnNUM_01.UseVisualStyleBackColor = True
        Me.btnNUM_01.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_02
        '
        Me.btnNUM_02.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_02.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_02.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_02.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_02.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_02.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_02.BorderRoundRect = 10.0!
        Me.btnNUM_02.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_02.Debug = False
        Me.btnNUM_02.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_02.ForeColor = System.Drawing.Color.White
        Me.btnNUM_02.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_02.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_02.HotWhenPressed = True
        Me.btnNUM_02.LastPressed = False
        Me.btnNUM_02.Location = New System.Drawing.Point(73, 189)
        Me.btnNUM_02.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_02.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_02.Name = "btnNUM_02"
        Me.btnNUM_02.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_02.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_02.TabIndex = 1
        Me.btnNUM_02.Tag = "2"
        Me.btnNUM_02.Text = "2"
        Me.btnNUM_02.TranslateObject = False
        Me.btnNUM_02.UseCompatibleTextRendering = True
        Me.btnNUM_02.UseVisualStyleBackColor = True
        Me.btnNUM_02.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'btnNUM_03
        '
        Me.btnNUM_03.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_03.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_03.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_03.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_03.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_03.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_03.BorderRoundRect = 10.0!
        Me.btnNUM_03.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNUM_03.Debug = False
        Me.btnNUM_03.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_03.ForeColor = System.Drawing.Color.White
        Me.btnNUM_03.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_03.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_03.HotWhenPressed = True
        Me.btnNUM_03.LastPressed = False
        Me.btnNUM_03.Location = New System.Drawing.Point(146, 189)
        Me.btnNUM_03.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_03.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_03.Name = "btnNUM_03"
        Me.btnNUM_03.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_03.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_03.TabIndex = 2
        Me.btnNUM_03.Tag = "3"
        Me.btnNUM_03.Text = "3"
        Me.btnNUM_03.TranslateObject = False
        Me.btnNUM_03.UseCompatibleTextRendering = True
        Me.btnNUM_03.UseVisualStyleBackColor = True
        Me.btnNUM_03.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'chkLOCK
        '
        Me.chkLOCK.BorderColor = System.Drawing.Color.DimGray
        Me.chkLOCK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkLOCK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Quadrato
        Me.chkLOCK.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLOCK.Checked = False
        Me.chkLOCK.Image = CType(resources.GetObject("chkLOCK.Image"), System.Drawing.Image)
        Me.chkLOCK.Location = New System.Drawing.Point(228, 0)
        Me.chkLOCK.Name = "chkLOCK"
        Me.chkLOCK.Size = New System.Drawing.Size(66, 38)
        Me.chkLOCK.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkLOCK.TabIndex = 25
        Me.chkLOCK.UseVisualStyleBackColor = True
        '
        'pnlDisplay
        '
        Me.pnlDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDisplay.Controls.Add(Me.txtDISPLAY)
        Me.pnlDisplay.Controls.Add(Me.btnDropDownValori)
        Me.pnlDisplay.Controls.Add(Me.lblSymb)
        Me.pnlDisplay.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDisplay.Location = New System.Drawing.Point(0, 17)
        Me.pnlDisplay.MaximumSize = New System.Drawing.Size(244, 31)
        Me.pnlDisplay.Name = "pnlDisplay"
        Me.pnlDisplay.Padding = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.pnlDisplay.Size = New System.Drawing.Size(244, 31)
        Me.pnlDisplay.TabIndex = 21
        '
        'txtDISPLAY
        '
        Me.txtDISPLAY.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtDISPLAY.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDISPLAY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDISPLAY.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDISPLAY.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.txtDISPLAY.Location = New System.Drawing.Point(26, 1)
        Me.txtDISPLAY.MaxLength = 20
        Me.txtDISPLAY.Name = "txtDISPLAY"
        Me.txtDISPLAY.ReadOnly = True
        Me.txtDISPLAY.Size = New System.Drawing.Size(184, 29)
        Me.txtDISPLAY.TabIndex = 21
        Me.txtDISPLAY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDISPLAY.WordWrap = False
        '
        'btnDropDownValori
        '
        Me.btnDropDownValori.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDropDownValori.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDropDownValori.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDropDownValori.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDropDownValori.BorderColor = System.Drawing.Color.DimGray
        Me.btnDropDownValori.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDropDownValori.BorderRoundRect = 10.0!
        Me.btnDropDownValori.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.NoBorder
        Me.btnDropDownValori.Debug = False
        Me.btnDropDownValori.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDropDownValori.ForeColor = System.Drawing.Color.White
        Me.btnDropDownValori.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDropDownValori.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDropDownValori.HotWhenPressed = True
        Me.btnDropDownValori.Image = CType(resources.GetObject("btnDropDownValori.Image"), System.Drawing.Image)
        Me.btnDropDownValori.LastPressed = False
        Me.btnDropDownValori.Location = New System.Drawing.Point(210, 1)
        Me.btnDropDownValori.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDropDownValori.Name = "btnDropDownValori"
        Me.btnDropDownValori.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDropDownValori.Size = New System.Drawing.Size(31, 28)
        Me.btnDropDownValori.TabIndex = 23
        Me.btnDropDownValori.TranslateObject = False
        Me.btnDropDownValori.UseCompatibleTextRendering = True
        Me.btnDropDownValori.UseVisualStyleBackColor = True
        Me.btnDropDownValori.Visible = False
        Me.btnDropDownValori.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'lblSymb
        '
        Me.lblSymb.AutoSize = True
        Me.lblSymb.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblSymb.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSymb.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSymb.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSymb.Location = New System.Drawing.Point(0, 1)
        Me.lblSymb.MinimumSize = New System.Drawing.Size(0, 27)
        Me.lblSymb.Name = "lblSymb"
        Me.lblSymb.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSymb.Size = New System.Drawing.Size(26, 29)
        Me.lblSymb.TabIndex = 22
        Me.lblSymb.Text = "€"
        Me.lblSymb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSymb.TranslateObject = False
        Me.lblSymb.Visible = False
        '
        'pnlMessages
        '
        Me.pnlMessages.Controls.Add(Me.lblMsgCalculator)
        Me.pnlMessages.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMessages.Location = New System.Drawing.Point(0, 0)
        Me.pnlMessages.Name = "pnlMessages"
        Me.pnlMessages.Size = New System.Drawing.Size(294, 17)
        Me.pnlMessages.TabIndex = 22
        '
        'lblMsgCalculator
        '
        Me.lblMsgCalculator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMsgCalculator.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgCalculator.ForeColor = System.Drawing.Color.Yellow
        Me.lblMsgCalculator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMsgCalculator.Location = New System.Drawing.Point(0, 0)
        Me.lblMsgCalculator.MaximumSize = New System.Drawing.Size(244, 17)
        Me.lblMsgCalculator.Name = "lblMsgCalculator"
        Me.lblMsgCalculator.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblMsgCalculator.Size = New System.Drawing.Size(244, 17)
        Me.lblMsgCalculator.TabIndex = 0
        Me.lblMsgCalculator.Text = "..."
        Me.lblMsgCalculator.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMsgCalculator.TranslateObject = True
        '
        'btnSize
        '
        Me.btnSize.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSize.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSize.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSize.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSize.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSize.BorderColor = System.Drawing.Color.DimGray
        Me.btnSize.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSize.BorderRoundRect = 10.0!
        Me.btnSize.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnSize.Debug = False
        Me.btnSize.ForeColor = System.Drawing.Color.White
        Me.btnSize.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSize.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSize.HotWhenPressed = True
        Me.btnSize.ImageIndex = 0
        Me.btnSize.ImageList = Me.ImageListSize
        Me.btnSize.LastPressed = False
        Me.btnSize.Location = New System.Drawing.Point(243, 0)
        Me.btnSize.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSize.Name = "btnSize"
        Me.btnSize.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSize.Size = New System.Drawing.Size(50, 48)
        Me.btnSize.TabIndex = 23
        Me.btnSize.TranslateObject = False
        Me.btnSize.UseCompatibleTextRendering = True
        Me.btnSize.UseVisualStyleBackColor = True
        Me.btnSize.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RADIALE
        '
        'ImageListSize
        '
        Me.ImageListSize.ImageStream = CType(resources.GetObject("ImageListSize.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSize.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSize.Images.SetKeyName(0, "arr_top_double.png")
        Me.ImageListSize.Images.SetKeyName(1, "arr_top_top.png")
        Me.ImageListSize.Images.SetKeyName(2, "arr_bottom_double.png")
        Me.ImageListSize.Images.SetKeyName(3, "arr_bot_bot.png")
        '
        'usrCalculator
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.btnSize)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlDisplay)
        Me.Controls.Add(Me.pnlMessages)
        Me.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "usrCalculator"
        Me.Size = New System.Drawing.Size(294, 376)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlDisplay.ResumeLayout(False)
        Me.pnlDisplay.PerformLayout()
        Me.pnlMessages.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNUM_01 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_02 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_03 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_04 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_05 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_06 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_07 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_08 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_09 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_0 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_COMMA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_PLUS_MINUS As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPLUS As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCANC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMINUS As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMULT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDIV As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnRESULT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCANC_CE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnBackSpace As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlDisplay As System.Windows.Forms.Panel
    Friend WithEvents lblSymb As ClassiInterfaccia.clsLabel
    Friend WithEvents txtDISPLAY As System.Windows.Forms.TextBox
    Friend WithEvents pnlMessages As System.Windows.Forms.Panel
    Friend WithEvents lblMsgCalculator As ClassiInterfaccia.clsLabel
    Friend WithEvents btnDropDownValori As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlProposeValues As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkLOCK As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents btnSize As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListSize As System.Windows.Forms.ImageList

End Class
End Namespace
