<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStampanti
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStampanti))
        Me.pnlMenuTop = New System.Windows.Forms.Panel
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton
        Me.btnDELETE = New ClassiInterfaccia.clsBoxButton
        Me.btnNEW = New ClassiInterfaccia.clsBoxButton
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.lstPrint = New System.Windows.Forms.ListView
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.dtUltimaVerifica = New System.Windows.Forms.DateTimePicker
        Me.Label12 = New ClassiInterfaccia.clsLabel
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.Label10 = New ClassiInterfaccia.clsLabel
        Me.grpParametri = New ClassiInterfaccia.clsGroupBox
        Me.pnlParametri = New System.Windows.Forms.Panel
        Me.pnlWindowsRete = New System.Windows.Forms.Panel
        Me.txtPrinterRete = New System.Windows.Forms.TextBox
        Me.Label8 = New ClassiInterfaccia.clsLabel
        Me.pnlWindowsLocale = New System.Windows.Forms.Panel
        Me.radioParallela = New System.Windows.Forms.RadioButton
        Me.cmbLPT = New System.Windows.Forms.ComboBox
        Me.radioUSB = New System.Windows.Forms.RadioButton
        Me.pnlRete = New System.Windows.Forms.Panel
        Me.txtIPRete = New System.Windows.Forms.TextBox
        Me.Label11 = New ClassiInterfaccia.clsLabel
        Me.pnlCOM = New System.Windows.Forms.Panel
        Me.btnAvanzate = New ClassiInterfaccia.clsBoxButton
        Me.Label9 = New ClassiInterfaccia.clsLabel
        Me.numDataBits = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New ClassiInterfaccia.clsLabel
        Me.cmbBitStop = New System.Windows.Forms.ComboBox
        Me.cmbParity = New System.Windows.Forms.ComboBox
        Me.Label6 = New ClassiInterfaccia.clsLabel
        Me.cmbBaudrate = New System.Windows.Forms.ComboBox
        Me.Label5 = New ClassiInterfaccia.clsLabel
        Me.cmbCOM = New System.Windows.Forms.ComboBox
        Me.Label4 = New ClassiInterfaccia.clsLabel
        Me.cmbModello = New System.Windows.Forms.ComboBox
        Me.cmbTipo = New System.Windows.Forms.ComboBox
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.Label3 = New ClassiInterfaccia.clsLabel
        Me.Label2 = New ClassiInterfaccia.clsLabel
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.btnCOPY = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuTop.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        Me.grpParametri.SuspendLayout()
        Me.pnlParametri.SuspendLayout()
        Me.pnlWindowsRete.SuspendLayout()
        Me.pnlWindowsLocale.SuspendLayout()
        Me.pnlRete.SuspendLayout()
        Me.pnlCOM.SuspendLayout()
        CType(Me.numDataBits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.Controls.Add(Me.btnSAVE)
        Me.pnlMenuTop.Controls.Add(Me.btnDELETE)
        Me.pnlMenuTop.Controls.Add(Me.btnNEW)
        Me.pnlMenuTop.Controls.Add(Me.btnEXIT)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Size = New System.Drawing.Size(794, 74)
        Me.pnlMenuTop.TabIndex = 2
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect_RoundRect
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSAVE.Enabled = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(552, 0)
        Me.btnSAVE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(239, 74)
        Me.btnSAVE.TabIndex = 3
        Me.btnSAVE.Text = "Salva Modifiche"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bottom_Standard
        '
        'btnDELETE
        '
        Me.btnDELETE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDELETE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDELETE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDELETE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDELETE.BorderColor = System.Drawing.Color.DimGray
        Me.btnDELETE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDELETE.BorderRoundRect = 10.0!
        Me.btnDELETE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect_RoundRect
        Me.btnDELETE.Debug = False
        Me.btnDELETE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDELETE.Enabled = False
        Me.btnDELETE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDELETE.ForeColor = System.Drawing.Color.White
        Me.btnDELETE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDELETE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDELETE.HotWhenPressed = True
        Me.btnDELETE.Image = CType(resources.GetObject("btnDELETE.Image"), System.Drawing.Image)
        Me.btnDELETE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDELETE.LastPressed = False
        Me.btnDELETE.Location = New System.Drawing.Point(368, 0)
        Me.btnDELETE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDELETE.Name = "btnDELETE"
        Me.btnDELETE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDELETE.Size = New System.Drawing.Size(184, 74)
        Me.btnDELETE.TabIndex = 2
        Me.btnDELETE.Text = "Elimina Stampante"
        Me.btnDELETE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDELETE.TranslateObject = True
        Me.btnDELETE.UseCompatibleTextRendering = True
        Me.btnDELETE.UseVisualStyleBackColor = True
        Me.btnDELETE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bottom_Standard
        '
        'btnNEW
        '
        Me.btnNEW.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNEW.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNEW.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNEW.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNEW.BorderColor = System.Drawing.Color.DimGray
        Me.btnNEW.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNEW.BorderRoundRect = 10.0!
        Me.btnNEW.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect_RoundRect
        Me.btnNEW.Debug = False
        Me.btnNEW.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNEW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEW.ForeColor = System.Drawing.Color.White
        Me.btnNEW.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNEW.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNEW.HotWhenPressed = True
        Me.btnNEW.Image = CType(resources.GetObject("btnNEW.Image"), System.Drawing.Image)
        Me.btnNEW.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNEW.LastPressed = False
        Me.btnNEW.Location = New System.Drawing.Point(184, 0)
        Me.btnNEW.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEW.Name = "btnNEW"
        Me.btnNEW.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEW.Size = New System.Drawing.Size(184, 74)
        Me.btnNEW.TabIndex = 1
        Me.btnNEW.Text = "Nuova stampante"
        Me.btnNEW.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNEW.TranslateObject = True
        Me.btnNEW.UseCompatibleTextRendering = True
        Me.btnNEW.UseVisualStyleBackColor = True
        Me.btnNEW.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bottom_Standard
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect_RoundRect
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(184, 74)
        Me.btnEXIT.TabIndex = 0
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bottom_Standard
        '
        'lstPrint
        '
        Me.lstPrint.BackColor = System.Drawing.Color.DimGray
        Me.lstPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPrint.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstPrint.LargeImageList = Me.ImageList
        Me.lstPrint.Location = New System.Drawing.Point(0, 107)
        Me.lstPrint.MultiSelect = False
        Me.lstPrint.Name = "lstPrint"
        Me.lstPrint.ShowItemToolTips = True
        Me.lstPrint.Size = New System.Drawing.Size(794, 272)
        Me.lstPrint.SmallImageList = Me.ImageList
        Me.lstPrint.TabIndex = 3
        Me.lstPrint.UseCompatibleStateImageBehavior = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "printer_48_hot.png")
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.btnCOPY)
        Me.pnlEdit.Controls.Add(Me.dtUltimaVerifica)
        Me.pnlEdit.Controls.Add(Me.Label12)
        Me.pnlEdit.Controls.Add(Me.txtSerialNumber)
        Me.pnlEdit.Controls.Add(Me.Label10)
        Me.pnlEdit.Controls.Add(Me.grpParametri)
        Me.pnlEdit.Controls.Add(Me.cmbModello)
        Me.pnlEdit.Controls.Add(Me.cmbTipo)
        Me.pnlEdit.Controls.Add(Me.txtNome)
        Me.pnlEdit.Controls.Add(Me.Label3)
        Me.pnlEdit.Controls.Add(Me.Label2)
        Me.pnlEdit.Controls.Add(Me.Label1)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlEdit.Location = New System.Drawing.Point(0, 379)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(794, 215)
        Me.pnlEdit.TabIndex = 4
        '
        'dtUltimaVerifica
        '
        Me.dtUltimaVerifica.Location = New System.Drawing.Point(144, 145)
        Me.dtUltimaVerifica.Name = "dtUltimaVerifica"
        Me.dtUltimaVerifica.Size = New System.Drawing.Size(231, 23)
        Me.dtUltimaVerifica.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(3, 148)
        Me.Label12.Name = "Label12"
        Me.Label12.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label12.Size = New System.Drawing.Size(135, 16)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Data Ultima Verifica"
        Me.Label12.TranslateObject = True
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(144, 116)
        Me.txtSerialNumber.MaxLength = 100
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(231, 23)
        Me.txtSerialNumber.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(3, 119)
        Me.Label10.Name = "Label10"
        Me.Label10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label10.Size = New System.Drawing.Size(109, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Numero di Serie"
        Me.Label10.TranslateObject = True
        '
        'grpParametri
        '
        Me.grpParametri.Controls.Add(Me.pnlParametri)
        Me.grpParametri.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpParametri.Location = New System.Drawing.Point(383, 3)
        Me.grpParametri.Name = "grpParametri"
        Me.grpParametri.Size = New System.Drawing.Size(399, 200)
        Me.grpParametri.TabIndex = 7
        Me.grpParametri.TabStop = False
        Me.grpParametri.Text = "Parametri di comunicazione"
        Me.grpParametri.TranslateObject = True
        '
        'pnlParametri
        '
        Me.pnlParametri.AutoScroll = True
        Me.pnlParametri.Controls.Add(Me.pnlWindowsRete)
        Me.pnlParametri.Controls.Add(Me.pnlWindowsLocale)
        Me.pnlParametri.Controls.Add(Me.pnlRete)
        Me.pnlParametri.Controls.Add(Me.pnlCOM)
        Me.pnlParametri.Location = New System.Drawing.Point(1, 22)
        Me.pnlParametri.Name = "pnlParametri"
        Me.pnlParametri.Size = New System.Drawing.Size(392, 172)
        Me.pnlParametri.TabIndex = 0
        '
        'pnlWindowsRete
        '
        Me.pnlWindowsRete.Controls.Add(Me.txtPrinterRete)
        Me.pnlWindowsRete.Controls.Add(Me.Label8)
        Me.pnlWindowsRete.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWindowsRete.Location = New System.Drawing.Point(0, 275)
        Me.pnlWindowsRete.Name = "pnlWindowsRete"
        Me.pnlWindowsRete.Size = New System.Drawing.Size(375, 61)
        Me.pnlWindowsRete.TabIndex = 8
        Me.pnlWindowsRete.Visible = False
        '
        'txtPrinterRete
        '
        Me.txtPrinterRete.Location = New System.Drawing.Point(6, 29)
        Me.txtPrinterRete.Name = "txtPrinterRete"
        Me.txtPrinterRete.Size = New System.Drawing.Size(298, 23)
        Me.txtPrinterRete.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(3, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label8.Size = New System.Drawing.Size(66, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Percorso"
        Me.Label8.TranslateObject = False
        '
        'pnlWindowsLocale
        '
        Me.pnlWindowsLocale.Controls.Add(Me.radioParallela)
        Me.pnlWindowsLocale.Controls.Add(Me.cmbLPT)
        Me.pnlWindowsLocale.Controls.Add(Me.radioUSB)
        Me.pnlWindowsLocale.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWindowsLocale.Location = New System.Drawing.Point(0, 209)
        Me.pnlWindowsLocale.Name = "pnlWindowsLocale"
        Me.pnlWindowsLocale.Size = New System.Drawing.Size(375, 66)
        Me.pnlWindowsLocale.TabIndex = 7
        Me.pnlWindowsLocale.Visible = False
        '
        'radioParallela
        '
        Me.radioParallela.AutoSize = True
        Me.radioParallela.Checked = True
        Me.radioParallela.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioParallela.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioParallela.Location = New System.Drawing.Point(4, 10)
        Me.radioParallela.Name = "radioParallela"
        Me.radioParallela.Size = New System.Drawing.Size(121, 20)
        Me.radioParallela.TabIndex = 10
        Me.radioParallela.TabStop = True
        Me.radioParallela.Text = "Porta parallela"
        Me.radioParallela.UseVisualStyleBackColor = True
        '
        'cmbLPT
        '
        Me.cmbLPT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLPT.FormattingEnabled = True
        Me.cmbLPT.Location = New System.Drawing.Point(131, 9)
        Me.cmbLPT.Name = "cmbLPT"
        Me.cmbLPT.Size = New System.Drawing.Size(173, 24)
        Me.cmbLPT.TabIndex = 9
        '
        'radioUSB
        '
        Me.radioUSB.AutoSize = True
        Me.radioUSB.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioUSB.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioUSB.Location = New System.Drawing.Point(3, 39)
        Me.radioUSB.Name = "radioUSB"
        Me.radioUSB.Size = New System.Drawing.Size(90, 20)
        Me.radioUSB.TabIndex = 11
        Me.radioUSB.Text = "Porta USB"
        Me.radioUSB.UseVisualStyleBackColor = True
        '
        'pnlRete
        '
        Me.pnlRete.Controls.Add(Me.txtIPRete)
        Me.pnlRete.Controls.Add(Me.Label11)
        Me.pnlRete.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRete.Location = New System.Drawing.Point(0, 153)
        Me.pnlRete.Name = "pnlRete"
        Me.pnlRete.Size = New System.Drawing.Size(375, 56)
        Me.pnlRete.TabIndex = 6
        Me.pnlRete.Visible = False
        '
        'txtIPRete
        '
        Me.txtIPRete.Location = New System.Drawing.Point(93, 6)
        Me.txtIPRete.Name = "txtIPRete"
        Me.txtIPRete.Size = New System.Drawing.Size(211, 23)
        Me.txtIPRete.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(7, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Indirizzo IP"
        Me.Label11.TranslateObject = False
        '
        'pnlCOM
        '
        Me.pnlCOM.Controls.Add(Me.btnAvanzate)
        Me.pnlCOM.Controls.Add(Me.Label9)
        Me.pnlCOM.Controls.Add(Me.numDataBits)
        Me.pnlCOM.Controls.Add(Me.Label7)
        Me.pnlCOM.Controls.Add(Me.cmbBitStop)
        Me.pnlCOM.Controls.Add(Me.cmbParity)
        Me.pnlCOM.Controls.Add(Me.Label6)
        Me.pnlCOM.Controls.Add(Me.cmbBaudrate)
        Me.pnlCOM.Controls.Add(Me.Label5)
        Me.pnlCOM.Controls.Add(Me.cmbCOM)
        Me.pnlCOM.Controls.Add(Me.Label4)
        Me.pnlCOM.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCOM.Location = New System.Drawing.Point(0, 0)
        Me.pnlCOM.Name = "pnlCOM"
        Me.pnlCOM.Size = New System.Drawing.Size(375, 153)
        Me.pnlCOM.TabIndex = 0
        Me.pnlCOM.Visible = False
        '
        'btnAvanzate
        '
        Me.btnAvanzate.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAvanzate.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAvanzate.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAvanzate.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAvanzate.BorderColor = System.Drawing.Color.DimGray
        Me.btnAvanzate.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAvanzate.BorderRoundRect = 10.0!
        Me.btnAvanzate.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect_RoundRect
        Me.btnAvanzate.Debug = False
        Me.btnAvanzate.ForeColor = System.Drawing.Color.White
        Me.btnAvanzate.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAvanzate.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAvanzate.HotWhenPressed = True
        Me.btnAvanzate.LastPressed = False
        Me.btnAvanzate.Location = New System.Drawing.Point(229, 9)
        Me.btnAvanzate.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAvanzate.Name = "btnAvanzate"
        Me.btnAvanzate.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAvanzate.Size = New System.Drawing.Size(93, 53)
        Me.btnAvanzate.TabIndex = 11
        Me.btnAvanzate.Text = "Avanzate..."
        Me.btnAvanzate.TranslateObject = True
        Me.btnAvanzate.UseCompatibleTextRendering = True
        Me.btnAvanzate.UseVisualStyleBackColor = True
        Me.btnAvanzate.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bottom_Standard
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(0, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label9.Size = New System.Drawing.Size(55, 16)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Bit Dati"
        Me.Label9.TranslateObject = True
        '
        'numDataBits
        '
        Me.numDataBits.Location = New System.Drawing.Point(80, 97)
        Me.numDataBits.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numDataBits.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numDataBits.Name = "numDataBits"
        Me.numDataBits.Size = New System.Drawing.Size(145, 23)
        Me.numDataBits.TabIndex = 9
        Me.numDataBits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDataBits.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(1, 129)
        Me.Label7.Name = "Label7"
        Me.Label7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label7.Size = New System.Drawing.Size(74, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Bit di Stop"
        Me.Label7.TranslateObject = True
        '
        'cmbBitStop
        '
        Me.cmbBitStop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBitStop.FormattingEnabled = True
        Me.cmbBitStop.Location = New System.Drawing.Point(80, 126)
        Me.cmbBitStop.Name = "cmbBitStop"
        Me.cmbBitStop.Size = New System.Drawing.Size(145, 24)
        Me.cmbBitStop.TabIndex = 7
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParity.FormattingEnabled = True
        Me.cmbParity.Location = New System.Drawing.Point(81, 66)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(144, 24)
        Me.cmbParity.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(1, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label6.Size = New System.Drawing.Size(47, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Parità"
        Me.Label6.TranslateObject = True
        '
        'cmbBaudrate
        '
        Me.cmbBaudrate.FormattingEnabled = True
        Me.cmbBaudrate.Location = New System.Drawing.Point(81, 38)
        Me.cmbBaudrate.Name = "cmbBaudrate"
        Me.cmbBaudrate.Size = New System.Drawing.Size(144, 24)
        Me.cmbBaudrate.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(1, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label5.Size = New System.Drawing.Size(68, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Baudrate"
        Me.Label5.TranslateObject = True
        '
        'cmbCOM
        '
        Me.cmbCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCOM.FormattingEnabled = True
        Me.cmbCOM.Location = New System.Drawing.Point(81, 9)
        Me.cmbCOM.Name = "cmbCOM"
        Me.cmbCOM.Size = New System.Drawing.Size(144, 24)
        Me.cmbCOM.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(1, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label4.Size = New System.Drawing.Size(76, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Porta COM"
        Me.Label4.TranslateObject = True
        '
        'cmbModello
        '
        Me.cmbModello.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModello.FormattingEnabled = True
        Me.cmbModello.Location = New System.Drawing.Point(144, 86)
        Me.cmbModello.Name = "cmbModello"
        Me.cmbModello.Size = New System.Drawing.Size(231, 24)
        Me.cmbModello.TabIndex = 6
        '
        'cmbTipo
        '
        Me.cmbTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo.FormattingEnabled = True
        Me.cmbTipo.Location = New System.Drawing.Point(144, 56)
        Me.cmbTipo.Name = "cmbTipo"
        Me.cmbTipo.Size = New System.Drawing.Size(231, 24)
        Me.cmbTipo.TabIndex = 5
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(144, 27)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(231, 23)
        Me.txtNome.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(3, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label3.Size = New System.Drawing.Size(57, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Modello"
        Me.Label3.TranslateObject = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(3, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label2.Size = New System.Drawing.Size(34, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tipo"
        Me.Label2.TranslateObject = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label1.Size = New System.Drawing.Size(43, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nome"
        Me.Label1.TranslateObject = True
        '
        'btnCOPY
        '
        Me.btnCOPY.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCOPY.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCOPY.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCOPY.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCOPY.BorderColor = System.Drawing.Color.DimGray
        Me.btnCOPY.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCOPY.BorderRoundRect = 10.0!
        Me.btnCOPY.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect_RoundRect
        Me.btnCOPY.Debug = False
        Me.btnCOPY.ForeColor = System.Drawing.Color.White
        Me.btnCOPY.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCOPY.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCOPY.HotWhenPressed = True
        Me.btnCOPY.LastPressed = False
        Me.btnCOPY.Location = New System.Drawing.Point(144, 174)
        Me.btnCOPY.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCOPY.Name = "btnCOPY"
        Me.btnCOPY.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCOPY.Size = New System.Drawing.Size(231, 29)
        Me.btnCOPY.TabIndex = 12
        Me.btnCOPY.Text = "Multicopia Comande su..."
        Me.btnCOPY.TranslateObject = True
        Me.btnCOPY.UseCompatibleTextRendering = True
        Me.btnCOPY.UseVisualStyleBackColor = True
        Me.btnCOPY.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bottom_Standard
        '
        'frmStampanti
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(794, 594)
        Me.Controls.Add(Me.lstPrint)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlMenuTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStampanti"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Stampanti"
        Me.Controls.SetChildIndex(Me.pnlMenuTop, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.Controls.SetChildIndex(Me.lstPrint, 0)
        Me.pnlMenuTop.ResumeLayout(False)
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        Me.grpParametri.ResumeLayout(False)
        Me.pnlParametri.ResumeLayout(False)
        Me.pnlWindowsRete.ResumeLayout(False)
        Me.pnlWindowsRete.PerformLayout()
        Me.pnlWindowsLocale.ResumeLayout(False)
        Me.pnlWindowsLocale.PerformLayout()
        Me.pnlRete.ResumeLayout(False)
        Me.pnlRete.PerformLayout()
        Me.pnlCOM.ResumeLayout(False)
        Me.pnlCOM.PerformLayout()
        CType(Me.numDataBits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuTop As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDELETE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNEW As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Private WithEvents lstPrint As System.Windows.Forms.ListView
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents cmbTipo As System.Windows.Forms.ComboBox
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbModello As System.Windows.Forms.ComboBox
    Friend WithEvents grpParametri As ClassiInterfaccia.clsGroupBox
    Friend WithEvents pnlParametri As System.Windows.Forms.Panel
    Friend WithEvents pnlCOM As System.Windows.Forms.Panel
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbBitStop As System.Windows.Forms.ComboBox
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbBaudrate As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbCOM As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlRete As System.Windows.Forms.Panel
    Friend WithEvents txtIPRete As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlWindowsRete As System.Windows.Forms.Panel
    Friend WithEvents txtPrinterRete As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlWindowsLocale As System.Windows.Forms.Panel
    Friend WithEvents radioParallela As System.Windows.Forms.RadioButton
    Friend WithEvents cmbLPT As System.Windows.Forms.ComboBox
    Friend WithEvents radioUSB As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As ClassiInterfaccia.clsLabel
    Friend WithEvents numDataBits As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As ClassiInterfaccia.clsLabel
    Friend WithEvents dtUltimaVerifica As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnAvanzate As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCOPY As ClassiInterfaccia.clsBoxButton
End Class
