Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculator))
        Me.pnlBUTTONS = New System.Windows.Forms.Panel()
        Me.btnNUM_00 = New ClassiInterfaccia.clsBoxButton()
        Me.btnBackSpace = New ClassiInterfaccia.clsBoxButton()
        Me.btnCANC = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_0 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_07 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_09 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_08 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_04 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_06 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_05 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_COMMA = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_01 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_02 = New ClassiInterfaccia.clsBoxButton()
        Me.btnNUM_03 = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.btnIMAGE = New ClassiInterfaccia.clsBoxButton()
        Me.ImageListTipoDato = New System.Windows.Forms.ImageList(Me.components)
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.TimerBilancia = New System.Windows.Forms.Timer(Me.components)
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.pnlBUTTONS.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBUTTONS
        '
        Me.pnlBUTTONS.BackColor = System.Drawing.Color.Red
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_00)
        Me.pnlBUTTONS.Controls.Add(Me.btnBackSpace)
        Me.pnlBUTTONS.Controls.Add(Me.btnCANC)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_0)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_07)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_09)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_08)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_04)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_06)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_05)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_COMMA)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_01)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_02)
        Me.pnlBUTTONS.Controls.Add(Me.btnNUM_03)
        Me.pnlBUTTONS.Location = New System.Drawing.Point(5, 117)
        Me.pnlBUTTONS.MaximumSize = New System.Drawing.Size(279, 400)
        Me.pnlBUTTONS.MinimumSize = New System.Drawing.Size(279, 400)
        Me.pnlBUTTONS.Name = "pnlBUTTONS"
        Me.pnlBUTTONS.Size = New System.Drawing.Size(279, 400)
        Me.pnlBUTTONS.TabIndex = 2
        '
        'btnNUM_00
        '
        Me.btnNUM_00.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_00.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_00.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_00.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_00.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_00.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_00.BorderRoundRect = 10!
        Me.btnNUM_00.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_00.Debug = False
        Me.btnNUM_00.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_00.ForeColor = System.Drawing.Color.White
        Me.btnNUM_00.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_00.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_00.HotWhenPressed = True
        Me.btnNUM_00.LastPressed = False
        Me.btnNUM_00.Location = New System.Drawing.Point(93, 320)
        Me.btnNUM_00.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_00.Name = "btnNUM_00"
        Me.btnNUM_00.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_00.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_00.TabIndex = 35
        Me.btnNUM_00.Tag = "00"
        Me.btnNUM_00.Text = "00"
        Me.btnNUM_00.TranslateObject = False
        Me.btnNUM_00.UseCompatibleTextRendering = True
        Me.btnNUM_00.UseVisualStyleBackColor = True
        Me.btnNUM_00.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnBackSpace
        '
        Me.btnBackSpace.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBackSpace.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBackSpace.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnBackSpace.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBackSpace.BorderColor = System.Drawing.Color.DarkGray
        Me.btnBackSpace.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBackSpace.BorderRoundRect = 10!
        Me.btnBackSpace.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnBackSpace.Debug = False
        Me.btnBackSpace.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackSpace.ForeColor = System.Drawing.Color.White
        Me.btnBackSpace.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBackSpace.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBackSpace.HotWhenPressed = False
        Me.btnBackSpace.Image = CType(resources.GetObject("btnBackSpace.Image"), System.Drawing.Image)
        Me.btnBackSpace.LastPressed = False
        Me.btnBackSpace.Location = New System.Drawing.Point(186, 0)
        Me.btnBackSpace.Margin = New System.Windows.Forms.Padding(6)
        Me.btnBackSpace.Name = "btnBackSpace"
        Me.btnBackSpace.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBackSpace.Size = New System.Drawing.Size(93, 80)
        Me.btnBackSpace.TabIndex = 34
        Me.btnBackSpace.Tag = "BACKSPACE"
        Me.btnBackSpace.TranslateObject = False
        Me.btnBackSpace.UseCompatibleTextRendering = True
        Me.btnBackSpace.UseVisualStyleBackColor = True
        Me.btnBackSpace.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnCANC
        '
        Me.btnCANC.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCANC.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCANC.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnCANC.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCANC.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCANC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCANC.BorderRoundRect = 10!
        Me.btnCANC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnCANC.Debug = False
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC.HotWhenPressed = False
        Me.btnCANC.Image = CType(resources.GetObject("btnCANC.Image"), System.Drawing.Image)
        Me.btnCANC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCANC.LastPressed = False
        Me.btnCANC.Location = New System.Drawing.Point(0, 0)
        Me.btnCANC.Margin = New System.Windows.Forms.Padding(6)
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Size = New System.Drawing.Size(186, 80)
        Me.btnCANC.TabIndex = 33
        Me.btnCANC.Tag = "CANC"
        Me.btnCANC.Text = "Cancella"
        Me.btnCANC.TranslateObject = True
        Me.btnCANC.UseCompatibleTextRendering = True
        Me.btnCANC.UseVisualStyleBackColor = True
        Me.btnCANC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_0
        '
        Me.btnNUM_0.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_0.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_0.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_0.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_0.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_0.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_0.BorderRoundRect = 10!
        Me.btnNUM_0.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_0.Debug = False
        Me.btnNUM_0.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_0.ForeColor = System.Drawing.Color.White
        Me.btnNUM_0.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_0.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_0.HotWhenPressed = True
        Me.btnNUM_0.LastPressed = False
        Me.btnNUM_0.Location = New System.Drawing.Point(0, 320)
        Me.btnNUM_0.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_0.Name = "btnNUM_0"
        Me.btnNUM_0.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_0.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_0.TabIndex = 31
        Me.btnNUM_0.Tag = "0"
        Me.btnNUM_0.Text = "0"
        Me.btnNUM_0.TranslateObject = False
        Me.btnNUM_0.UseCompatibleTextRendering = True
        Me.btnNUM_0.UseVisualStyleBackColor = True
        Me.btnNUM_0.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_07
        '
        Me.btnNUM_07.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_07.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_07.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_07.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_07.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_07.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_07.BorderRoundRect = 10!
        Me.btnNUM_07.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_07.Debug = False
        Me.btnNUM_07.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_07.ForeColor = System.Drawing.Color.White
        Me.btnNUM_07.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_07.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_07.HotWhenPressed = True
        Me.btnNUM_07.LastPressed = False
        Me.btnNUM_07.Location = New System.Drawing.Point(0, 80)
        Me.btnNUM_07.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_07.Name = "btnNUM_07"
        Me.btnNUM_07.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_07.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_07.TabIndex = 28
        Me.btnNUM_07.Tag = "7"
        Me.btnNUM_07.Text = "7"
        Me.btnNUM_07.TranslateObject = False
        Me.btnNUM_07.UseCompatibleTextRendering = True
        Me.btnNUM_07.UseVisualStyleBackColor = True
        Me.btnNUM_07.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_09
        '
        Me.btnNUM_09.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_09.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_09.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_09.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_09.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_09.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_09.BorderRoundRect = 10!
        Me.btnNUM_09.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_09.Debug = False
        Me.btnNUM_09.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_09.ForeColor = System.Drawing.Color.White
        Me.btnNUM_09.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_09.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_09.HotWhenPressed = True
        Me.btnNUM_09.LastPressed = False
        Me.btnNUM_09.Location = New System.Drawing.Point(186, 80)
        Me.btnNUM_09.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_09.Name = "btnNUM_09"
        Me.btnNUM_09.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_09.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_09.TabIndex = 30
        Me.btnNUM_09.Tag = "9"
        Me.btnNUM_09.Text = "9"
        Me.btnNUM_09.TranslateObject = False
        Me.btnNUM_09.UseCompatibleTextRendering = True
        Me.btnNUM_09.UseVisualStyleBackColor = True
        Me.btnNUM_09.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_08
        '
        Me.btnNUM_08.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_08.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_08.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_08.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_08.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_08.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_08.BorderRoundRect = 10!
        Me.btnNUM_08.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_08.Debug = False
        Me.btnNUM_08.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_08.ForeColor = System.Drawing.Color.White
        Me.btnNUM_08.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_08.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_08.HotWhenPressed = True
        Me.btnNUM_08.LastPressed = False
        Me.btnNUM_08.Location = New System.Drawing.Point(93, 80)
        Me.btnNUM_08.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_08.Name = "btnNUM_08"
        Me.btnNUM_08.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_08.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_08.TabIndex = 29
        Me.btnNUM_08.Tag = "8"
        Me.btnNUM_08.Text = "8"
        Me.btnNUM_08.TranslateObject = False
        Me.btnNUM_08.UseCompatibleTextRendering = True
        Me.btnNUM_08.UseVisualStyleBackColor = True
        Me.btnNUM_08.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_04
        '
        Me.btnNUM_04.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_04.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_04.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_04.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_04.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_04.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_04.BorderRoundRect = 10!
        Me.btnNUM_04.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_04.Debug = False
        Me.btnNUM_04.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_04.ForeColor = System.Drawing.Color.White
        Me.btnNUM_04.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_04.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_04.HotWhenPressed = True
        Me.btnNUM_04.LastPressed = False
        Me.btnNUM_04.Location = New System.Drawing.Point(0, 160)
        Me.btnNUM_04.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_04.Name = "btnNUM_04"
        Me.btnNUM_04.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_04.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_04.TabIndex = 25
        Me.btnNUM_04.Tag = "4"
        Me.btnNUM_04.Text = "4"
        Me.btnNUM_04.TranslateObject = False
        Me.btnNUM_04.UseCompatibleTextRendering = True
        Me.btnNUM_04.UseVisualStyleBackColor = True
        Me.btnNUM_04.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_06
        '
        Me.btnNUM_06.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_06.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_06.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_06.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_06.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_06.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_06.BorderRoundRect = 10!
        Me.btnNUM_06.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_06.Debug = False
        Me.btnNUM_06.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_06.ForeColor = System.Drawing.Color.White
        Me.btnNUM_06.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_06.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_06.HotWhenPressed = True
        Me.btnNUM_06.LastPressed = False
        Me.btnNUM_06.Location = New System.Drawing.Point(186, 160)
        Me.btnNUM_06.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_06.Name = "btnNUM_06"
        Me.btnNUM_06.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_06.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_06.TabIndex = 27
        Me.btnNUM_06.Tag = "6"
        Me.btnNUM_06.Text = "6"
        Me.btnNUM_06.TranslateObject = False
        Me.btnNUM_06.UseCompatibleTextRendering = True
        Me.btnNUM_06.UseVisualStyleBackColor = True
        Me.btnNUM_06.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_05
        '
        Me.btnNUM_05.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_05.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_05.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_05.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_05.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_05.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_05.BorderRoundRect = 10!
        Me.btnNUM_05.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_05.Debug = False
        Me.btnNUM_05.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_05.ForeColor = System.Drawing.Color.White
        Me.btnNUM_05.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_05.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_05.HotWhenPressed = True
        Me.btnNUM_05.LastPressed = False
        Me.btnNUM_05.Location = New System.Drawing.Point(93, 160)
        Me.btnNUM_05.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_05.Name = "btnNUM_05"
        Me.btnNUM_05.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_05.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_05.TabIndex = 26
        Me.btnNUM_05.Tag = "5"
        Me.btnNUM_05.Text = "5"
        Me.btnNUM_05.TranslateObject = False
        Me.btnNUM_05.UseCompatibleTextRendering = True
        Me.btnNUM_05.UseVisualStyleBackColor = True
        Me.btnNUM_05.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_COMMA
        '
        Me.btnNUM_COMMA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_COMMA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_COMMA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_COMMA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_COMMA.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_COMMA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_COMMA.BorderRoundRect = 10!
        Me.btnNUM_COMMA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_COMMA.Debug = False
        Me.btnNUM_COMMA.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_COMMA.ForeColor = System.Drawing.Color.White
        Me.btnNUM_COMMA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_COMMA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_COMMA.HotWhenPressed = True
        Me.btnNUM_COMMA.LastPressed = False
        Me.btnNUM_COMMA.Location = New System.Drawing.Point(186, 320)
        Me.btnNUM_COMMA.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_COMMA.Name = "btnNUM_COMMA"
        Me.btnNUM_COMMA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_COMMA.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_COMMA.TabIndex = 32
        Me.btnNUM_COMMA.Tag = "."
        Me.btnNUM_COMMA.Text = "."
        Me.btnNUM_COMMA.TranslateObject = False
        Me.btnNUM_COMMA.UseCompatibleTextRendering = True
        Me.btnNUM_COMMA.UseVisualStyleBackColor = True
        Me.btnNUM_COMMA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_01
        '
        Me.btnNUM_01.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_01.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_01.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_01.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_01.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_01.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_01.BorderRoundRect = 10!
        Me.btnNUM_01.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_01.Debug = False
        Me.btnNUM_01.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_01.ForeColor = System.Drawing.Color.White
        Me.btnNUM_01.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_01.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_01.HotWhenPressed = True
        Me.btnNUM_01.LastPressed = False
        Me.btnNUM_01.Location = New System.Drawing.Point(0, 240)
        Me.btnNUM_01.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_01.Name = "btnNUM_01"
        Me.btnNUM_01.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_01.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_01.TabIndex = 22
        Me.btnNUM_01.Tag = "1"
        Me.btnNUM_01.Text = "1"
        Me.btnNUM_01.TranslateObject = False
        Me.btnNUM_01.UseCompatibleTextRendering = True
        Me.btnNUM_01.UseVisualStyleBackColor = True
        Me.btnNUM_01.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_02
        '
        Me.btnNUM_02.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_02.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_02.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_02.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_02.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_02.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_02.BorderRoundRect = 10!
        Me.btnNUM_02.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_02.Debug = False
        Me.btnNUM_02.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_02.ForeColor = System.Drawing.Color.White
        Me.btnNUM_02.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_02.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_02.HotWhenPressed = True
        Me.btnNUM_02.LastPressed = False
        Me.btnNUM_02.Location = New System.Drawing.Point(93, 240)
        Me.btnNUM_02.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_02.Name = "btnNUM_02"
        Me.btnNUM_02.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_02.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_02.TabIndex = 23
        Me.btnNUM_02.Tag = "2"
        Me.btnNUM_02.Text = "2"
        Me.btnNUM_02.TranslateObject = False
        Me.btnNUM_02.UseCompatibleTextRendering = True
        Me.btnNUM_02.UseVisualStyleBackColor = True
        Me.btnNUM_02.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnNUM_03
        '
        Me.btnNUM_03.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNUM_03.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNUM_03.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNUM_03.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNUM_03.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNUM_03.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNUM_03.BorderRoundRect = 10!
        Me.btnNUM_03.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnNUM_03.Debug = False
        Me.btnNUM_03.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_03.ForeColor = System.Drawing.Color.White
        Me.btnNUM_03.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNUM_03.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNUM_03.HotWhenPressed = True
        Me.btnNUM_03.LastPressed = False
        Me.btnNUM_03.Location = New System.Drawing.Point(186, 240)
        Me.btnNUM_03.Margin = New System.Windows.Forms.Padding(6)
        Me.btnNUM_03.Name = "btnNUM_03"
        Me.btnNUM_03.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNUM_03.Size = New System.Drawing.Size(93, 80)
        Me.btnNUM_03.TabIndex = 24
        Me.btnNUM_03.Tag = "3"
        Me.btnNUM_03.Text = "3"
        Me.btnNUM_03.TranslateObject = False
        Me.btnNUM_03.UseCompatibleTextRendering = True
        Me.btnNUM_03.UseVisualStyleBackColor = True
        Me.btnNUM_03.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DarkGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = False
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(284, 357)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(206, 160)
        Me.btnOK.TabIndex = 35
        Me.btnOK.Tag = ""
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'txtNumero
        '
        Me.txtNumero.BackColor = System.Drawing.Color.Gainsboro
        Me.txtNumero.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumero.Location = New System.Drawing.Point(5, 39)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.ReadOnly = True
        Me.txtNumero.Size = New System.Drawing.Size(484, 52)
        Me.txtNumero.TabIndex = 3
        Me.txtNumero.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnIMAGE
        '
        Me.btnIMAGE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIMAGE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIMAGE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnIMAGE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIMAGE.BorderColor = System.Drawing.Color.DimGray
        Me.btnIMAGE.BorderColorSelected = System.Drawing.Color.Red
        Me.btnIMAGE.BorderRoundRect = 10!
        Me.btnIMAGE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnIMAGE.Debug = False
        Me.btnIMAGE.Enabled = False
        Me.btnIMAGE.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIMAGE.ForeColor = System.Drawing.Color.Black
        Me.btnIMAGE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIMAGE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIMAGE.HotWhenPressed = False
        Me.btnIMAGE.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnIMAGE.ImageIndex = 0
        Me.btnIMAGE.ImageList = Me.ImageListTipoDato
        Me.btnIMAGE.LastPressed = False
        Me.btnIMAGE.Location = New System.Drawing.Point(284, 117)
        Me.btnIMAGE.Margin = New System.Windows.Forms.Padding(6)
        Me.btnIMAGE.Name = "btnIMAGE"
        Me.btnIMAGE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIMAGE.Size = New System.Drawing.Size(206, 80)
        Me.btnIMAGE.TabIndex = 36
        Me.btnIMAGE.Tag = ""
        Me.btnIMAGE.Text = "Valore €"
        Me.btnIMAGE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIMAGE.TranslateObject = True
        Me.btnIMAGE.UseCompatibleTextRendering = True
        Me.btnIMAGE.UseVisualStyleBackColor = True
        Me.btnIMAGE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'ImageListTipoDato
        '
        Me.ImageListTipoDato.ImageStream = CType(resources.GetObject("ImageListTipoDato.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTipoDato.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTipoDato.Images.SetKeyName(0, "weight_reload_128_hot.png")
        Me.ImageListTipoDato.Images.SetKeyName(1, "sign_euro_128.png")
        Me.ImageListTipoDato.Images.SetKeyName(2, "inventory_category_128_hot.png")
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DarkGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFocus
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.Black
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = False
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(284, 197)
        Me.btnEXIT.Margin = New System.Windows.Forms.Padding(6)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(206, 160)
        Me.btnEXIT.TabIndex = 37
        Me.btnEXIT.Tag = "EXIT"
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'TimerBilancia
        '
        Me.TimerBilancia.Interval = 1000
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMessage.Location = New System.Drawing.Point(2, 95)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(487, 19)
        Me.lblMessage.TabIndex = 38
        Me.lblMessage.Text = "..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCalculator
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(495, 522)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnEXIT)
        Me.Controls.Add(Me.btnIMAGE)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtNumero)
        Me.Controls.Add(Me.pnlBUTTONS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCalculator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Inserimento Valore"
        Me.Controls.SetChildIndex(Me.pnlBUTTONS, 0)
        Me.Controls.SetChildIndex(Me.txtNumero, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnIMAGE, 0)
        Me.Controls.SetChildIndex(Me.btnEXIT, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.pnlBUTTONS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlBUTTONS As System.Windows.Forms.Panel
    Friend WithEvents btnCANC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_0 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_07 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_09 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_08 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_04 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_06 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_05 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_COMMA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_01 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_02 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNUM_03 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnBackSpace As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents btnNUM_00 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnIMAGE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListTipoDato As System.Windows.Forms.ImageList
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TimerBilancia As System.Windows.Forms.Timer
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
End Namespace
