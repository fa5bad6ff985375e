<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNumUbicazioni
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNumUbicazioni))
        Me.btnOk = New ClassiInterfaccia.clsBoxButton
        Me.btnCancel = New ClassiInterfaccia.clsBoxButton
        Me.PanelMAIN = New System.Windows.Forms.Panel
        Me.PanelFINE = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.ListBoxNomi = New System.Windows.Forms.ListBox
        Me.lblNomiGenerati = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnSave = New ClassiInterfaccia.clsBoxButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnBack = New ClassiInterfaccia.clsBoxButton
        Me.pnlBOT = New System.Windows.Forms.Panel
        Me.grpMULTI = New System.Windows.Forms.GroupBox
        Me.grpNome = New System.Windows.Forms.GroupBox
        Me.pnlPartiNomiAlign = New System.Windows.Forms.Panel
        Me.pnlNomeRiga = New System.Windows.Forms.Panel
        Me.txtNomeRiga = New System.Windows.Forms.TextBox
        Me.pnlSep2 = New System.Windows.Forms.Panel
        Me.btnNomeRiga = New ClassiInterfaccia.clsBoxButton
        Me.pnlNomeColonna = New System.Windows.Forms.Panel
        Me.txtNomeColonna = New System.Windows.Forms.TextBox
        Me.pnlSep3 = New System.Windows.Forms.Panel
        Me.btnNomeColonna = New ClassiInterfaccia.clsBoxButton
        Me.pnlNomeNumero = New System.Windows.Forms.Panel
        Me.txtNomeNumero = New System.Windows.Forms.TextBox
        Me.pnlSep1 = New System.Windows.Forms.Panel
        Me.btnNomeNumero = New ClassiInterfaccia.clsBoxButton
        Me.pnlNomePrefisso = New System.Windows.Forms.Panel
        Me.txtNomePrefisso = New System.Windows.Forms.TextBox
        Me.PanelNomeTOP = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlViewRigheColonne = New System.Windows.Forms.Panel
        Me.grpRighe = New System.Windows.Forms.GroupBox
        Me.chkCOLONNE = New ClassiInterfaccia.clsCheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlPariDispariRighe = New System.Windows.Forms.Panel
        Me.radioRIGHE_DISPARI = New System.Windows.Forms.RadioButton
        Me.radioRIGHE_PARI = New System.Windows.Forms.RadioButton
        Me.radioRIGHE_ALL = New System.Windows.Forms.RadioButton
        Me.pnlPariDispariColonne = New System.Windows.Forms.Panel
        Me.radioCOLONNE_DISPARI = New System.Windows.Forms.RadioButton
        Me.radioCOLONNE_PARI = New System.Windows.Forms.RadioButton
        Me.radioCOLONNE_ALL = New System.Windows.Forms.RadioButton
        Me.pnlOrdineRIGHE = New System.Windows.Forms.Panel
        Me.radioRIGHE_DESC = New System.Windows.Forms.RadioButton
        Me.radioRIGHE_ASC = New System.Windows.Forms.RadioButton
        Me.pnlOrdineColonne = New System.Windows.Forms.Panel
        Me.radioCOLONNE_ASC = New System.Windows.Forms.RadioButton
        Me.radioCOLONNE_DESC = New System.Windows.Forms.RadioButton
        Me.NumUpDnRigheINIZIO = New System.Windows.Forms.NumericUpDown
        Me.NumUpDnColonneINIZIO = New System.Windows.Forms.NumericUpDown
        Me.lblIniRighe = New System.Windows.Forms.Label
        Me.lblColonne = New System.Windows.Forms.Label
        Me.pnlViewRigheColonneTOP = New System.Windows.Forms.Panel
        Me.NumUpDnColPerRiga = New System.Windows.Forms.NumericUpDown
        Me.chkRIGHE = New ClassiInterfaccia.clsCheckBox
        Me.lblColXRighe = New System.Windows.Forms.Label
        Me.pnlViewNumeri = New System.Windows.Forms.Panel
        Me.grpNumeri = New System.Windows.Forms.GroupBox
        Me.pnlPariDispariNumeri = New System.Windows.Forms.Panel
        Me.radioNUMERI_DISPARI = New System.Windows.Forms.RadioButton
        Me.radioNUMERI_PARI = New System.Windows.Forms.RadioButton
        Me.radioNUMERI_ALL = New System.Windows.Forms.RadioButton
        Me.pnlOrdineNUMERI = New System.Windows.Forms.Panel
        Me.radioNUMERI_ASC = New System.Windows.Forms.RadioButton
        Me.radioNUMERI_DESC = New System.Windows.Forms.RadioButton
        Me.NumUpDnNumeriINIZIO = New System.Windows.Forms.NumericUpDown
        Me.lblNumeri = New System.Windows.Forms.Label
        Me.chkNUMERI = New ClassiInterfaccia.clsCheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnlHelp = New System.Windows.Forms.Panel
        Me.lblHelp = New System.Windows.Forms.Label
        Me.pnlTOP = New System.Windows.Forms.Panel
        Me.pnlNomeUnico = New System.Windows.Forms.Panel
        Me.txtNomeUnico = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlQTA = New System.Windows.Forms.Panel
        Me.txtQuantita = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.PanelMAIN.SuspendLayout()
        Me.PanelFINE.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlBOT.SuspendLayout()
        Me.grpMULTI.SuspendLayout()
        Me.grpNome.SuspendLayout()
        Me.pnlPartiNomiAlign.SuspendLayout()
        Me.pnlNomeRiga.SuspendLayout()
        Me.pnlNomeColonna.SuspendLayout()
        Me.pnlNomeNumero.SuspendLayout()
        Me.pnlNomePrefisso.SuspendLayout()
        Me.PanelNomeTOP.SuspendLayout()
        Me.pnlViewRigheColonne.SuspendLayout()
        Me.grpRighe.SuspendLayout()
        Me.pnlPariDispariRighe.SuspendLayout()
        Me.pnlPariDispariColonne.SuspendLayout()
        Me.pnlOrdineRIGHE.SuspendLayout()
        Me.pnlOrdineColonne.SuspendLayout()
        CType(Me.NumUpDnRigheINIZIO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUpDnColonneINIZIO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlViewRigheColonneTOP.SuspendLayout()
        CType(Me.NumUpDnColPerRiga, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlViewNumeri.SuspendLayout()
        Me.grpNumeri.SuspendLayout()
        Me.pnlPariDispariNumeri.SuspendLayout()
        Me.pnlOrdineNUMERI.SuspendLayout()
        CType(Me.NumUpDnNumeriINIZIO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHelp.SuspendLayout()
        Me.pnlTOP.SuspendLayout()
        Me.pnlNomeUnico.SuspendLayout()
        Me.pnlQTA.SuspendLayout()
        CType(Me.txtQuantita, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOk.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOk.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOk.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOk.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnOk.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOk.BorderRoundRect = 10.0!
        Me.btnOk.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnOk.Debug = False
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOk.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOk.HotWhenPressed = True
        Me.btnOk.LastPressed = False
        Me.btnOk.Location = New System.Drawing.Point(390, 6)
        Me.btnOk.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOk.Name = "btnOk"
        Me.btnOk.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOk.Size = New System.Drawing.Size(97, 34)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "Genera Nomi"
        Me.btnOk.TranslateObject = False
        Me.btnOk.UseCompatibleTextRendering = True
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'btnCancel
        '
        Me.btnCancel.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCancel.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCancel.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCancel.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnCancel.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCancel.BorderRoundRect = 10.0!
        Me.btnCancel.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnCancel.Debug = False
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCancel.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCancel.HotWhenPressed = True
        Me.btnCancel.LastPressed = False
        Me.btnCancel.Location = New System.Drawing.Point(6, 6)
        Me.btnCancel.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCancel.Size = New System.Drawing.Size(97, 34)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Abbandona"
        Me.btnCancel.TranslateObject = False
        Me.btnCancel.UseCompatibleTextRendering = True
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'PanelMAIN
        '
        Me.PanelMAIN.AutoSize = True
        Me.PanelMAIN.BackColor = System.Drawing.Color.Black
        Me.PanelMAIN.Controls.Add(Me.PanelFINE)
        Me.PanelMAIN.Controls.Add(Me.pnlBOT)
        Me.PanelMAIN.Controls.Add(Me.grpMULTI)
        Me.PanelMAIN.Controls.Add(Me.pnlTOP)
        Me.PanelMAIN.Controls.Add(Me.Label8)
        Me.PanelMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMAIN.Location = New System.Drawing.Point(0, 33)
        Me.PanelMAIN.MinimumSize = New System.Drawing.Size(499, 0)
        Me.PanelMAIN.Name = "PanelMAIN"
        Me.PanelMAIN.Padding = New System.Windows.Forms.Padding(4)
        Me.PanelMAIN.Size = New System.Drawing.Size(499, 547)
        Me.PanelMAIN.TabIndex = 8
        '
        'PanelFINE
        '
        Me.PanelFINE.Controls.Add(Me.Panel3)
        Me.PanelFINE.Controls.Add(Me.Panel2)
        Me.PanelFINE.Controls.Add(Me.Panel1)
        Me.PanelFINE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFINE.Location = New System.Drawing.Point(4, 521)
        Me.PanelFINE.MinimumSize = New System.Drawing.Size(491, 42)
        Me.PanelFINE.Name = "PanelFINE"
        Me.PanelFINE.Size = New System.Drawing.Size(491, 42)
        Me.PanelFINE.TabIndex = 11
        Me.PanelFINE.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ListBoxNomi)
        Me.Panel3.Controls.Add(Me.lblNomiGenerati)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(111, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(274, 42)
        Me.Panel3.TabIndex = 10
        '
        'ListBoxNomi
        '
        Me.ListBoxNomi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxNomi.FormattingEnabled = True
        Me.ListBoxNomi.ItemHeight = 16
        Me.ListBoxNomi.Location = New System.Drawing.Point(0, 16)
        Me.ListBoxNomi.Name = "ListBoxNomi"
        Me.ListBoxNomi.Size = New System.Drawing.Size(274, 26)
        Me.ListBoxNomi.TabIndex = 1
        '
        'lblNomiGenerati
        '
        Me.lblNomiGenerati.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNomiGenerati.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomiGenerati.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNomiGenerati.Location = New System.Drawing.Point(0, 0)
        Me.lblNomiGenerati.Name = "lblNomiGenerati"
        Me.lblNomiGenerati.Size = New System.Drawing.Size(274, 16)
        Me.lblNomiGenerati.TabIndex = 0
        Me.lblNomiGenerati.Text = "Nomi Generati"
        Me.lblNomiGenerati.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnSave)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(385, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(6)
        Me.Panel2.Size = New System.Drawing.Size(106, 42)
        Me.Panel2.TabIndex = 9
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(6, 2)
        Me.btnSave.MaximumSize = New System.Drawing.Size(97, 34)
        Me.btnSave.MinimumSize = New System.Drawing.Size(97, 34)
        Me.btnSave.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(97, 34)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Conferma"
        Me.btnSave.TranslateObject = False
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(6)
        Me.Panel1.Size = New System.Drawing.Size(111, 42)
        Me.Panel1.TabIndex = 8
        '
        'btnBack
        '
        Me.btnBack.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBack.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBack.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBack.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBack.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnBack.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBack.BorderRoundRect = 10.0!
        Me.btnBack.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnBack.Debug = False
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBack.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBack.HotWhenPressed = True
        Me.btnBack.LastPressed = False
        Me.btnBack.Location = New System.Drawing.Point(6, 2)
        Me.btnBack.MaximumSize = New System.Drawing.Size(97, 34)
        Me.btnBack.MinimumSize = New System.Drawing.Size(97, 34)
        Me.btnBack.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Name = "btnBack"
        Me.btnBack.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Size = New System.Drawing.Size(97, 34)
        Me.btnBack.TabIndex = 7
        Me.btnBack.Text = "Ricomincia"
        Me.btnBack.TranslateObject = False
        Me.btnBack.UseCompatibleTextRendering = True
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'pnlBOT
        '
        Me.pnlBOT.Controls.Add(Me.btnCancel)
        Me.pnlBOT.Controls.Add(Me.btnOk)
        Me.pnlBOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBOT.Location = New System.Drawing.Point(4, 473)
        Me.pnlBOT.MaximumSize = New System.Drawing.Size(491, 48)
        Me.pnlBOT.MinimumSize = New System.Drawing.Size(491, 48)
        Me.pnlBOT.Name = "pnlBOT"
        Me.pnlBOT.Size = New System.Drawing.Size(491, 48)
        Me.pnlBOT.TabIndex = 10
        '
        'grpMULTI
        '
        Me.grpMULTI.AutoSize = True
        Me.grpMULTI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpMULTI.Controls.Add(Me.grpNome)
        Me.grpMULTI.Controls.Add(Me.pnlViewRigheColonne)
        Me.grpMULTI.Controls.Add(Me.pnlViewNumeri)
        Me.grpMULTI.Controls.Add(Me.Label7)
        Me.grpMULTI.Controls.Add(Me.pnlHelp)
        Me.grpMULTI.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpMULTI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpMULTI.Location = New System.Drawing.Point(4, 56)
        Me.grpMULTI.Name = "grpMULTI"
        Me.grpMULTI.Size = New System.Drawing.Size(491, 417)
        Me.grpMULTI.TabIndex = 8
        Me.grpMULTI.TabStop = False
        Me.grpMULTI.Text = "Regole di composizione dei nomi degli oggetti da creare"
        '
        'grpNome
        '
        Me.grpNome.Controls.Add(Me.pnlPartiNomiAlign)
        Me.grpNome.Controls.Add(Me.PanelNomeTOP)
        Me.grpNome.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpNome.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNome.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpNome.Location = New System.Drawing.Point(3, 341)
        Me.grpNome.Margin = New System.Windows.Forms.Padding(6)
        Me.grpNome.Name = "grpNome"
        Me.grpNome.Size = New System.Drawing.Size(485, 73)
        Me.grpNome.TabIndex = 8
        Me.grpNome.TabStop = False
        Me.grpNome.Text = "Infine aggiungere qui le parti fisse del nome prima e dopo ogni parte numerica"
        Me.grpNome.UseCompatibleTextRendering = True
        '
        'pnlPartiNomiAlign
        '
        Me.pnlPartiNomiAlign.Controls.Add(Me.pnlNomeRiga)
        Me.pnlPartiNomiAlign.Controls.Add(Me.pnlNomeColonna)
        Me.pnlPartiNomiAlign.Controls.Add(Me.pnlNomeNumero)
        Me.pnlPartiNomiAlign.Controls.Add(Me.pnlNomePrefisso)
        Me.pnlPartiNomiAlign.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPartiNomiAlign.Location = New System.Drawing.Point(3, 37)
        Me.pnlPartiNomiAlign.Name = "pnlPartiNomiAlign"
        Me.pnlPartiNomiAlign.Size = New System.Drawing.Size(479, 33)
        Me.pnlPartiNomiAlign.TabIndex = 9
        '
        'pnlNomeRiga
        '
        Me.pnlNomeRiga.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNomeRiga.Controls.Add(Me.txtNomeRiga)
        Me.pnlNomeRiga.Controls.Add(Me.pnlSep2)
        Me.pnlNomeRiga.Controls.Add(Me.btnNomeRiga)
        Me.pnlNomeRiga.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNomeRiga.Location = New System.Drawing.Point(358, 0)
        Me.pnlNomeRiga.MaximumSize = New System.Drawing.Size(141, 34)
        Me.pnlNomeRiga.Name = "pnlNomeRiga"
        Me.pnlNomeRiga.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlNomeRiga.Size = New System.Drawing.Size(116, 33)
        Me.pnlNomeRiga.TabIndex = 3
        '
        'txtNomeRiga
        '
        Me.txtNomeRiga.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNomeRiga.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeRiga.Location = New System.Drawing.Point(55, 4)
        Me.txtNomeRiga.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeRiga.Name = "txtNomeRiga"
        Me.txtNomeRiga.Size = New System.Drawing.Size(55, 23)
        Me.txtNomeRiga.TabIndex = 0
        '
        'pnlSep2
        '
        Me.pnlSep2.BackColor = System.Drawing.Color.Transparent
        Me.pnlSep2.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSep2.Location = New System.Drawing.Point(47, 4)
        Me.pnlSep2.MaximumSize = New System.Drawing.Size(8, 24)
        Me.pnlSep2.MinimumSize = New System.Drawing.Size(8, 24)
        Me.pnlSep2.Name = "pnlSep2"
        Me.pnlSep2.Size = New System.Drawing.Size(8, 24)
        Me.pnlSep2.TabIndex = 10
        '
        'btnNomeRiga
        '
        Me.btnNomeRiga.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNomeRiga.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNomeRiga.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNomeRiga.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNomeRiga.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnNomeRiga.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNomeRiga.BorderRoundRect = 10.0!
        Me.btnNomeRiga.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnNomeRiga.Debug = False
        Me.btnNomeRiga.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNomeRiga.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNomeRiga.ForeColor = System.Drawing.Color.White
        Me.btnNomeRiga.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNomeRiga.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNomeRiga.HotWhenPressed = True
        Me.btnNomeRiga.LastPressed = False
        Me.btnNomeRiga.Location = New System.Drawing.Point(4, 4)
        Me.btnNomeRiga.MaximumSize = New System.Drawing.Size(64, 24)
        Me.btnNomeRiga.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomeRiga.Name = "btnNomeRiga"
        Me.btnNomeRiga.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomeRiga.Size = New System.Drawing.Size(43, 23)
        Me.btnNomeRiga.TabIndex = 1
        Me.btnNomeRiga.Text = "Riga"
        Me.btnNomeRiga.TranslateObject = False
        Me.btnNomeRiga.UseCompatibleTextRendering = True
        Me.btnNomeRiga.UseVisualStyleBackColor = True
        Me.btnNomeRiga.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'pnlNomeColonna
        '
        Me.pnlNomeColonna.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNomeColonna.Controls.Add(Me.txtNomeColonna)
        Me.pnlNomeColonna.Controls.Add(Me.pnlSep3)
        Me.pnlNomeColonna.Controls.Add(Me.btnNomeColonna)
        Me.pnlNomeColonna.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNomeColonna.Location = New System.Drawing.Point(227, 0)
        Me.pnlNomeColonna.Name = "pnlNomeColonna"
        Me.pnlNomeColonna.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlNomeColonna.Size = New System.Drawing.Size(131, 33)
        Me.pnlNomeColonna.TabIndex = 4
        '
        'txtNomeColonna
        '
        Me.txtNomeColonna.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNomeColonna.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeColonna.Location = New System.Drawing.Point(70, 4)
        Me.txtNomeColonna.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeColonna.Name = "txtNomeColonna"
        Me.txtNomeColonna.Size = New System.Drawing.Size(55, 23)
        Me.txtNomeColonna.TabIndex = 0
        '
        'pnlSep3
        '
        Me.pnlSep3.BackColor = System.Drawing.Color.Transparent
        Me.pnlSep3.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSep3.Location = New System.Drawing.Point(62, 4)
        Me.pnlSep3.MaximumSize = New System.Drawing.Size(8, 24)
        Me.pnlSep3.MinimumSize = New System.Drawing.Size(8, 24)
        Me.pnlSep3.Name = "pnlSep3"
        Me.pnlSep3.Size = New System.Drawing.Size(8, 24)
        Me.pnlSep3.TabIndex = 10
        '
        'btnNomeColonna
        '
        Me.btnNomeColonna.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNomeColonna.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNomeColonna.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNomeColonna.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNomeColonna.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnNomeColonna.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNomeColonna.BorderRoundRect = 10.0!
        Me.btnNomeColonna.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnNomeColonna.Debug = False
        Me.btnNomeColonna.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNomeColonna.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNomeColonna.ForeColor = System.Drawing.Color.White
        Me.btnNomeColonna.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNomeColonna.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNomeColonna.HotWhenPressed = True
        Me.btnNomeColonna.LastPressed = False
        Me.btnNomeColonna.Location = New System.Drawing.Point(4, 4)
        Me.btnNomeColonna.MaximumSize = New System.Drawing.Size(64, 24)
        Me.btnNomeColonna.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomeColonna.Name = "btnNomeColonna"
        Me.btnNomeColonna.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomeColonna.Size = New System.Drawing.Size(58, 23)
        Me.btnNomeColonna.TabIndex = 1
        Me.btnNomeColonna.Text = "Colonna"
        Me.btnNomeColonna.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNomeColonna.TranslateObject = False
        Me.btnNomeColonna.UseCompatibleTextRendering = True
        Me.btnNomeColonna.UseVisualStyleBackColor = True
        Me.btnNomeColonna.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'pnlNomeNumero
        '
        Me.pnlNomeNumero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNomeNumero.Controls.Add(Me.txtNomeNumero)
        Me.pnlNomeNumero.Controls.Add(Me.pnlSep1)
        Me.pnlNomeNumero.Controls.Add(Me.btnNomeNumero)
        Me.pnlNomeNumero.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNomeNumero.Location = New System.Drawing.Point(97, 0)
        Me.pnlNomeNumero.MaximumSize = New System.Drawing.Size(141, 34)
        Me.pnlNomeNumero.Name = "pnlNomeNumero"
        Me.pnlNomeNumero.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlNomeNumero.Size = New System.Drawing.Size(130, 33)
        Me.pnlNomeNumero.TabIndex = 5
        '
        'txtNomeNumero
        '
        Me.txtNomeNumero.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNomeNumero.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeNumero.Location = New System.Drawing.Point(69, 4)
        Me.txtNomeNumero.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeNumero.Name = "txtNomeNumero"
        Me.txtNomeNumero.Size = New System.Drawing.Size(55, 23)
        Me.txtNomeNumero.TabIndex = 0
        '
        'pnlSep1
        '
        Me.pnlSep1.BackColor = System.Drawing.Color.Transparent
        Me.pnlSep1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSep1.Location = New System.Drawing.Point(61, 4)
        Me.pnlSep1.MaximumSize = New System.Drawing.Size(8, 24)
        Me.pnlSep1.MinimumSize = New System.Drawing.Size(8, 24)
        Me.pnlSep1.Name = "pnlSep1"
        Me.pnlSep1.Size = New System.Drawing.Size(8, 24)
        Me.pnlSep1.TabIndex = 9
        '
        'btnNomeNumero
        '
        Me.btnNomeNumero.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNomeNumero.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNomeNumero.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNomeNumero.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNomeNumero.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnNomeNumero.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNomeNumero.BorderRoundRect = 10.0!
        Me.btnNomeNumero.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All_Roundeds
        Me.btnNomeNumero.Debug = False
        Me.btnNomeNumero.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNomeNumero.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNomeNumero.ForeColor = System.Drawing.Color.White
        Me.btnNomeNumero.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNomeNumero.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNomeNumero.HotWhenPressed = True
        Me.btnNomeNumero.LastPressed = False
        Me.btnNomeNumero.Location = New System.Drawing.Point(4, 4)
        Me.btnNomeNumero.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNomeNumero.MaximumSize = New System.Drawing.Size(64, 24)
        Me.btnNomeNumero.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomeNumero.Name = "btnNomeNumero"
        Me.btnNomeNumero.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNomeNumero.Size = New System.Drawing.Size(57, 23)
        Me.btnNomeNumero.TabIndex = 1
        Me.btnNomeNumero.Text = "Numero"
        Me.btnNomeNumero.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNomeNumero.TranslateObject = False
        Me.btnNomeNumero.UseCompatibleTextRendering = True
        Me.btnNomeNumero.UseVisualStyleBackColor = True
        Me.btnNomeNumero.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Reflective
        '
        'pnlNomePrefisso
        '
        Me.pnlNomePrefisso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNomePrefisso.Controls.Add(Me.txtNomePrefisso)
        Me.pnlNomePrefisso.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNomePrefisso.Location = New System.Drawing.Point(0, 0)
        Me.pnlNomePrefisso.Name = "pnlNomePrefisso"
        Me.pnlNomePrefisso.Padding = New System.Windows.Forms.Padding(3, 4, 3, 6)
        Me.pnlNomePrefisso.Size = New System.Drawing.Size(97, 33)
        Me.pnlNomePrefisso.TabIndex = 7
        '
        'txtNomePrefisso
        '
        Me.txtNomePrefisso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNomePrefisso.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomePrefisso.Location = New System.Drawing.Point(3, 4)
        Me.txtNomePrefisso.Name = "txtNomePrefisso"
        Me.txtNomePrefisso.Size = New System.Drawing.Size(89, 23)
        Me.txtNomePrefisso.TabIndex = 0
        '
        'PanelNomeTOP
        '
        Me.PanelNomeTOP.Controls.Add(Me.Label3)
        Me.PanelNomeTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelNomeTOP.Location = New System.Drawing.Point(3, 19)
        Me.PanelNomeTOP.Name = "PanelNomeTOP"
        Me.PanelNomeTOP.Size = New System.Drawing.Size(479, 18)
        Me.PanelNomeTOP.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(479, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Passo 3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlViewRigheColonne
        '
        Me.pnlViewRigheColonne.AutoSize = True
        Me.pnlViewRigheColonne.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlViewRigheColonne.Controls.Add(Me.grpRighe)
        Me.pnlViewRigheColonne.Controls.Add(Me.pnlViewRigheColonneTOP)
        Me.pnlViewRigheColonne.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlViewRigheColonne.Location = New System.Drawing.Point(3, 187)
        Me.pnlViewRigheColonne.Name = "pnlViewRigheColonne"
        Me.pnlViewRigheColonne.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlViewRigheColonne.Size = New System.Drawing.Size(485, 154)
        Me.pnlViewRigheColonne.TabIndex = 15
        '
        'grpRighe
        '
        Me.grpRighe.Controls.Add(Me.chkCOLONNE)
        Me.grpRighe.Controls.Add(Me.Label4)
        Me.grpRighe.Controls.Add(Me.Label5)
        Me.grpRighe.Controls.Add(Me.pnlPariDispariRighe)
        Me.grpRighe.Controls.Add(Me.pnlPariDispariColonne)
        Me.grpRighe.Controls.Add(Me.pnlOrdineRIGHE)
        Me.grpRighe.Controls.Add(Me.pnlOrdineColonne)
        Me.grpRighe.Controls.Add(Me.NumUpDnRigheINIZIO)
        Me.grpRighe.Controls.Add(Me.NumUpDnColonneINIZIO)
        Me.grpRighe.Controls.Add(Me.lblIniRighe)
        Me.grpRighe.Controls.Add(Me.lblColonne)
        Me.grpRighe.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpRighe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRighe.Location = New System.Drawing.Point(3, 33)
        Me.grpRighe.Name = "grpRighe"
        Me.grpRighe.Size = New System.Drawing.Size(479, 118)
        Me.grpRighe.TabIndex = 7
        Me.grpRighe.TabStop = False
        '
        'chkCOLONNE
        '
        Me.chkCOLONNE.AutoSize = True
        Me.chkCOLONNE.Location = New System.Drawing.Point(140, 9)
        Me.chkCOLONNE.Name = "chkCOLONNE"
        Me.chkCOLONNE.Size = New System.Drawing.Size(78, 20)
        Me.chkCOLONNE.TabIndex = 6
        Me.chkCOLONNE.Text = "Colonne"
        Me.chkCOLONNE.TranslateObject = False
        Me.chkCOLONNE.UseVisualStyleBackColor = True
        Me.chkCOLONNE.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(6, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 16)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Righe"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(242, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Colonne"
        '
        'pnlPariDispariRighe
        '
        Me.pnlPariDispariRighe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPariDispariRighe.Controls.Add(Me.radioRIGHE_DISPARI)
        Me.pnlPariDispariRighe.Controls.Add(Me.radioRIGHE_PARI)
        Me.pnlPariDispariRighe.Controls.Add(Me.radioRIGHE_ALL)
        Me.pnlPariDispariRighe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPariDispariRighe.Location = New System.Drawing.Point(87, 30)
        Me.pnlPariDispariRighe.Name = "pnlPariDispariRighe"
        Me.pnlPariDispariRighe.Size = New System.Drawing.Size(146, 51)
        Me.pnlPariDispariRighe.TabIndex = 12
        '
        'radioRIGHE_DISPARI
        '
        Me.radioRIGHE_DISPARI.AutoSize = True
        Me.radioRIGHE_DISPARI.Location = New System.Drawing.Point(53, 24)
        Me.radioRIGHE_DISPARI.Name = "radioRIGHE_DISPARI"
        Me.radioRIGHE_DISPARI.Size = New System.Drawing.Size(94, 20)
        Me.radioRIGHE_DISPARI.TabIndex = 12
        Me.radioRIGHE_DISPARI.Text = "Solo Dispari"
        Me.radioRIGHE_DISPARI.UseVisualStyleBackColor = False
        '
        'radioRIGHE_PARI
        '
        Me.radioRIGHE_PARI.AutoSize = True
        Me.radioRIGHE_PARI.Location = New System.Drawing.Point(53, 3)
        Me.radioRIGHE_PARI.Name = "radioRIGHE_PARI"
        Me.radioRIGHE_PARI.Size = New System.Drawing.Size(77, 20)
        Me.radioRIGHE_PARI.TabIndex = 10
        Me.radioRIGHE_PARI.Text = "Solo Pari"
        Me.radioRIGHE_PARI.UseVisualStyleBackColor = False
        '
        'radioRIGHE_ALL
        '
        Me.radioRIGHE_ALL.AutoSize = True
        Me.radioRIGHE_ALL.Checked = True
        Me.radioRIGHE_ALL.Location = New System.Drawing.Point(1, 13)
        Me.radioRIGHE_ALL.Name = "radioRIGHE_ALL"
        Me.radioRIGHE_ALL.Size = New System.Drawing.Size(52, 20)
        Me.radioRIGHE_ALL.TabIndex = 11
        Me.radioRIGHE_ALL.TabStop = True
        Me.radioRIGHE_ALL.Text = "Tutti"
        Me.radioRIGHE_ALL.UseVisualStyleBackColor = False
        '
        'pnlPariDispariColonne
        '
        Me.pnlPariDispariColonne.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPariDispariColonne.Controls.Add(Me.radioCOLONNE_DISPARI)
        Me.pnlPariDispariColonne.Controls.Add(Me.radioCOLONNE_PARI)
        Me.pnlPariDispariColonne.Controls.Add(Me.radioCOLONNE_ALL)
        Me.pnlPariDispariColonne.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPariDispariColonne.Location = New System.Drawing.Point(324, 30)
        Me.pnlPariDispariColonne.Name = "pnlPariDispariColonne"
        Me.pnlPariDispariColonne.Size = New System.Drawing.Size(146, 51)
        Me.pnlPariDispariColonne.TabIndex = 12
        '
        'radioCOLONNE_DISPARI
        '
        Me.radioCOLONNE_DISPARI.AutoSize = True
        Me.radioCOLONNE_DISPARI.Location = New System.Drawing.Point(54, 26)
        Me.radioCOLONNE_DISPARI.Name = "radioCOLONNE_DISPARI"
        Me.radioCOLONNE_DISPARI.Size = New System.Drawing.Size(94, 20)
        Me.radioCOLONNE_DISPARI.TabIndex = 12
        Me.radioCOLONNE_DISPARI.Text = "Solo Dispari"
        Me.radioCOLONNE_DISPARI.UseVisualStyleBackColor = False
        '
        'radioCOLONNE_PARI
        '
        Me.radioCOLONNE_PARI.AutoSize = True
        Me.radioCOLONNE_PARI.Location = New System.Drawing.Point(54, 3)
        Me.radioCOLONNE_PARI.Name = "radioCOLONNE_PARI"
        Me.radioCOLONNE_PARI.Size = New System.Drawing.Size(77, 20)
        Me.radioCOLONNE_PARI.TabIndex = 10
        Me.radioCOLONNE_PARI.Text = "Solo Pari"
        Me.radioCOLONNE_PARI.UseVisualStyleBackColor = False
        '
        'radioCOLONNE_ALL
        '
        Me.radioCOLONNE_ALL.AutoSize = True
        Me.radioCOLONNE_ALL.Checked = True
        Me.radioCOLONNE_ALL.Location = New System.Drawing.Point(3, 13)
        Me.radioCOLONNE_ALL.Name = "radioCOLONNE_ALL"
        Me.radioCOLONNE_ALL.Size = New System.Drawing.Size(52, 20)
        Me.radioCOLONNE_ALL.TabIndex = 11
        Me.radioCOLONNE_ALL.TabStop = True
        Me.radioCOLONNE_ALL.Text = "Tutti"
        Me.radioCOLONNE_ALL.UseVisualStyleBackColor = False
        '
        'pnlOrdineRIGHE
        '
        Me.pnlOrdineRIGHE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOrdineRIGHE.Controls.Add(Me.radioRIGHE_DESC)
        Me.pnlOrdineRIGHE.Controls.Add(Me.radioRIGHE_ASC)
        Me.pnlOrdineRIGHE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlOrdineRIGHE.Location = New System.Drawing.Point(8, 87)
        Me.pnlOrdineRIGHE.Name = "pnlOrdineRIGHE"
        Me.pnlOrdineRIGHE.Size = New System.Drawing.Size(225, 25)
        Me.pnlOrdineRIGHE.TabIndex = 13
        '
        'radioRIGHE_DESC
        '
        Me.radioRIGHE_DESC.AutoSize = True
        Me.radioRIGHE_DESC.Location = New System.Drawing.Point(111, 0)
        Me.radioRIGHE_DESC.Name = "radioRIGHE_DESC"
        Me.radioRIGHE_DESC.Size = New System.Drawing.Size(96, 20)
        Me.radioRIGHE_DESC.TabIndex = 9
        Me.radioRIGHE_DESC.Text = "Decrescente"
        Me.radioRIGHE_DESC.UseVisualStyleBackColor = False
        '
        'radioRIGHE_ASC
        '
        Me.radioRIGHE_ASC.AutoSize = True
        Me.radioRIGHE_ASC.Checked = True
        Me.radioRIGHE_ASC.Location = New System.Drawing.Point(13, 0)
        Me.radioRIGHE_ASC.Name = "radioRIGHE_ASC"
        Me.radioRIGHE_ASC.Size = New System.Drawing.Size(83, 20)
        Me.radioRIGHE_ASC.TabIndex = 8
        Me.radioRIGHE_ASC.TabStop = True
        Me.radioRIGHE_ASC.Text = "Crescente"
        Me.radioRIGHE_ASC.UseVisualStyleBackColor = False
        '
        'pnlOrdineColonne
        '
        Me.pnlOrdineColonne.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOrdineColonne.Controls.Add(Me.radioCOLONNE_ASC)
        Me.pnlOrdineColonne.Controls.Add(Me.radioCOLONNE_DESC)
        Me.pnlOrdineColonne.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlOrdineColonne.Location = New System.Drawing.Point(245, 87)
        Me.pnlOrdineColonne.Name = "pnlOrdineColonne"
        Me.pnlOrdineColonne.Size = New System.Drawing.Size(225, 25)
        Me.pnlOrdineColonne.TabIndex = 13
        '
        'radioCOLONNE_ASC
        '
        Me.radioCOLONNE_ASC.AutoSize = True
        Me.radioCOLONNE_ASC.Checked = True
        Me.radioCOLONNE_ASC.Location = New System.Drawing.Point(15, 0)
        Me.radioCOLONNE_ASC.Name = "radioCOLONNE_ASC"
        Me.radioCOLONNE_ASC.Size = New System.Drawing.Size(83, 20)
        Me.radioCOLONNE_ASC.TabIndex = 8
        Me.radioCOLONNE_ASC.TabStop = True
        Me.radioCOLONNE_ASC.Text = "Crescente"
        Me.radioCOLONNE_ASC.UseVisualStyleBackColor = False
        '
        'radioCOLONNE_DESC
        '
        Me.radioCOLONNE_DESC.AutoSize = True
        Me.radioCOLONNE_DESC.Location = New System.Drawing.Point(109, 0)
        Me.radioCOLONNE_DESC.Name = "radioCOLONNE_DESC"
        Me.radioCOLONNE_DESC.Size = New System.Drawing.Size(96, 20)
        Me.radioCOLONNE_DESC.TabIndex = 9
        Me.radioCOLONNE_DESC.Text = "Decrescente"
        Me.radioCOLONNE_DESC.UseVisualStyleBackColor = False
        '
        'NumUpDnRigheINIZIO
        '
        Me.NumUpDnRigheINIZIO.Location = New System.Drawing.Point(8, 58)
        Me.NumUpDnRigheINIZIO.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumUpDnRigheINIZIO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUpDnRigheINIZIO.Name = "NumUpDnRigheINIZIO"
        Me.NumUpDnRigheINIZIO.Size = New System.Drawing.Size(72, 23)
        Me.NumUpDnRigheINIZIO.TabIndex = 6
        Me.NumUpDnRigheINIZIO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUpDnRigheINIZIO.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUpDnColonneINIZIO
        '
        Me.NumUpDnColonneINIZIO.Location = New System.Drawing.Point(245, 58)
        Me.NumUpDnColonneINIZIO.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumUpDnColonneINIZIO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUpDnColonneINIZIO.Name = "NumUpDnColonneINIZIO"
        Me.NumUpDnColonneINIZIO.Size = New System.Drawing.Size(72, 23)
        Me.NumUpDnColonneINIZIO.TabIndex = 6
        Me.NumUpDnColonneINIZIO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUpDnColonneINIZIO.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblIniRighe
        '
        Me.lblIniRighe.AutoSize = True
        Me.lblIniRighe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIniRighe.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblIniRighe.Location = New System.Drawing.Point(6, 35)
        Me.lblIniRighe.Name = "lblIniRighe"
        Me.lblIniRighe.Size = New System.Drawing.Size(76, 16)
        Me.lblIniRighe.TabIndex = 5
        Me.lblIniRighe.Text = "A partire da"
        '
        'lblColonne
        '
        Me.lblColonne.AutoSize = True
        Me.lblColonne.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColonne.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblColonne.Location = New System.Drawing.Point(242, 35)
        Me.lblColonne.Name = "lblColonne"
        Me.lblColonne.Size = New System.Drawing.Size(76, 16)
        Me.lblColonne.TabIndex = 5
        Me.lblColonne.Text = "A partire da"
        '
        'pnlViewRigheColonneTOP
        '
        Me.pnlViewRigheColonneTOP.Controls.Add(Me.NumUpDnColPerRiga)
        Me.pnlViewRigheColonneTOP.Controls.Add(Me.chkRIGHE)
        Me.pnlViewRigheColonneTOP.Controls.Add(Me.lblColXRighe)
        Me.pnlViewRigheColonneTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlViewRigheColonneTOP.Location = New System.Drawing.Point(3, 3)
        Me.pnlViewRigheColonneTOP.Name = "pnlViewRigheColonneTOP"
        Me.pnlViewRigheColonneTOP.Size = New System.Drawing.Size(479, 30)
        Me.pnlViewRigheColonneTOP.TabIndex = 15
        '
        'NumUpDnColPerRiga
        '
        Me.NumUpDnColPerRiga.Location = New System.Drawing.Point(404, 4)
        Me.NumUpDnColPerRiga.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumUpDnColPerRiga.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUpDnColPerRiga.Name = "NumUpDnColPerRiga"
        Me.NumUpDnColPerRiga.Size = New System.Drawing.Size(66, 23)
        Me.NumUpDnColPerRiga.TabIndex = 15
        Me.NumUpDnColPerRiga.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUpDnColPerRiga.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkRIGHE
        '
        Me.chkRIGHE.AutoSize = True
        Me.chkRIGHE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRIGHE.Location = New System.Drawing.Point(-1, 5)
        Me.chkRIGHE.Name = "chkRIGHE"
        Me.chkRIGHE.Size = New System.Drawing.Size(179, 20)
        Me.chkRIGHE.TabIndex = 6
        Me.chkRIGHE.Text = "Utilizza Righe e Colonne"
        Me.chkRIGHE.TranslateObject = False
        Me.chkRIGHE.UseVisualStyleBackColor = True
        '
        'lblColXRighe
        '
        Me.lblColXRighe.AutoSize = True
        Me.lblColXRighe.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblColXRighe.Location = New System.Drawing.Point(267, 6)
        Me.lblColXRighe.Name = "lblColXRighe"
        Me.lblColXRighe.Size = New System.Drawing.Size(131, 16)
        Me.lblColXRighe.TabIndex = 14
        Me.lblColXRighe.Text = "Colonne per ogni riga"
        '
        'pnlViewNumeri
        '
        Me.pnlViewNumeri.AutoSize = True
        Me.pnlViewNumeri.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlViewNumeri.Controls.Add(Me.grpNumeri)
        Me.pnlViewNumeri.Controls.Add(Me.chkNUMERI)
        Me.pnlViewNumeri.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlViewNumeri.Location = New System.Drawing.Point(3, 91)
        Me.pnlViewNumeri.Name = "pnlViewNumeri"
        Me.pnlViewNumeri.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlViewNumeri.Size = New System.Drawing.Size(485, 96)
        Me.pnlViewNumeri.TabIndex = 14
        '
        'grpNumeri
        '
        Me.grpNumeri.Controls.Add(Me.pnlPariDispariNumeri)
        Me.grpNumeri.Controls.Add(Me.pnlOrdineNUMERI)
        Me.grpNumeri.Controls.Add(Me.NumUpDnNumeriINIZIO)
        Me.grpNumeri.Controls.Add(Me.lblNumeri)
        Me.grpNumeri.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpNumeri.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNumeri.Location = New System.Drawing.Point(2, 22)
        Me.grpNumeri.Name = "grpNumeri"
        Me.grpNumeri.Size = New System.Drawing.Size(481, 72)
        Me.grpNumeri.TabIndex = 10
        Me.grpNumeri.TabStop = False
        '
        'pnlPariDispariNumeri
        '
        Me.pnlPariDispariNumeri.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPariDispariNumeri.Controls.Add(Me.radioNUMERI_DISPARI)
        Me.pnlPariDispariNumeri.Controls.Add(Me.radioNUMERI_PARI)
        Me.pnlPariDispariNumeri.Controls.Add(Me.radioNUMERI_ALL)
        Me.pnlPariDispariNumeri.Location = New System.Drawing.Point(293, 14)
        Me.pnlPariDispariNumeri.Name = "pnlPariDispariNumeri"
        Me.pnlPariDispariNumeri.Size = New System.Drawing.Size(177, 51)
        Me.pnlPariDispariNumeri.TabIndex = 12
        '
        'radioNUMERI_DISPARI
        '
        Me.radioNUMERI_DISPARI.AutoSize = True
        Me.radioNUMERI_DISPARI.Location = New System.Drawing.Point(69, 26)
        Me.radioNUMERI_DISPARI.Name = "radioNUMERI_DISPARI"
        Me.radioNUMERI_DISPARI.Size = New System.Drawing.Size(101, 20)
        Me.radioNUMERI_DISPARI.TabIndex = 12
        Me.radioNUMERI_DISPARI.Text = "Solo Dispari"
        Me.radioNUMERI_DISPARI.UseVisualStyleBackColor = False
        '
        'radioNUMERI_PARI
        '
        Me.radioNUMERI_PARI.AutoSize = True
        Me.radioNUMERI_PARI.Location = New System.Drawing.Point(69, 3)
        Me.radioNUMERI_PARI.Name = "radioNUMERI_PARI"
        Me.radioNUMERI_PARI.Size = New System.Drawing.Size(82, 20)
        Me.radioNUMERI_PARI.TabIndex = 10
        Me.radioNUMERI_PARI.Text = "Solo Pari"
        Me.radioNUMERI_PARI.UseVisualStyleBackColor = False
        '
        'radioNUMERI_ALL
        '
        Me.radioNUMERI_ALL.AutoSize = True
        Me.radioNUMERI_ALL.Checked = True
        Me.radioNUMERI_ALL.Location = New System.Drawing.Point(3, 13)
        Me.radioNUMERI_ALL.Name = "radioNUMERI_ALL"
        Me.radioNUMERI_ALL.Size = New System.Drawing.Size(56, 20)
        Me.radioNUMERI_ALL.TabIndex = 11
        Me.radioNUMERI_ALL.TabStop = True
        Me.radioNUMERI_ALL.Text = "Tutti"
        Me.radioNUMERI_ALL.UseVisualStyleBackColor = False
        '
        'pnlOrdineNUMERI
        '
        Me.pnlOrdineNUMERI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOrdineNUMERI.Controls.Add(Me.radioNUMERI_ASC)
        Me.pnlOrdineNUMERI.Controls.Add(Me.radioNUMERI_DESC)
        Me.pnlOrdineNUMERI.Location = New System.Drawing.Point(170, 14)
        Me.pnlOrdineNUMERI.Name = "pnlOrdineNUMERI"
        Me.pnlOrdineNUMERI.Size = New System.Drawing.Size(117, 51)
        Me.pnlOrdineNUMERI.TabIndex = 13
        '
        'radioNUMERI_ASC
        '
        Me.radioNUMERI_ASC.AutoSize = True
        Me.radioNUMERI_ASC.Checked = True
        Me.radioNUMERI_ASC.Location = New System.Drawing.Point(3, 3)
        Me.radioNUMERI_ASC.Name = "radioNUMERI_ASC"
        Me.radioNUMERI_ASC.Size = New System.Drawing.Size(92, 20)
        Me.radioNUMERI_ASC.TabIndex = 8
        Me.radioNUMERI_ASC.TabStop = True
        Me.radioNUMERI_ASC.Text = "Crescente"
        Me.radioNUMERI_ASC.UseVisualStyleBackColor = False
        '
        'radioNUMERI_DESC
        '
        Me.radioNUMERI_DESC.AutoSize = True
        Me.radioNUMERI_DESC.Location = New System.Drawing.Point(3, 21)
        Me.radioNUMERI_DESC.Name = "radioNUMERI_DESC"
        Me.radioNUMERI_DESC.Size = New System.Drawing.Size(108, 20)
        Me.radioNUMERI_DESC.TabIndex = 9
        Me.radioNUMERI_DESC.Text = "Decrescente"
        Me.radioNUMERI_DESC.UseVisualStyleBackColor = False
        '
        'NumUpDnNumeriINIZIO
        '
        Me.NumUpDnNumeriINIZIO.Location = New System.Drawing.Point(10, 40)
        Me.NumUpDnNumeriINIZIO.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumUpDnNumeriINIZIO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUpDnNumeriINIZIO.Name = "NumUpDnNumeriINIZIO"
        Me.NumUpDnNumeriINIZIO.Size = New System.Drawing.Size(76, 23)
        Me.NumUpDnNumeriINIZIO.TabIndex = 6
        Me.NumUpDnNumeriINIZIO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUpDnNumeriINIZIO.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblNumeri
        '
        Me.lblNumeri.AutoSize = True
        Me.lblNumeri.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumeri.Location = New System.Drawing.Point(6, 16)
        Me.lblNumeri.Name = "lblNumeri"
        Me.lblNumeri.Size = New System.Drawing.Size(87, 16)
        Me.lblNumeri.TabIndex = 5
        Me.lblNumeri.Text = "A partire da"
        '
        'chkNUMERI
        '
        Me.chkNUMERI.AutoSize = True
        Me.chkNUMERI.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkNUMERI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNUMERI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkNUMERI.Location = New System.Drawing.Point(2, 2)
        Me.chkNUMERI.Name = "chkNUMERI"
        Me.chkNUMERI.Size = New System.Drawing.Size(481, 20)
        Me.chkNUMERI.TabIndex = 9
        Me.chkNUMERI.Text = "Utilizza un numero progressivo"
        Me.chkNUMERI.TranslateObject = False
        Me.chkNUMERI.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Yellow
        Me.Label7.Location = New System.Drawing.Point(3, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(485, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Passo 2"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHelp
        '
        Me.pnlHelp.Controls.Add(Me.lblHelp)
        Me.pnlHelp.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHelp.Location = New System.Drawing.Point(3, 19)
        Me.pnlHelp.Name = "pnlHelp"
        Me.pnlHelp.Size = New System.Drawing.Size(485, 56)
        Me.pnlHelp.TabIndex = 13
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelp.Location = New System.Drawing.Point(0, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(485, 56)
        Me.lblHelp.TabIndex = 12
        Me.lblHelp.Text = resources.GetString("lblHelp.Text")
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTOP
        '
        Me.pnlTOP.Controls.Add(Me.pnlNomeUnico)
        Me.pnlTOP.Controls.Add(Me.pnlQTA)
        Me.pnlTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTOP.Location = New System.Drawing.Point(4, 18)
        Me.pnlTOP.Name = "pnlTOP"
        Me.pnlTOP.Size = New System.Drawing.Size(491, 38)
        Me.pnlTOP.TabIndex = 9
        '
        'pnlNomeUnico
        '
        Me.pnlNomeUnico.Controls.Add(Me.txtNomeUnico)
        Me.pnlNomeUnico.Controls.Add(Me.Label2)
        Me.pnlNomeUnico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNomeUnico.Location = New System.Drawing.Point(156, 0)
        Me.pnlNomeUnico.MaximumSize = New System.Drawing.Size(335, 38)
        Me.pnlNomeUnico.MinimumSize = New System.Drawing.Size(335, 38)
        Me.pnlNomeUnico.Name = "pnlNomeUnico"
        Me.pnlNomeUnico.Size = New System.Drawing.Size(335, 38)
        Me.pnlNomeUnico.TabIndex = 6
        '
        'txtNomeUnico
        '
        Me.txtNomeUnico.Location = New System.Drawing.Point(56, 7)
        Me.txtNomeUnico.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeUnico.MaxLength = 100
        Me.txtNomeUnico.Name = "txtNomeUnico"
        Me.txtNomeUnico.Size = New System.Drawing.Size(264, 23)
        Me.txtNomeUnico.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(8, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Nome"
        '
        'pnlQTA
        '
        Me.pnlQTA.Controls.Add(Me.txtQuantita)
        Me.pnlQTA.Controls.Add(Me.Label1)
        Me.pnlQTA.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQTA.Location = New System.Drawing.Point(0, 0)
        Me.pnlQTA.Name = "pnlQTA"
        Me.pnlQTA.Size = New System.Drawing.Size(156, 38)
        Me.pnlQTA.TabIndex = 5
        '
        'txtQuantita
        '
        Me.txtQuantita.Location = New System.Drawing.Point(75, 7)
        Me.txtQuantita.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtQuantita.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtQuantita.Name = "txtQuantita"
        Me.txtQuantita.Size = New System.Drawing.Size(73, 23)
        Me.txtQuantita.TabIndex = 3
        Me.txtQuantita.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQuantita.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(2, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Quantità"
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Yellow
        Me.Label8.Location = New System.Drawing.Point(4, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(491, 14)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Passo 1"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmNumUbicazioni
        '
        Me.Animation = ClassiInterfaccia.frmBase.DefTypeOfAnimation.FadeIn
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(499, 580)
        Me.Controls.Add(Me.PanelMAIN)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNumUbicazioni"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TextForm = "Quantità"
        Me.Controls.SetChildIndex(Me.PanelMAIN, 0)
        Me.PanelMAIN.ResumeLayout(False)
        Me.PanelMAIN.PerformLayout()
        Me.PanelFINE.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlBOT.ResumeLayout(False)
        Me.grpMULTI.ResumeLayout(False)
        Me.grpMULTI.PerformLayout()
        Me.grpNome.ResumeLayout(False)
        Me.pnlPartiNomiAlign.ResumeLayout(False)
        Me.pnlNomeRiga.ResumeLayout(False)
        Me.pnlNomeRiga.PerformLayout()
        Me.pnlNomeColonna.ResumeLayout(False)
        Me.pnlNomeColonna.PerformLayout()
        Me.pnlNomeNumero.ResumeLayout(False)
        Me.pnlNomeNumero.PerformLayout()
        Me.pnlNomePrefisso.ResumeLayout(False)
        Me.pnlNomePrefisso.PerformLayout()
        Me.PanelNomeTOP.ResumeLayout(False)
        Me.pnlViewRigheColonne.ResumeLayout(False)
        Me.grpRighe.ResumeLayout(False)
        Me.grpRighe.PerformLayout()
        Me.pnlPariDispariRighe.ResumeLayout(False)
        Me.pnlPariDispariRighe.PerformLayout()
        Me.pnlPariDispariColonne.ResumeLayout(False)
        Me.pnlPariDispariColonne.PerformLayout()
        Me.pnlOrdineRIGHE.ResumeLayout(False)
        Me.pnlOrdineRIGHE.PerformLayout()
        Me.pnlOrdineColonne.ResumeLayout(False)
        Me.pnlOrdineColonne.PerformLayout()
        CType(Me.NumUpDnRigheINIZIO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUpDnColonneINIZIO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlViewRigheColonneTOP.ResumeLayout(False)
        Me.pnlViewRigheColonneTOP.PerformLayout()
        CType(Me.NumUpDnColPerRiga, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlViewNumeri.ResumeLayout(False)
        Me.pnlViewNumeri.PerformLayout()
        Me.grpNumeri.ResumeLayout(False)
        Me.grpNumeri.PerformLayout()
        Me.pnlPariDispariNumeri.ResumeLayout(False)
        Me.pnlPariDispariNumeri.PerformLayout()
        Me.pnlOrdineNUMERI.ResumeLayout(False)
        Me.pnlOrdineNUMERI.PerformLayout()
        CType(Me.NumUpDnNumeriINIZIO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHelp.ResumeLayout(False)
        Me.pnlTOP.ResumeLayout(False)
        Me.pnlNomeUnico.ResumeLayout(False)
        Me.pnlNomeUnico.PerformLayout()
        Me.pnlQTA.ResumeLayout(False)
        Me.pnlQTA.PerformLayout()
        CType(Me.txtQuantita, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCancel As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PanelMAIN As System.Windows.Forms.Panel
    Friend WithEvents grpMULTI As System.Windows.Forms.GroupBox
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents pnlPariDispariColonne As System.Windows.Forms.Panel
    Friend WithEvents radioCOLONNE_DISPARI As System.Windows.Forms.RadioButton
    Friend WithEvents radioCOLONNE_PARI As System.Windows.Forms.RadioButton
    Friend WithEvents radioCOLONNE_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents pnlOrdineColonne As System.Windows.Forms.Panel
    Friend WithEvents radioCOLONNE_ASC As System.Windows.Forms.RadioButton
    Friend WithEvents radioCOLONNE_DESC As System.Windows.Forms.RadioButton
    Friend WithEvents NumUpDnColonneINIZIO As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCOLONNE As ClassiInterfaccia.clsCheckBox
    Friend WithEvents lblColonne As System.Windows.Forms.Label
    Friend WithEvents chkNUMERI As ClassiInterfaccia.clsCheckBox
    Friend WithEvents grpNumeri As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPariDispariNumeri As System.Windows.Forms.Panel
    Friend WithEvents radioNUMERI_DISPARI As System.Windows.Forms.RadioButton
    Friend WithEvents radioNUMERI_PARI As System.Windows.Forms.RadioButton
    Friend WithEvents radioNUMERI_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents pnlOrdineNUMERI As System.Windows.Forms.Panel
    Friend WithEvents radioNUMERI_ASC As System.Windows.Forms.RadioButton
    Friend WithEvents radioNUMERI_DESC As System.Windows.Forms.RadioButton
    Friend WithEvents NumUpDnNumeriINIZIO As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumeri As System.Windows.Forms.Label
    Friend WithEvents grpNome As System.Windows.Forms.GroupBox
    Friend WithEvents pnlNomeColonna As System.Windows.Forms.Panel
    Friend WithEvents pnlSep3 As System.Windows.Forms.Panel
    Friend WithEvents txtNomeColonna As System.Windows.Forms.TextBox
    Friend WithEvents btnNomeColonna As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlNomeRiga As System.Windows.Forms.Panel
    Friend WithEvents pnlSep2 As System.Windows.Forms.Panel
    Friend WithEvents txtNomeRiga As System.Windows.Forms.TextBox
    Friend WithEvents btnNomeRiga As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlNomeNumero As System.Windows.Forms.Panel
    Friend WithEvents txtNomeNumero As System.Windows.Forms.TextBox
    Friend WithEvents pnlSep1 As System.Windows.Forms.Panel
    Friend WithEvents btnNomeNumero As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlNomePrefisso As System.Windows.Forms.Panel
    Friend WithEvents txtNomePrefisso As System.Windows.Forms.TextBox
    Friend WithEvents grpRighe As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPariDispariRighe As System.Windows.Forms.Panel
    Friend WithEvents radioRIGHE_DISPARI As System.Windows.Forms.RadioButton
    Friend WithEvents radioRIGHE_PARI As System.Windows.Forms.RadioButton
    Friend WithEvents radioRIGHE_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents pnlOrdineRIGHE As System.Windows.Forms.Panel
    Friend WithEvents radioRIGHE_ASC As System.Windows.Forms.RadioButton
    Friend WithEvents radioRIGHE_DESC As System.Windows.Forms.RadioButton
    Friend WithEvents NumUpDnRigheINIZIO As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRIGHE As ClassiInterfaccia.clsCheckBox
    Friend WithEvents lblIniRighe As System.Windows.Forms.Label
    Friend WithEvents pnlTOP As System.Windows.Forms.Panel
    Friend WithEvents pnlNomeUnico As System.Windows.Forms.Panel
    Friend WithEvents txtNomeUnico As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlQTA As System.Windows.Forms.Panel
    Friend WithEvents txtQuantita As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlBOT As System.Windows.Forms.Panel
    Friend WithEvents lblColXRighe As System.Windows.Forms.Label
    Friend WithEvents NumUpDnColPerRiga As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelFINE As System.Windows.Forms.Panel
    Friend WithEvents btnBack As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblNomiGenerati As System.Windows.Forms.Label
    Friend WithEvents ListBoxNomi As System.Windows.Forms.ListBox
    Friend WithEvents pnlViewNumeri As System.Windows.Forms.Panel
    Friend WithEvents pnlHelp As System.Windows.Forms.Panel
    Friend WithEvents pnlViewRigheColonne As System.Windows.Forms.Panel
    Friend WithEvents pnlViewRigheColonneTOP As System.Windows.Forms.Panel
    Friend WithEvents PanelNomeTOP As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pnlPartiNomiAlign As System.Windows.Forms.Panel
End Class
