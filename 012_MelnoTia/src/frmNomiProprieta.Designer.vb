<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNomiProprieta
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNomiProprieta))
        Me.pnlMenuTopEditTipoListino = New System.Windows.Forms.Panel
        Me.pnlButtonsValori = New System.Windows.Forms.Panel
        Me.btnValSAV = New ClassiInterfaccia.clsBoxButton
        Me.btnValDEL = New ClassiInterfaccia.clsBoxButton
        Me.btnValADD = New ClassiInterfaccia.clsBoxButton
        Me.pnlButtonNomiProprieta = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnNEW = New ClassiInterfaccia.clsBoxButton
        Me.btnCANC = New ClassiInterfaccia.clsBoxButton
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton
        Me.ImageListNomiValori = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlNomi = New System.Windows.Forms.Panel()
        Me.dgvNomi = New System.Windows.Forms.DataGridView()
        Me.pnlValori = New System.Windows.Forms.Panel()
        Me.dgvValori = New System.Windows.Forms.DataGridView()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.pnlEditValue = New System.Windows.Forms.Panel()
        Me.UsrEditValoreProprieta = New usrEditValoreProprieta()
        Me.pnlEditNomi = New System.Windows.Forms.Panel()
        Me.txtColonna = New System.Windows.Forms.TextBox()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.chkRiProponi = New ClassiInterfaccia.clsCheckBox()
        Me.chkIntervallo = New ClassiInterfaccia.clsCheckBox()
        Me.cmbTipoDato = New System.Windows.Forms.ComboBox()
        Me.txtDescr = New System.Windows.Forms.TextBox()
        Me.lblTipoDato = New ClassiInterfaccia.clsLabel()
        Me.lblDesc = New ClassiInterfaccia.clsLabel()
        Me.pnlGrids = New System.Windows.Forms.Panel()
        Me.chkPrintable = New ClassiInterfaccia.clsCheckBox()
        Me.pnlMenuTopEditTipoListino.SuspendLayout()
        Me.pnlButtonsValori.SuspendLayout()
        Me.pnlButtonNomiProprieta.SuspendLayout()
        Me.pnlNomi.SuspendLayout()
        CType(Me.dgvNomi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlValori.SuspendLayout()
        CType(Me.dgvValori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdit.SuspendLayout()
        Me.pnlEditValue.SuspendLayout()
        Me.pnlEditNomi.SuspendLayout()
        Me.pnlGrids.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenuTopEditTipoListino
        '
        Me.pnlMenuTopEditTipoListino.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuTopEditTipoListino.Controls.Add(Me.pnlButtonsValori)
        Me.pnlMenuTopEditTipoListino.Controls.Add(Me.pnlButtonNomiProprieta)
        Me.pnlMenuTopEditTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTopEditTipoListino.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTopEditTipoListino.Name = "pnlMenuTopEditTipoListino"
        Me.pnlMenuTopEditTipoListino.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenuTopEditTipoListino.Size = New System.Drawing.Size(738, 85)
        Me.pnlMenuTopEditTipoListino.TabIndex = 2
        '
        'pnlButtonsValori
        '
        Me.pnlButtonsValori.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtonsValori.Controls.Add(Me.btnValSAV)
        Me.pnlButtonsValori.Controls.Add(Me.btnValDEL)
        Me.pnlButtonsValori.Controls.Add(Me.btnValADD)
        Me.pnlButtonsValori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtonsValori.Location = New System.Drawing.Point(370, 3)
        Me.pnlButtonsValori.Name = "pnlButtonsValori"
        Me.pnlButtonsValori.Size = New System.Drawing.Size(365, 79)
        Me.pnlButtonsValori.TabIndex = 5
        '
        'btnValSAV
        '
        Me.btnValSAV.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnValSAV.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnValSAV.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnValSAV.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnValSAV.BorderColor = System.Drawing.Color.DimGray
        Me.btnValSAV.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnValSAV.BorderRoundRect = 10.0!
        Me.btnValSAV.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnValSAV.Debug = False
        Me.btnValSAV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnValSAV.Enabled = False
        Me.btnValSAV.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValSAV.ForeColor = System.Drawing.Color.White
        Me.btnValSAV.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnValSAV.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnValSAV.HotWhenPressed = True
        Me.btnValSAV.Image = CType(resources.GetObject("btnValSAV.Image"), System.Drawing.Image)
        Me.btnValSAV.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnValSAV.LastPressed = False
        Me.btnValSAV.Location = New System.Drawing.Point(220, 0)
        Me.btnValSAV.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValSAV.Name = "btnValSAV"
        Me.btnValSAV.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValSAV.Size = New System.Drawing.Size(141, 75)
        Me.btnValSAV.TabIndex = 3
        Me.btnValSAV.Text = "Salva Valore"
        Me.btnValSAV.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnValSAV.TranslateObject = False
        Me.btnValSAV.UseCompatibleTextRendering = True
        Me.btnValSAV.UseVisualStyleBackColor = True
        Me.btnValSAV.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
        '
        'btnValDEL
        '
        Me.btnValDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnValDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnValDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnValDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnValDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnValDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnValDEL.BorderRoundRect = 10.0!
        Me.btnValDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnValDEL.Debug = False
        Me.btnValDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnValDEL.Enabled = False
        Me.btnValDEL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValDEL.ForeColor = System.Drawing.Color.White
        Me.btnValDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnValDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnValDEL.HotWhenPressed = True
        Me.btnValDEL.Image = CType(resources.GetObject("btnValDEL.Image"), System.Drawing.Image)
        Me.btnValDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnValDEL.LastPressed = False
        Me.btnValDEL.Location = New System.Drawing.Point(110, 0)
        Me.btnValDEL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValDEL.Name = "btnValDEL"
        Me.btnValDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValDEL.Size = New System.Drawing.Size(110, 75)
        Me.btnValDEL.TabIndex = 2
        Me.btnValDEL.Text = "Elimina Valore"
        Me.btnValDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnValDEL.TranslateObject = False
        Me.btnValDEL.UseCompatibleTextRendering = True
        Me.btnValDEL.UseVisualStyleBackColor = True
        Me.btnValDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
        '
        'btnValADD
        '
        Me.btnValADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnValADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnValADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnValADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnValADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnValADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnValADD.BorderRoundRect = 10.0!
        Me.btnValADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnValADD.Debug = False
        Me.btnValADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnValADD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValADD.ForeColor = System.Drawing.Color.White
        Me.btnValADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnValADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnValADD.HotWhenPressed = True
        Me.btnValADD.Image = CType(resources.GetObject("btnValADD.Image"), System.Drawing.Image)
        Me.btnValADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnValADD.LastPressed = False
        Me.btnValADD.Location = New System.Drawing.Point(0, 0)
        Me.btnValADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValADD.Name = "btnValADD"
        Me.btnValADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnValADD.Size = New System.Drawing.Size(110, 75)
        Me.btnValADD.TabIndex = 1
        Me.btnValADD.Text = "Nuovo Valore"
        Me.btnValADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnValADD.TranslateObject = False
        Me.btnValADD.UseCompatibleTextRendering = True
        Me.btnValADD.UseVisualStyleBackColor = True
        Me.btnValADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
        '
        'pnlButtonNomiProprieta
        '
        Me.pnlButtonNomiProprieta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtonNomiProprieta.Controls.Add(Me.btnExit)
        Me.pnlButtonNomiProprieta.Controls.Add(Me.btnNEW)
        Me.pnlButtonNomiProprieta.Controls.Add(Me.btnCANC)
        Me.pnlButtonNomiProprieta.Controls.Add(Me.btnSAVE)
        Me.pnlButtonNomiProprieta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlButtonNomiProprieta.Location = New System.Drawing.Point(3, 3)
        Me.pnlButtonNomiProprieta.Name = "pnlButtonNomiProprieta"
        Me.pnlButtonNomiProprieta.Size = New System.Drawing.Size(367, 79)
        Me.pnlButtonNomiProprieta.TabIndex = 4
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(90, 75)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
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
        Me.btnNEW.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnNEW.Debug = False
        Me.btnNEW.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNEW.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEW.ForeColor = System.Drawing.Color.White
        Me.btnNEW.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNEW.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNEW.HotWhenPressed = True
        Me.btnNEW.Image = CType(resources.GetObject("btnNEW.Image"), System.Drawing.Image)
        Me.btnNEW.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNEW.LastPressed = False
        Me.btnNEW.Location = New System.Drawing.Point(90, 0)
        Me.btnNEW.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEW.Name = "btnNEW"
        Me.btnNEW.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEW.Size = New System.Drawing.Size(91, 75)
        Me.btnNEW.TabIndex = 1
        Me.btnNEW.Text = "Nuova Prop."
        Me.btnNEW.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNEW.TranslateObject = False
        Me.btnNEW.UseCompatibleTextRendering = True
        Me.btnNEW.UseVisualStyleBackColor = True
        Me.btnNEW.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
        '
        'btnCANC
        '
        Me.btnCANC.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCANC.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCANC.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCANC.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCANC.BorderColor = System.Drawing.Color.DimGray
        Me.btnCANC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCANC.BorderRoundRect = 10.0!
        Me.btnCANC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnCANC.Debug = False
        Me.btnCANC.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCANC.Enabled = False
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC.HotWhenPressed = True
        Me.btnCANC.Image = CType(resources.GetObject("btnCANC.Image"), System.Drawing.Image)
        Me.btnCANC.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCANC.LastPressed = False
        Me.btnCANC.Location = New System.Drawing.Point(181, 0)
        Me.btnCANC.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Size = New System.Drawing.Size(91, 75)
        Me.btnCANC.TabIndex = 2
        Me.btnCANC.Text = "Elimina Prop."
        Me.btnCANC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCANC.TranslateObject = False
        Me.btnCANC.UseCompatibleTextRendering = True
        Me.btnCANC.UseVisualStyleBackColor = True
        Me.btnCANC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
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
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRect
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Enabled = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(272, 0)
        Me.btnSAVE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(91, 75)
        Me.btnSAVE.TabIndex = 3
        Me.btnSAVE.Text = "Salva Prop."
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientHorizontal
        '
        'ImageListNomiValori
        '
        Me.ImageListNomiValori.ImageStream = CType(resources.GetObject("ImageListNomiValori.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListNomiValori.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListNomiValori.Images.SetKeyName(0, "taxes_next_48_hot.png")
        Me.ImageListNomiValori.Images.SetKeyName(1, "taxes_back_48_hot.png")
        Me.ImageListNomiValori.Images.SetKeyName(2, "taxes_delete_48_hot.png")
        Me.ImageListNomiValori.Images.SetKeyName(3, "taxes_reload_48_hot.png")
        '
        'pnlNomi
        '
        Me.pnlNomi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNomi.Controls.Add(Me.dgvNomi)
        Me.pnlNomi.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNomi.Location = New System.Drawing.Point(0, 0)
        Me.pnlNomi.Name = "pnlNomi"
        Me.pnlNomi.Size = New System.Drawing.Size(368, 307)
        Me.pnlNomi.TabIndex = 3
        '
        'dgvNomi
        '
        Me.dgvNomi.AllowUserToAddRows = False
        Me.dgvNomi.AllowUserToDeleteRows = False
        Me.dgvNomi.AllowUserToOrderColumns = True
        Me.dgvNomi.AllowUserToResizeColumns = False
        Me.dgvNomi.AllowUserToResizeRows = False
        Me.dgvNomi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNomi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvNomi.Location = New System.Drawing.Point(0, 0)
        Me.dgvNomi.Name = "dgvNomi"
        Me.dgvNomi.ReadOnly = True
        Me.dgvNomi.RowHeadersVisible = False
        Me.dgvNomi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNomi.Size = New System.Drawing.Size(364, 303)
        Me.dgvNomi.TabIndex = 0
        '
        'pnlValori
        '
        Me.pnlValori.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlValori.Controls.Add(Me.dgvValori)
        Me.pnlValori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValori.Location = New System.Drawing.Point(368, 0)
        Me.pnlValori.Name = "pnlValori"
        Me.pnlValori.Size = New System.Drawing.Size(366, 307)
        Me.pnlValori.TabIndex = 4
        '
        'dgvValori
        '
        Me.dgvValori.AllowUserToAddRows = False
        Me.dgvValori.AllowUserToDeleteRows = False
        Me.dgvValori.AllowUserToOrderColumns = True
        Me.dgvValori.AllowUserToResizeColumns = False
        Me.dgvValori.AllowUserToResizeRows = False
        Me.dgvValori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvValori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvValori.Location = New System.Drawing.Point(0, 0)
        Me.dgvValori.Name = "dgvValori"
        Me.dgvValori.ReadOnly = True
        Me.dgvValori.RowHeadersVisible = False
        Me.dgvValori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvValori.Size = New System.Drawing.Size(362, 303)
        Me.dgvValori.TabIndex = 1
        '
        'pnlEdit
        '
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEdit.Controls.Add(Me.pnlEditValue)
        Me.pnlEdit.Controls.Add(Me.pnlEditNomi)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEdit.Location = New System.Drawing.Point(0, 118)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(738, 210)
        Me.pnlEdit.TabIndex = 5
        '
        'pnlEditValue
        '
        Me.pnlEditValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditValue.Controls.Add(Me.UsrEditValoreProprieta)
        Me.pnlEditValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditValue.Location = New System.Drawing.Point(368, 0)
        Me.pnlEditValue.Name = "pnlEditValue"
        Me.pnlEditValue.Size = New System.Drawing.Size(366, 206)
        Me.pnlEditValue.TabIndex = 5
        '
        'UsrEditValoreProprieta
        '
        Me.UsrEditValoreProprieta.BackColor = System.Drawing.Color.Gainsboro
        Me.UsrEditValoreProprieta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrEditValoreProprieta.ControlEditVisible = True
        Me.UsrEditValoreProprieta.DescVisible = True
        Me.UsrEditValoreProprieta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrEditValoreProprieta.EditindValuesInProprieta = False
        Me.UsrEditValoreProprieta.Enabled = False
        Me.UsrEditValoreProprieta.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.UsrEditValoreProprieta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrEditValoreProprieta.Location = New System.Drawing.Point(0, 0)
        Me.UsrEditValoreProprieta.MinimumSize = New System.Drawing.Size(793, 112)
        Me.UsrEditValoreProprieta.Name = "UsrEditValoreProprieta"
        Me.UsrEditValoreProprieta.Padding = New System.Windows.Forms.Padding(3)
        Me.UsrEditValoreProprieta.Proprieta = Nothing
        Me.UsrEditValoreProprieta.Size = New System.Drawing.Size(793, 202)
        Me.UsrEditValoreProprieta.TabIndex = 0
        Me.UsrEditValoreProprieta.Visible = False
        '
        'pnlEditNomi
        '
        Me.pnlEditNomi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditNomi.Controls.Add(Me.chkPrintable)
        Me.pnlEditNomi.Controls.Add(Me.txtColonna)
        Me.pnlEditNomi.Controls.Add(Me.ClsLabel1)
        Me.pnlEditNomi.Controls.Add(Me.chkRiProponi)
        Me.pnlEditNomi.Controls.Add(Me.chkIntervallo)
        Me.pnlEditNomi.Controls.Add(Me.cmbTipoDato)
        Me.pnlEditNomi.Controls.Add(Me.txtDescr)
        Me.pnlEditNomi.Controls.Add(Me.lblTipoDato)
        Me.pnlEditNomi.Controls.Add(Me.lblDesc)
        Me.pnlEditNomi.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlEditNomi.Location = New System.Drawing.Point(0, 0)
        Me.pnlEditNomi.Name = "pnlEditNomi"
        Me.pnlEditNomi.Size = New System.Drawing.Size(368, 206)
        Me.pnlEditNomi.TabIndex = 4
        '
        'txtColonna
        '
        Me.txtColonna.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColonna.Location = New System.Drawing.Point(6, 176)
        Me.txtColonna.MaxLength = 30
        Me.txtColonna.Name = "txtColonna"
        Me.txtColonna.Size = New System.Drawing.Size(344, 23)
        Me.txtColonna.TabIndex = 13
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(5, 157)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(98, 16)
        Me.ClsLabel1.TabIndex = 12
        Me.ClsLabel1.Text = "Nome Colonna"
        Me.ClsLabel1.TranslateObject = False
        '
        'chkRiProponi
        '
        Me.chkRiProponi.AutoSize = True
        Me.chkRiProponi.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRiProponi.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkRiProponi.Location = New System.Drawing.Point(6, 136)
        Me.chkRiProponi.Name = "chkRiProponi"
        Me.chkRiProponi.Size = New System.Drawing.Size(221, 20)
        Me.chkRiProponi.TabIndex = 11
        Me.chkRiProponi.Text = "Proponi i valori da selezionare"
        Me.chkRiProponi.TranslateObject = False
        Me.chkRiProponi.UseVisualStyleBackColor = True
        '
        'chkIntervallo
        '
        Me.chkIntervallo.AutoSize = True
        Me.chkIntervallo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntervallo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkIntervallo.Location = New System.Drawing.Point(6, 110)
        Me.chkIntervallo.Name = "chkIntervallo"
        Me.chkIntervallo.Size = New System.Drawing.Size(145, 20)
        Me.chkIntervallo.TabIndex = 10
        Me.chkIntervallo.Text = "Intervallo di valori"
        Me.chkIntervallo.TranslateObject = False
        Me.chkIntervallo.UseVisualStyleBackColor = True
        '
        'cmbTipoDato
        '
        Me.cmbTipoDato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoDato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoDato.FormattingEnabled = True
        Me.cmbTipoDato.Location = New System.Drawing.Point(6, 80)
        Me.cmbTipoDato.Name = "cmbTipoDato"
        Me.cmbTipoDato.Size = New System.Drawing.Size(344, 24)
        Me.cmbTipoDato.TabIndex = 9
        '
        'txtDescr
        '
        Me.txtDescr.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescr.Location = New System.Drawing.Point(6, 35)
        Me.txtDescr.MaxLength = 30
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(344, 23)
        Me.txtDescr.TabIndex = 7
        '
        'lblTipoDato
        '
        Me.lblTipoDato.AutoSize = True
        Me.lblTipoDato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTipoDato.Location = New System.Drawing.Point(3, 61)
        Me.lblTipoDato.Name = "lblTipoDato"
        Me.lblTipoDato.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTipoDato.Size = New System.Drawing.Size(123, 16)
        Me.lblTipoDato.TabIndex = 8
        Me.lblTipoDato.Text = "Tipo Informazione"
        Me.lblTipoDato.TranslateObject = False
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDesc.Location = New System.Drawing.Point(3, 16)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDesc.Size = New System.Drawing.Size(108, 16)
        Me.lblDesc.TabIndex = 6
        Me.lblDesc.Text = "Nome Proprietà"
        Me.lblDesc.TranslateObject = False
        '
        'pnlGrids
        '
        Me.pnlGrids.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGrids.Controls.Add(Me.pnlValori)
        Me.pnlGrids.Controls.Add(Me.pnlNomi)
        Me.pnlGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrids.Location = New System.Drawing.Point(0, 328)
        Me.pnlGrids.Name = "pnlGrids"
        Me.pnlGrids.Size = New System.Drawing.Size(738, 311)
        Me.pnlGrids.TabIndex = 6
        '
        'chkPrintable
        '
        Me.chkPrintable.AutoSize = True
        Me.chkPrintable.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintable.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkPrintable.Location = New System.Drawing.Point(155, 110)
        Me.chkPrintable.Name = "chkPrintable"
        Me.chkPrintable.Size = New System.Drawing.Size(203, 20)
        Me.chkPrintable.TabIndex = 14
        Me.chkPrintable.Text = "Proprietà visibile in Stampa"
        Me.chkPrintable.TranslateObject = False
        Me.chkPrintable.UseVisualStyleBackColor = True
        '
        'frmNomiProprieta
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(738, 639)
        Me.Controls.Add(Me.pnlGrids)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlMenuTopEditTipoListino)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNomiProprieta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Proprietà"
        Me.Controls.SetChildIndex(Me.pnlMenuTopEditTipoListino, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.Controls.SetChildIndex(Me.pnlGrids, 0)
        Me.pnlMenuTopEditTipoListino.ResumeLayout(False)
        Me.pnlButtonsValori.ResumeLayout(False)
        Me.pnlButtonNomiProprieta.ResumeLayout(False)
        Me.pnlNomi.ResumeLayout(False)
        CType(Me.dgvNomi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlValori.ResumeLayout(False)
        CType(Me.dgvValori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEditValue.ResumeLayout(False)
        Me.pnlEditNomi.ResumeLayout(False)
        Me.pnlEditNomi.PerformLayout()
        Me.pnlGrids.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuTopEditTipoListino As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNEW As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCANC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListNomiValori As System.Windows.Forms.ImageList
    Friend WithEvents pnlNomi As System.Windows.Forms.Panel
    Friend WithEvents pnlValori As System.Windows.Forms.Panel
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlEditValue As System.Windows.Forms.Panel
    Friend WithEvents pnlEditNomi As System.Windows.Forms.Panel
    Friend WithEvents pnlGrids As System.Windows.Forms.Panel
    Friend WithEvents cmbTipoDato As System.Windows.Forms.ComboBox
    Friend WithEvents txtDescr As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoDato As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents dgvNomi As System.Windows.Forms.DataGridView
    Friend WithEvents chkIntervallo As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkRiProponi As ClassiInterfaccia.clsCheckBox
    Friend WithEvents dgvValori As System.Windows.Forms.DataGridView
    Friend WithEvents UsrEditValoreProprieta As usrEditValoreProprieta
    Friend WithEvents pnlButtonsValori As System.Windows.Forms.Panel
    Friend WithEvents btnValSAV As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnValADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnValDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlButtonNomiProprieta As System.Windows.Forms.Panel
    Friend WithEvents txtColonna As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents chkPrintable As ClassiInterfaccia.clsCheckBox
End Class
