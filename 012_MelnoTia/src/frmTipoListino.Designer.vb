<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoListino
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoListino))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlTipoListino = New System.Windows.Forms.Panel()
        Me.dgvTIPO_LISTINO = New System.Windows.Forms.DataGridView()
        Me.pnlEditListino = New System.Windows.Forms.Panel()
        Me.pnlMenuEditListino = New System.Windows.Forms.Panel()
        Me.btnUndoEditListino = New ClassiInterfaccia.clsBoxButton()
        Me.btnSaveListino = New ClassiInterfaccia.clsBoxButton()
        Me.txtDescrTipoListino = New System.Windows.Forms.TextBox()
        Me.lmlTitoloTipoListino = New ClassiInterfaccia.clsLabel()
        Me.pnlFasce = New System.Windows.Forms.Panel()
        Me.oraFINE = New System.Windows.Forms.DateTimePicker()
        Me.oraINIZIO = New System.Windows.Forms.DateTimePicker()
        Me.dgvFASCE = New System.Windows.Forms.DataGridView()
        Me.lblTitoloFasce = New ClassiInterfaccia.clsLabel()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelFascia = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewFascia = New ClassiInterfaccia.clsBoxButton()
        Me.SplitterFrame2 = New ClassiInterfaccia.SplitterFrame()
        Me.btnDelListino = New ClassiInterfaccia.clsBoxButton()
        Me.btnRenameListino = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewListino = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame()
        Me.pnlTipoListino.SuspendLayout()
        CType(Me.dgvTIPO_LISTINO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEditListino.SuspendLayout()
        Me.pnlMenuEditListino.SuspendLayout()
        Me.pnlFasce.SuspendLayout()
        CType(Me.dgvFASCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTipoListino
        '
        Me.pnlTipoListino.Controls.Add(Me.dgvTIPO_LISTINO)
        Me.pnlTipoListino.Controls.Add(Me.pnlEditListino)
        Me.pnlTipoListino.Controls.Add(Me.lmlTitoloTipoListino)
        Me.pnlTipoListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTipoListino.Location = New System.Drawing.Point(0, 107)
        Me.pnlTipoListino.Name = "pnlTipoListino"
        Me.pnlTipoListino.Size = New System.Drawing.Size(360, 395)
        Me.pnlTipoListino.TabIndex = 2
        '
        'dgvTIPO_LISTINO
        '
        Me.dgvTIPO_LISTINO.AllowUserToAddRows = False
        Me.dgvTIPO_LISTINO.AllowUserToDeleteRows = False
        Me.dgvTIPO_LISTINO.AllowUserToResizeColumns = False
        Me.dgvTIPO_LISTINO.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Silver
        Me.dgvTIPO_LISTINO.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvTIPO_LISTINO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTIPO_LISTINO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTIPO_LISTINO.Location = New System.Drawing.Point(0, 127)
        Me.dgvTIPO_LISTINO.Name = "dgvTIPO_LISTINO"
        Me.dgvTIPO_LISTINO.ReadOnly = True
        Me.dgvTIPO_LISTINO.RowHeadersVisible = False
        Me.dgvTIPO_LISTINO.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvTIPO_LISTINO.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTIPO_LISTINO.Size = New System.Drawing.Size(360, 268)
        Me.dgvTIPO_LISTINO.TabIndex = 1
        '
        'pnlEditListino
        '
        Me.pnlEditListino.Controls.Add(Me.pnlMenuEditListino)
        Me.pnlEditListino.Controls.Add(Me.txtDescrTipoListino)
        Me.pnlEditListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditListino.Location = New System.Drawing.Point(0, 24)
        Me.pnlEditListino.Name = "pnlEditListino"
        Me.pnlEditListino.Size = New System.Drawing.Size(360, 103)
        Me.pnlEditListino.TabIndex = 3
        Me.pnlEditListino.Visible = False
        '
        'pnlMenuEditListino
        '
        Me.pnlMenuEditListino.Controls.Add(Me.btnUndoEditListino)
        Me.pnlMenuEditListino.Controls.Add(Me.btnSaveListino)
        Me.pnlMenuEditListino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuEditListino.Location = New System.Drawing.Point(0, 23)
        Me.pnlMenuEditListino.Name = "pnlMenuEditListino"
        Me.pnlMenuEditListino.Padding = New System.Windows.Forms.Padding(2, 4, 2, 2)
        Me.pnlMenuEditListino.Size = New System.Drawing.Size(360, 80)
        Me.pnlMenuEditListino.TabIndex = 9
        '
        'btnUndoEditListino
        '
        Me.btnUndoEditListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUndoEditListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUndoEditListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUndoEditListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUndoEditListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnUndoEditListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUndoEditListino.BorderRoundRect = 10.0!
        Me.btnUndoEditListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnUndoEditListino.Debug = False
        Me.btnUndoEditListino.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnUndoEditListino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndoEditListino.ForeColor = System.Drawing.Color.White
        Me.btnUndoEditListino.HotWhenPressed = True
        Me.btnUndoEditListino.Image = CType(resources.GetObject("btnUndoEditListino.Image"), System.Drawing.Image)
        Me.btnUndoEditListino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUndoEditListino.LastPressed = False
        Me.btnUndoEditListino.Location = New System.Drawing.Point(2, 4)
        Me.btnUndoEditListino.Name = "btnUndoEditListino"
        Me.btnUndoEditListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndoEditListino.Size = New System.Drawing.Size(178, 74)
        Me.btnUndoEditListino.TabIndex = 9
        Me.btnUndoEditListino.Text = "Annulla"
        Me.btnUndoEditListino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUndoEditListino.TranslateObject = True
        Me.btnUndoEditListino.UseCompatibleTextRendering = True
        Me.btnUndoEditListino.UseVisualStyleBackColor = True
        Me.btnUndoEditListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'btnSaveListino
        '
        Me.btnSaveListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSaveListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSaveListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveListino.BorderRoundRect = 10.0!
        Me.btnSaveListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnSaveListino.Debug = False
        Me.btnSaveListino.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSaveListino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveListino.ForeColor = System.Drawing.Color.White
        Me.btnSaveListino.HotWhenPressed = True
        Me.btnSaveListino.Image = CType(resources.GetObject("btnSaveListino.Image"), System.Drawing.Image)
        Me.btnSaveListino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveListino.LastPressed = False
        Me.btnSaveListino.Location = New System.Drawing.Point(180, 4)
        Me.btnSaveListino.Name = "btnSaveListino"
        Me.btnSaveListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveListino.Size = New System.Drawing.Size(178, 74)
        Me.btnSaveListino.TabIndex = 8
        Me.btnSaveListino.Text = "Conferma"
        Me.btnSaveListino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveListino.TranslateObject = True
        Me.btnSaveListino.UseCompatibleTextRendering = True
        Me.btnSaveListino.UseVisualStyleBackColor = True
        Me.btnSaveListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'txtDescrTipoListino
        '
        Me.txtDescrTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtDescrTipoListino.Location = New System.Drawing.Point(0, 0)
        Me.txtDescrTipoListino.MaxLength = 30
        Me.txtDescrTipoListino.Name = "txtDescrTipoListino"
        Me.txtDescrTipoListino.Size = New System.Drawing.Size(360, 23)
        Me.txtDescrTipoListino.TabIndex = 3
        '
        'lmlTitoloTipoListino
        '
        Me.lmlTitoloTipoListino.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lmlTitoloTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.lmlTitoloTipoListino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lmlTitoloTipoListino.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lmlTitoloTipoListino.Location = New System.Drawing.Point(0, 0)
        Me.lmlTitoloTipoListino.Name = "lmlTitoloTipoListino"
        Me.lmlTitoloTipoListino.Size = New System.Drawing.Size(360, 24)
        Me.lmlTitoloTipoListino.TabIndex = 0
        Me.lmlTitoloTipoListino.Text = "Tipo Listino"
        Me.lmlTitoloTipoListino.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lmlTitoloTipoListino.TranslateObject = True
        '
        'pnlFasce
        '
        Me.pnlFasce.Controls.Add(Me.oraFINE)
        Me.pnlFasce.Controls.Add(Me.oraINIZIO)
        Me.pnlFasce.Controls.Add(Me.dgvFASCE)
        Me.pnlFasce.Controls.Add(Me.lblTitoloFasce)
        Me.pnlFasce.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFasce.Location = New System.Drawing.Point(371, 107)
        Me.pnlFasce.Name = "pnlFasce"
        Me.pnlFasce.Size = New System.Drawing.Size(385, 395)
        Me.pnlFasce.TabIndex = 3
        '
        'oraFINE
        '
        Me.oraFINE.CustomFormat = "HH.mm"
        Me.oraFINE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.oraFINE.Location = New System.Drawing.Point(198, 102)
        Me.oraFINE.Name = "oraFINE"
        Me.oraFINE.ShowUpDown = True
        Me.oraFINE.Size = New System.Drawing.Size(93, 23)
        Me.oraFINE.TabIndex = 4
        Me.oraFINE.Visible = False
        '
        'oraINIZIO
        '
        Me.oraINIZIO.CustomFormat = "HH.mm"
        Me.oraINIZIO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.oraINIZIO.Location = New System.Drawing.Point(87, 102)
        Me.oraINIZIO.Name = "oraINIZIO"
        Me.oraINIZIO.ShowUpDown = True
        Me.oraINIZIO.Size = New System.Drawing.Size(93, 23)
        Me.oraINIZIO.TabIndex = 3
        Me.oraINIZIO.Visible = False
        '
        'dgvFASCE
        '
        Me.dgvFASCE.AllowUserToAddRows = False
        Me.dgvFASCE.AllowUserToDeleteRows = False
        Me.dgvFASCE.AllowUserToResizeColumns = False
        Me.dgvFASCE.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Silver
        Me.dgvFASCE.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvFASCE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFASCE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFASCE.Location = New System.Drawing.Point(0, 24)
        Me.dgvFASCE.Name = "dgvFASCE"
        Me.dgvFASCE.ReadOnly = True
        Me.dgvFASCE.RowHeadersVisible = False
        Me.dgvFASCE.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvFASCE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFASCE.Size = New System.Drawing.Size(385, 371)
        Me.dgvFASCE.TabIndex = 2
        '
        'lblTitoloFasce
        '
        Me.lblTitoloFasce.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitoloFasce.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitoloFasce.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitoloFasce.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitoloFasce.Location = New System.Drawing.Point(0, 0)
        Me.lblTitoloFasce.Name = "lblTitoloFasce"
        Me.lblTitoloFasce.Size = New System.Drawing.Size(385, 24)
        Me.lblTitoloFasce.TabIndex = 1
        Me.lblTitoloFasce.Text = "Fasce di applicazione"
        Me.lblTitoloFasce.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitoloFasce.TranslateObject = True
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnSave)
        Me.pnlMenu.Controls.Add(Me.btnDelFascia)
        Me.pnlMenu.Controls.Add(Me.btnNewFascia)
        Me.pnlMenu.Controls.Add(Me.SplitterFrame2)
        Me.pnlMenu.Controls.Add(Me.btnDelListino)
        Me.pnlMenu.Controls.Add(Me.btnRenameListino)
        Me.pnlMenu.Controls.Add(Me.btnNewListino)
        Me.pnlMenu.Controls.Add(Me.btnExit)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(756, 74)
        Me.pnlMenu.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(627, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(128, 74)
        Me.btnSave.TabIndex = 14
        Me.btnSave.Text = "Salva Fasce"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = True
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'btnDelFascia
        '
        Me.btnDelFascia.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelFascia.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelFascia.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnDelFascia.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnDelFascia.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelFascia.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelFascia.BorderRoundRect = 10.0!
        Me.btnDelFascia.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnDelFascia.Debug = False
        Me.btnDelFascia.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelFascia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelFascia.ForeColor = System.Drawing.Color.White
        Me.btnDelFascia.HotWhenPressed = True
        Me.btnDelFascia.Image = CType(resources.GetObject("btnDelFascia.Image"), System.Drawing.Image)
        Me.btnDelFascia.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelFascia.LastPressed = False
        Me.btnDelFascia.Location = New System.Drawing.Point(499, 0)
        Me.btnDelFascia.Name = "btnDelFascia"
        Me.btnDelFascia.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelFascia.Size = New System.Drawing.Size(128, 74)
        Me.btnDelFascia.TabIndex = 12
        Me.btnDelFascia.Text = "Elimina Fascia"
        Me.btnDelFascia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelFascia.TranslateObject = True
        Me.btnDelFascia.UseCompatibleTextRendering = True
        Me.btnDelFascia.UseVisualStyleBackColor = True
        Me.btnDelFascia.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'btnNewFascia
        '
        Me.btnNewFascia.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewFascia.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewFascia.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNewFascia.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNewFascia.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewFascia.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewFascia.BorderRoundRect = 10.0!
        Me.btnNewFascia.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnNewFascia.Debug = False
        Me.btnNewFascia.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNewFascia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewFascia.ForeColor = System.Drawing.Color.White
        Me.btnNewFascia.HotWhenPressed = True
        Me.btnNewFascia.Image = CType(resources.GetObject("btnNewFascia.Image"), System.Drawing.Image)
        Me.btnNewFascia.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewFascia.LastPressed = False
        Me.btnNewFascia.Location = New System.Drawing.Point(371, 0)
        Me.btnNewFascia.Name = "btnNewFascia"
        Me.btnNewFascia.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewFascia.Size = New System.Drawing.Size(128, 74)
        Me.btnNewFascia.TabIndex = 11
        Me.btnNewFascia.Text = "Nuova Fascia"
        Me.btnNewFascia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewFascia.TranslateObject = True
        Me.btnNewFascia.UseCompatibleTextRendering = True
        Me.btnNewFascia.UseVisualStyleBackColor = True
        Me.btnNewFascia.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'SplitterFrame2
        '
        Me.SplitterFrame2.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.VerticalSolid
        Me.SplitterFrame2.Enabled = False
        Me.SplitterFrame2.Location = New System.Drawing.Point(360, 0)
        Me.SplitterFrame2.Name = "SplitterFrame2"
        Me.SplitterFrame2.Size = New System.Drawing.Size(11, 74)
        Me.SplitterFrame2.TabIndex = 13
        Me.SplitterFrame2.TabStop = False
        Me.SplitterFrame2.TextSplitter = ""
        '
        'btnDelListino
        '
        Me.btnDelListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnDelListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnDelListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelListino.BorderRoundRect = 10.0!
        Me.btnDelListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnDelListino.Debug = False
        Me.btnDelListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelListino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelListino.ForeColor = System.Drawing.Color.White
        Me.btnDelListino.HotWhenPressed = True
        Me.btnDelListino.Image = CType(resources.GetObject("btnDelListino.Image"), System.Drawing.Image)
        Me.btnDelListino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelListino.LastPressed = False
        Me.btnDelListino.Location = New System.Drawing.Point(270, 0)
        Me.btnDelListino.Name = "btnDelListino"
        Me.btnDelListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelListino.Size = New System.Drawing.Size(90, 74)
        Me.btnDelListino.TabIndex = 9
        Me.btnDelListino.Text = "Elimina"
        Me.btnDelListino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelListino.TranslateObject = True
        Me.btnDelListino.UseCompatibleTextRendering = True
        Me.btnDelListino.UseVisualStyleBackColor = True
        Me.btnDelListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'btnRenameListino
        '
        Me.btnRenameListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRenameListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRenameListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnRenameListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnRenameListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnRenameListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRenameListino.BorderRoundRect = 10.0!
        Me.btnRenameListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnRenameListino.Debug = False
        Me.btnRenameListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRenameListino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameListino.ForeColor = System.Drawing.Color.White
        Me.btnRenameListino.HotWhenPressed = True
        Me.btnRenameListino.Image = CType(resources.GetObject("btnRenameListino.Image"), System.Drawing.Image)
        Me.btnRenameListino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRenameListino.LastPressed = False
        Me.btnRenameListino.Location = New System.Drawing.Point(180, 0)
        Me.btnRenameListino.Name = "btnRenameListino"
        Me.btnRenameListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRenameListino.Size = New System.Drawing.Size(90, 74)
        Me.btnRenameListino.TabIndex = 10
        Me.btnRenameListino.Text = "Rinomina"
        Me.btnRenameListino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRenameListino.TranslateObject = True
        Me.btnRenameListino.UseCompatibleTextRendering = True
        Me.btnRenameListino.UseVisualStyleBackColor = True
        Me.btnRenameListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'btnNewListino
        '
        Me.btnNewListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNewListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNewListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewListino.BorderRoundRect = 10.0!
        Me.btnNewListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnNewListino.Debug = False
        Me.btnNewListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNewListino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewListino.ForeColor = System.Drawing.Color.White
        Me.btnNewListino.HotWhenPressed = True
        Me.btnNewListino.Image = CType(resources.GetObject("btnNewListino.Image"), System.Drawing.Image)
        Me.btnNewListino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewListino.LastPressed = False
        Me.btnNewListino.Location = New System.Drawing.Point(90, 0)
        Me.btnNewListino.Name = "btnNewListino"
        Me.btnNewListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewListino.Size = New System.Drawing.Size(90, 74)
        Me.btnNewListino.TabIndex = 8
        Me.btnNewListino.Text = "Nuovo"
        Me.btnNewListino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewListino.TranslateObject = True
        Me.btnNewListino.UseCompatibleTextRendering = True
        Me.btnNewListino.UseVisualStyleBackColor = True
        Me.btnNewListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightNoSelection
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(90, 74)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NewButton
        '
        'SplitterFrame1
        '
        Me.SplitterFrame1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.VerticalSolid
        Me.SplitterFrame1.Enabled = False
        Me.SplitterFrame1.Location = New System.Drawing.Point(360, 107)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(11, 395)
        Me.SplitterFrame1.TabIndex = 5
        Me.SplitterFrame1.TabStop = False
        Me.SplitterFrame1.TextSplitter = ""
        '
        'frmTipoListino
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(756, 502)
        Me.Controls.Add(Me.pnlFasce)
        Me.Controls.Add(Me.SplitterFrame1)
        Me.Controls.Add(Me.pnlTipoListino)
        Me.Controls.Add(Me.pnlMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTipoListino"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tipo Listino"
        Me.Controls.SetChildIndex(Me.pnlMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlTipoListino, 0)
        Me.Controls.SetChildIndex(Me.SplitterFrame1, 0)
        Me.Controls.SetChildIndex(Me.pnlFasce, 0)
        Me.pnlTipoListino.ResumeLayout(False)
        CType(Me.dgvTIPO_LISTINO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEditListino.ResumeLayout(False)
        Me.pnlEditListino.PerformLayout()
        Me.pnlMenuEditListino.ResumeLayout(False)
        Me.pnlFasce.ResumeLayout(False)
        CType(Me.dgvFASCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTipoListino As System.Windows.Forms.Panel
    Friend WithEvents pnlFasce As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnDelListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRenameListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNewListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lmlTitoloTipoListino As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitoloFasce As ClassiInterfaccia.clsLabel
    Friend WithEvents dgvTIPO_LISTINO As System.Windows.Forms.DataGridView
    Friend WithEvents dgvFASCE As System.Windows.Forms.DataGridView
    Friend WithEvents btnDelFascia As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNewFascia As ClassiInterfaccia.clsBoxButton
    Friend WithEvents SplitterFrame2 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents SplitterFrame1 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlEditListino As System.Windows.Forms.Panel
    Friend WithEvents txtDescrTipoListino As System.Windows.Forms.TextBox
    Friend WithEvents pnlMenuEditListino As System.Windows.Forms.Panel
    Friend WithEvents btnUndoEditListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSaveListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents oraFINE As System.Windows.Forms.DateTimePicker
    Friend WithEvents oraINIZIO As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
End Class
