<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditSettoriInventarioOffline
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditSettoriInventarioOffline))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnPRINT = New ClassiInterfaccia.clsBoxButton()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnDISABLE = New ClassiInterfaccia.clsBoxButton()
        Me.bntENABLE = New ClassiInterfaccia.clsBoxButton()
        Me.pnlFILTERS = New System.Windows.Forms.Panel()
        Me.radioALL = New ClassiInterfaccia.clsRadioButton()
        Me.radioDISABLED = New ClassiInterfaccia.clsRadioButton()
        Me.radioENABLED = New ClassiInterfaccia.clsRadioButton()
        Me.dgvSETTORI = New System.Windows.Forms.DataGridView()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.btnSAVE_MODIFY = New ClassiInterfaccia.clsBoxButton()
        Me.txtDESCR = New System.Windows.Forms.TextBox()
        Me.lblDESCR = New System.Windows.Forms.Label()
        Me.txtBARCODE = New System.Windows.Forms.TextBox()
        Me.lblBARCODE = New System.Windows.Forms.Label()
        Me.txtIDSETTORE = New System.Windows.Forms.TextBox()
        Me.lblIDSETTORE = New System.Windows.Forms.Label()
        Me.pnlADD = New System.Windows.Forms.Panel()
        Me.lblSimulazione = New System.Windows.Forms.Label()
        Me.numInizio = New System.Windows.Forms.NumericUpDown()
        Me.lblInizio = New System.Windows.Forms.Label()
        Me.radioPARI_DISPARI = New ClassiInterfaccia.clsRadioButton()
        Me.radioDISPARI = New ClassiInterfaccia.clsRadioButton()
        Me.radioPARI = New ClassiInterfaccia.clsRadioButton()
        Me.lblSuffisso = New System.Windows.Forms.Label()
        Me.lblNumero = New System.Windows.Forms.Label()
        Me.numQTA = New System.Windows.Forms.NumericUpDown()
        Me.btnSAVE_ADD = New ClassiInterfaccia.clsBoxButton()
        Me.lblPrefisso = New System.Windows.Forms.Label()
        Me.txtPrefisso = New System.Windows.Forms.TextBox()
        Me.lblQta = New System.Windows.Forms.Label()
        Me.txtSuffisso = New System.Windows.Forms.TextBox()
        Me.lblTitleAdd = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.pnlFILTERS.SuspendLayout()
        CType(Me.dgvSETTORI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdit.SuspendLayout()
        Me.pnlADD.SuspendLayout()
        CType(Me.numInizio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numQTA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Controls.Add(Me.btnPRINT)
        Me.pnlButtons.Controls.Add(Me.btnADD)
        Me.pnlButtons.Controls.Add(Me.btnDISABLE)
        Me.pnlButtons.Controls.Add(Me.bntENABLE)
        Me.pnlButtons.Controls.Add(Me.pnlFILTERS)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 33)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(728, 85)
        Me.pnlButtons.TabIndex = 0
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = My.Resources.Resources.close_48
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(186, 81)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'btnPRINT
        '
        Me.btnPRINT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPRINT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPRINT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPRINT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPRINT.BorderColor = System.Drawing.Color.DimGray
        Me.btnPRINT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPRINT.BorderRoundRect = 10.0!
        Me.btnPRINT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnPRINT.Debug = False
        Me.btnPRINT.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPRINT.ForeColor = System.Drawing.Color.White
        Me.btnPRINT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPRINT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPRINT.HotWhenPressed = True
        Me.btnPRINT.Image = CType(resources.GetObject("btnPRINT.Image"), System.Drawing.Image)
        Me.btnPRINT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPRINT.LastPressed = False
        Me.btnPRINT.Location = New System.Drawing.Point(186, 0)
        Me.btnPRINT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPRINT.Name = "btnPRINT"
        Me.btnPRINT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPRINT.Size = New System.Drawing.Size(100, 81)
        Me.btnPRINT.TabIndex = 5
        Me.btnPRINT.Text = "Stampa"
        Me.btnPRINT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPRINT.TranslateObject = False
        Me.btnPRINT.UseCompatibleTextRendering = True
        Me.btnPRINT.UseVisualStyleBackColor = True
        Me.btnPRINT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'btnADD
        '
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnADD.Debug = False
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(286, 0)
        Me.btnADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(100, 81)
        Me.btnADD.TabIndex = 1
        Me.btnADD.Text = "Aggiungi"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'btnDISABLE
        '
        Me.btnDISABLE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDISABLE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDISABLE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDISABLE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDISABLE.BorderColor = System.Drawing.Color.DimGray
        Me.btnDISABLE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDISABLE.BorderRoundRect = 10.0!
        Me.btnDISABLE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnDISABLE.Debug = False
        Me.btnDISABLE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDISABLE.ForeColor = System.Drawing.Color.White
        Me.btnDISABLE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDISABLE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDISABLE.HotWhenPressed = True
        Me.btnDISABLE.Image = CType(resources.GetObject("btnDISABLE.Image"), System.Drawing.Image)
        Me.btnDISABLE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDISABLE.LastPressed = False
        Me.btnDISABLE.Location = New System.Drawing.Point(386, 0)
        Me.btnDISABLE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDISABLE.Name = "btnDISABLE"
        Me.btnDISABLE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDISABLE.Size = New System.Drawing.Size(100, 81)
        Me.btnDISABLE.TabIndex = 2
        Me.btnDISABLE.Text = "Disabilita"
        Me.btnDISABLE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDISABLE.TranslateObject = False
        Me.btnDISABLE.UseCompatibleTextRendering = True
        Me.btnDISABLE.UseVisualStyleBackColor = True
        Me.btnDISABLE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'bntENABLE
        '
        Me.bntENABLE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.bntENABLE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.bntENABLE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.bntENABLE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.bntENABLE.BorderColor = System.Drawing.Color.DimGray
        Me.bntENABLE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.bntENABLE.BorderRoundRect = 10.0!
        Me.bntENABLE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.bntENABLE.Debug = False
        Me.bntENABLE.Dock = System.Windows.Forms.DockStyle.Right
        Me.bntENABLE.ForeColor = System.Drawing.Color.White
        Me.bntENABLE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.bntENABLE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.bntENABLE.HotWhenPressed = True
        Me.bntENABLE.Image = CType(resources.GetObject("bntENABLE.Image"), System.Drawing.Image)
        Me.bntENABLE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bntENABLE.LastPressed = False
        Me.bntENABLE.Location = New System.Drawing.Point(486, 0)
        Me.bntENABLE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.bntENABLE.Name = "bntENABLE"
        Me.bntENABLE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.bntENABLE.Size = New System.Drawing.Size(100, 81)
        Me.bntENABLE.TabIndex = 3
        Me.bntENABLE.Text = "Abilita"
        Me.bntENABLE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bntENABLE.TranslateObject = False
        Me.bntENABLE.UseCompatibleTextRendering = True
        Me.bntENABLE.UseVisualStyleBackColor = True
        Me.bntENABLE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'pnlFILTERS
        '
        Me.pnlFILTERS.Controls.Add(Me.radioALL)
        Me.pnlFILTERS.Controls.Add(Me.radioDISABLED)
        Me.pnlFILTERS.Controls.Add(Me.radioENABLED)
        Me.pnlFILTERS.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFILTERS.Location = New System.Drawing.Point(586, 0)
        Me.pnlFILTERS.Name = "pnlFILTERS"
        Me.pnlFILTERS.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlFILTERS.Size = New System.Drawing.Size(138, 81)
        Me.pnlFILTERS.TabIndex = 4
        '
        'radioALL
        '
        Me.radioALL.Checked = True
        Me.radioALL.Dock = System.Windows.Forms.DockStyle.Top
        Me.radioALL.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioALL.Location = New System.Drawing.Point(5, 55)
        Me.radioALL.Name = "radioALL"
        Me.radioALL.Size = New System.Drawing.Size(128, 25)
        Me.radioALL.TabIndex = 2
        Me.radioALL.TabStop = True
        Me.radioALL.Text = "TUTTI"
        Me.radioALL.TranslateObject = False
        Me.radioALL.UseVisualStyleBackColor = True
        '
        'radioDISABLED
        '
        Me.radioDISABLED.Dock = System.Windows.Forms.DockStyle.Top
        Me.radioDISABLED.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioDISABLED.Location = New System.Drawing.Point(5, 30)
        Me.radioDISABLED.Name = "radioDISABLED"
        Me.radioDISABLED.Size = New System.Drawing.Size(128, 25)
        Me.radioDISABLED.TabIndex = 1
        Me.radioDISABLED.Text = "Solo Disabilitati"
        Me.radioDISABLED.TranslateObject = False
        Me.radioDISABLED.UseVisualStyleBackColor = True
        '
        'radioENABLED
        '
        Me.radioENABLED.Dock = System.Windows.Forms.DockStyle.Top
        Me.radioENABLED.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioENABLED.Location = New System.Drawing.Point(5, 5)
        Me.radioENABLED.Name = "radioENABLED"
        Me.radioENABLED.Size = New System.Drawing.Size(128, 25)
        Me.radioENABLED.TabIndex = 0
        Me.radioENABLED.Text = "Solo Abilitati"
        Me.radioENABLED.TranslateObject = False
        Me.radioENABLED.UseVisualStyleBackColor = True
        '
        'dgvSETTORI
        '
        Me.dgvSETTORI.AllowUserToAddRows = False
        Me.dgvSETTORI.AllowUserToDeleteRows = False
        Me.dgvSETTORI.AllowUserToOrderColumns = True
        Me.dgvSETTORI.AllowUserToResizeRows = False
        Me.dgvSETTORI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSETTORI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSETTORI.Location = New System.Drawing.Point(0, 318)
        Me.dgvSETTORI.Name = "dgvSETTORI"
        Me.dgvSETTORI.ReadOnly = True
        Me.dgvSETTORI.RowHeadersVisible = False
        Me.dgvSETTORI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSETTORI.Size = New System.Drawing.Size(728, 360)
        Me.dgvSETTORI.TabIndex = 3
        '
        'pnlEdit
        '
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEdit.Controls.Add(Me.btnSAVE_MODIFY)
        Me.pnlEdit.Controls.Add(Me.txtDESCR)
        Me.pnlEdit.Controls.Add(Me.lblDESCR)
        Me.pnlEdit.Controls.Add(Me.txtBARCODE)
        Me.pnlEdit.Controls.Add(Me.lblBARCODE)
        Me.pnlEdit.Controls.Add(Me.txtIDSETTORE)
        Me.pnlEdit.Controls.Add(Me.lblIDSETTORE)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEdit.Enabled = False
        Me.pnlEdit.Location = New System.Drawing.Point(0, 118)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(728, 92)
        Me.pnlEdit.TabIndex = 1
        Me.pnlEdit.Visible = False
        '
        'btnSAVE_MODIFY
        '
        Me.btnSAVE_MODIFY.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE_MODIFY.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE_MODIFY.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE_MODIFY.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE_MODIFY.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE_MODIFY.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE_MODIFY.BorderRoundRect = 10.0!
        Me.btnSAVE_MODIFY.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnSAVE_MODIFY.Debug = False
        Me.btnSAVE_MODIFY.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE_MODIFY.ForeColor = System.Drawing.Color.White
        Me.btnSAVE_MODIFY.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE_MODIFY.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE_MODIFY.HotWhenPressed = True
        Me.btnSAVE_MODIFY.Image = CType(resources.GetObject("btnSAVE_MODIFY.Image"), System.Drawing.Image)
        Me.btnSAVE_MODIFY.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE_MODIFY.LastPressed = False
        Me.btnSAVE_MODIFY.Location = New System.Drawing.Point(586, 0)
        Me.btnSAVE_MODIFY.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE_MODIFY.Name = "btnSAVE_MODIFY"
        Me.btnSAVE_MODIFY.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE_MODIFY.Size = New System.Drawing.Size(138, 88)
        Me.btnSAVE_MODIFY.TabIndex = 6
        Me.btnSAVE_MODIFY.Text = "Conferma"
        Me.btnSAVE_MODIFY.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE_MODIFY.TranslateObject = False
        Me.btnSAVE_MODIFY.UseCompatibleTextRendering = True
        Me.btnSAVE_MODIFY.UseVisualStyleBackColor = True
        Me.btnSAVE_MODIFY.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'txtDESCR
        '
        Me.txtDESCR.Location = New System.Drawing.Point(278, 42)
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(302, 23)
        Me.txtDESCR.TabIndex = 5
        '
        'lblDESCR
        '
        Me.lblDESCR.AutoSize = True
        Me.lblDESCR.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDESCR.Location = New System.Drawing.Point(275, 23)
        Me.lblDESCR.Name = "lblDESCR"
        Me.lblDESCR.Size = New System.Drawing.Size(82, 16)
        Me.lblDESCR.TabIndex = 4
        Me.lblDESCR.Text = "Descrizione"
        '
        'txtBARCODE
        '
        Me.txtBARCODE.Enabled = False
        Me.txtBARCODE.Location = New System.Drawing.Point(115, 42)
        Me.txtBARCODE.Name = "txtBARCODE"
        Me.txtBARCODE.Size = New System.Drawing.Size(157, 23)
        Me.txtBARCODE.TabIndex = 3
        '
        'lblBARCODE
        '
        Me.lblBARCODE.AutoSize = True
        Me.lblBARCODE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblBARCODE.Location = New System.Drawing.Point(112, 23)
        Me.lblBARCODE.Name = "lblBARCODE"
        Me.lblBARCODE.Size = New System.Drawing.Size(68, 16)
        Me.lblBARCODE.TabIndex = 2
        Me.lblBARCODE.Text = "BARCODE"
        '
        'txtIDSETTORE
        '
        Me.txtIDSETTORE.Enabled = False
        Me.txtIDSETTORE.Location = New System.Drawing.Point(9, 42)
        Me.txtIDSETTORE.Name = "txtIDSETTORE"
        Me.txtIDSETTORE.Size = New System.Drawing.Size(100, 23)
        Me.txtIDSETTORE.TabIndex = 1
        '
        'lblIDSETTORE
        '
        Me.lblIDSETTORE.AutoSize = True
        Me.lblIDSETTORE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblIDSETTORE.Location = New System.Drawing.Point(6, 23)
        Me.lblIDSETTORE.Name = "lblIDSETTORE"
        Me.lblIDSETTORE.Size = New System.Drawing.Size(75, 16)
        Me.lblIDSETTORE.TabIndex = 0
        Me.lblIDSETTORE.Text = "Id Settore"
        '
        'pnlADD
        '
        Me.pnlADD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlADD.Controls.Add(Me.lblSimulazione)
        Me.pnlADD.Controls.Add(Me.numInizio)
        Me.pnlADD.Controls.Add(Me.lblInizio)
        Me.pnlADD.Controls.Add(Me.radioPARI_DISPARI)
        Me.pnlADD.Controls.Add(Me.radioDISPARI)
        Me.pnlADD.Controls.Add(Me.radioPARI)
        Me.pnlADD.Controls.Add(Me.lblSuffisso)
        Me.pnlADD.Controls.Add(Me.lblNumero)
        Me.pnlADD.Controls.Add(Me.numQTA)
        Me.pnlADD.Controls.Add(Me.btnSAVE_ADD)
        Me.pnlADD.Controls.Add(Me.lblPrefisso)
        Me.pnlADD.Controls.Add(Me.txtPrefisso)
        Me.pnlADD.Controls.Add(Me.lblQta)
        Me.pnlADD.Controls.Add(Me.txtSuffisso)
        Me.pnlADD.Controls.Add(Me.lblTitleAdd)
        Me.pnlADD.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlADD.Enabled = False
        Me.pnlADD.Location = New System.Drawing.Point(0, 210)
        Me.pnlADD.Name = "pnlADD"
        Me.pnlADD.Size = New System.Drawing.Size(728, 108)
        Me.pnlADD.TabIndex = 2
        Me.pnlADD.Visible = False
        '
        'lblSimulazione
        '
        Me.lblSimulazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSimulazione.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSimulazione.ForeColor = System.Drawing.Color.Gold
        Me.lblSimulazione.Location = New System.Drawing.Point(0, 78)
        Me.lblSimulazione.Name = "lblSimulazione"
        Me.lblSimulazione.Size = New System.Drawing.Size(586, 26)
        Me.lblSimulazione.TabIndex = 14
        Me.lblSimulazione.Text = "..."
        Me.lblSimulazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numInizio
        '
        Me.numInizio.Enabled = False
        Me.numInizio.Location = New System.Drawing.Point(106, 52)
        Me.numInizio.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numInizio.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInizio.Name = "numInizio"
        Me.numInizio.Size = New System.Drawing.Size(90, 23)
        Me.numInizio.TabIndex = 9
        Me.numInizio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numInizio.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblInizio
        '
        Me.lblInizio.AutoSize = True
        Me.lblInizio.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblInizio.Location = New System.Drawing.Point(8, 54)
        Me.lblInizio.Name = "lblInizio"
        Me.lblInizio.Size = New System.Drawing.Size(92, 16)
        Me.lblInizio.TabIndex = 8
        Me.lblInizio.Text = "A partire da:"
        '
        'radioPARI_DISPARI
        '
        Me.radioPARI_DISPARI.AutoSize = True
        Me.radioPARI_DISPARI.Checked = True
        Me.radioPARI_DISPARI.Enabled = False
        Me.radioPARI_DISPARI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioPARI_DISPARI.Location = New System.Drawing.Point(414, 52)
        Me.radioPARI_DISPARI.Name = "radioPARI_DISPARI"
        Me.radioPARI_DISPARI.Size = New System.Drawing.Size(132, 20)
        Me.radioPARI_DISPARI.TabIndex = 12
        Me.radioPARI_DISPARI.TabStop = True
        Me.radioPARI_DISPARI.Text = "PARI e  DISPARI"
        Me.radioPARI_DISPARI.TranslateObject = False
        Me.radioPARI_DISPARI.UseVisualStyleBackColor = True
        '
        'radioDISPARI
        '
        Me.radioDISPARI.AutoSize = True
        Me.radioDISPARI.Enabled = False
        Me.radioDISPARI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioDISPARI.Location = New System.Drawing.Point(297, 52)
        Me.radioDISPARI.Name = "radioDISPARI"
        Me.radioDISPARI.Size = New System.Drawing.Size(111, 20)
        Me.radioDISPARI.TabIndex = 11
        Me.radioDISPARI.Text = "Solo DISPARI"
        Me.radioDISPARI.TranslateObject = False
        Me.radioDISPARI.UseVisualStyleBackColor = True
        '
        'radioPARI
        '
        Me.radioPARI.AutoSize = True
        Me.radioPARI.Enabled = False
        Me.radioPARI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioPARI.Location = New System.Drawing.Point(202, 52)
        Me.radioPARI.Name = "radioPARI"
        Me.radioPARI.Size = New System.Drawing.Size(89, 20)
        Me.radioPARI.TabIndex = 10
        Me.radioPARI.Text = "Solo PARI"
        Me.radioPARI.TranslateObject = False
        Me.radioPARI.UseVisualStyleBackColor = True
        '
        'lblSuffisso
        '
        Me.lblSuffisso.AutoSize = True
        Me.lblSuffisso.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSuffisso.Location = New System.Drawing.Point(440, 4)
        Me.lblSuffisso.Name = "lblSuffisso"
        Me.lblSuffisso.Size = New System.Drawing.Size(59, 16)
        Me.lblSuffisso.TabIndex = 6
        Me.lblSuffisso.Text = "Suffisso"
        '
        'lblNumero
        '
        Me.lblNumero.AutoSize = True
        Me.lblNumero.BackColor = System.Drawing.Color.Red
        Me.lblNumero.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumero.Location = New System.Drawing.Point(364, 26)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(73, 16)
        Me.lblNumero.TabIndex = 5
        Me.lblNumero.Text = "+ Num. + "
        '
        'numQTA
        '
        Me.numQTA.Location = New System.Drawing.Point(106, 23)
        Me.numQTA.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numQTA.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numQTA.Name = "numQTA"
        Me.numQTA.Size = New System.Drawing.Size(90, 23)
        Me.numQTA.TabIndex = 2
        Me.numQTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numQTA.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSAVE_ADD
        '
        Me.btnSAVE_ADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE_ADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE_ADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE_ADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE_ADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE_ADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE_ADD.BorderRoundRect = 10.0!
        Me.btnSAVE_ADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnSAVE_ADD.Debug = False
        Me.btnSAVE_ADD.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE_ADD.ForeColor = System.Drawing.Color.White
        Me.btnSAVE_ADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE_ADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE_ADD.HotWhenPressed = True
        Me.btnSAVE_ADD.Image = CType(resources.GetObject("btnSAVE_ADD.Image"), System.Drawing.Image)
        Me.btnSAVE_ADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE_ADD.LastPressed = False
        Me.btnSAVE_ADD.Location = New System.Drawing.Point(586, 0)
        Me.btnSAVE_ADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE_ADD.Name = "btnSAVE_ADD"
        Me.btnSAVE_ADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE_ADD.Size = New System.Drawing.Size(138, 104)
        Me.btnSAVE_ADD.TabIndex = 13
        Me.btnSAVE_ADD.Text = "Genera"
        Me.btnSAVE_ADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE_ADD.TranslateObject = False
        Me.btnSAVE_ADD.UseCompatibleTextRendering = True
        Me.btnSAVE_ADD.UseVisualStyleBackColor = True
        Me.btnSAVE_ADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColor
        '
        'lblPrefisso
        '
        Me.lblPrefisso.AutoSize = True
        Me.lblPrefisso.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPrefisso.Location = New System.Drawing.Point(199, 1)
        Me.lblPrefisso.Name = "lblPrefisso"
        Me.lblPrefisso.Size = New System.Drawing.Size(60, 16)
        Me.lblPrefisso.TabIndex = 3
        Me.lblPrefisso.Text = "Prefisso"
        '
        'txtPrefisso
        '
        Me.txtPrefisso.Location = New System.Drawing.Point(202, 23)
        Me.txtPrefisso.Name = "txtPrefisso"
        Me.txtPrefisso.Size = New System.Drawing.Size(156, 23)
        Me.txtPrefisso.TabIndex = 4
        '
        'lblQta
        '
        Me.lblQta.AutoSize = True
        Me.lblQta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQta.Location = New System.Drawing.Point(8, 25)
        Me.lblQta.Name = "lblQta"
        Me.lblQta.Size = New System.Drawing.Size(69, 16)
        Me.lblQta.TabIndex = 1
        Me.lblQta.Text = "Quantità:"
        '
        'txtSuffisso
        '
        Me.txtSuffisso.Enabled = False
        Me.txtSuffisso.Location = New System.Drawing.Point(443, 23)
        Me.txtSuffisso.Name = "txtSuffisso"
        Me.txtSuffisso.Size = New System.Drawing.Size(137, 23)
        Me.txtSuffisso.TabIndex = 7
        '
        'lblTitleAdd
        '
        Me.lblTitleAdd.AutoSize = True
        Me.lblTitleAdd.ForeColor = System.Drawing.Color.Gold
        Me.lblTitleAdd.Location = New System.Drawing.Point(6, 1)
        Me.lblTitleAdd.Name = "lblTitleAdd"
        Me.lblTitleAdd.Size = New System.Drawing.Size(91, 16)
        Me.lblTitleAdd.TabIndex = 0
        Me.lblTitleAdd.Text = "Nuovi settori"
        '
        'frmEditSettoriInventarioOffline
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(728, 678)
        Me.Controls.Add(Me.dgvSETTORI)
        Me.Controls.Add(Me.pnlADD)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1942, 1173)
        Me.Name = "frmEditSettoriInventarioOffline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Settori Inventario"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.Controls.SetChildIndex(Me.pnlADD, 0)
        Me.Controls.SetChildIndex(Me.dgvSETTORI, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlFILTERS.ResumeLayout(False)
        CType(Me.dgvSETTORI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        Me.pnlADD.ResumeLayout(False)
        Me.pnlADD.PerformLayout()
        CType(Me.numInizio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numQTA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDISABLE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents bntENABLE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFILTERS As Panel
    Friend WithEvents radioALL As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioDISABLED As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioENABLED As ClassiInterfaccia.clsRadioButton
    Friend WithEvents dgvSETTORI As DataGridView
    Friend WithEvents pnlEdit As Panel
    Friend WithEvents lblIDSETTORE As Label
    Friend WithEvents btnSAVE_MODIFY As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtDESCR As TextBox
    Friend WithEvents lblDESCR As Label
    Friend WithEvents txtBARCODE As TextBox
    Friend WithEvents lblBARCODE As Label
    Friend WithEvents txtIDSETTORE As TextBox
    Friend WithEvents pnlADD As Panel
    Friend WithEvents numQTA As NumericUpDown
    Friend WithEvents btnSAVE_ADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblPrefisso As Label
    Friend WithEvents txtPrefisso As TextBox
    Friend WithEvents lblQta As Label
    Friend WithEvents txtSuffisso As TextBox
    Friend WithEvents lblTitleAdd As Label
    Friend WithEvents lblNumero As Label
    Friend WithEvents lblSuffisso As Label
    Friend WithEvents numInizio As NumericUpDown
    Friend WithEvents lblInizio As Label
    Friend WithEvents radioPARI_DISPARI As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioDISPARI As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioPARI As ClassiInterfaccia.clsRadioButton
    Friend WithEvents lblSimulazione As Label
    Friend WithEvents btnPRINT As ClassiInterfaccia.clsBoxButton
End Class
