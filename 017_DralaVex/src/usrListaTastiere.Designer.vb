<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrListaTastiere
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrListaTastiere))
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.ClsBoxButton1 = New ClassiInterfaccia.clsBoxButton()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.btnUndo = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelete = New ClassiInterfaccia.clsBoxButton()
        Me.btnEdit = New ClassiInterfaccia.clsBoxButton()
        Me.btnOpen = New ClassiInterfaccia.clsBoxButton()
        Me.btnNew = New ClassiInterfaccia.clsBoxButton()
        Me.btnClose = New ClassiInterfaccia.clsBoxButton()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.txtEditTastiera = New System.Windows.Forms.TextBox()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnIconView = New ClassiInterfaccia.clsBoxButton()
        Me.btnListView = New ClassiInterfaccia.clsBoxButton()
        Me.lblTitolo = New ClassiInterfaccia.clsLabel()
        Me.pctTitle = New System.Windows.Forms.PictureBox()
        Me.pnlList = New System.Windows.Forms.Panel()
        Me.lstTastiere = New System.Windows.Forms.ListView()
        Me.ImageListListaTastiere = New System.Windows.Forms.ImageList(Me.components)
        Me.chkLoadListini = New ClassiInterfaccia.clsBoxCheckBox()
        Me.pnlTop.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlList.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTop.Controls.Add(Me.pnlMenu)
        Me.pnlTop.Controls.Add(Me.pnlEdit)
        Me.pnlTop.Controls.Add(Me.Panel1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(1, 1)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlTop.MaximumSize = New System.Drawing.Size(10000, 111)
        Me.pnlTop.MinimumSize = New System.Drawing.Size(0, 111)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlTop.Size = New System.Drawing.Size(815, 111)
        Me.pnlTop.TabIndex = 0
        '
        'pnlMenu
        '
        Me.pnlMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenu.Controls.Add(Me.ClsBoxButton1)
        Me.pnlMenu.Controls.Add(Me.chkLoadListini)
        Me.pnlMenu.Controls.Add(Me.btnSave)
        Me.pnlMenu.Controls.Add(Me.btnUndo)
        Me.pnlMenu.Controls.Add(Me.btnDelete)
        Me.pnlMenu.Controls.Add(Me.btnEdit)
        Me.pnlMenu.Controls.Add(Me.btnOpen)
        Me.pnlMenu.Controls.Add(Me.btnNew)
        Me.pnlMenu.Controls.Add(Me.btnClose)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenu.Location = New System.Drawing.Point(118, 2)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(693, 73)
        Me.pnlMenu.TabIndex = 5
        '
        'ClsBoxButton1
        '
        Me.ClsBoxButton1.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton1.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton1.BorderRoundRect = 10.0!
        Me.ClsBoxButton1.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.ClsBoxButton1.Debug = False
        Me.ClsBoxButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsBoxButton1.Enabled = False
        Me.ClsBoxButton1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton1.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton1.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.ClsBoxButton1.ForeColorEnabled = System.Drawing.Color.Orange
        Me.ClsBoxButton1.HotWhenPressed = True
        Me.ClsBoxButton1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ClsBoxButton1.LastPressed = False
        Me.ClsBoxButton1.Location = New System.Drawing.Point(599, 0)
        Me.ClsBoxButton1.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton1.Name = "ClsBoxButton1"
        Me.ClsBoxButton1.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton1.Size = New System.Drawing.Size(90, 69)
        Me.ClsBoxButton1.TabIndex = 7
        Me.ClsBoxButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ClsBoxButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ClsBoxButton1.TranslateObject = False
        Me.ClsBoxButton1.UseCompatibleTextRendering = True
        Me.ClsBoxButton1.UseVisualStyleBackColor = True
        Me.ClsBoxButton1.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSave.Enabled = False
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(456, 0)
        Me.btnSave.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(75, 69)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Salva"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSave.TranslateObject = True
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnUndo
        '
        Me.btnUndo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUndo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUndo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUndo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUndo.BorderColor = System.Drawing.Color.DimGray
        Me.btnUndo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUndo.BorderRoundRect = 10.0!
        Me.btnUndo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnUndo.Debug = False
        Me.btnUndo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUndo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndo.ForeColor = System.Drawing.Color.White
        Me.btnUndo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUndo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUndo.HotWhenPressed = True
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUndo.LastPressed = False
        Me.btnUndo.Location = New System.Drawing.Point(381, 0)
        Me.btnUndo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndo.Size = New System.Drawing.Size(75, 69)
        Me.btnUndo.TabIndex = 5
        Me.btnUndo.Text = "Annulla"
        Me.btnUndo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUndo.TranslateObject = True
        Me.btnUndo.UseCompatibleTextRendering = True
        Me.btnUndo.UseVisualStyleBackColor = True
        Me.btnUndo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnDelete
        '
        Me.btnDelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelete.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelete.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelete.BorderRoundRect = 10.0!
        Me.btnDelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnDelete.Debug = False
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelete.Enabled = False
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelete.HotWhenPressed = True
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.LastPressed = False
        Me.btnDelete.Location = New System.Drawing.Point(300, 0)
        Me.btnDelete.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Size = New System.Drawing.Size(81, 69)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Elimina"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDelete.TranslateObject = True
        Me.btnDelete.UseCompatibleTextRendering = True
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnEdit
        '
        Me.btnEdit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEdit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEdit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEdit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEdit.BorderColor = System.Drawing.Color.DimGray
        Me.btnEdit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEdit.BorderRoundRect = 10.0!
        Me.btnEdit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnEdit.Debug = False
        Me.btnEdit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEdit.Enabled = False
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.ForeColor = System.Drawing.Color.White
        Me.btnEdit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEdit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEdit.HotWhenPressed = True
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEdit.LastPressed = False
        Me.btnEdit.Location = New System.Drawing.Point(225, 0)
        Me.btnEdit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEdit.Size = New System.Drawing.Size(75, 69)
        Me.btnEdit.TabIndex = 1
        Me.btnEdit.Text = "Rinomina"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnEdit.TranslateObject = True
        Me.btnEdit.UseCompatibleTextRendering = True
        Me.btnEdit.UseVisualStyleBackColor = True
        Me.btnEdit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnOpen
        '
        Me.btnOpen.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOpen.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOpen.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOpen.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOpen.BorderColor = System.Drawing.Color.DimGray
        Me.btnOpen.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOpen.BorderRoundRect = 10.0!
        Me.btnOpen.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnOpen.Debug = False
        Me.btnOpen.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOpen.Enabled = False
        Me.btnOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpen.ForeColor = System.Drawing.Color.White
        Me.btnOpen.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOpen.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOpen.HotWhenPressed = True
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOpen.LastPressed = False
        Me.btnOpen.Location = New System.Drawing.Point(150, 0)
        Me.btnOpen.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpen.Size = New System.Drawing.Size(75, 69)
        Me.btnOpen.TabIndex = 2
        Me.btnOpen.Text = "Apri"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnOpen.TranslateObject = True
        Me.btnOpen.UseCompatibleTextRendering = True
        Me.btnOpen.UseVisualStyleBackColor = True
        Me.btnOpen.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnNew
        '
        Me.btnNew.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNew.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNew.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNew.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNew.BorderColor = System.Drawing.Color.DimGray
        Me.btnNew.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNew.BorderRoundRect = 10.0!
        Me.btnNew.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnNew.Debug = False
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNew.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNew.HotWhenPressed = True
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.LastPressed = False
        Me.btnNew.Location = New System.Drawing.Point(75, 0)
        Me.btnNew.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Name = "btnNew"
        Me.btnNew.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Size = New System.Drawing.Size(75, 69)
        Me.btnNew.TabIndex = 0
        Me.btnNew.Text = "Nuovo"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnNew.TranslateObject = True
        Me.btnNew.UseCompatibleTextRendering = True
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnNew.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnClose
        '
        Me.btnClose.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnClose.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnClose.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnClose.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnClose.BorderColor = System.Drawing.Color.DimGray
        Me.btnClose.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnClose.BorderRoundRect = 10.0!
        Me.btnClose.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnClose.Debug = False
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClose.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClose.HotWhenPressed = True
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.LastPressed = False
        Me.btnClose.Location = New System.Drawing.Point(0, 0)
        Me.btnClose.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClose.Name = "btnClose"
        Me.btnClose.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClose.Size = New System.Drawing.Size(75, 69)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Chiudi"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnClose.TranslateObject = True
        Me.btnClose.UseCompatibleTextRendering = True
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'pnlEdit
        '
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEdit.Controls.Add(Me.txtEditTastiera)
        Me.pnlEdit.Controls.Add(Me.Label1)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlEdit.Location = New System.Drawing.Point(118, 75)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlEdit.Size = New System.Drawing.Size(693, 32)
        Me.pnlEdit.TabIndex = 6
        '
        'txtEditTastiera
        '
        Me.txtEditTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEditTastiera.Enabled = False
        Me.txtEditTastiera.Location = New System.Drawing.Point(79, 3)
        Me.txtEditTastiera.MaxLength = 100
        Me.txtEditTastiera.Name = "txtEditTastiera"
        Me.txtEditTastiera.Size = New System.Drawing.Size(607, 23)
        Me.txtEditTastiera.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label1.Size = New System.Drawing.Size(76, 22)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Descrizione"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.TranslateObject = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.pctTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(116, 105)
        Me.Panel1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnIconView)
        Me.Panel2.Controls.Add(Me.btnListView)
        Me.Panel2.Controls.Add(Me.lblTitolo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(48, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(68, 105)
        Me.Panel2.TabIndex = 7
        '
        'btnIconView
        '
        Me.btnIconView.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIconView.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIconView.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIconView.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIconView.BorderColor = System.Drawing.Color.DimGray
        Me.btnIconView.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIconView.BorderRoundRect = 10.0!
        Me.btnIconView.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnIconView.Debug = False
        Me.btnIconView.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnIconView.ForeColor = System.Drawing.Color.White
        Me.btnIconView.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIconView.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIconView.HotWhenPressed = True
        Me.btnIconView.Image = CType(resources.GetObject("btnIconView.Image"), System.Drawing.Image)
        Me.btnIconView.LastPressed = False
        Me.btnIconView.Location = New System.Drawing.Point(0, 62)
        Me.btnIconView.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIconView.Name = "btnIconView"
        Me.btnIconView.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIconView.Size = New System.Drawing.Size(68, 42)
        Me.btnIconView.TabIndex = 6
        Me.btnIconView.TranslateObject = False
        Me.btnIconView.UseCompatibleTextRendering = True
        Me.btnIconView.UseVisualStyleBackColor = True
        Me.btnIconView.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'btnListView
        '
        Me.btnListView.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnListView.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnListView.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnListView.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnListView.BorderColor = System.Drawing.Color.DimGray
        Me.btnListView.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnListView.BorderRoundRect = 10.0!
        Me.btnListView.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.btnListView.Debug = False
        Me.btnListView.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnListView.ForeColor = System.Drawing.Color.White
        Me.btnListView.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnListView.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnListView.HotWhenPressed = True
        Me.btnListView.Image = CType(resources.GetObject("btnListView.Image"), System.Drawing.Image)
        Me.btnListView.LastPressed = False
        Me.btnListView.Location = New System.Drawing.Point(0, 20)
        Me.btnListView.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnListView.Name = "btnListView"
        Me.btnListView.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnListView.Size = New System.Drawing.Size(68, 42)
        Me.btnListView.TabIndex = 5
        Me.btnListView.TranslateObject = False
        Me.btnListView.UseCompatibleTextRendering = True
        Me.btnListView.UseVisualStyleBackColor = True
        Me.btnListView.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualOne
        '
        'lblTitolo
        '
        Me.lblTitolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitolo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitolo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitolo.MaximumSize = New System.Drawing.Size(0, 20)
        Me.lblTitolo.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitolo.Size = New System.Drawing.Size(68, 20)
        Me.lblTitolo.TabIndex = 4
        Me.lblTitolo.Text = "Tastiere"
        Me.lblTitolo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblTitolo.TranslateObject = True
        '
        'pctTitle
        '
        Me.pctTitle.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctTitle.Image = CType(resources.GetObject("pctTitle.Image"), System.Drawing.Image)
        Me.pctTitle.Location = New System.Drawing.Point(0, 0)
        Me.pctTitle.Name = "pctTitle"
        Me.pctTitle.Size = New System.Drawing.Size(48, 105)
        Me.pctTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctTitle.TabIndex = 3
        Me.pctTitle.TabStop = False
        '
        'pnlList
        '
        Me.pnlList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlList.Controls.Add(Me.lstTastiere)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(1, 112)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlList.Size = New System.Drawing.Size(815, 333)
        Me.pnlList.TabIndex = 1
        '
        'lstTastiere
        '
        Me.lstTastiere.BackColor = System.Drawing.Color.Black
        Me.lstTastiere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTastiere.LargeImageList = Me.ImageListListaTastiere
        Me.lstTastiere.Location = New System.Drawing.Point(2, 2)
        Me.lstTastiere.MultiSelect = False
        Me.lstTastiere.Name = "lstTastiere"
        Me.lstTastiere.Size = New System.Drawing.Size(809, 327)
        Me.lstTastiere.TabIndex = 2
        Me.lstTastiere.UseCompatibleStateImageBehavior = False
        '
        'ImageListListaTastiere
        '
        Me.ImageListListaTastiere.ImageStream = CType(resources.GetObject("ImageListListaTastiere.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListListaTastiere.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListListaTastiere.Images.SetKeyName(0, "tastieraONE.png")
        Me.ImageListListaTastiere.Images.SetKeyName(1, "TASTIERATWO.png")
        '
        'chkLoadListini
        '
        Me.chkLoadListini.BorderColor = System.Drawing.Color.DimGray
        Me.chkLoadListini.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkLoadListini.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SmoothingRectangle
        Me.chkLoadListini.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkLoadListini.Checked = True
        Me.chkLoadListini.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkLoadListini.Location = New System.Drawing.Point(531, 0)
        Me.chkLoadListini.Name = "chkLoadListini"
        Me.chkLoadListini.Size = New System.Drawing.Size(68, 69)
        Me.chkLoadListini.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkLoadListini.TabIndex = 8
        Me.chkLoadListini.Text = "Visualizza" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   Listini"
        Me.chkLoadListini.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkLoadListini.UseVisualStyleBackColor = True
        '
        'usrListaTastiere
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pnlList)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "usrListaTastiere"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(817, 446)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents txtEditTastiera As System.Windows.Forms.TextBox
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnNew As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEdit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOpen As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDelete As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUndo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitolo As ClassiInterfaccia.clsLabel
    Friend WithEvents pctTitle As System.Windows.Forms.PictureBox
    Friend WithEvents lstTastiere As System.Windows.Forms.ListView
    Friend WithEvents ImageListListaTastiere As System.Windows.Forms.ImageList
    Friend WithEvents btnListView As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnIconView As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnClose As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton1 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkLoadListini As ClassiInterfaccia.clsBoxCheckBox

End Class
