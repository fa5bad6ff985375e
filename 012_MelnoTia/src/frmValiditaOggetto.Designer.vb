<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValiditaOggetto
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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Lunedi")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Martedi")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Mercoledi")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Giovedi")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Venerdi")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Sabato")
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Domenica")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Gennaio")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Febbraio")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Marzo")
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Aprile")
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Maggio")
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Giugno")
        Dim ListViewItem14 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Luglio")
        Dim ListViewItem15 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Agosto")
        Dim ListViewItem16 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Settembre")
        Dim ListViewItem17 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Ottobre")
        Dim ListViewItem18 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Novembre")
        Dim ListViewItem19 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Dicembre")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmValiditaOggetto))
        Me.pnlDesc = New System.Windows.Forms.Panel()
        Me.lstSimulazione = New System.Windows.Forms.ListView()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.grpSimulazione = New System.Windows.Forms.GroupBox()
        Me.lblSimulazione = New System.Windows.Forms.Label()
        Me.btnSimulaFuturo = New ClassiInterfaccia.clsBoxButton()
        Me.dtSimulazione = New System.Windows.Forms.DateTimePicker()
        Me.grpButtons = New System.Windows.Forms.GroupBox()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.grpPERIODO = New System.Windows.Forms.GroupBox()
        Me.dtFINE_PERIODO = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtINIZIO_PERIODO = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpGIORNI = New System.Windows.Forms.GroupBox()
        Me.lblNumGiorniFine = New System.Windows.Forms.Label()
        Me.lblNumGiorniInizio = New System.Windows.Forms.Label()
        Me.ListViewWeek = New System.Windows.Forms.ListView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numFineGiorni = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numInizioGiorni = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.radioGIORNI_SETTIMANA_ANNO = New System.Windows.Forms.RadioButton()
        Me.radioGIORNI_SETTIMANA_MESE = New System.Windows.Forms.RadioButton()
        Me.radioGIORNI_ANNO = New System.Windows.Forms.RadioButton()
        Me.radioGIORNI_MESE = New System.Windows.Forms.RadioButton()
        Me.radioGIORNI_SETTIMANA = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnMesiReverse = New ClassiInterfaccia.clsBoxButton()
        Me.btnMesiALL = New ClassiInterfaccia.clsBoxButton()
        Me.ListViewMonth = New System.Windows.Forms.ListView()
        Me.grpORE = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtOreFin = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtOreIni = New System.Windows.Forms.DateTimePicker()
        Me.pnlDesc.SuspendLayout()
        Me.grpSimulazione.SuspendLayout()
        Me.grpButtons.SuspendLayout()
        Me.grpPERIODO.SuspendLayout()
        Me.grpGIORNI.SuspendLayout()
        CType(Me.numFineGiorni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numInizioGiorni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.grpORE.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDesc
        '
        Me.pnlDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDesc.Controls.Add(Me.lstSimulazione)
        Me.pnlDesc.Controls.Add(Me.lblDesc)
        Me.pnlDesc.Controls.Add(Me.grpSimulazione)
        Me.pnlDesc.Controls.Add(Me.grpButtons)
        Me.pnlDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDesc.Location = New System.Drawing.Point(3, 377)
        Me.pnlDesc.Name = "pnlDesc"
        Me.pnlDesc.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlDesc.Size = New System.Drawing.Size(536, 253)
        Me.pnlDesc.TabIndex = 2
        '
        'lstSimulazione
        '
        Me.lstSimulazione.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lstSimulazione.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lstSimulazione.FullRowSelect = True
        Me.lstSimulazione.Location = New System.Drawing.Point(3, 116)
        Me.lstSimulazione.MultiSelect = False
        Me.lstSimulazione.Name = "lstSimulazione"
        Me.lstSimulazione.Size = New System.Drawing.Size(526, 20)
        Me.lstSimulazione.TabIndex = 2
        Me.lstSimulazione.UseCompatibleStateImageBehavior = False
        Me.lstSimulazione.View = System.Windows.Forms.View.List
        Me.lstSimulazione.Visible = False
        '
        'lblDesc
        '
        Me.lblDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDesc.Location = New System.Drawing.Point(3, 3)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(526, 133)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Text = "..."
        '
        'grpSimulazione
        '
        Me.grpSimulazione.Controls.Add(Me.lblSimulazione)
        Me.grpSimulazione.Controls.Add(Me.btnSimulaFuturo)
        Me.grpSimulazione.Controls.Add(Me.dtSimulazione)
        Me.grpSimulazione.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpSimulazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpSimulazione.Location = New System.Drawing.Point(3, 136)
        Me.grpSimulazione.Name = "grpSimulazione"
        Me.grpSimulazione.Padding = New System.Windows.Forms.Padding(6, 1, 3, 5)
        Me.grpSimulazione.Size = New System.Drawing.Size(526, 55)
        Me.grpSimulazione.TabIndex = 1
        Me.grpSimulazione.TabStop = False
        Me.grpSimulazione.Text = "Simulazione"
        '
        'lblSimulazione
        '
        Me.lblSimulazione.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSimulazione.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSimulazione.ForeColor = System.Drawing.Color.Gold
        Me.lblSimulazione.Location = New System.Drawing.Point(278, 17)
        Me.lblSimulazione.Name = "lblSimulazione"
        Me.lblSimulazione.Size = New System.Drawing.Size(112, 33)
        Me.lblSimulazione.TabIndex = 1
        Me.lblSimulazione.Text = "Valido"
        Me.lblSimulazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSimulaFuturo
        '
        Me.btnSimulaFuturo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSimulaFuturo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSimulaFuturo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSimulaFuturo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSimulaFuturo.BorderColor = System.Drawing.Color.DimGray
        Me.btnSimulaFuturo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSimulaFuturo.BorderRoundRect = 10.0!
        Me.btnSimulaFuturo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSimulaFuturo.Debug = False
        Me.btnSimulaFuturo.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSimulaFuturo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSimulaFuturo.ForeColor = System.Drawing.Color.White
        Me.btnSimulaFuturo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSimulaFuturo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSimulaFuturo.HotWhenPressed = True
        Me.btnSimulaFuturo.LastPressed = False
        Me.btnSimulaFuturo.Location = New System.Drawing.Point(390, 17)
        Me.btnSimulaFuturo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSimulaFuturo.Name = "btnSimulaFuturo"
        Me.btnSimulaFuturo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSimulaFuturo.Size = New System.Drawing.Size(133, 33)
        Me.btnSimulaFuturo.TabIndex = 3
        Me.btnSimulaFuturo.Tag = "0"
        Me.btnSimulaFuturo.Text = "Giorni Validi da ..."
        Me.btnSimulaFuturo.TranslateObject = False
        Me.btnSimulaFuturo.UseCompatibleTextRendering = True
        Me.btnSimulaFuturo.UseVisualStyleBackColor = True
        Me.btnSimulaFuturo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'dtSimulazione
        '
        Me.dtSimulazione.CustomFormat = "dddd dd MMMM yyyy HH.mm"
        Me.dtSimulazione.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSimulazione.Location = New System.Drawing.Point(9, 22)
        Me.dtSimulazione.Name = "dtSimulazione"
        Me.dtSimulazione.Size = New System.Drawing.Size(260, 23)
        Me.dtSimulazione.TabIndex = 2
        Me.dtSimulazione.Value = New Date(2012, 11, 27, 11, 18, 0, 0)
        '
        'grpButtons
        '
        Me.grpButtons.Controls.Add(Me.btnAbort)
        Me.grpButtons.Controls.Add(Me.btnOK)
        Me.grpButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpButtons.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpButtons.Location = New System.Drawing.Point(3, 191)
        Me.grpButtons.Name = "grpButtons"
        Me.grpButtons.Padding = New System.Windows.Forms.Padding(6, 1, 3, 5)
        Me.grpButtons.Size = New System.Drawing.Size(526, 55)
        Me.grpButtons.TabIndex = 3
        Me.grpButtons.TabStop = False
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(6, 17)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(133, 33)
        Me.btnAbort.TabIndex = 5
        Me.btnAbort.Tag = "0"
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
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
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(390, 17)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(133, 33)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Tag = "0"
        Me.btnOK.Text = "OK"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'grpPERIODO
        '
        Me.grpPERIODO.Controls.Add(Me.dtFINE_PERIODO)
        Me.grpPERIODO.Controls.Add(Me.Label3)
        Me.grpPERIODO.Controls.Add(Me.dtINIZIO_PERIODO)
        Me.grpPERIODO.Controls.Add(Me.Label2)
        Me.grpPERIODO.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPERIODO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpPERIODO.Location = New System.Drawing.Point(3, 36)
        Me.grpPERIODO.Name = "grpPERIODO"
        Me.grpPERIODO.Size = New System.Drawing.Size(536, 48)
        Me.grpPERIODO.TabIndex = 3
        Me.grpPERIODO.TabStop = False
        Me.grpPERIODO.Text = "Periodo"
        '
        'dtFINE_PERIODO
        '
        Me.dtFINE_PERIODO.Location = New System.Drawing.Point(307, 16)
        Me.dtFINE_PERIODO.Name = "dtFINE_PERIODO"
        Me.dtFINE_PERIODO.Size = New System.Drawing.Size(225, 23)
        Me.dtFINE_PERIODO.TabIndex = 3
        Me.dtFINE_PERIODO.Value = New Date(2012, 11, 26, 18, 16, 0, 0)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(280, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Al"
        '
        'dtINIZIO_PERIODO
        '
        Me.dtINIZIO_PERIODO.Location = New System.Drawing.Point(40, 16)
        Me.dtINIZIO_PERIODO.Name = "dtINIZIO_PERIODO"
        Me.dtINIZIO_PERIODO.Size = New System.Drawing.Size(225, 23)
        Me.dtINIZIO_PERIODO.TabIndex = 1
        Me.dtINIZIO_PERIODO.Value = New Date(2012, 11, 26, 18, 16, 0, 0)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Dal"
        '
        'grpGIORNI
        '
        Me.grpGIORNI.Controls.Add(Me.lblNumGiorniFine)
        Me.grpGIORNI.Controls.Add(Me.lblNumGiorniInizio)
        Me.grpGIORNI.Controls.Add(Me.ListViewWeek)
        Me.grpGIORNI.Controls.Add(Me.Label6)
        Me.grpGIORNI.Controls.Add(Me.numFineGiorni)
        Me.grpGIORNI.Controls.Add(Me.Label7)
        Me.grpGIORNI.Controls.Add(Me.Label5)
        Me.grpGIORNI.Controls.Add(Me.numInizioGiorni)
        Me.grpGIORNI.Controls.Add(Me.Label4)
        Me.grpGIORNI.Controls.Add(Me.radioGIORNI_SETTIMANA_ANNO)
        Me.grpGIORNI.Controls.Add(Me.radioGIORNI_SETTIMANA_MESE)
        Me.grpGIORNI.Controls.Add(Me.radioGIORNI_ANNO)
        Me.grpGIORNI.Controls.Add(Me.radioGIORNI_MESE)
        Me.grpGIORNI.Controls.Add(Me.radioGIORNI_SETTIMANA)
        Me.grpGIORNI.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGIORNI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpGIORNI.Location = New System.Drawing.Point(3, 84)
        Me.grpGIORNI.Name = "grpGIORNI"
        Me.grpGIORNI.Size = New System.Drawing.Size(536, 165)
        Me.grpGIORNI.TabIndex = 4
        Me.grpGIORNI.TabStop = False
        Me.grpGIORNI.Text = "Giorni"
        '
        'lblNumGiorniFine
        '
        Me.lblNumGiorniFine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumGiorniFine.Location = New System.Drawing.Point(386, 109)
        Me.lblNumGiorniFine.Name = "lblNumGiorniFine"
        Me.lblNumGiorniFine.Size = New System.Drawing.Size(144, 44)
        Me.lblNumGiorniFine.TabIndex = 14
        Me.lblNumGiorniFine.Text = "."
        '
        'lblNumGiorniInizio
        '
        Me.lblNumGiorniInizio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumGiorniInizio.Location = New System.Drawing.Point(386, 35)
        Me.lblNumGiorniInizio.Name = "lblNumGiorniInizio"
        Me.lblNumGiorniInizio.Size = New System.Drawing.Size(144, 44)
        Me.lblNumGiorniInizio.TabIndex = 13
        Me.lblNumGiorniInizio.Text = "."
        '
        'ListViewWeek
        '
        Me.ListViewWeek.BackColor = System.Drawing.Color.Black
        Me.ListViewWeek.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewWeek.CheckBoxes = True
        Me.ListViewWeek.ForeColor = System.Drawing.Color.WhiteSmoke
        ListViewItem1.StateImageIndex = 0
        ListViewItem1.Tag = "1"
        ListViewItem2.StateImageIndex = 0
        ListViewItem2.Tag = "2"
        ListViewItem3.StateImageIndex = 0
        ListViewItem3.Tag = "3"
        ListViewItem4.StateImageIndex = 0
        ListViewItem4.Tag = "4"
        ListViewItem5.StateImageIndex = 0
        ListViewItem5.Tag = "5"
        ListViewItem6.StateImageIndex = 0
        ListViewItem6.Tag = "6"
        ListViewItem7.StateImageIndex = 0
        ListViewItem7.Tag = "7"
        Me.ListViewWeek.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7})
        Me.ListViewWeek.Location = New System.Drawing.Point(287, 20)
        Me.ListViewWeek.Name = "ListViewWeek"
        Me.ListViewWeek.Scrollable = False
        Me.ListViewWeek.Size = New System.Drawing.Size(99, 141)
        Me.ListViewWeek.TabIndex = 12
        Me.ListViewWeek.UseCompatibleStateImageBehavior = False
        Me.ListViewWeek.View = System.Windows.Forms.View.SmallIcon
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(495, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "°"
        '
        'numFineGiorni
        '
        Me.numFineGiorni.Location = New System.Drawing.Point(426, 83)
        Me.numFineGiorni.Maximum = New Decimal(New Integer() {366, 0, 0, 0})
        Me.numFineGiorni.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFineGiorni.Name = "numFineGiorni"
        Me.numFineGiorni.Size = New System.Drawing.Size(63, 23)
        Me.numFineGiorni.TabIndex = 10
        Me.numFineGiorni.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numFineGiorni.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(392, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Al"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(495, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "°"
        '
        'numInizioGiorni
        '
        Me.numInizioGiorni.Location = New System.Drawing.Point(426, 12)
        Me.numInizioGiorni.Maximum = New Decimal(New Integer() {366, 0, 0, 0})
        Me.numInizioGiorni.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInizioGiorni.Name = "numInizioGiorni"
        Me.numInizioGiorni.Size = New System.Drawing.Size(63, 23)
        Me.numInizioGiorni.TabIndex = 7
        Me.numInizioGiorni.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numInizioGiorni.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(392, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Dal"
        '
        'radioGIORNI_SETTIMANA_ANNO
        '
        Me.radioGIORNI_SETTIMANA_ANNO.AutoSize = True
        Me.radioGIORNI_SETTIMANA_ANNO.Location = New System.Drawing.Point(12, 122)
        Me.radioGIORNI_SETTIMANA_ANNO.Name = "radioGIORNI_SETTIMANA_ANNO"
        Me.radioGIORNI_SETTIMANA_ANNO.Size = New System.Drawing.Size(270, 20)
        Me.radioGIORNI_SETTIMANA_ANNO.TabIndex = 4
        Me.radioGIORNI_SETTIMANA_ANNO.TabStop = True
        Me.radioGIORNI_SETTIMANA_ANNO.Text = "Alcuni giorni della settimana nell'anno"
        Me.radioGIORNI_SETTIMANA_ANNO.UseVisualStyleBackColor = True
        '
        'radioGIORNI_SETTIMANA_MESE
        '
        Me.radioGIORNI_SETTIMANA_MESE.AutoSize = True
        Me.radioGIORNI_SETTIMANA_MESE.Location = New System.Drawing.Point(12, 96)
        Me.radioGIORNI_SETTIMANA_MESE.Name = "radioGIORNI_SETTIMANA_MESE"
        Me.radioGIORNI_SETTIMANA_MESE.Size = New System.Drawing.Size(269, 20)
        Me.radioGIORNI_SETTIMANA_MESE.TabIndex = 3
        Me.radioGIORNI_SETTIMANA_MESE.TabStop = True
        Me.radioGIORNI_SETTIMANA_MESE.Text = "Alcuni giorni della settimana nel mese"
        Me.radioGIORNI_SETTIMANA_MESE.UseVisualStyleBackColor = True
        '
        'radioGIORNI_ANNO
        '
        Me.radioGIORNI_ANNO.AutoSize = True
        Me.radioGIORNI_ANNO.Location = New System.Drawing.Point(12, 70)
        Me.radioGIORNI_ANNO.Name = "radioGIORNI_ANNO"
        Me.radioGIORNI_ANNO.Size = New System.Drawing.Size(167, 20)
        Me.radioGIORNI_ANNO.TabIndex = 2
        Me.radioGIORNI_ANNO.TabStop = True
        Me.radioGIORNI_ANNO.Text = "Alcuni giorni dell'anno"
        Me.radioGIORNI_ANNO.UseVisualStyleBackColor = True
        '
        'radioGIORNI_MESE
        '
        Me.radioGIORNI_MESE.AutoSize = True
        Me.radioGIORNI_MESE.Location = New System.Drawing.Point(12, 44)
        Me.radioGIORNI_MESE.Name = "radioGIORNI_MESE"
        Me.radioGIORNI_MESE.Size = New System.Drawing.Size(166, 20)
        Me.radioGIORNI_MESE.TabIndex = 1
        Me.radioGIORNI_MESE.TabStop = True
        Me.radioGIORNI_MESE.Text = "Alcuni giorni del mese"
        Me.radioGIORNI_MESE.UseVisualStyleBackColor = True
        '
        'radioGIORNI_SETTIMANA
        '
        Me.radioGIORNI_SETTIMANA.AutoSize = True
        Me.radioGIORNI_SETTIMANA.Location = New System.Drawing.Point(12, 18)
        Me.radioGIORNI_SETTIMANA.Name = "radioGIORNI_SETTIMANA"
        Me.radioGIORNI_SETTIMANA.Size = New System.Drawing.Size(208, 20)
        Me.radioGIORNI_SETTIMANA.TabIndex = 0
        Me.radioGIORNI_SETTIMANA.TabStop = True
        Me.radioGIORNI_SETTIMANA.Text = "Alcuni giorni della settimana"
        Me.radioGIORNI_SETTIMANA.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnMesiReverse)
        Me.GroupBox2.Controls.Add(Me.btnMesiALL)
        Me.GroupBox2.Controls.Add(Me.ListViewMonth)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox2.Location = New System.Drawing.Point(3, 249)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(536, 80)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Mesi"
        '
        'btnMesiReverse
        '
        Me.btnMesiReverse.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMesiReverse.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMesiReverse.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMesiReverse.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMesiReverse.BorderColor = System.Drawing.Color.DimGray
        Me.btnMesiReverse.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMesiReverse.BorderRoundRect = 10.0!
        Me.btnMesiReverse.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMesiReverse.Debug = False
        Me.btnMesiReverse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMesiReverse.ForeColor = System.Drawing.Color.White
        Me.btnMesiReverse.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMesiReverse.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMesiReverse.HotWhenPressed = True
        Me.btnMesiReverse.LastPressed = False
        Me.btnMesiReverse.Location = New System.Drawing.Point(476, 22)
        Me.btnMesiReverse.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMesiReverse.Name = "btnMesiReverse"
        Me.btnMesiReverse.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMesiReverse.Size = New System.Drawing.Size(54, 50)
        Me.btnMesiReverse.TabIndex = 2
        Me.btnMesiReverse.Text = "Inverti"
        Me.btnMesiReverse.TranslateObject = False
        Me.btnMesiReverse.UseCompatibleTextRendering = True
        Me.btnMesiReverse.UseVisualStyleBackColor = True
        Me.btnMesiReverse.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnMesiALL
        '
        Me.btnMesiALL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMesiALL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMesiALL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMesiALL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMesiALL.BorderColor = System.Drawing.Color.DimGray
        Me.btnMesiALL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMesiALL.BorderRoundRect = 10.0!
        Me.btnMesiALL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMesiALL.Debug = False
        Me.btnMesiALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMesiALL.ForeColor = System.Drawing.Color.White
        Me.btnMesiALL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMesiALL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMesiALL.HotWhenPressed = True
        Me.btnMesiALL.LastPressed = False
        Me.btnMesiALL.Location = New System.Drawing.Point(9, 22)
        Me.btnMesiALL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMesiALL.Name = "btnMesiALL"
        Me.btnMesiALL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMesiALL.Size = New System.Drawing.Size(41, 50)
        Me.btnMesiALL.TabIndex = 1
        Me.btnMesiALL.Text = "Tutti"
        Me.btnMesiALL.TranslateObject = False
        Me.btnMesiALL.UseCompatibleTextRendering = True
        Me.btnMesiALL.UseVisualStyleBackColor = True
        Me.btnMesiALL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'ListViewMonth
        '
        Me.ListViewMonth.BackColor = System.Drawing.Color.Black
        Me.ListViewMonth.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewMonth.CheckBoxes = True
        Me.ListViewMonth.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewMonth.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ListViewMonth.FullRowSelect = True
        ListViewItem8.StateImageIndex = 0
        ListViewItem8.Tag = "1"
        ListViewItem9.StateImageIndex = 0
        ListViewItem9.Tag = "2"
        ListViewItem10.StateImageIndex = 0
        ListViewItem10.Tag = "3"
        ListViewItem11.StateImageIndex = 0
        ListViewItem11.Tag = "4"
        ListViewItem12.StateImageIndex = 0
        ListViewItem12.Tag = "5"
        ListViewItem13.StateImageIndex = 0
        ListViewItem13.Tag = "6"
        ListViewItem14.StateImageIndex = 0
        ListViewItem14.Tag = "7"
        ListViewItem15.StateImageIndex = 0
        ListViewItem15.Tag = "8"
        ListViewItem16.StateImageIndex = 0
        ListViewItem16.Tag = "9"
        ListViewItem17.StateImageIndex = 0
        ListViewItem17.Tag = "10"
        ListViewItem18.StateImageIndex = 0
        ListViewItem18.Tag = "11"
        ListViewItem19.StateImageIndex = 0
        ListViewItem19.Tag = "12"
        Me.ListViewMonth.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12, ListViewItem13, ListViewItem14, ListViewItem15, ListViewItem16, ListViewItem17, ListViewItem18, ListViewItem19})
        Me.ListViewMonth.Location = New System.Drawing.Point(56, 16)
        Me.ListViewMonth.Name = "ListViewMonth"
        Me.ListViewMonth.Scrollable = False
        Me.ListViewMonth.Size = New System.Drawing.Size(472, 63)
        Me.ListViewMonth.TabIndex = 0
        Me.ListViewMonth.UseCompatibleStateImageBehavior = False
        Me.ListViewMonth.View = System.Windows.Forms.View.List
        '
        'grpORE
        '
        Me.grpORE.Controls.Add(Me.Label8)
        Me.grpORE.Controls.Add(Me.dtOreFin)
        Me.grpORE.Controls.Add(Me.Label1)
        Me.grpORE.Controls.Add(Me.dtOreIni)
        Me.grpORE.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpORE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpORE.Location = New System.Drawing.Point(3, 329)
        Me.grpORE.Name = "grpORE"
        Me.grpORE.Size = New System.Drawing.Size(536, 48)
        Me.grpORE.TabIndex = 6
        Me.grpORE.TabStop = False
        Me.grpORE.Text = "Fascia Oraria"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(276, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 16)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Alle Ore"
        '
        'dtOreFin
        '
        Me.dtOreFin.CustomFormat = "HH.mm"
        Me.dtOreFin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtOreFin.Location = New System.Drawing.Point(340, 17)
        Me.dtOreFin.Name = "dtOreFin"
        Me.dtOreFin.ShowUpDown = True
        Me.dtOreFin.Size = New System.Drawing.Size(64, 23)
        Me.dtOreFin.TabIndex = 8
        Me.dtOreFin.Value = New Date(2012, 11, 27, 23, 59, 0, 0)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(133, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Dalle Ore"
        '
        'dtOreIni
        '
        Me.dtOreIni.CustomFormat = "HH.mm"
        Me.dtOreIni.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtOreIni.Location = New System.Drawing.Point(205, 17)
        Me.dtOreIni.Name = "dtOreIni"
        Me.dtOreIni.ShowUpDown = True
        Me.dtOreIni.Size = New System.Drawing.Size(64, 23)
        Me.dtOreIni.TabIndex = 3
        Me.dtOreIni.Value = New Date(2012, 11, 27, 0, 1, 0, 0)
        '
        'frmValiditaOggetto
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(542, 633)
        Me.Controls.Add(Me.pnlDesc)
        Me.Controls.Add(Me.grpORE)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpGIORNI)
        Me.Controls.Add(Me.grpPERIODO)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmValiditaOggetto"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Validità"
        Me.Controls.SetChildIndex(Me.grpPERIODO, 0)
        Me.Controls.SetChildIndex(Me.grpGIORNI, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.grpORE, 0)
        Me.Controls.SetChildIndex(Me.pnlDesc, 0)
        Me.pnlDesc.ResumeLayout(False)
        Me.grpSimulazione.ResumeLayout(False)
        Me.grpButtons.ResumeLayout(False)
        Me.grpPERIODO.ResumeLayout(False)
        Me.grpPERIODO.PerformLayout()
        Me.grpGIORNI.ResumeLayout(False)
        Me.grpGIORNI.PerformLayout()
        CType(Me.numFineGiorni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numInizioGiorni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.grpORE.ResumeLayout(False)
        Me.grpORE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDesc As System.Windows.Forms.Panel
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents grpPERIODO As System.Windows.Forms.GroupBox
    Friend WithEvents dtFINE_PERIODO As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtINIZIO_PERIODO As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpGIORNI As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radioGIORNI_SETTIMANA_ANNO As System.Windows.Forms.RadioButton
    Friend WithEvents radioGIORNI_SETTIMANA_MESE As System.Windows.Forms.RadioButton
    Friend WithEvents radioGIORNI_ANNO As System.Windows.Forms.RadioButton
    Friend WithEvents radioGIORNI_MESE As System.Windows.Forms.RadioButton
    Friend WithEvents radioGIORNI_SETTIMANA As System.Windows.Forms.RadioButton
    Friend WithEvents ListViewMonth As System.Windows.Forms.ListView
    Friend WithEvents btnMesiReverse As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMesiALL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numFineGiorni As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numInizioGiorni As System.Windows.Forms.NumericUpDown
    Friend WithEvents ListViewWeek As System.Windows.Forms.ListView
    Friend WithEvents lblNumGiorniFine As System.Windows.Forms.Label
    Friend WithEvents lblNumGiorniInizio As System.Windows.Forms.Label
    Friend WithEvents grpSimulazione As System.Windows.Forms.GroupBox
    Friend WithEvents lblSimulazione As System.Windows.Forms.Label
    Friend WithEvents dtSimulazione As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSimulaFuturo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lstSimulazione As System.Windows.Forms.ListView
    Friend WithEvents grpORE As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtOreFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtOreIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpButtons As System.Windows.Forms.GroupBox
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
End Class
