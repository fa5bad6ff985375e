Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataOra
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataOra))
        Me.btnReset = New ClassiInterfaccia.clsBoxButton
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.lblMI = New ClassiInterfaccia.clsLabel()
        Me.lblHH = New ClassiInterfaccia.clsLabel()
        Me.btn9 = New ClassiInterfaccia.clsBoxButton
        Me.btn8 = New ClassiInterfaccia.clsBoxButton
        Me.btn7 = New ClassiInterfaccia.clsBoxButton
        Me.btn6 = New ClassiInterfaccia.clsBoxButton
        Me.btn5 = New ClassiInterfaccia.clsBoxButton
        Me.btn4 = New ClassiInterfaccia.clsBoxButton
        Me.btn3 = New ClassiInterfaccia.clsBoxButton
        Me.btn2 = New ClassiInterfaccia.clsBoxButton
        Me.btn1 = New ClassiInterfaccia.clsBoxButton
        Me.btn0 = New ClassiInterfaccia.clsBoxButton
        Me.lblData = New ClassiInterfaccia.clsLabel()
        Me.dCalendarSTART = New System.Windows.Forms.MonthCalendar()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnNEXT = New ClassiInterfaccia.clsBoxButton
        Me.SuspendLayout()
        '
        'btnReset
        '
        Me.btnReset.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnReset.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnReset.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnReset.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnReset.BorderColor = System.Drawing.Color.DimGray
        Me.btnReset.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnReset.BorderRoundRect = 10.0!
        Me.btnReset.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnReset.Debug = False
        Me.btnReset.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ForeColor = System.Drawing.Color.White
        Me.btnReset.HotWhenPressed = True
        Me.btnReset.LastPressed = False
        Me.btnReset.Location = New System.Drawing.Point(466, 331)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReset.Size = New System.Drawing.Size(124, 60)
        Me.btnReset.TabIndex = 40
        Me.btnReset.Text = "Azzera"
        Me.btnReset.TranslateObject = True
        Me.btnReset.UseCompatibleTextRendering = True
        Me.btnReset.UseVisualStyleBackColor = True
        Me.btnReset.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(488, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 25)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Min."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.TranslateObject = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(405, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 25)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Ore"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.TranslateObject = True
        '
        'lblMI
        '
        Me.lblMI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblMI.Font = New System.Drawing.Font("Tahoma", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMI.ForeColor = System.Drawing.Color.Black
        Me.lblMI.Location = New System.Drawing.Point(501, 70)
        Me.lblMI.Name = "lblMI"
        Me.lblMI.Size = New System.Drawing.Size(90, 70)
        Me.lblMI.TabIndex = 37
        Me.lblMI.Text = "00"
        Me.lblMI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMI.TranslateObject = False
        '
        'lblHH
        '
        Me.lblHH.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblHH.Font = New System.Drawing.Font("Tahoma", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHH.ForeColor = System.Drawing.Color.Red
        Me.lblHH.Location = New System.Drawing.Point(403, 70)
        Me.lblHH.Name = "lblHH"
        Me.lblHH.Size = New System.Drawing.Size(90, 70)
        Me.lblHH.TabIndex = 36
        Me.lblHH.Text = "00"
        Me.lblHH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHH.TranslateObject = False
        '
        'btn9
        '
        Me.btn9.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn9.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn9.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn9.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn9.BorderColor = System.Drawing.Color.DimGray
        Me.btn9.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn9.BorderRoundRect = 10.0!
        Me.btn9.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn9.Debug = False
        Me.btn9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn9.ForeColor = System.Drawing.Color.White
        Me.btn9.HotWhenPressed = True
        Me.btn9.LastPressed = False
        Me.btn9.Location = New System.Drawing.Point(530, 147)
        Me.btn9.Name = "btn9"
        Me.btn9.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn9.Size = New System.Drawing.Size(60, 60)
        Me.btn9.TabIndex = 35
        Me.btn9.Text = "9"
        Me.btn9.TranslateObject = False
        Me.btn9.UseCompatibleTextRendering = True
        Me.btn9.UseVisualStyleBackColor = True
        Me.btn9.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn8
        '
        Me.btn8.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn8.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn8.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn8.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn8.BorderColor = System.Drawing.Color.DimGray
        Me.btn8.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn8.BorderRoundRect = 10.0!
        Me.btn8.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn8.Debug = False
        Me.btn8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn8.ForeColor = System.Drawing.Color.White
        Me.btn8.HotWhenPressed = True
        Me.btn8.LastPressed = False
        Me.btn8.Location = New System.Drawing.Point(466, 147)
        Me.btn8.Name = "btn8"
        Me.btn8.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn8.Size = New System.Drawing.Size(60, 60)
        Me.btn8.TabIndex = 34
        Me.btn8.Text = "8"
        Me.btn8.TranslateObject = False
        Me.btn8.UseCompatibleTextRendering = True
        Me.btn8.UseVisualStyleBackColor = True
        Me.btn8.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn7
        '
        Me.btn7.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn7.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn7.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn7.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn7.BorderColor = System.Drawing.Color.DimGray
        Me.btn7.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn7.BorderRoundRect = 10.0!
        Me.btn7.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn7.Debug = False
        Me.btn7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn7.ForeColor = System.Drawing.Color.White
        Me.btn7.HotWhenPressed = True
        Me.btn7.LastPressed = False
        Me.btn7.Location = New System.Drawing.Point(402, 147)
        Me.btn7.Name = "btn7"
        Me.btn7.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn7.Size = New System.Drawing.Size(60, 60)
        Me.btn7.TabIndex = 33
        Me.btn7.Text = "7"
        Me.btn7.TranslateObject = False
        Me.btn7.UseCompatibleTextRendering = True
        Me.btn7.UseVisualStyleBackColor = True
        Me.btn7.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn6
        '
        Me.btn6.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn6.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn6.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn6.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn6.BorderColor = System.Drawing.Color.DimGray
        Me.btn6.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn6.BorderRoundRect = 10.0!
        Me.btn6.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn6.Debug = False
        Me.btn6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn6.ForeColor = System.Drawing.Color.White
        Me.btn6.HotWhenPressed = True
        Me.btn6.LastPressed = False
        Me.btn6.Location = New System.Drawing.Point(530, 207)
        Me.btn6.Name = "btn6"
        Me.btn6.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn6.Size = New System.Drawing.Size(60, 60)
        Me.btn6.TabIndex = 32
        Me.btn6.Text = "6"
        Me.btn6.TranslateObject = False
        Me.btn6.UseCompatibleTextRendering = True
        Me.btn6.UseVisualStyleBackColor = True
        Me.btn6.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn5
        '
        Me.btn5.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn5.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn5.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn5.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn5.BorderColor = System.Drawing.Color.DimGray
        Me.btn5.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn5.BorderRoundRect = 10.0!
        Me.btn5.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn5.Debug = False
        Me.btn5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn5.ForeColor = System.Drawing.Color.White
        Me.btn5.HotWhenPressed = True
        Me.btn5.LastPressed = False
        Me.btn5.Location = New System.Drawing.Point(466, 207)
        Me.btn5.Name = "btn5"
        Me.btn5.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn5.Size = New System.Drawing.Size(60, 60)
        Me.btn5.TabIndex = 31
        Me.btn5.Text = "5"
        Me.btn5.TranslateObject = False
        Me.btn5.UseCompatibleTextRendering = True
        Me.btn5.UseVisualStyleBackColor = True
        Me.btn5.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn4
        '
        Me.btn4.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn4.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn4.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn4.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn4.BorderColor = System.Drawing.Color.DimGray
        Me.btn4.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn4.BorderRoundRect = 10.0!
        Me.btn4.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn4.Debug = False
        Me.btn4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn4.ForeColor = System.Drawing.Color.White
        Me.btn4.HotWhenPressed = True
        Me.btn4.LastPressed = False
        Me.btn4.Location = New System.Drawing.Point(402, 207)
        Me.btn4.Name = "btn4"
        Me.btn4.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn4.Size = New System.Drawing.Size(60, 60)
        Me.btn4.TabIndex = 30
        Me.btn4.Text = "4"
        Me.btn4.TranslateObject = False
        Me.btn4.UseCompatibleTextRendering = True
        Me.btn4.UseVisualStyleBackColor = True
        Me.btn4.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn3
        '
        Me.btn3.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn3.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn3.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn3.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn3.BorderColor = System.Drawing.Color.DimGray
        Me.btn3.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn3.BorderRoundRect = 10.0!
        Me.btn3.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn3.Debug = False
        Me.btn3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3.ForeColor = System.Drawing.Color.White
        Me.btn3.HotWhenPressed = True
        Me.btn3.LastPressed = False
        Me.btn3.Location = New System.Drawing.Point(531, 267)
        Me.btn3.Name = "btn3"
        Me.btn3.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn3.Size = New System.Drawing.Size(60, 60)
        Me.btn3.TabIndex = 29
        Me.btn3.Text = "3"
        Me.btn3.TranslateObject = False
        Me.btn3.UseCompatibleTextRendering = True
        Me.btn3.UseVisualStyleBackColor = True
        Me.btn3.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn2
        '
        Me.btn2.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn2.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn2.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn2.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn2.BorderColor = System.Drawing.Color.DimGray
        Me.btn2.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn2.BorderRoundRect = 10.0!
        Me.btn2.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn2.Debug = False
        Me.btn2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn2.ForeColor = System.Drawing.Color.White
        Me.btn2.HotWhenPressed = True
        Me.btn2.LastPressed = False
        Me.btn2.Location = New System.Drawing.Point(466, 267)
        Me.btn2.Name = "btn2"
        Me.btn2.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn2.Size = New System.Drawing.Size(60, 60)
        Me.btn2.TabIndex = 28
        Me.btn2.Text = "2"
        Me.btn2.TranslateObject = False
        Me.btn2.UseCompatibleTextRendering = True
        Me.btn2.UseVisualStyleBackColor = True
        Me.btn2.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn1
        '
        Me.btn1.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn1.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn1.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn1.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn1.BorderColor = System.Drawing.Color.DimGray
        Me.btn1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn1.BorderRoundRect = 10.0!
        Me.btn1.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn1.Debug = False
        Me.btn1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1.ForeColor = System.Drawing.Color.White
        Me.btn1.HotWhenPressed = True
        Me.btn1.LastPressed = False
        Me.btn1.Location = New System.Drawing.Point(402, 267)
        Me.btn1.Name = "btn1"
        Me.btn1.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn1.Size = New System.Drawing.Size(60, 60)
        Me.btn1.TabIndex = 27
        Me.btn1.Text = "1"
        Me.btn1.TranslateObject = False
        Me.btn1.UseCompatibleTextRendering = True
        Me.btn1.UseVisualStyleBackColor = True
        Me.btn1.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btn0
        '
        Me.btn0.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn0.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn0.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn0.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn0.BorderColor = System.Drawing.Color.DimGray
        Me.btn0.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn0.BorderRoundRect = 10.0!
        Me.btn0.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btn0.Debug = False
        Me.btn0.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn0.ForeColor = System.Drawing.Color.White
        Me.btn0.HotWhenPressed = True
        Me.btn0.LastPressed = False
        Me.btn0.Location = New System.Drawing.Point(402, 331)
        Me.btn0.Name = "btn0"
        Me.btn0.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn0.Size = New System.Drawing.Size(60, 60)
        Me.btn0.TabIndex = 26
        Me.btn0.Text = "0"
        Me.btn0.TranslateObject = False
        Me.btn0.UseCompatibleTextRendering = True
        Me.btn0.UseVisualStyleBackColor = True
        Me.btn0.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'lblData
        '
        Me.lblData.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblData.Location = New System.Drawing.Point(2, 36)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(390, 25)
        Me.lblData.TabIndex = 25
        Me.lblData.Text = "Data"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblData.TranslateObject = True
        '
        'dCalendarSTART
        '
        Me.dCalendarSTART.BackColor = System.Drawing.Color.Black
        Me.dCalendarSTART.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dCalendarSTART.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.dCalendarSTART.Location = New System.Drawing.Point(5, 70)
        Me.dCalendarSTART.MaxSelectionCount = 1
        Me.dCalendarSTART.Name = "dCalendarSTART"
        Me.dCalendarSTART.ShowWeekNumbers = True
        Me.dCalendarSTART.TabIndex = 24
        Me.dCalendarSTART.TitleBackColor = System.Drawing.Color.DarkGray
        Me.dCalendarSTART.TitleForeColor = System.Drawing.Color.WhiteSmoke
        Me.dCalendarSTART.TrailingForeColor = System.Drawing.Color.WhiteSmoke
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
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(5, 397)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(193, 77)
        Me.btnExit.TabIndex = 41
        Me.btnExit.Text = "Esci"
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNEXT
        '
        Me.btnNEXT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNEXT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNEXT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNEXT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNEXT.BorderColor = System.Drawing.Color.DimGray
        Me.btnNEXT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNEXT.BorderRoundRect = 10.0!
        Me.btnNEXT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNEXT.Debug = False
        Me.btnNEXT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEXT.ForeColor = System.Drawing.Color.White
        Me.btnNEXT.HotWhenPressed = True
        Me.btnNEXT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNEXT.LastPressed = False
        Me.btnNEXT.Location = New System.Drawing.Point(402, 397)
        Me.btnNEXT.Name = "btnNEXT"
        Me.btnNEXT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEXT.Size = New System.Drawing.Size(188, 77)
        Me.btnNEXT.TabIndex = 42
        Me.btnNEXT.Text = "Conferma"
        Me.btnNEXT.TranslateObject = True
        Me.btnNEXT.UseCompatibleTextRendering = True
        Me.btnNEXT.UseVisualStyleBackColor = True
        Me.btnNEXT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'frmDataOra
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(596, 482)
        Me.Controls.Add(Me.btnNEXT)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblMI)
        Me.Controls.Add(Me.lblHH)
        Me.Controls.Add(Me.btn9)
        Me.Controls.Add(Me.btn8)
        Me.Controls.Add(Me.btn7)
        Me.Controls.Add(Me.btn6)
        Me.Controls.Add(Me.btn5)
        Me.Controls.Add(Me.btn4)
        Me.Controls.Add(Me.btn3)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.btn0)
        Me.Controls.Add(Me.lblData)
        Me.Controls.Add(Me.dCalendarSTART)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDataOra"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Calendario"
        Me.Controls.SetChildIndex(Me.dCalendarSTART, 0)
        Me.Controls.SetChildIndex(Me.lblData, 0)
        Me.Controls.SetChildIndex(Me.btn0, 0)
        Me.Controls.SetChildIndex(Me.btn1, 0)
        Me.Controls.SetChildIndex(Me.btn2, 0)
        Me.Controls.SetChildIndex(Me.btn3, 0)
        Me.Controls.SetChildIndex(Me.btn4, 0)
        Me.Controls.SetChildIndex(Me.btn5, 0)
        Me.Controls.SetChildIndex(Me.btn6, 0)
        Me.Controls.SetChildIndex(Me.btn7, 0)
        Me.Controls.SetChildIndex(Me.btn8, 0)
        Me.Controls.SetChildIndex(Me.btn9, 0)
        Me.Controls.SetChildIndex(Me.lblHH, 0)
        Me.Controls.SetChildIndex(Me.lblMI, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.btnReset, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnNEXT, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReset As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblMI As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHH As ClassiInterfaccia.clsLabel
    Friend WithEvents btn9 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn8 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn7 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn6 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn5 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn4 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn3 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn2 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn1 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btn0 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblData As ClassiInterfaccia.clsLabel
    Friend WithEvents dCalendarSTART As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnNEXT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
