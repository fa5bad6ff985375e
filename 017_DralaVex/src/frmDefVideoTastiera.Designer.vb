<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDefVideoTastiera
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefVideoTastiera))
        Me.PanelDefVideo = New System.Windows.Forms.Panel()
        Me.grpScreenMode = New ClassiInterfaccia.clsGroupBox()
        Me.radioDefVideoPROPORTIONAL = New ClassiInterfaccia.clsRadioButton()
        Me.radioDefVideoEXACT = New ClassiInterfaccia.clsRadioButton()
        Me.radioDefVideoMAXIMIZE = New ClassiInterfaccia.clsRadioButton()
        Me.radioORDINI = New ClassiInterfaccia.clsRadioButton()
        Me.radioCASSA = New ClassiInterfaccia.clsRadioButton()
        Me.lblHeightTas = New ClassiInterfaccia.clsLabel()
        Me.lblWidthTas = New ClassiInterfaccia.clsLabel()
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.btnESC = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.txtHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.txtWidth = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New ClassiInterfaccia.clsGroupBox()
        Me.RadioButton640_480 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton_720_480 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton800_600 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1024_768 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1920_1440 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1158_864 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1920_1200 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1280_720 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1920_1080 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1280_768 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1856_1392 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1280_960 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1800_1440 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1280_1024 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1792_1344 = New ClassiInterfaccia.clsRadioButton()
        Me.RadioButton1600_1200 = New ClassiInterfaccia.clsRadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ImageListTIPO = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelDefVideo.SuspendLayout()
        Me.grpScreenMode.SuspendLayout()
        CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelDefVideo
        '
        Me.PanelDefVideo.Controls.Add(Me.grpScreenMode)
        Me.PanelDefVideo.Controls.Add(Me.radioORDINI)
        Me.PanelDefVideo.Controls.Add(Me.radioCASSA)
        Me.PanelDefVideo.Controls.Add(Me.lblHeightTas)
        Me.PanelDefVideo.Controls.Add(Me.lblWidthTas)
        Me.PanelDefVideo.Controls.Add(Me.Label4)
        Me.PanelDefVideo.Controls.Add(Me.Label3)
        Me.PanelDefVideo.Controls.Add(Me.btnESC)
        Me.PanelDefVideo.Controls.Add(Me.btnOK)
        Me.PanelDefVideo.Controls.Add(Me.Label2)
        Me.PanelDefVideo.Controls.Add(Me.txtHeight)
        Me.PanelDefVideo.Controls.Add(Me.Label1)
        Me.PanelDefVideo.Controls.Add(Me.txtWidth)
        Me.PanelDefVideo.Controls.Add(Me.GroupBox1)
        Me.PanelDefVideo.Controls.Add(Me.PictureBox1)
        Me.PanelDefVideo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDefVideo.Location = New System.Drawing.Point(0, 33)
        Me.PanelDefVideo.Name = "PanelDefVideo"
        Me.PanelDefVideo.Size = New System.Drawing.Size(478, 497)
        Me.PanelDefVideo.TabIndex = 2
        '
        'grpScreenMode
        '
        Me.grpScreenMode.Controls.Add(Me.radioDefVideoPROPORTIONAL)
        Me.grpScreenMode.Controls.Add(Me.radioDefVideoEXACT)
        Me.grpScreenMode.Controls.Add(Me.radioDefVideoMAXIMIZE)
        Me.grpScreenMode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScreenMode.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpScreenMode.Location = New System.Drawing.Point(12, 329)
        Me.grpScreenMode.Name = "grpScreenMode"
        Me.grpScreenMode.Size = New System.Drawing.Size(450, 93)
        Me.grpScreenMode.TabIndex = 35
        Me.grpScreenMode.TabStop = False
        Me.grpScreenMode.Text = "Applicazione Definizione video in cassa"
        Me.grpScreenMode.TranslateObject = False
        '
        'radioDefVideoPROPORTIONAL
        '
        Me.radioDefVideoPROPORTIONAL.AutoSize = True
        Me.radioDefVideoPROPORTIONAL.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radioDefVideoPROPORTIONAL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioDefVideoPROPORTIONAL.Location = New System.Drawing.Point(7, 68)
        Me.radioDefVideoPROPORTIONAL.Name = "radioDefVideoPROPORTIONAL"
        Me.radioDefVideoPROPORTIONAL.Size = New System.Drawing.Size(305, 17)
        Me.radioDefVideoPROPORTIONAL.TabIndex = 2
        Me.radioDefVideoPROPORTIONAL.TabStop = True
        Me.radioDefVideoPROPORTIONAL.Text = "Proporzionale in base alla Definizione video del PC"
        Me.radioDefVideoPROPORTIONAL.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radioDefVideoPROPORTIONAL.TranslateObject = False
        Me.radioDefVideoPROPORTIONAL.UseVisualStyleBackColor = True
        '
        'radioDefVideoEXACT
        '
        Me.radioDefVideoEXACT.AutoSize = True
        Me.radioDefVideoEXACT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioDefVideoEXACT.Location = New System.Drawing.Point(7, 45)
        Me.radioDefVideoEXACT.Name = "radioDefVideoEXACT"
        Me.radioDefVideoEXACT.Size = New System.Drawing.Size(241, 17)
        Me.radioDefVideoEXACT.TabIndex = 1
        Me.radioDefVideoEXACT.TabStop = True
        Me.radioDefVideoEXACT.Text = "Dimensione uguale a Definizione video"
        Me.radioDefVideoEXACT.TranslateObject = False
        Me.radioDefVideoEXACT.UseVisualStyleBackColor = True
        '
        'radioDefVideoMAXIMIZE
        '
        Me.radioDefVideoMAXIMIZE.AutoSize = True
        Me.radioDefVideoMAXIMIZE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioDefVideoMAXIMIZE.Location = New System.Drawing.Point(7, 22)
        Me.radioDefVideoMAXIMIZE.Name = "radioDefVideoMAXIMIZE"
        Me.radioDefVideoMAXIMIZE.Size = New System.Drawing.Size(205, 17)
        Me.radioDefVideoMAXIMIZE.TabIndex = 0
        Me.radioDefVideoMAXIMIZE.TabStop = True
        Me.radioDefVideoMAXIMIZE.Text = "Definizione video solo indicativa"
        Me.radioDefVideoMAXIMIZE.TranslateObject = False
        Me.radioDefVideoMAXIMIZE.UseVisualStyleBackColor = True
        '
        'radioORDINI
        '
        Me.radioORDINI.AutoSize = True
        Me.radioORDINI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioORDINI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioORDINI.Location = New System.Drawing.Point(178, 16)
        Me.radioORDINI.Name = "radioORDINI"
        Me.radioORDINI.Size = New System.Drawing.Size(222, 20)
        Me.radioORDINI.TabIndex = 34
        Me.radioORDINI.Text = "Da utilizzare in Ordini al tavolo"
        Me.radioORDINI.TranslateObject = True
        Me.radioORDINI.UseVisualStyleBackColor = True
        '
        'radioCASSA
        '
        Me.radioCASSA.AutoSize = True
        Me.radioCASSA.Checked = True
        Me.radioCASSA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioCASSA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioCASSA.Location = New System.Drawing.Point(12, 16)
        Me.radioCASSA.Name = "radioCASSA"
        Me.radioCASSA.Size = New System.Drawing.Size(163, 20)
        Me.radioCASSA.TabIndex = 33
        Me.radioCASSA.TabStop = True
        Me.radioCASSA.Text = "Da utilizzare in Cassa"
        Me.radioCASSA.TranslateObject = True
        Me.radioCASSA.UseVisualStyleBackColor = True
        '
        'lblHeightTas
        '
        Me.lblHeightTas.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeightTas.ForeColor = System.Drawing.Color.Yellow
        Me.lblHeightTas.Location = New System.Drawing.Point(105, 292)
        Me.lblHeightTas.Name = "lblHeightTas"
        Me.lblHeightTas.Size = New System.Drawing.Size(60, 15)
        Me.lblHeightTas.TabIndex = 32
        Me.lblHeightTas.Text = "0"
        Me.lblHeightTas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHeightTas.TranslateObject = False
        '
        'lblWidthTas
        '
        Me.lblWidthTas.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWidthTas.ForeColor = System.Drawing.Color.Yellow
        Me.lblWidthTas.Location = New System.Drawing.Point(239, 220)
        Me.lblWidthTas.Name = "lblWidthTas"
        Me.lblWidthTas.Size = New System.Drawing.Size(60, 15)
        Me.lblWidthTas.TabIndex = 31
        Me.lblWidthTas.Text = "0"
        Me.lblWidthTas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblWidthTas.TranslateObject = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Yellow
        Me.Label4.Location = New System.Drawing.Point(347, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 140)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "In Giallo viene evidenziata l'area utilizzabile dalla tastiera"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.TranslateObject = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label3.Location = New System.Drawing.Point(16, 183)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 140)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "In Rosso viene evidenziata la definizione video del monitor di cassa"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.TranslateObject = True
        '
        'btnESC
        '
        Me.btnESC.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnESC.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnESC.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnESC.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnESC.BorderColor = System.Drawing.Color.DimGray
        Me.btnESC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnESC.BorderRoundRect = 10.0!
        Me.btnESC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curvado
        Me.btnESC.Debug = False
        Me.btnESC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnESC.ForeColor = System.Drawing.Color.White
        Me.btnESC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnESC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnESC.HotWhenPressed = True
        Me.btnESC.LastPressed = False
        Me.btnESC.Location = New System.Drawing.Point(12, 428)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnESC.Size = New System.Drawing.Size(87, 55)
        Me.btnESC.TabIndex = 28
        Me.btnESC.Text = "Esci"
        Me.btnESC.TranslateObject = True
        Me.btnESC.UseCompatibleTextRendering = True
        Me.btnESC.UseVisualStyleBackColor = True
        Me.btnESC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Medio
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curvado
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(372, 428)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(90, 55)
        Me.btnOK.TabIndex = 27
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Medio
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(102, 247)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 16)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Altezza"
        Me.Label2.TranslateObject = True
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(105, 266)
        Me.txtHeight.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(78, 23)
        Me.txtHeight.TabIndex = 24
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(211, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Larghezza"
        Me.Label1.TranslateObject = True
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(214, 192)
        Me.txtWidth.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(127, 23)
        Me.txtWidth.TabIndex = 22
        Me.txtWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton640_480)
        Me.GroupBox1.Controls.Add(Me.RadioButton_720_480)
        Me.GroupBox1.Controls.Add(Me.RadioButton800_600)
        Me.GroupBox1.Controls.Add(Me.RadioButton1024_768)
        Me.GroupBox1.Controls.Add(Me.RadioButton1920_1440)
        Me.GroupBox1.Controls.Add(Me.RadioButton1158_864)
        Me.GroupBox1.Controls.Add(Me.RadioButton1920_1200)
        Me.GroupBox1.Controls.Add(Me.RadioButton1280_720)
        Me.GroupBox1.Controls.Add(Me.RadioButton1920_1080)
        Me.GroupBox1.Controls.Add(Me.RadioButton1280_768)
        Me.GroupBox1.Controls.Add(Me.RadioButton1856_1392)
        Me.GroupBox1.Controls.Add(Me.RadioButton1280_960)
        Me.GroupBox1.Controls.Add(Me.RadioButton1800_1440)
        Me.GroupBox1.Controls.Add(Me.RadioButton1280_1024)
        Me.GroupBox1.Controls.Add(Me.RadioButton1792_1344)
        Me.GroupBox1.Controls.Add(Me.RadioButton1600_1200)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Location = New System.Drawing.Point(12, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(450, 127)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Definizioni standard"
        Me.GroupBox1.TranslateObject = False
        '
        'RadioButton640_480
        '
        Me.RadioButton640_480.AutoSize = True
        Me.RadioButton640_480.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton640_480.Location = New System.Drawing.Point(7, 22)
        Me.RadioButton640_480.Name = "RadioButton640_480"
        Me.RadioButton640_480.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton640_480.TabIndex = 1
        Me.RadioButton640_480.TabStop = True
        Me.RadioButton640_480.Text = "640 x 480"
        Me.RadioButton640_480.TranslateObject = False
        Me.RadioButton640_480.UseVisualStyleBackColor = True
        '
        'RadioButton_720_480
        '
        Me.RadioButton_720_480.AutoSize = True
        Me.RadioButton_720_480.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton_720_480.Location = New System.Drawing.Point(7, 48)
        Me.RadioButton_720_480.Name = "RadioButton_720_480"
        Me.RadioButton_720_480.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton_720_480.TabIndex = 2
        Me.RadioButton_720_480.TabStop = True
        Me.RadioButton_720_480.Text = "720 x 480"
        Me.RadioButton_720_480.TranslateObject = False
        Me.RadioButton_720_480.UseVisualStyleBackColor = True
        '
        'RadioButton800_600
        '
        Me.RadioButton800_600.AutoSize = True
        Me.RadioButton800_600.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton800_600.Location = New System.Drawing.Point(7, 74)
        Me.RadioButton800_600.Name = "RadioButton800_600"
        Me.RadioButton800_600.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton800_600.TabIndex = 3
        Me.RadioButton800_600.TabStop = True
        Me.RadioButton800_600.Text = "800 x 600"
        Me.RadioButton800_600.TranslateObject = False
        Me.RadioButton800_600.UseVisualStyleBackColor = True
        '
        'RadioButton1024_768
        '
        Me.RadioButton1024_768.AutoSize = True
        Me.RadioButton1024_768.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1024_768.Location = New System.Drawing.Point(7, 100)
        Me.RadioButton1024_768.Name = "RadioButton1024_768"
        Me.RadioButton1024_768.Size = New System.Drawing.Size(97, 20)
        Me.RadioButton1024_768.TabIndex = 4
        Me.RadioButton1024_768.TabStop = True
        Me.RadioButton1024_768.Text = "1024 x 768"
        Me.RadioButton1024_768.TranslateObject = False
        Me.RadioButton1024_768.UseVisualStyleBackColor = True
        '
        'RadioButton1920_1440
        '
        Me.RadioButton1920_1440.AutoSize = True
        Me.RadioButton1920_1440.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1920_1440.Location = New System.Drawing.Point(339, 100)
        Me.RadioButton1920_1440.Name = "RadioButton1920_1440"
        Me.RadioButton1920_1440.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1920_1440.TabIndex = 16
        Me.RadioButton1920_1440.TabStop = True
        Me.RadioButton1920_1440.Tag = ""
        Me.RadioButton1920_1440.Text = "1920 x 1440"
        Me.RadioButton1920_1440.TranslateObject = False
        Me.RadioButton1920_1440.UseVisualStyleBackColor = True
        '
        'RadioButton1158_864
        '
        Me.RadioButton1158_864.AutoSize = True
        Me.RadioButton1158_864.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1158_864.Location = New System.Drawing.Point(112, 22)
        Me.RadioButton1158_864.Name = "RadioButton1158_864"
        Me.RadioButton1158_864.Size = New System.Drawing.Size(97, 20)
        Me.RadioButton1158_864.TabIndex = 5
        Me.RadioButton1158_864.TabStop = True
        Me.RadioButton1158_864.Text = "1152 x 864"
        Me.RadioButton1158_864.TranslateObject = False
        Me.RadioButton1158_864.UseVisualStyleBackColor = True
        '
        'RadioButton1920_1200
        '
        Me.RadioButton1920_1200.AutoSize = True
        Me.RadioButton1920_1200.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1920_1200.Location = New System.Drawing.Point(339, 74)
        Me.RadioButton1920_1200.Name = "RadioButton1920_1200"
        Me.RadioButton1920_1200.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1920_1200.TabIndex = 15
        Me.RadioButton1920_1200.TabStop = True
        Me.RadioButton1920_1200.Tag = ""
        Me.RadioButton1920_1200.Text = "1920 x 1200"
        Me.RadioButton1920_1200.TranslateObject = False
        Me.RadioButton1920_1200.UseVisualStyleBackColor = True
        '
        'RadioButton1280_720
        '
        Me.RadioButton1280_720.AutoSize = True
        Me.RadioButton1280_720.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1280_720.Location = New System.Drawing.Point(112, 48)
        Me.RadioButton1280_720.Name = "RadioButton1280_720"
        Me.RadioButton1280_720.Size = New System.Drawing.Size(97, 20)
        Me.RadioButton1280_720.TabIndex = 6
        Me.RadioButton1280_720.TabStop = True
        Me.RadioButton1280_720.Text = "1280 x 720"
        Me.RadioButton1280_720.TranslateObject = False
        Me.RadioButton1280_720.UseVisualStyleBackColor = True
        '
        'RadioButton1920_1080
        '
        Me.RadioButton1920_1080.AutoSize = True
        Me.RadioButton1920_1080.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1920_1080.Location = New System.Drawing.Point(339, 48)
        Me.RadioButton1920_1080.Name = "RadioButton1920_1080"
        Me.RadioButton1920_1080.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1920_1080.TabIndex = 14
        Me.RadioButton1920_1080.TabStop = True
        Me.RadioButton1920_1080.Tag = ""
        Me.RadioButton1920_1080.Text = "1920 x 1080"
        Me.RadioButton1920_1080.TranslateObject = False
        Me.RadioButton1920_1080.UseVisualStyleBackColor = True
        '
        'RadioButton1280_768
        '
        Me.RadioButton1280_768.AutoSize = True
        Me.RadioButton1280_768.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1280_768.Location = New System.Drawing.Point(112, 74)
        Me.RadioButton1280_768.Name = "RadioButton1280_768"
        Me.RadioButton1280_768.Size = New System.Drawing.Size(97, 20)
        Me.RadioButton1280_768.TabIndex = 7
        Me.RadioButton1280_768.TabStop = True
        Me.RadioButton1280_768.Text = "1280 x 768"
        Me.RadioButton1280_768.TranslateObject = False
        Me.RadioButton1280_768.UseVisualStyleBackColor = True
        '
        'RadioButton1856_1392
        '
        Me.RadioButton1856_1392.AutoSize = True
        Me.RadioButton1856_1392.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1856_1392.Location = New System.Drawing.Point(339, 22)
        Me.RadioButton1856_1392.Name = "RadioButton1856_1392"
        Me.RadioButton1856_1392.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1856_1392.TabIndex = 13
        Me.RadioButton1856_1392.TabStop = True
        Me.RadioButton1856_1392.Text = "1856 x 1392"
        Me.RadioButton1856_1392.TranslateObject = False
        Me.RadioButton1856_1392.UseVisualStyleBackColor = True
        '
        'RadioButton1280_960
        '
        Me.RadioButton1280_960.AutoSize = True
        Me.RadioButton1280_960.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1280_960.Location = New System.Drawing.Point(112, 100)
        Me.RadioButton1280_960.Name = "RadioButton1280_960"
        Me.RadioButton1280_960.Size = New System.Drawing.Size(97, 20)
        Me.RadioButton1280_960.TabIndex = 8
        Me.RadioButton1280_960.TabStop = True
        Me.RadioButton1280_960.Text = "1280 x 960"
        Me.RadioButton1280_960.TranslateObject = False
        Me.RadioButton1280_960.UseVisualStyleBackColor = True
        '
        'RadioButton1800_1440
        '
        Me.RadioButton1800_1440.AutoSize = True
        Me.RadioButton1800_1440.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1800_1440.Location = New System.Drawing.Point(215, 100)
        Me.RadioButton1800_1440.Name = "RadioButton1800_1440"
        Me.RadioButton1800_1440.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1800_1440.TabIndex = 12
        Me.RadioButton1800_1440.TabStop = True
        Me.RadioButton1800_1440.Text = "1800 x 1440"
        Me.RadioButton1800_1440.TranslateObject = False
        Me.RadioButton1800_1440.UseVisualStyleBackColor = True
        '
        'RadioButton1280_1024
        '
        Me.RadioButton1280_1024.AutoSize = True
        Me.RadioButton1280_1024.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1280_1024.Location = New System.Drawing.Point(215, 22)
        Me.RadioButton1280_1024.Name = "RadioButton1280_1024"
        Me.RadioButton1280_1024.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1280_1024.TabIndex = 9
        Me.RadioButton1280_1024.TabStop = True
        Me.RadioButton1280_1024.Text = "1280 x 1024"
        Me.RadioButton1280_1024.TranslateObject = False
        Me.RadioButton1280_1024.UseVisualStyleBackColor = True
        '
        'RadioButton1792_1344
        '
        Me.RadioButton1792_1344.AutoSize = True
        Me.RadioButton1792_1344.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1792_1344.Location = New System.Drawing.Point(215, 74)
        Me.RadioButton1792_1344.Name = "RadioButton1792_1344"
        Me.RadioButton1792_1344.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1792_1344.TabIndex = 11
        Me.RadioButton1792_1344.TabStop = True
        Me.RadioButton1792_1344.Text = "1792 x 1344"
        Me.RadioButton1792_1344.TranslateObject = False
        Me.RadioButton1792_1344.UseVisualStyleBackColor = True
        '
        'RadioButton1600_1200
        '
        Me.RadioButton1600_1200.AutoSize = True
        Me.RadioButton1600_1200.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1600_1200.Location = New System.Drawing.Point(215, 48)
        Me.RadioButton1600_1200.Name = "RadioButton1600_1200"
        Me.RadioButton1600_1200.Size = New System.Drawing.Size(105, 20)
        Me.RadioButton1600_1200.TabIndex = 10
        Me.RadioButton1600_1200.TabStop = True
        Me.RadioButton1600_1200.Text = "1600 x 1200"
        Me.RadioButton1600_1200.TranslateObject = False
        Me.RadioButton1600_1200.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(189, 214)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(171, 109)
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'ImageListTIPO
        '
        Me.ImageListTIPO.ImageStream = CType(resources.GetObject("ImageListTIPO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTIPO.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTIPO.Images.SetKeyName(0, "video.bmp")
        Me.ImageListTIPO.Images.SetKeyName(1, "video2.bmp")
        '
        'frmDefVideoTastiera
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(478, 530)
        Me.Controls.Add(Me.PanelDefVideo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDefVideoTastiera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Definizione video della cassa"
        Me.Controls.SetChildIndex(Me.PanelDefVideo, 0)
        Me.PanelDefVideo.ResumeLayout(False)
        Me.PanelDefVideo.PerformLayout()
        Me.grpScreenMode.ResumeLayout(False)
        Me.grpScreenMode.PerformLayout()
        CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelDefVideo As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1024_768 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton800_600 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton_720_480 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton640_480 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1920_1440 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1920_1200 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1920_1080 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1856_1392 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1800_1440 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1792_1344 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1600_1200 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1280_1024 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1280_960 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1280_768 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1280_720 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents RadioButton1158_864 As ClassiInterfaccia.clsRadioButton
    Friend WithEvents GroupBox1 As ClassiInterfaccia.clsGroupBox
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnESC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeightTas As ClassiInterfaccia.clsLabel
    Friend WithEvents lblWidthTas As ClassiInterfaccia.clsLabel
    Friend WithEvents radioORDINI As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioCASSA As ClassiInterfaccia.clsRadioButton
    Friend WithEvents ImageListTIPO As System.Windows.Forms.ImageList
    Friend WithEvents grpScreenMode As ClassiInterfaccia.clsGroupBox
    Friend WithEvents radioDefVideoPROPORTIONAL As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioDefVideoEXACT As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioDefVideoMAXIMIZE As ClassiInterfaccia.clsRadioButton
End Class
