Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScontoDocumento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScontoDocumento))
        Me.pnlNumbers = New System.Windows.Forms.Panel
        Me.btnNUM_P_50 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_40 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_90 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_70 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_60 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_100 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_00 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_30 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_20 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_10 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_P_80 = New EvBox.clsNumberButtonSconto
        Me.btnCANC = New EvBox.clsNumberButtonSconto
        Me.btnNUM_08 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_0 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_03 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_07 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_02 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_09 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_01 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_COMMA = New EvBox.clsNumberButtonSconto
        Me.btnNUM_04 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_05 = New EvBox.clsNumberButtonSconto
        Me.btnNUM_06 = New EvBox.clsNumberButtonSconto
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.btnPag = New EvBox.clsNumberButtonSconto
        Me.lblResult = New ClassiInterfaccia.clsLabel
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.btnOK = New EvBox.clsNumberButtonSconto
        Me.btnExit = New EvBox.clsNumberButtonSconto
        Me.lblVal = New ClassiInterfaccia.clsLabel
        Me.lblPerc = New ClassiInterfaccia.clsLabel
        Me.btnPerc = New EvBox.clsNumberButtonSconto
        Me.btnVal = New EvBox.clsNumberButtonSconto
        Me.pnlDescArt = New System.Windows.Forms.Panel
        Me.lblDesc = New ClassiInterfaccia.clsLabel
        Me.lblImporto = New ClassiInterfaccia.clsLabel
        Me.pnlNumbers.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        Me.pnlDescArt.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlNumbers
        '
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_50)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_40)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_90)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_70)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_60)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_100)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_00)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_30)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_20)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_10)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_P_80)
        Me.pnlNumbers.Controls.Add(Me.btnCANC)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_08)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_0)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_03)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_07)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_02)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_09)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_01)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_COMMA)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_04)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_05)
        Me.pnlNumbers.Controls.Add(Me.btnNUM_06)
        Me.pnlNumbers.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlNumbers.Location = New System.Drawing.Point(338, 0)
        Me.pnlNumbers.Name = "pnlNumbers"
        Me.pnlNumbers.Size = New System.Drawing.Size(374, 357)
        Me.pnlNumbers.TabIndex = 22
        '
        'btnNUM_P_50
        '
        Me.btnNUM_P_50.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_50.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_50.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_50.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_50.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_50.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_50.BorderRoundRect = 10.0!
        Me.btnNUM_P_50.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_50.Debug = False
        Me.btnNUM_P_50.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_50.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_50.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_50.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_50.HotWhenPressed = True
        Me.btnNUM_P_50.LastPressed = False
        Me.btnNUM_P_50.Location = New System.Drawing.Point(78, 280)
        Me.btnNUM_P_50.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_50.Name = "btnNUM_P_50"
        Me.btnNUM_P_50.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_50.Size = New System.Drawing.Size(146, 70)
        Me.btnNUM_P_50.TabIndex = 33
        Me.btnNUM_P_50.Tag = "50%"
        Me.btnNUM_P_50.Text = "50%"
        Me.btnNUM_P_50.TranslateObject = False
        Me.btnNUM_P_50.UseCompatibleTextRendering = True
        Me.btnNUM_P_50.UseVisualStyleBackColor = True
        Me.btnNUM_P_50.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_40
        '
        Me.btnNUM_P_40.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_40.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_40.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_40.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_40.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_40.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_40.BorderRoundRect = 10.0!
        Me.btnNUM_P_40.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_40.Debug = False
        Me.btnNUM_P_40.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_40.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_40.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_40.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_40.HotWhenPressed = True
        Me.btnNUM_P_40.LastPressed = False
        Me.btnNUM_P_40.Location = New System.Drawing.Point(224, 209)
        Me.btnNUM_P_40.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_40.Name = "btnNUM_P_40"
        Me.btnNUM_P_40.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_40.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_40.TabIndex = 32
        Me.btnNUM_P_40.Tag = "40%"
        Me.btnNUM_P_40.Text = "40%"
        Me.btnNUM_P_40.TranslateObject = False
        Me.btnNUM_P_40.UseCompatibleTextRendering = True
        Me.btnNUM_P_40.UseVisualStyleBackColor = True
        Me.btnNUM_P_40.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_90
        '
        Me.btnNUM_P_90.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_90.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_90.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_90.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_90.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_90.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_90.BorderRoundRect = 10.0!
        Me.btnNUM_P_90.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_90.Debug = False
        Me.btnNUM_P_90.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_90.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_90.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_90.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_90.HotWhenPressed = True
        Me.btnNUM_P_90.LastPressed = False
        Me.btnNUM_P_90.Location = New System.Drawing.Point(297, 209)
        Me.btnNUM_P_90.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_90.Name = "btnNUM_P_90"
        Me.btnNUM_P_90.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_90.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_90.TabIndex = 31
        Me.btnNUM_P_90.Tag = "90%"
        Me.btnNUM_P_90.Text = "90%"
        Me.btnNUM_P_90.TranslateObject = False
        Me.btnNUM_P_90.UseCompatibleTextRendering = True
        Me.btnNUM_P_90.UseVisualStyleBackColor = True
        Me.btnNUM_P_90.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_70
        '
        Me.btnNUM_P_70.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_70.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_70.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_70.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_70.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_70.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_70.BorderRoundRect = 10.0!
        Me.btnNUM_P_70.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_70.Debug = False
        Me.btnNUM_P_70.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_70.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_70.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_70.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_70.HotWhenPressed = True
        Me.btnNUM_P_70.LastPressed = False
        Me.btnNUM_P_70.Location = New System.Drawing.Point(297, 71)
        Me.btnNUM_P_70.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_70.Name = "btnNUM_P_70"
        Me.btnNUM_P_70.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_70.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_70.TabIndex = 30
        Me.btnNUM_P_70.Tag = "70%"
        Me.btnNUM_P_70.Text = "70%"
        Me.btnNUM_P_70.TranslateObject = False
        Me.btnNUM_P_70.UseCompatibleTextRendering = True
        Me.btnNUM_P_70.UseVisualStyleBackColor = True
        Me.btnNUM_P_70.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_60
        '
        Me.btnNUM_P_60.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_60.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_60.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_60.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_60.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_60.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_60.BorderRoundRect = 10.0!
        Me.btnNUM_P_60.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_60.Debug = False
        Me.btnNUM_P_60.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_60.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_60.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_60.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_60.HotWhenPressed = True
        Me.btnNUM_P_60.LastPressed = False
        Me.btnNUM_P_60.Location = New System.Drawing.Point(297, 2)
        Me.btnNUM_P_60.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_60.Name = "btnNUM_P_60"
        Me.btnNUM_P_60.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_60.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_60.TabIndex = 29
        Me.btnNUM_P_60.Tag = "60%"
        Me.btnNUM_P_60.Text = "60%"
        Me.btnNUM_P_60.TranslateObject = False
        Me.btnNUM_P_60.UseCompatibleTextRendering = True
        Me.btnNUM_P_60.UseVisualStyleBackColor = True
        Me.btnNUM_P_60.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_100
        '
        Me.btnNUM_P_100.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_100.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_100.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_100.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_100.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_100.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_100.BorderRoundRect = 10.0!
        Me.btnNUM_P_100.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_100.Debug = False
        Me.btnNUM_P_100.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_100.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_100.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_100.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_100.HotWhenPressed = True
        Me.btnNUM_P_100.LastPressed = False
        Me.btnNUM_P_100.Location = New System.Drawing.Point(224, 280)
        Me.btnNUM_P_100.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_100.Name = "btnNUM_P_100"
        Me.btnNUM_P_100.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_100.Size = New System.Drawing.Size(146, 70)
        Me.btnNUM_P_100.TabIndex = 28
        Me.btnNUM_P_100.Tag = "100%"
        Me.btnNUM_P_100.Text = "100%"
        Me.btnNUM_P_100.TranslateObject = False
        Me.btnNUM_P_100.UseCompatibleTextRendering = True
        Me.btnNUM_P_100.UseVisualStyleBackColor = True
        Me.btnNUM_P_100.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_00
        '
        Me.btnNUM_P_00.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_00.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_00.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_00.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_00.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_00.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_00.BorderRoundRect = 10.0!
        Me.btnNUM_P_00.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_00.Debug = False
        Me.btnNUM_P_00.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_00.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_00.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_00.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_00.HotWhenPressed = True
        Me.btnNUM_P_00.LastPressed = False
        Me.btnNUM_P_00.Location = New System.Drawing.Point(5, 280)
        Me.btnNUM_P_00.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_00.Name = "btnNUM_P_00"
        Me.btnNUM_P_00.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_00.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_00.TabIndex = 27
        Me.btnNUM_P_00.Tag = "0%"
        Me.btnNUM_P_00.Text = "0%"
        Me.btnNUM_P_00.TranslateObject = False
        Me.btnNUM_P_00.UseCompatibleTextRendering = True
        Me.btnNUM_P_00.UseVisualStyleBackColor = True
        Me.btnNUM_P_00.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_30
        '
        Me.btnNUM_P_30.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_30.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_30.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_30.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_30.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_30.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_30.BorderRoundRect = 10.0!
        Me.btnNUM_P_30.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_30.Debug = False
        Me.btnNUM_P_30.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_30.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_30.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_30.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_30.HotWhenPressed = True
        Me.btnNUM_P_30.LastPressed = False
        Me.btnNUM_P_30.Location = New System.Drawing.Point(224, 141)
        Me.btnNUM_P_30.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_30.Name = "btnNUM_P_30"
        Me.btnNUM_P_30.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_30.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_30.TabIndex = 26
        Me.btnNUM_P_30.Tag = "30%"
        Me.btnNUM_P_30.Text = "30%"
        Me.btnNUM_P_30.TranslateObject = False
        Me.btnNUM_P_30.UseCompatibleTextRendering = True
        Me.btnNUM_P_30.UseVisualStyleBackColor = True
        Me.btnNUM_P_30.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_20
        '
        Me.btnNUM_P_20.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_20.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_20.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_20.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_20.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_20.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_20.BorderRoundRect = 10.0!
        Me.btnNUM_P_20.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_20.Debug = False
        Me.btnNUM_P_20.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_20.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_20.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_20.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_20.HotWhenPressed = True
        Me.btnNUM_P_20.LastPressed = False
        Me.btnNUM_P_20.Location = New System.Drawing.Point(224, 72)
        Me.btnNUM_P_20.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_20.Name = "btnNUM_P_20"
        Me.btnNUM_P_20.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_20.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_20.TabIndex = 25
        Me.btnNUM_P_20.Tag = "20%"
        Me.btnNUM_P_20.Text = "20%"
        Me.btnNUM_P_20.TranslateObject = False
        Me.btnNUM_P_20.UseCompatibleTextRendering = True
        Me.btnNUM_P_20.UseVisualStyleBackColor = True
        Me.btnNUM_P_20.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_10
        '
        Me.btnNUM_P_10.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_10.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_10.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_10.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_10.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_10.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_10.BorderRoundRect = 10.0!
        Me.btnNUM_P_10.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_10.Debug = False
        Me.btnNUM_P_10.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_10.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_10.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_10.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_10.HotWhenPressed = True
        Me.btnNUM_P_10.LastPressed = False
        Me.btnNUM_P_10.Location = New System.Drawing.Point(224, 3)
        Me.btnNUM_P_10.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_10.Name = "btnNUM_P_10"
        Me.btnNUM_P_10.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_10.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_10.TabIndex = 24
        Me.btnNUM_P_10.Tag = "10%"
        Me.btnNUM_P_10.Text = "10%"
        Me.btnNUM_P_10.TranslateObject = False
        Me.btnNUM_P_10.UseCompatibleTextRendering = True
        Me.btnNUM_P_10.UseVisualStyleBackColor = True
        Me.btnNUM_P_10.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNUM_P_80
        '
        Me.btnNUM_P_80.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_P_80.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_P_80.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNUM_P_80.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_P_80.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_P_80.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_P_80.BorderRoundRect = 10.0!
        Me.btnNUM_P_80.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_P_80.Debug = False
        Me.btnNUM_P_80.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_P_80.ForeColor = System.Drawing.Color.White
        Me.btnNUM_P_80.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_P_80.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_P_80.HotWhenPressed = True
        Me.btnNUM_P_80.LastPressed = False
        Me.btnNUM_P_80.Location = New System.Drawing.Point(297, 141)
        Me.btnNUM_P_80.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_P_80.Name = "btnNUM_P_80"
        Me.btnNUM_P_80.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_P_80.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_P_80.TabIndex = 23
        Me.btnNUM_P_80.Tag = "80%"
        Me.btnNUM_P_80.Text = "80%"
        Me.btnNUM_P_80.TranslateObject = False
        Me.btnNUM_P_80.UseCompatibleTextRendering = True
        Me.btnNUM_P_80.UseVisualStyleBackColor = True
        Me.btnNUM_P_80.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnCANC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCANC.Debug = False
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC.HotWhenPressed = False
        Me.btnCANC.LastPressed = False
        Me.btnCANC.Location = New System.Drawing.Point(151, 209)
        Me.btnCANC.Margin = New System.Windows.Forms.Padding(6)
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Size = New System.Drawing.Size(73, 70)
        Me.btnCANC.TabIndex = 22
        Me.btnCANC.Tag = "CANC"
        Me.btnCANC.Text = "C"
        Me.btnCANC.TranslateObject = False
        Me.btnCANC.UseCompatibleTextRendering = True
        Me.btnCANC.UseVisualStyleBackColor = True
        Me.btnCANC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_08.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_08.Debug = False
        Me.btnNUM_08.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_08.ForeColor = System.Drawing.Color.White
        Me.btnNUM_08.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_08.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_08.HotWhenPressed = True
        Me.btnNUM_08.LastPressed = False
        Me.btnNUM_08.Location = New System.Drawing.Point(78, 2)
        Me.btnNUM_08.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_08.Name = "btnNUM_08"
        Me.btnNUM_08.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_08.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_08.TabIndex = 18
        Me.btnNUM_08.Tag = "8"
        Me.btnNUM_08.Text = "8"
        Me.btnNUM_08.TranslateObject = False
        Me.btnNUM_08.UseCompatibleTextRendering = True
        Me.btnNUM_08.UseVisualStyleBackColor = True
        Me.btnNUM_08.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_0.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_0.Debug = False
        Me.btnNUM_0.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_0.ForeColor = System.Drawing.Color.White
        Me.btnNUM_0.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_0.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_0.HotWhenPressed = True
        Me.btnNUM_0.LastPressed = False
        Me.btnNUM_0.Location = New System.Drawing.Point(5, 209)
        Me.btnNUM_0.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_0.Name = "btnNUM_0"
        Me.btnNUM_0.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_0.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_0.TabIndex = 20
        Me.btnNUM_0.Tag = "0"
        Me.btnNUM_0.Text = "0"
        Me.btnNUM_0.TranslateObject = False
        Me.btnNUM_0.UseCompatibleTextRendering = True
        Me.btnNUM_0.UseVisualStyleBackColor = True
        Me.btnNUM_0.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_03.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_03.Debug = False
        Me.btnNUM_03.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_03.ForeColor = System.Drawing.Color.White
        Me.btnNUM_03.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_03.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_03.HotWhenPressed = True
        Me.btnNUM_03.LastPressed = False
        Me.btnNUM_03.Location = New System.Drawing.Point(151, 140)
        Me.btnNUM_03.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_03.Name = "btnNUM_03"
        Me.btnNUM_03.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_03.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_03.TabIndex = 13
        Me.btnNUM_03.Tag = "3"
        Me.btnNUM_03.Text = "3"
        Me.btnNUM_03.TranslateObject = False
        Me.btnNUM_03.UseCompatibleTextRendering = True
        Me.btnNUM_03.UseVisualStyleBackColor = True
        Me.btnNUM_03.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_07.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_07.Debug = False
        Me.btnNUM_07.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_07.ForeColor = System.Drawing.Color.White
        Me.btnNUM_07.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_07.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_07.HotWhenPressed = True
        Me.btnNUM_07.LastPressed = False
        Me.btnNUM_07.Location = New System.Drawing.Point(5, 2)
        Me.btnNUM_07.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_07.Name = "btnNUM_07"
        Me.btnNUM_07.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_07.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_07.TabIndex = 17
        Me.btnNUM_07.Tag = "7"
        Me.btnNUM_07.Text = "7"
        Me.btnNUM_07.TranslateObject = False
        Me.btnNUM_07.UseCompatibleTextRendering = True
        Me.btnNUM_07.UseVisualStyleBackColor = True
        Me.btnNUM_07.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_02.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_02.Debug = False
        Me.btnNUM_02.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_02.ForeColor = System.Drawing.Color.White
        Me.btnNUM_02.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_02.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_02.HotWhenPressed = True
        Me.btnNUM_02.LastPressed = False
        Me.btnNUM_02.Location = New System.Drawing.Point(78, 140)
        Me.btnNUM_02.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_02.Name = "btnNUM_02"
        Me.btnNUM_02.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_02.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_02.TabIndex = 12
        Me.btnNUM_02.Tag = "2"
        Me.btnNUM_02.Text = "2"
        Me.btnNUM_02.TranslateObject = False
        Me.btnNUM_02.UseCompatibleTextRendering = True
        Me.btnNUM_02.UseVisualStyleBackColor = True
        Me.btnNUM_02.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_09.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_09.Debug = False
        Me.btnNUM_09.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_09.ForeColor = System.Drawing.Color.White
        Me.btnNUM_09.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_09.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_09.HotWhenPressed = True
        Me.btnNUM_09.LastPressed = False
        Me.btnNUM_09.Location = New System.Drawing.Point(151, 2)
        Me.btnNUM_09.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_09.Name = "btnNUM_09"
        Me.btnNUM_09.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_09.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_09.TabIndex = 19
        Me.btnNUM_09.Tag = "9"
        Me.btnNUM_09.Text = "9"
        Me.btnNUM_09.TranslateObject = False
        Me.btnNUM_09.UseCompatibleTextRendering = True
        Me.btnNUM_09.UseVisualStyleBackColor = True
        Me.btnNUM_09.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_01.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_01.Debug = False
        Me.btnNUM_01.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_01.ForeColor = System.Drawing.Color.White
        Me.btnNUM_01.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_01.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_01.HotWhenPressed = True
        Me.btnNUM_01.LastPressed = False
        Me.btnNUM_01.Location = New System.Drawing.Point(5, 140)
        Me.btnNUM_01.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_01.Name = "btnNUM_01"
        Me.btnNUM_01.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_01.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_01.TabIndex = 11
        Me.btnNUM_01.Tag = "1"
        Me.btnNUM_01.Text = "1"
        Me.btnNUM_01.TranslateObject = False
        Me.btnNUM_01.UseCompatibleTextRendering = True
        Me.btnNUM_01.UseVisualStyleBackColor = True
        Me.btnNUM_01.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_COMMA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_COMMA.Debug = False
        Me.btnNUM_COMMA.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_COMMA.ForeColor = System.Drawing.Color.White
        Me.btnNUM_COMMA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_COMMA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_COMMA.HotWhenPressed = True
        Me.btnNUM_COMMA.LastPressed = False
        Me.btnNUM_COMMA.Location = New System.Drawing.Point(78, 209)
        Me.btnNUM_COMMA.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_COMMA.Name = "btnNUM_COMMA"
        Me.btnNUM_COMMA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_COMMA.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_COMMA.TabIndex = 21
        Me.btnNUM_COMMA.Tag = "."
        Me.btnNUM_COMMA.Text = "."
        Me.btnNUM_COMMA.TranslateObject = False
        Me.btnNUM_COMMA.UseCompatibleTextRendering = True
        Me.btnNUM_COMMA.UseVisualStyleBackColor = True
        Me.btnNUM_COMMA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_04.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_04.Debug = False
        Me.btnNUM_04.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_04.ForeColor = System.Drawing.Color.White
        Me.btnNUM_04.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_04.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_04.HotWhenPressed = True
        Me.btnNUM_04.LastPressed = False
        Me.btnNUM_04.Location = New System.Drawing.Point(5, 71)
        Me.btnNUM_04.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_04.Name = "btnNUM_04"
        Me.btnNUM_04.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_04.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_04.TabIndex = 14
        Me.btnNUM_04.Tag = "4"
        Me.btnNUM_04.Text = "4"
        Me.btnNUM_04.TranslateObject = False
        Me.btnNUM_04.UseCompatibleTextRendering = True
        Me.btnNUM_04.UseVisualStyleBackColor = True
        Me.btnNUM_04.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_05.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_05.Debug = False
        Me.btnNUM_05.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_05.ForeColor = System.Drawing.Color.White
        Me.btnNUM_05.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_05.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_05.HotWhenPressed = True
        Me.btnNUM_05.LastPressed = False
        Me.btnNUM_05.Location = New System.Drawing.Point(78, 71)
        Me.btnNUM_05.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_05.Name = "btnNUM_05"
        Me.btnNUM_05.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_05.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_05.TabIndex = 15
        Me.btnNUM_05.Tag = "5"
        Me.btnNUM_05.Text = "5"
        Me.btnNUM_05.TranslateObject = False
        Me.btnNUM_05.UseCompatibleTextRendering = True
        Me.btnNUM_05.UseVisualStyleBackColor = True
        Me.btnNUM_05.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnNUM_06.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNUM_06.Debug = False
        Me.btnNUM_06.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_06.ForeColor = System.Drawing.Color.White
        Me.btnNUM_06.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_06.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_06.HotWhenPressed = True
        Me.btnNUM_06.LastPressed = False
        Me.btnNUM_06.Location = New System.Drawing.Point(151, 71)
        Me.btnNUM_06.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_06.Name = "btnNUM_06"
        Me.btnNUM_06.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_06.Size = New System.Drawing.Size(73, 70)
        Me.btnNUM_06.TabIndex = 16
        Me.btnNUM_06.Tag = "6"
        Me.btnNUM_06.Text = "6"
        Me.btnNUM_06.TranslateObject = False
        Me.btnNUM_06.UseCompatibleTextRendering = True
        Me.btnNUM_06.UseVisualStyleBackColor = True
        Me.btnNUM_06.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.btnPag)
        Me.pnlEdit.Controls.Add(Me.lblResult)
        Me.pnlEdit.Controls.Add(Me.Label1)
        Me.pnlEdit.Controls.Add(Me.btnOK)
        Me.pnlEdit.Controls.Add(Me.btnExit)
        Me.pnlEdit.Controls.Add(Me.lblVal)
        Me.pnlEdit.Controls.Add(Me.lblPerc)
        Me.pnlEdit.Controls.Add(Me.btnPerc)
        Me.pnlEdit.Controls.Add(Me.btnVal)
        Me.pnlEdit.Controls.Add(Me.pnlNumbers)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEdit.Location = New System.Drawing.Point(0, 69)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(712, 357)
        Me.pnlEdit.TabIndex = 27
        '
        'btnPag
        '
        Me.btnPag.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPag.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPag.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPag.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPag.BorderColor = System.Drawing.Color.DimGray
        Me.btnPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPag.BorderRoundRect = 10.0!
        Me.btnPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPag.Debug = False
        Me.btnPag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPag.ForeColor = System.Drawing.Color.White
        Me.btnPag.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPag.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPag.HotWhenPressed = True
        Me.btnPag.Image = CType(resources.GetObject("btnPag.Image"), System.Drawing.Image)
        Me.btnPag.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPag.LastPressed = False
        Me.btnPag.Location = New System.Drawing.Point(6, 158)
        Me.btnPag.Name = "btnPag"
        Me.btnPag.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPag.Size = New System.Drawing.Size(101, 73)
        Me.btnPag.TabIndex = 33
        Me.btnPag.Text = "Quanto paga"
        Me.btnPag.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPag.TranslateObject = True
        Me.btnPag.UseCompatibleTextRendering = True
        Me.btnPag.UseVisualStyleBackColor = True
        Me.btnPag.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'lblResult
        '
        Me.lblResult.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblResult.Location = New System.Drawing.Point(135, 236)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(197, 30)
        Me.lblResult.TabIndex = 31
        Me.lblResult.Text = "0,00"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblResult.TranslateObject = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 240)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 25)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Importo Scontato"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TranslateObject = True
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(135, 275)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(199, 75)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "CONFERMA"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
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
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(6, 275)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(123, 75)
        Me.btnExit.TabIndex = 29
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'lblVal
        '
        Me.lblVal.Font = New System.Drawing.Font("Tahoma", 30.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVal.Location = New System.Drawing.Point(113, 99)
        Me.lblVal.Name = "lblVal"
        Me.lblVal.Size = New System.Drawing.Size(219, 84)
        Me.lblVal.TabIndex = 28
        Me.lblVal.Text = "0,00"
        Me.lblVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVal.TranslateObject = False
        '
        'lblPerc
        '
        Me.lblPerc.Font = New System.Drawing.Font("Tahoma", 50.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPerc.Location = New System.Drawing.Point(110, 3)
        Me.lblPerc.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPerc.Name = "lblPerc"
        Me.lblPerc.Size = New System.Drawing.Size(222, 84)
        Me.lblPerc.TabIndex = 27
        Me.lblPerc.Text = "100%"
        Me.lblPerc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPerc.TranslateObject = False
        '
        'btnPerc
        '
        Me.btnPerc.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPerc.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPerc.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPerc.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPerc.BorderColor = System.Drawing.Color.DimGray
        Me.btnPerc.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPerc.BorderRoundRect = 10.0!
        Me.btnPerc.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPerc.Debug = False
        Me.btnPerc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPerc.ForeColor = System.Drawing.Color.White
        Me.btnPerc.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPerc.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPerc.HotWhenPressed = True
        Me.btnPerc.Image = CType(resources.GetObject("btnPerc.Image"), System.Drawing.Image)
        Me.btnPerc.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPerc.LastPressed = False
        Me.btnPerc.Location = New System.Drawing.Point(6, 3)
        Me.btnPerc.Name = "btnPerc"
        Me.btnPerc.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPerc.Size = New System.Drawing.Size(101, 70)
        Me.btnPerc.TabIndex = 25
        Me.btnPerc.Text = "in Percentuale"
        Me.btnPerc.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPerc.TranslateObject = True
        Me.btnPerc.UseCompatibleTextRendering = True
        Me.btnPerc.UseVisualStyleBackColor = True
        Me.btnPerc.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnVal
        '
        Me.btnVal.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnVal.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnVal.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnVal.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnVal.BorderColor = System.Drawing.Color.DimGray
        Me.btnVal.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnVal.BorderRoundRect = 10.0!
        Me.btnVal.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnVal.Debug = False
        Me.btnVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVal.ForeColor = System.Drawing.Color.White
        Me.btnVal.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnVal.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnVal.HotWhenPressed = True
        Me.btnVal.Image = CType(resources.GetObject("btnVal.Image"), System.Drawing.Image)
        Me.btnVal.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnVal.LastPressed = False
        Me.btnVal.Location = New System.Drawing.Point(6, 79)
        Me.btnVal.Name = "btnVal"
        Me.btnVal.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVal.Size = New System.Drawing.Size(101, 73)
        Me.btnVal.TabIndex = 26
        Me.btnVal.Text = "in Valore"
        Me.btnVal.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnVal.TranslateObject = True
        Me.btnVal.UseCompatibleTextRendering = True
        Me.btnVal.UseVisualStyleBackColor = True
        Me.btnVal.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'pnlDescArt
        '
        Me.pnlDescArt.Controls.Add(Me.lblDesc)
        Me.pnlDescArt.Controls.Add(Me.lblImporto)
        Me.pnlDescArt.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDescArt.Location = New System.Drawing.Point(0, 33)
        Me.pnlDescArt.Name = "pnlDescArt"
        Me.pnlDescArt.Size = New System.Drawing.Size(712, 36)
        Me.pnlDescArt.TabIndex = 28
        '
        'lblDesc
        '
        Me.lblDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDesc.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(557, 36)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Text = "Sconto"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDesc.TranslateObject = False
        '
        'lblImporto
        '
        Me.lblImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblImporto.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblImporto.Location = New System.Drawing.Point(557, 0)
        Me.lblImporto.Name = "lblImporto"
        Me.lblImporto.Size = New System.Drawing.Size(155, 36)
        Me.lblImporto.TabIndex = 1
        Me.lblImporto.Text = "0,00"
        Me.lblImporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblImporto.TranslateObject = False
        '
        'frmScontoDocumento
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(712, 427)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlDescArt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmScontoDocumento"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Sconto"
        Me.Controls.SetChildIndex(Me.pnlDescArt, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.pnlNumbers.ResumeLayout(False)
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlDescArt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNUM_0 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_07 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_09 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_08 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_04 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_06 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_05 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_COMMA As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_01 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_02 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_03 As EvBox.clsNumberButtonSconto
    Friend WithEvents pnlNumbers As System.Windows.Forms.Panel
    Friend WithEvents btnPerc As EvBox.clsNumberButtonSconto
    Friend WithEvents btnVal As EvBox.clsNumberButtonSconto
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlDescArt As System.Windows.Forms.Panel
    Friend WithEvents btnExit As EvBox.clsNumberButtonSconto
    Friend WithEvents btnOK As EvBox.clsNumberButtonSconto
    Friend WithEvents lblDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblImporto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblResult As ClassiInterfaccia.clsLabel
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnCANC As EvBox.clsNumberButtonSconto
    Friend WithEvents lblVal As ClassiInterfaccia.clsLabel
    Friend WithEvents lblPerc As ClassiInterfaccia.clsLabel
    Friend WithEvents btnNUM_P_20 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_10 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_80 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_40 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_90 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_70 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_60 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_100 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_00 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_30 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnNUM_P_50 As EvBox.clsNumberButtonSconto
    Friend WithEvents btnPag As EvBox.clsNumberButtonSconto
End Class
End Namespace
