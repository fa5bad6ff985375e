<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPianificazionePeriodo
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPianificazionePeriodo))
        Me.dtStart = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtStop = New System.Windows.Forms.DateTimePicker
        Me.radioPeriodo = New System.Windows.Forms.RadioButton
        Me.radioSempre = New System.Windows.Forms.RadioButton
        Me.grpPeriodo = New System.Windows.Forms.GroupBox
        Me.btnAzzera = New System.Windows.Forms.Button
        Me.btnCLOSE = New System.Windows.Forms.Button
        Me.ImageListOther = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.chkGGSet = New System.Windows.Forms.CheckBox
        Me.grpMesi = New System.Windows.Forms.GroupBox
        Me.chkDICEMBRE = New System.Windows.Forms.CheckBox
        Me.chkNOVEMBRE = New System.Windows.Forms.CheckBox
        Me.chkOTTOBRE = New System.Windows.Forms.CheckBox
        Me.chkSETTEMBRE = New System.Windows.Forms.CheckBox
        Me.chkAGOSTO = New System.Windows.Forms.CheckBox
        Me.chkLUGLIO = New System.Windows.Forms.CheckBox
        Me.chkGIUGNO = New System.Windows.Forms.CheckBox
        Me.chkMAGGIO = New System.Windows.Forms.CheckBox
        Me.chkAPRILE = New System.Windows.Forms.CheckBox
        Me.chkMARZO = New System.Windows.Forms.CheckBox
        Me.chkFEBBRAIO = New System.Windows.Forms.CheckBox
        Me.chkGENNAIO = New System.Windows.Forms.CheckBox
        Me.chkMesi = New System.Windows.Forms.CheckBox
        Me.chkGGMesi = New System.Windows.Forms.CheckBox
        Me.chkGiorniMese = New System.Windows.Forms.CheckedListBox
        Me.grpGiorniMese = New System.Windows.Forms.GroupBox
        Me.btnGiorniMeseREVERSE = New System.Windows.Forms.Button
        Me.btnGiorniMeseNONE = New System.Windows.Forms.Button
        Me.btnGiorniMeseALL = New System.Windows.Forms.Button
        Me.chkLUN = New System.Windows.Forms.CheckBox
        Me.chkMAR = New System.Windows.Forms.CheckBox
        Me.chkMER = New System.Windows.Forms.CheckBox
        Me.chkGIO = New System.Windows.Forms.CheckBox
        Me.chkSAB = New System.Windows.Forms.CheckBox
        Me.chkDOM = New System.Windows.Forms.CheckBox
        Me.chkVEN = New System.Windows.Forms.CheckBox
        Me.lblDescNEsimiSett = New System.Windows.Forms.Label
        Me.grpEnnesimiSettimana = New System.Windows.Forms.GroupBox
        Me.btnEnnesimiREVERSE = New System.Windows.Forms.Button
        Me.btnEnnesimiNONE = New System.Windows.Forms.Button
        Me.btnEnnesimiALL = New System.Windows.Forms.Button
        Me.lstEnnesimi = New System.Windows.Forms.CheckedListBox
        Me.radioEnnesimoGGSetMESE = New System.Windows.Forms.RadioButton
        Me.radioEnnesimoGGSetANNO = New System.Windows.Forms.RadioButton
        Me.radioEnnesimoGGSetTUTTI = New System.Windows.Forms.RadioButton
        Me.grpGiorniSettimana = New System.Windows.Forms.GroupBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpOrari = New System.Windows.Forms.GroupBox
        Me.PanelFasceMain = New System.Windows.Forms.Panel
        Me.ListViewFasce = New System.Windows.Forms.ListView
        Me.ImageListFasce = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelEdit = New System.Windows.Forms.Panel
        Me.btnSaveFascia = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.dtTimeStop = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtTimeStart = New System.Windows.Forms.DateTimePicker
        Me.btnDelFascia = New System.Windows.Forms.Button
        Me.btnAddFascia = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.radioFrequencyUNICA = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.radioFrequencyOGNI = New System.Windows.Forms.RadioButton
        Me.dtFrequency = New System.Windows.Forms.DateTimePicker
        Me.grpPeriodo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMesi.SuspendLayout()
        Me.grpGiorniMese.SuspendLayout()
        Me.grpEnnesimiSettimana.SuspendLayout()
        Me.grpGiorniSettimana.SuspendLayout()
        Me.grpOrari.SuspendLayout()
        Me.PanelFasceMain.SuspendLayout()
        Me.PanelEdit.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtStart
        '
        Me.dtStart.Enabled = False
        Me.dtStart.Location = New System.Drawing.Point(273, 53)
        Me.dtStart.Name = "dtStart"
        Me.dtStart.Size = New System.Drawing.Size(205, 23)
        Me.dtStart.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(196, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Dalla data"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(206, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Alla data"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtStop
        '
        Me.dtStop.Enabled = False
        Me.dtStop.Location = New System.Drawing.Point(273, 82)
        Me.dtStop.Name = "dtStop"
        Me.dtStop.Size = New System.Drawing.Size(205, 23)
        Me.dtStop.TabIndex = 2
        '
        'radioPeriodo
        '
        Me.radioPeriodo.AutoSize = True
        Me.radioPeriodo.Location = New System.Drawing.Point(287, 18)
        Me.radioPeriodo.Name = "radioPeriodo"
        Me.radioPeriodo.Size = New System.Drawing.Size(102, 20)
        Me.radioPeriodo.TabIndex = 5
        Me.radioPeriodo.Text = "In un periodo"
        Me.radioPeriodo.UseVisualStyleBackColor = True
        '
        'radioSempre
        '
        Me.radioSempre.AutoSize = True
        Me.radioSempre.Checked = True
        Me.radioSempre.Location = New System.Drawing.Point(408, 18)
        Me.radioSempre.Name = "radioSempre"
        Me.radioSempre.Size = New System.Drawing.Size(71, 20)
        Me.radioSempre.TabIndex = 6
        Me.radioSempre.TabStop = True
        Me.radioSempre.Text = "Sempre"
        Me.radioSempre.UseVisualStyleBackColor = True
        '
        'grpPeriodo
        '
        Me.grpPeriodo.Controls.Add(Me.btnAzzera)
        Me.grpPeriodo.Controls.Add(Me.btnCLOSE)
        Me.grpPeriodo.Controls.Add(Me.dtStart)
        Me.grpPeriodo.Controls.Add(Me.PictureBox1)
        Me.grpPeriodo.Controls.Add(Me.radioPeriodo)
        Me.grpPeriodo.Controls.Add(Me.Label1)
        Me.grpPeriodo.Controls.Add(Me.dtStop)
        Me.grpPeriodo.Controls.Add(Me.radioSempre)
        Me.grpPeriodo.Controls.Add(Me.Label2)
        Me.grpPeriodo.ForeColor = System.Drawing.Color.Black
        Me.grpPeriodo.Location = New System.Drawing.Point(4, -2)
        Me.grpPeriodo.Name = "grpPeriodo"
        Me.grpPeriodo.Size = New System.Drawing.Size(485, 110)
        Me.grpPeriodo.TabIndex = 7
        Me.grpPeriodo.TabStop = False
        '
        'btnAzzera
        '
        Me.btnAzzera.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAzzera.Location = New System.Drawing.Point(196, 11)
        Me.btnAzzera.Name = "btnAzzera"
        Me.btnAzzera.Size = New System.Drawing.Size(71, 27)
        Me.btnAzzera.TabIndex = 18
        Me.btnAzzera.Text = "Ricomincia"
        Me.btnAzzera.UseVisualStyleBackColor = True
        '
        'btnCLOSE
        '
        Me.btnCLOSE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCLOSE.ImageIndex = 0
        Me.btnCLOSE.ImageList = Me.ImageListOther
        Me.btnCLOSE.Location = New System.Drawing.Point(4, 13)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(85, 90)
        Me.btnCLOSE.TabIndex = 17
        Me.btnCLOSE.Text = "Chiudi"
        Me.btnCLOSE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'ImageListOther
        '
        Me.ImageListOther.ImageStream = CType(resources.GetObject("ImageListOther.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListOther.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListOther.Images.SetKeyName(0, "escibig.PNG")
        Me.ImageListOther.Images.SetKeyName(1, "cronobig.JPG")
        Me.ImageListOther.Images.SetKeyName(2, "nuovapianificazione.PNG")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(93, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(97, 97)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'chkGGSet
        '
        Me.chkGGSet.Location = New System.Drawing.Point(11, 109)
        Me.chkGGSet.Name = "chkGGSet"
        Me.chkGGSet.Size = New System.Drawing.Size(216, 21)
        Me.chkGGSet.TabIndex = 9
        Me.chkGGSet.Text = "Solo alcuni giorni della settimana"
        Me.chkGGSet.UseVisualStyleBackColor = True
        '
        'grpMesi
        '
        Me.grpMesi.Controls.Add(Me.chkDICEMBRE)
        Me.grpMesi.Controls.Add(Me.chkNOVEMBRE)
        Me.grpMesi.Controls.Add(Me.chkOTTOBRE)
        Me.grpMesi.Controls.Add(Me.chkSETTEMBRE)
        Me.grpMesi.Controls.Add(Me.chkAGOSTO)
        Me.grpMesi.Controls.Add(Me.chkLUGLIO)
        Me.grpMesi.Controls.Add(Me.chkGIUGNO)
        Me.grpMesi.Controls.Add(Me.chkMAGGIO)
        Me.grpMesi.Controls.Add(Me.chkAPRILE)
        Me.grpMesi.Controls.Add(Me.chkMARZO)
        Me.grpMesi.Controls.Add(Me.chkFEBBRAIO)
        Me.grpMesi.Controls.Add(Me.chkGENNAIO)
        Me.grpMesi.Enabled = False
        Me.grpMesi.Location = New System.Drawing.Point(254, 111)
        Me.grpMesi.Name = "grpMesi"
        Me.grpMesi.Size = New System.Drawing.Size(235, 107)
        Me.grpMesi.TabIndex = 10
        Me.grpMesi.TabStop = False
        '
        'chkDICEMBRE
        '
        Me.chkDICEMBRE.AutoSize = True
        Me.chkDICEMBRE.Checked = True
        Me.chkDICEMBRE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDICEMBRE.Location = New System.Drawing.Point(147, 79)
        Me.chkDICEMBRE.Name = "chkDICEMBRE"
        Me.chkDICEMBRE.Size = New System.Drawing.Size(81, 20)
        Me.chkDICEMBRE.TabIndex = 23
        Me.chkDICEMBRE.Tag = "1"
        Me.chkDICEMBRE.Text = "Dicembre"
        Me.chkDICEMBRE.UseVisualStyleBackColor = True
        '
        'chkNOVEMBRE
        '
        Me.chkNOVEMBRE.AutoSize = True
        Me.chkNOVEMBRE.Checked = True
        Me.chkNOVEMBRE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNOVEMBRE.Location = New System.Drawing.Point(147, 61)
        Me.chkNOVEMBRE.Name = "chkNOVEMBRE"
        Me.chkNOVEMBRE.Size = New System.Drawing.Size(85, 20)
        Me.chkNOVEMBRE.TabIndex = 22
        Me.chkNOVEMBRE.Tag = "1"
        Me.chkNOVEMBRE.Text = "Novembre"
        Me.chkNOVEMBRE.UseVisualStyleBackColor = True
        '
        'chkOTTOBRE
        '
        Me.chkOTTOBRE.AutoSize = True
        Me.chkOTTOBRE.Checked = True
        Me.chkOTTOBRE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOTTOBRE.Location = New System.Drawing.Point(147, 41)
        Me.chkOTTOBRE.Name = "chkOTTOBRE"
        Me.chkOTTOBRE.Size = New System.Drawing.Size(70, 20)
        Me.chkOTTOBRE.TabIndex = 21
        Me.chkOTTOBRE.Tag = "1"
        Me.chkOTTOBRE.Text = "Ottobre"
        Me.chkOTTOBRE.UseVisualStyleBackColor = True
        '
        'chkSETTEMBRE
        '
        Me.chkSETTEMBRE.AutoSize = True
        Me.chkSETTEMBRE.Checked = True
        Me.chkSETTEMBRE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSETTEMBRE.Location = New System.Drawing.Point(147, 22)
        Me.chkSETTEMBRE.Name = "chkSETTEMBRE"
        Me.chkSETTEMBRE.Size = New System.Drawing.Size(87, 20)
        Me.chkSETTEMBRE.TabIndex = 20
        Me.chkSETTEMBRE.Tag = "1"
        Me.chkSETTEMBRE.Text = "Settembre"
        Me.chkSETTEMBRE.UseVisualStyleBackColor = True
        '
        'chkAGOSTO
        '
        Me.chkAGOSTO.AutoSize = True
        Me.chkAGOSTO.Checked = True
        Me.chkAGOSTO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAGOSTO.Location = New System.Drawing.Point(79, 80)
        Me.chkAGOSTO.Name = "chkAGOSTO"
        Me.chkAGOSTO.Size = New System.Drawing.Size(66, 20)
        Me.chkAGOSTO.TabIndex = 19
        Me.chkAGOSTO.Tag = "1"
        Me.chkAGOSTO.Text = "Agosto"
        Me.chkAGOSTO.UseVisualStyleBackColor = True
        '
        'chkLUGLIO
        '
        Me.chkLUGLIO.AutoSize = True
        Me.chkLUGLIO.Checked = True
        Me.chkLUGLIO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLUGLIO.Location = New System.Drawing.Point(79, 61)
        Me.chkLUGLIO.Name = "chkLUGLIO"
        Me.chkLUGLIO.Size = New System.Drawing.Size(60, 20)
        Me.chkLUGLIO.TabIndex = 18
        Me.chkLUGLIO.Tag = "1"
        Me.chkLUGLIO.Text = "Luglio"
        Me.chkLUGLIO.UseVisualStyleBackColor = True
        '
        'chkGIUGNO
        '
        Me.chkGIUGNO.AutoSize = True
        Me.chkGIUGNO.Checked = True
        Me.chkGIUGNO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGIUGNO.Location = New System.Drawing.Point(79, 41)
        Me.chkGIUGNO.Name = "chkGIUGNO"
        Me.chkGIUGNO.Size = New System.Drawing.Size(66, 20)
        Me.chkGIUGNO.TabIndex = 17
        Me.chkGIUGNO.Tag = "1"
        Me.chkGIUGNO.Text = "Giugno"
        Me.chkGIUGNO.UseVisualStyleBackColor = True
        '
        'chkMAGGIO
        '
        Me.chkMAGGIO.AutoSize = True
        Me.chkMAGGIO.Checked = True
        Me.chkMAGGIO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMAGGIO.Location = New System.Drawing.Point(79, 23)
        Me.chkMAGGIO.Name = "chkMAGGIO"
        Me.chkMAGGIO.Size = New System.Drawing.Size(68, 20)
        Me.chkMAGGIO.TabIndex = 16
        Me.chkMAGGIO.Tag = "1"
        Me.chkMAGGIO.Text = "Maggio"
        Me.chkMAGGIO.UseVisualStyleBackColor = True
        '
        'chkAPRILE
        '
        Me.chkAPRILE.AutoSize = True
        Me.chkAPRILE.Checked = True
        Me.chkAPRILE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAPRILE.Location = New System.Drawing.Point(6, 80)
        Me.chkAPRILE.Name = "chkAPRILE"
        Me.chkAPRILE.Size = New System.Drawing.Size(60, 20)
        Me.chkAPRILE.TabIndex = 15
        Me.chkAPRILE.Tag = "1"
        Me.chkAPRILE.Text = "Aprile"
        Me.chkAPRILE.UseVisualStyleBackColor = True
        '
        'chkMARZO
        '
        Me.chkMARZO.AutoSize = True
        Me.chkMARZO.Checked = True
        Me.chkMARZO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMARZO.Location = New System.Drawing.Point(6, 61)
        Me.chkMARZO.Name = "chkMARZO"
        Me.chkMARZO.Size = New System.Drawing.Size(62, 20)
        Me.chkMARZO.TabIndex = 14
        Me.chkMARZO.Tag = "1"
        Me.chkMARZO.Text = "Marzo"
        Me.chkMARZO.UseVisualStyleBackColor = True
        '
        'chkFEBBRAIO
        '
        Me.chkFEBBRAIO.AutoSize = True
        Me.chkFEBBRAIO.Checked = True
        Me.chkFEBBRAIO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFEBBRAIO.Location = New System.Drawing.Point(6, 42)
        Me.chkFEBBRAIO.Name = "chkFEBBRAIO"
        Me.chkFEBBRAIO.Size = New System.Drawing.Size(77, 20)
        Me.chkFEBBRAIO.TabIndex = 13
        Me.chkFEBBRAIO.Tag = "1"
        Me.chkFEBBRAIO.Text = "Febbraio"
        Me.chkFEBBRAIO.UseVisualStyleBackColor = True
        '
        'chkGENNAIO
        '
        Me.chkGENNAIO.AutoSize = True
        Me.chkGENNAIO.Checked = True
        Me.chkGENNAIO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGENNAIO.Location = New System.Drawing.Point(6, 23)
        Me.chkGENNAIO.Name = "chkGENNAIO"
        Me.chkGENNAIO.Size = New System.Drawing.Size(73, 20)
        Me.chkGENNAIO.TabIndex = 12
        Me.chkGENNAIO.Tag = "1"
        Me.chkGENNAIO.Text = "Gennaio"
        Me.chkGENNAIO.UseVisualStyleBackColor = True
        '
        'chkMesi
        '
        Me.chkMesi.Location = New System.Drawing.Point(262, 109)
        Me.chkMesi.Name = "chkMesi"
        Me.chkMesi.Size = New System.Drawing.Size(119, 22)
        Me.chkMesi.TabIndex = 11
        Me.chkMesi.Text = "Solo alcuni Mesi"
        Me.chkMesi.UseVisualStyleBackColor = True
        '
        'chkGGMesi
        '
        Me.chkGGMesi.AutoSize = True
        Me.chkGGMesi.Location = New System.Drawing.Point(262, 220)
        Me.chkGGMesi.Name = "chkGGMesi"
        Me.chkGGMesi.Size = New System.Drawing.Size(181, 20)
        Me.chkGGMesi.TabIndex = 12
        Me.chkGGMesi.Text = "Solo alcuni giorni nel mese"
        Me.chkGGMesi.UseVisualStyleBackColor = True
        '
        'chkGiorniMese
        '
        Me.chkGiorniMese.CheckOnClick = True
        Me.chkGiorniMese.ColumnWidth = 35
        Me.chkGiorniMese.FormattingEnabled = True
        Me.chkGiorniMese.HorizontalScrollbar = True
        Me.chkGiorniMese.Location = New System.Drawing.Point(6, 44)
        Me.chkGiorniMese.MultiColumn = True
        Me.chkGiorniMese.Name = "chkGiorniMese"
        Me.chkGiorniMese.Size = New System.Drawing.Size(222, 112)
        Me.chkGiorniMese.TabIndex = 13
        '
        'grpGiorniMese
        '
        Me.grpGiorniMese.Controls.Add(Me.btnGiorniMeseREVERSE)
        Me.grpGiorniMese.Controls.Add(Me.btnGiorniMeseNONE)
        Me.grpGiorniMese.Controls.Add(Me.btnGiorniMeseALL)
        Me.grpGiorniMese.Controls.Add(Me.chkGiorniMese)
        Me.grpGiorniMese.Enabled = False
        Me.grpGiorniMese.Location = New System.Drawing.Point(254, 221)
        Me.grpGiorniMese.Name = "grpGiorniMese"
        Me.grpGiorniMese.Size = New System.Drawing.Size(235, 161)
        Me.grpGiorniMese.TabIndex = 14
        Me.grpGiorniMese.TabStop = False
        '
        'btnGiorniMeseREVERSE
        '
        Me.btnGiorniMeseREVERSE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGiorniMeseREVERSE.Location = New System.Drawing.Point(154, 18)
        Me.btnGiorniMeseREVERSE.Name = "btnGiorniMeseREVERSE"
        Me.btnGiorniMeseREVERSE.Size = New System.Drawing.Size(74, 26)
        Me.btnGiorniMeseREVERSE.TabIndex = 18
        Me.btnGiorniMeseREVERSE.Text = "inverti"
        Me.btnGiorniMeseREVERSE.UseVisualStyleBackColor = True
        '
        'btnGiorniMeseNONE
        '
        Me.btnGiorniMeseNONE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGiorniMeseNONE.Location = New System.Drawing.Point(80, 18)
        Me.btnGiorniMeseNONE.Name = "btnGiorniMeseNONE"
        Me.btnGiorniMeseNONE.Size = New System.Drawing.Size(74, 26)
        Me.btnGiorniMeseNONE.TabIndex = 17
        Me.btnGiorniMeseNONE.Text = "nessuno"
        Me.btnGiorniMeseNONE.UseVisualStyleBackColor = True
        '
        'btnGiorniMeseALL
        '
        Me.btnGiorniMeseALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGiorniMeseALL.Location = New System.Drawing.Point(6, 18)
        Me.btnGiorniMeseALL.Name = "btnGiorniMeseALL"
        Me.btnGiorniMeseALL.Size = New System.Drawing.Size(74, 26)
        Me.btnGiorniMeseALL.TabIndex = 16
        Me.btnGiorniMeseALL.Text = "tutti"
        Me.btnGiorniMeseALL.UseVisualStyleBackColor = True
        '
        'chkLUN
        '
        Me.chkLUN.AutoSize = True
        Me.chkLUN.Checked = True
        Me.chkLUN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLUN.Location = New System.Drawing.Point(7, 28)
        Me.chkLUN.Name = "chkLUN"
        Me.chkLUN.Size = New System.Drawing.Size(64, 20)
        Me.chkLUN.TabIndex = 0
        Me.chkLUN.Tag = "1"
        Me.chkLUN.Text = "Lunedi"
        Me.chkLUN.UseVisualStyleBackColor = True
        '
        'chkMAR
        '
        Me.chkMAR.AutoSize = True
        Me.chkMAR.Checked = True
        Me.chkMAR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMAR.Location = New System.Drawing.Point(7, 54)
        Me.chkMAR.Name = "chkMAR"
        Me.chkMAR.Size = New System.Drawing.Size(70, 20)
        Me.chkMAR.TabIndex = 1
        Me.chkMAR.Tag = "2"
        Me.chkMAR.Text = "Martedi"
        Me.chkMAR.UseVisualStyleBackColor = True
        '
        'chkMER
        '
        Me.chkMER.AutoSize = True
        Me.chkMER.Checked = True
        Me.chkMER.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMER.Location = New System.Drawing.Point(7, 80)
        Me.chkMER.Name = "chkMER"
        Me.chkMER.Size = New System.Drawing.Size(82, 20)
        Me.chkMER.TabIndex = 2
        Me.chkMER.Tag = "3"
        Me.chkMER.Text = "Mercoledi"
        Me.chkMER.UseVisualStyleBackColor = True
        '
        'chkGIO
        '
        Me.chkGIO.AutoSize = True
        Me.chkGIO.Checked = True
        Me.chkGIO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGIO.Location = New System.Drawing.Point(86, 28)
        Me.chkGIO.Name = "chkGIO"
        Me.chkGIO.Size = New System.Drawing.Size(68, 20)
        Me.chkGIO.TabIndex = 3
        Me.chkGIO.Tag = "4"
        Me.chkGIO.Text = "Giovedi"
        Me.chkGIO.UseVisualStyleBackColor = True
        '
        'chkSAB
        '
        Me.chkSAB.AutoSize = True
        Me.chkSAB.Checked = True
        Me.chkSAB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSAB.Location = New System.Drawing.Point(86, 80)
        Me.chkSAB.Name = "chkSAB"
        Me.chkSAB.Size = New System.Drawing.Size(67, 20)
        Me.chkSAB.TabIndex = 4
        Me.chkSAB.Tag = "6"
        Me.chkSAB.Text = "Sabato"
        Me.chkSAB.UseVisualStyleBackColor = True
        '
        'chkDOM
        '
        Me.chkDOM.AutoSize = True
        Me.chkDOM.Checked = True
        Me.chkDOM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDOM.Location = New System.Drawing.Point(156, 28)
        Me.chkDOM.Name = "chkDOM"
        Me.chkDOM.Size = New System.Drawing.Size(83, 20)
        Me.chkDOM.TabIndex = 5
        Me.chkDOM.Tag = "0"
        Me.chkDOM.Text = "Domenica"
        Me.chkDOM.UseVisualStyleBackColor = True
        '
        'chkVEN
        '
        Me.chkVEN.AutoSize = True
        Me.chkVEN.Checked = True
        Me.chkVEN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVEN.Location = New System.Drawing.Point(86, 54)
        Me.chkVEN.Name = "chkVEN"
        Me.chkVEN.Size = New System.Drawing.Size(71, 20)
        Me.chkVEN.TabIndex = 6
        Me.chkVEN.Tag = "5"
        Me.chkVEN.Text = "Venerdi"
        Me.chkVEN.UseVisualStyleBackColor = True
        '
        'lblDescNEsimiSett
        '
        Me.lblDescNEsimiSett.BackColor = System.Drawing.Color.LightGray
        Me.lblDescNEsimiSett.Location = New System.Drawing.Point(4, 388)
        Me.lblDescNEsimiSett.Name = "lblDescNEsimiSett"
        Me.lblDescNEsimiSett.Size = New System.Drawing.Size(485, 60)
        Me.lblDescNEsimiSett.TabIndex = 11
        Me.lblDescNEsimiSett.Text = "..."
        '
        'grpEnnesimiSettimana
        '
        Me.grpEnnesimiSettimana.Controls.Add(Me.btnEnnesimiREVERSE)
        Me.grpEnnesimiSettimana.Controls.Add(Me.btnEnnesimiNONE)
        Me.grpEnnesimiSettimana.Controls.Add(Me.btnEnnesimiALL)
        Me.grpEnnesimiSettimana.Controls.Add(Me.lstEnnesimi)
        Me.grpEnnesimiSettimana.Controls.Add(Me.radioEnnesimoGGSetMESE)
        Me.grpEnnesimiSettimana.Controls.Add(Me.radioEnnesimoGGSetANNO)
        Me.grpEnnesimiSettimana.Controls.Add(Me.radioEnnesimoGGSetTUTTI)
        Me.grpEnnesimiSettimana.ForeColor = System.Drawing.Color.Black
        Me.grpEnnesimiSettimana.Location = New System.Drawing.Point(7, 106)
        Me.grpEnnesimiSettimana.Name = "grpEnnesimiSettimana"
        Me.grpEnnesimiSettimana.Size = New System.Drawing.Size(228, 159)
        Me.grpEnnesimiSettimana.TabIndex = 10
        Me.grpEnnesimiSettimana.TabStop = False
        Me.grpEnnesimiSettimana.Text = "Inoltre"
        '
        'btnEnnesimiREVERSE
        '
        Me.btnEnnesimiREVERSE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnnesimiREVERSE.Location = New System.Drawing.Point(126, 130)
        Me.btnEnnesimiREVERSE.Name = "btnEnnesimiREVERSE"
        Me.btnEnnesimiREVERSE.Size = New System.Drawing.Size(96, 26)
        Me.btnEnnesimiREVERSE.TabIndex = 15
        Me.btnEnnesimiREVERSE.Text = "inverti"
        Me.btnEnnesimiREVERSE.UseVisualStyleBackColor = True
        '
        'btnEnnesimiNONE
        '
        Me.btnEnnesimiNONE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnnesimiNONE.Location = New System.Drawing.Point(167, 10)
        Me.btnEnnesimiNONE.Name = "btnEnnesimiNONE"
        Me.btnEnnesimiNONE.Size = New System.Drawing.Size(55, 26)
        Me.btnEnnesimiNONE.TabIndex = 14
        Me.btnEnnesimiNONE.Text = "nessuno"
        Me.btnEnnesimiNONE.UseVisualStyleBackColor = True
        '
        'btnEnnesimiALL
        '
        Me.btnEnnesimiALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnnesimiALL.Location = New System.Drawing.Point(126, 10)
        Me.btnEnnesimiALL.Name = "btnEnnesimiALL"
        Me.btnEnnesimiALL.Size = New System.Drawing.Size(42, 26)
        Me.btnEnnesimiALL.TabIndex = 13
        Me.btnEnnesimiALL.Text = "tutti"
        Me.btnEnnesimiALL.UseVisualStyleBackColor = True
        '
        'lstEnnesimi
        '
        Me.lstEnnesimi.CheckOnClick = True
        Me.lstEnnesimi.FormattingEnabled = True
        Me.lstEnnesimi.Location = New System.Drawing.Point(126, 36)
        Me.lstEnnesimi.Name = "lstEnnesimi"
        Me.lstEnnesimi.Size = New System.Drawing.Size(96, 94)
        Me.lstEnnesimi.TabIndex = 12
        '
        'radioEnnesimoGGSetMESE
        '
        Me.radioEnnesimoGGSetMESE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioEnnesimoGGSetMESE.Location = New System.Drawing.Point(6, 35)
        Me.radioEnnesimoGGSetMESE.Name = "radioEnnesimoGGSetMESE"
        Me.radioEnnesimoGGSetMESE.Size = New System.Drawing.Size(117, 59)
        Me.radioEnnesimoGGSetMESE.TabIndex = 8
        Me.radioEnnesimoGGSetMESE.Text = "Solo gli n-esimi giorni della settimana nel mese"
        Me.radioEnnesimoGGSetMESE.UseVisualStyleBackColor = True
        '
        'radioEnnesimoGGSetANNO
        '
        Me.radioEnnesimoGGSetANNO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioEnnesimoGGSetANNO.Location = New System.Drawing.Point(6, 100)
        Me.radioEnnesimoGGSetANNO.Name = "radioEnnesimoGGSetANNO"
        Me.radioEnnesimoGGSetANNO.Size = New System.Drawing.Size(117, 53)
        Me.radioEnnesimoGGSetANNO.TabIndex = 9
        Me.radioEnnesimoGGSetANNO.Text = "Solo gli n-esimi giorni della settimana nell'anno"
        Me.radioEnnesimoGGSetANNO.UseVisualStyleBackColor = True
        '
        'radioEnnesimoGGSetTUTTI
        '
        Me.radioEnnesimoGGSetTUTTI.AutoSize = True
        Me.radioEnnesimoGGSetTUTTI.Checked = True
        Me.radioEnnesimoGGSetTUTTI.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioEnnesimoGGSetTUTTI.Location = New System.Drawing.Point(7, 15)
        Me.radioEnnesimoGGSetTUTTI.Name = "radioEnnesimoGGSetTUTTI"
        Me.radioEnnesimoGGSetTUTTI.Size = New System.Drawing.Size(47, 17)
        Me.radioEnnesimoGGSetTUTTI.TabIndex = 10
        Me.radioEnnesimoGGSetTUTTI.TabStop = True
        Me.radioEnnesimoGGSetTUTTI.Text = "Tutti"
        Me.radioEnnesimoGGSetTUTTI.UseVisualStyleBackColor = True
        '
        'grpGiorniSettimana
        '
        Me.grpGiorniSettimana.Controls.Add(Me.grpEnnesimiSettimana)
        Me.grpGiorniSettimana.Controls.Add(Me.chkVEN)
        Me.grpGiorniSettimana.Controls.Add(Me.chkDOM)
        Me.grpGiorniSettimana.Controls.Add(Me.chkSAB)
        Me.grpGiorniSettimana.Controls.Add(Me.chkGIO)
        Me.grpGiorniSettimana.Controls.Add(Me.chkMER)
        Me.grpGiorniSettimana.Controls.Add(Me.chkMAR)
        Me.grpGiorniSettimana.Controls.Add(Me.chkLUN)
        Me.grpGiorniSettimana.Enabled = False
        Me.grpGiorniSettimana.ForeColor = System.Drawing.Color.Black
        Me.grpGiorniSettimana.Location = New System.Drawing.Point(4, 111)
        Me.grpGiorniSettimana.Name = "grpGiorniSettimana"
        Me.grpGiorniSettimana.Size = New System.Drawing.Size(240, 271)
        Me.grpGiorniSettimana.TabIndex = 8
        Me.grpGiorniSettimana.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.ImageIndex = 2
        Me.btnOK.ImageList = Me.ImageListOther
        Me.btnOK.Location = New System.Drawing.Point(601, 359)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(101, 89)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "Salva"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpOrari
        '
        Me.grpOrari.Controls.Add(Me.PanelFasceMain)
        Me.grpOrari.Controls.Add(Me.btnDelFascia)
        Me.grpOrari.Controls.Add(Me.btnAddFascia)
        Me.grpOrari.Controls.Add(Me.PictureBox2)
        Me.grpOrari.ForeColor = System.Drawing.Color.Black
        Me.grpOrari.Location = New System.Drawing.Point(495, -2)
        Me.grpOrari.Name = "grpOrari"
        Me.grpOrari.Size = New System.Drawing.Size(207, 355)
        Me.grpOrari.TabIndex = 17
        Me.grpOrari.TabStop = False
        Me.grpOrari.Text = "Pianificazione Oraria"
        '
        'PanelFasceMain
        '
        Me.PanelFasceMain.Controls.Add(Me.ListViewFasce)
        Me.PanelFasceMain.Controls.Add(Me.PanelEdit)
        Me.PanelFasceMain.Location = New System.Drawing.Point(3, 120)
        Me.PanelFasceMain.Name = "PanelFasceMain"
        Me.PanelFasceMain.Size = New System.Drawing.Size(200, 229)
        Me.PanelFasceMain.TabIndex = 24
        '
        'ListViewFasce
        '
        Me.ListViewFasce.AutoArrange = False
        Me.ListViewFasce.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewFasce.LargeImageList = Me.ImageListFasce
        Me.ListViewFasce.Location = New System.Drawing.Point(0, 74)
        Me.ListViewFasce.Name = "ListViewFasce"
        Me.ListViewFasce.Size = New System.Drawing.Size(200, 155)
        Me.ListViewFasce.SmallImageList = Me.ImageListFasce
        Me.ListViewFasce.TabIndex = 20
        Me.ListViewFasce.UseCompatibleStateImageBehavior = False
        Me.ListViewFasce.View = System.Windows.Forms.View.SmallIcon
        '
        'ImageListFasce
        '
        Me.ImageListFasce.ImageStream = CType(resources.GetObject("ImageListFasce.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFasce.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListFasce.Images.SetKeyName(0, "NormalSchedule.PNG")
        Me.ImageListFasce.Images.SetKeyName(1, "AlertSchedule.PNG")
        '
        'PanelEdit
        '
        Me.PanelEdit.BackColor = System.Drawing.Color.White
        Me.PanelEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelEdit.Controls.Add(Me.dtFrequency)
        Me.PanelEdit.Controls.Add(Me.radioFrequencyOGNI)
        Me.PanelEdit.Controls.Add(Me.Label3)
        Me.PanelEdit.Controls.Add(Me.radioFrequencyUNICA)
        Me.PanelEdit.Controls.Add(Me.btnSaveFascia)
        Me.PanelEdit.Controls.Add(Me.Label6)
        Me.PanelEdit.Controls.Add(Me.dtTimeStop)
        Me.PanelEdit.Controls.Add(Me.Label5)
        Me.PanelEdit.Controls.Add(Me.dtTimeStart)
        Me.PanelEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEdit.Enabled = False
        Me.PanelEdit.Location = New System.Drawing.Point(0, 0)
        Me.PanelEdit.Name = "PanelEdit"
        Me.PanelEdit.Size = New System.Drawing.Size(200, 74)
        Me.PanelEdit.TabIndex = 24
        '
        'btnSaveFascia
        '
        Me.btnSaveFascia.Image = CType(resources.GetObject("btnSaveFascia.Image"), System.Drawing.Image)
        Me.btnSaveFascia.Location = New System.Drawing.Point(138, 1)
        Me.btnSaveFascia.Name = "btnSaveFascia"
        Me.btnSaveFascia.Size = New System.Drawing.Size(58, 44)
        Me.btnSaveFascia.TabIndex = 29
        Me.btnSaveFascia.Text = "OK"
        Me.btnSaveFascia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveFascia.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(71, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 14)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Alle Ore"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtTimeStop
        '
        Me.dtTimeStop.Checked = False
        Me.dtTimeStop.CustomFormat = "HH.mm"
        Me.dtTimeStop.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTimeStop.Location = New System.Drawing.Point(74, 20)
        Me.dtTimeStop.Name = "dtTimeStop"
        Me.dtTimeStop.ShowUpDown = True
        Me.dtTimeStop.Size = New System.Drawing.Size(61, 23)
        Me.dtTimeStop.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 14)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Dalle Ore"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtTimeStart
        '
        Me.dtTimeStart.CustomFormat = "HH.mm"
        Me.dtTimeStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTimeStart.Location = New System.Drawing.Point(7, 20)
        Me.dtTimeStart.Name = "dtTimeStart"
        Me.dtTimeStart.ShowUpDown = True
        Me.dtTimeStart.Size = New System.Drawing.Size(61, 23)
        Me.dtTimeStart.TabIndex = 25
        '
        'btnDelFascia
        '
        Me.btnDelFascia.Image = CType(resources.GetObject("btnDelFascia.Image"), System.Drawing.Image)
        Me.btnDelFascia.Location = New System.Drawing.Point(106, 68)
        Me.btnDelFascia.Name = "btnDelFascia"
        Me.btnDelFascia.Size = New System.Drawing.Size(94, 44)
        Me.btnDelFascia.TabIndex = 19
        Me.btnDelFascia.Text = "Rimuovi"
        Me.btnDelFascia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDelFascia.UseVisualStyleBackColor = True
        '
        'btnAddFascia
        '
        Me.btnAddFascia.Image = CType(resources.GetObject("btnAddFascia.Image"), System.Drawing.Image)
        Me.btnAddFascia.Location = New System.Drawing.Point(106, 18)
        Me.btnAddFascia.Name = "btnAddFascia"
        Me.btnAddFascia.Size = New System.Drawing.Size(94, 44)
        Me.btnAddFascia.TabIndex = 18
        Me.btnAddFascia.Text = "Aggiungi"
        Me.btnAddFascia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddFascia.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 18)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(95, 96)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.ImageIndex = 1
        Me.Button1.ImageList = Me.ImageListOther
        Me.Button1.Location = New System.Drawing.Point(495, 359)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(101, 89)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "Test"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button1.UseVisualStyleBackColor = False
        '
        'radioFrequencyUNICA
        '
        Me.radioFrequencyUNICA.AutoSize = True
        Me.radioFrequencyUNICA.Checked = True
        Me.radioFrequencyUNICA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioFrequencyUNICA.Location = New System.Drawing.Point(36, 49)
        Me.radioFrequencyUNICA.Name = "radioFrequencyUNICA"
        Me.radioFrequencyUNICA.Size = New System.Drawing.Size(51, 17)
        Me.radioFrequencyUNICA.TabIndex = 31
        Me.radioFrequencyUNICA.TabStop = True
        Me.radioFrequencyUNICA.Text = "Unica"
        Me.radioFrequencyUNICA.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-1, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Freq.:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radioFrequencyOGNI
        '
        Me.radioFrequencyOGNI.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioFrequencyOGNI.Location = New System.Drawing.Point(84, 49)
        Me.radioFrequencyOGNI.Name = "radioFrequencyOGNI"
        Me.radioFrequencyOGNI.Size = New System.Drawing.Size(45, 18)
        Me.radioFrequencyOGNI.TabIndex = 33
        Me.radioFrequencyOGNI.TabStop = True
        Me.radioFrequencyOGNI.Text = "ogni"
        Me.radioFrequencyOGNI.UseVisualStyleBackColor = True
        '
        'dtFrequency
        '
        Me.dtFrequency.CustomFormat = "HH.mm"
        Me.dtFrequency.Enabled = False
        Me.dtFrequency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFrequency.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtFrequency.Location = New System.Drawing.Point(126, 46)
        Me.dtFrequency.Name = "dtFrequency"
        Me.dtFrequency.ShowUpDown = True
        Me.dtFrequency.Size = New System.Drawing.Size(69, 21)
        Me.dtFrequency.TabIndex = 34
        Me.dtFrequency.Value = New Date(2008, 2, 26, 0, 0, 0, 0)
        '
        'frmPianificazionePeriodo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(708, 452)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.grpOrari)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblDescNEsimiSett)
        Me.Controls.Add(Me.chkGGMesi)
        Me.Controls.Add(Me.chkMesi)
        Me.Controls.Add(Me.grpMesi)
        Me.Controls.Add(Me.chkGGSet)
        Me.Controls.Add(Me.grpPeriodo)
        Me.Controls.Add(Me.grpGiorniSettimana)
        Me.Controls.Add(Me.grpGiorniMese)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPianificazionePeriodo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pianificazione"
        Me.grpPeriodo.ResumeLayout(False)
        Me.grpPeriodo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMesi.ResumeLayout(False)
        Me.grpMesi.PerformLayout()
        Me.grpGiorniMese.ResumeLayout(False)
        Me.grpEnnesimiSettimana.ResumeLayout(False)
        Me.grpEnnesimiSettimana.PerformLayout()
        Me.grpGiorniSettimana.ResumeLayout(False)
        Me.grpGiorniSettimana.PerformLayout()
        Me.grpOrari.ResumeLayout(False)
        Me.grpOrari.PerformLayout()
        Me.PanelFasceMain.ResumeLayout(False)
        Me.PanelEdit.ResumeLayout(False)
        Me.PanelEdit.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtStop As System.Windows.Forms.DateTimePicker
    Friend WithEvents radioPeriodo As System.Windows.Forms.RadioButton
    Friend WithEvents radioSempre As System.Windows.Forms.RadioButton
    Friend WithEvents grpPeriodo As System.Windows.Forms.GroupBox
    Friend WithEvents chkGGSet As System.Windows.Forms.CheckBox
    Friend WithEvents grpMesi As System.Windows.Forms.GroupBox
    Friend WithEvents chkMesi As System.Windows.Forms.CheckBox
    Friend WithEvents chkSETTEMBRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkAGOSTO As System.Windows.Forms.CheckBox
    Friend WithEvents chkLUGLIO As System.Windows.Forms.CheckBox
    Friend WithEvents chkGIUGNO As System.Windows.Forms.CheckBox
    Friend WithEvents chkMAGGIO As System.Windows.Forms.CheckBox
    Friend WithEvents chkAPRILE As System.Windows.Forms.CheckBox
    Friend WithEvents chkMARZO As System.Windows.Forms.CheckBox
    Friend WithEvents chkFEBBRAIO As System.Windows.Forms.CheckBox
    Friend WithEvents chkGENNAIO As System.Windows.Forms.CheckBox
    Friend WithEvents chkDICEMBRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkNOVEMBRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkOTTOBRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkGGMesi As System.Windows.Forms.CheckBox
    Friend WithEvents chkGiorniMese As System.Windows.Forms.CheckedListBox
    Friend WithEvents grpGiorniMese As System.Windows.Forms.GroupBox
    Friend WithEvents chkLUN As System.Windows.Forms.CheckBox
    Friend WithEvents chkMAR As System.Windows.Forms.CheckBox
    Friend WithEvents chkMER As System.Windows.Forms.CheckBox
    Friend WithEvents chkGIO As System.Windows.Forms.CheckBox
    Friend WithEvents chkSAB As System.Windows.Forms.CheckBox
    Friend WithEvents chkDOM As System.Windows.Forms.CheckBox
    Friend WithEvents chkVEN As System.Windows.Forms.CheckBox
    Friend WithEvents lblDescNEsimiSett As System.Windows.Forms.Label
    Friend WithEvents grpEnnesimiSettimana As System.Windows.Forms.GroupBox
    Friend WithEvents lstEnnesimi As System.Windows.Forms.CheckedListBox
    Friend WithEvents radioEnnesimoGGSetMESE As System.Windows.Forms.RadioButton
    Friend WithEvents radioEnnesimoGGSetANNO As System.Windows.Forms.RadioButton
    Friend WithEvents radioEnnesimoGGSetTUTTI As System.Windows.Forms.RadioButton
    Friend WithEvents grpGiorniSettimana As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents grpOrari As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnAddFascia As System.Windows.Forms.Button
    Friend WithEvents btnDelFascia As System.Windows.Forms.Button
    Friend WithEvents ListViewFasce As System.Windows.Forms.ListView
    Friend WithEvents ImageListFasce As System.Windows.Forms.ImageList
    Friend WithEvents PanelFasceMain As System.Windows.Forms.Panel
    Friend WithEvents PanelEdit As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtTimeStop As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtTimeStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSaveFascia As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnCLOSE As System.Windows.Forms.Button
    Friend WithEvents btnAzzera As System.Windows.Forms.Button
    Friend WithEvents btnEnnesimiREVERSE As System.Windows.Forms.Button
    Friend WithEvents btnEnnesimiNONE As System.Windows.Forms.Button
    Friend WithEvents btnEnnesimiALL As System.Windows.Forms.Button
    Friend WithEvents btnGiorniMeseREVERSE As System.Windows.Forms.Button
    Friend WithEvents btnGiorniMeseNONE As System.Windows.Forms.Button
    Friend WithEvents btnGiorniMeseALL As System.Windows.Forms.Button
    Friend WithEvents ImageListOther As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents radioFrequencyUNICA As System.Windows.Forms.RadioButton
    Friend WithEvents dtFrequency As System.Windows.Forms.DateTimePicker
    Friend WithEvents radioFrequencyOGNI As System.Windows.Forms.RadioButton
End Class
