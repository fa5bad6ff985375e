<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaDocumentiMagazzino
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
    'Può essere modificata in Progettazione Windows Form  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaDocumentiMagazzino))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnNew = New ClassiInterfaccia.clsBoxButton()
        Me.btnElimina = New ClassiInterfaccia.clsBoxButton()
        Me.btnSelezione = New ClassiInterfaccia.clsBoxButton()
        Me.btnEdit = New ClassiInterfaccia.clsBoxButton()
        Me.btnStampa = New ClassiInterfaccia.clsBoxButton()
        Me.btnEmail = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGrids = New System.Windows.Forms.Panel()
        Me.pnlRighe = New System.Windows.Forms.Panel()
        Me.dgvROW = New System.Windows.Forms.DataGridView()
        Me.lblRighe = New ClassiInterfaccia.clsLabel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.pnlDocumenti = New System.Windows.Forms.Panel()
        Me.dgvDOC = New System.Windows.Forms.DataGridView()
        Me.cmbStatoAvanzamento = New System.Windows.Forms.ComboBox()
        Me.lblTitleDoc = New ClassiInterfaccia.clsLabel()
        Me.btnFatturazxioneElettronica = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtons.SuspendLayout()
        Me.pnlGrids.SuspendLayout()
        Me.pnlRighe.SuspendLayout()
        CType(Me.dgvROW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDocumenti.SuspendLayout()
        CType(Me.dgvDOC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.DimGray
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btnNew)
        Me.pnlButtons.Controls.Add(Me.btnFatturazxioneElettronica)
        Me.pnlButtons.Controls.Add(Me.btnElimina)
        Me.pnlButtons.Controls.Add(Me.btnSelezione)
        Me.pnlButtons.Controls.Add(Me.btnEdit)
        Me.pnlButtons.Controls.Add(Me.btnStampa)
        Me.pnlButtons.Controls.Add(Me.btnEmail)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 33)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlButtons.Size = New System.Drawing.Size(972, 80)
        Me.pnlButtons.TabIndex = 2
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
        Me.btnNew.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnNew.Debug = False
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNew.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNew.HotWhenPressed = True
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.LastPressed = False
        Me.btnNew.Location = New System.Drawing.Point(890, 2)
        Me.btnNew.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Name = "btnNew"
        Me.btnNew.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Size = New System.Drawing.Size(76, 72)
        Me.btnNew.TabIndex = 2
        Me.btnNew.Text = "Crea"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.TranslateObject = False
        Me.btnNew.UseCompatibleTextRendering = True
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnNew.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
        '
        'btnElimina
        '
        Me.btnElimina.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnElimina.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnElimina.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnElimina.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnElimina.BorderColor = System.Drawing.Color.DimGray
        Me.btnElimina.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnElimina.BorderRoundRect = 10.0!
        Me.btnElimina.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnElimina.Debug = False
        Me.btnElimina.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnElimina.Enabled = False
        Me.btnElimina.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElimina.ForeColor = System.Drawing.Color.White
        Me.btnElimina.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnElimina.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnElimina.HotWhenPressed = True
        Me.btnElimina.Image = CType(resources.GetObject("btnElimina.Image"), System.Drawing.Image)
        Me.btnElimina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnElimina.LastPressed = False
        Me.btnElimina.Location = New System.Drawing.Point(714, 2)
        Me.btnElimina.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnElimina.Size = New System.Drawing.Size(96, 72)
        Me.btnElimina.TabIndex = 5
        Me.btnElimina.Text = "Annulla"
        Me.btnElimina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnElimina.TranslateObject = False
        Me.btnElimina.UseCompatibleTextRendering = True
        Me.btnElimina.UseVisualStyleBackColor = True
        Me.btnElimina.Visible = False
        Me.btnElimina.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
        '
        'btnSelezione
        '
        Me.btnSelezione.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSelezione.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSelezione.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSelezione.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSelezione.BorderColor = System.Drawing.Color.DimGray
        Me.btnSelezione.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSelezione.BorderRoundRect = 10.0!
        Me.btnSelezione.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnSelezione.Debug = False
        Me.btnSelezione.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSelezione.Enabled = False
        Me.btnSelezione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelezione.ForeColor = System.Drawing.Color.White
        Me.btnSelezione.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSelezione.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSelezione.HotWhenPressed = True
        Me.btnSelezione.Image = CType(resources.GetObject("btnSelezione.Image"), System.Drawing.Image)
        Me.btnSelezione.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSelezione.LastPressed = False
        Me.btnSelezione.Location = New System.Drawing.Point(618, 2)
        Me.btnSelezione.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelezione.Name = "btnSelezione"
        Me.btnSelezione.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelezione.Size = New System.Drawing.Size(96, 72)
        Me.btnSelezione.TabIndex = 4
        Me.btnSelezione.Text = "Seleziona"
        Me.btnSelezione.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSelezione.TranslateObject = False
        Me.btnSelezione.UseCompatibleTextRendering = True
        Me.btnSelezione.UseVisualStyleBackColor = True
        Me.btnSelezione.Visible = False
        Me.btnSelezione.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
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
        Me.btnEdit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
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
        Me.btnEdit.Location = New System.Drawing.Point(406, 2)
        Me.btnEdit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEdit.Size = New System.Drawing.Size(212, 72)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "Modifica"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEdit.TranslateObject = False
        Me.btnEdit.UseCompatibleTextRendering = True
        Me.btnEdit.UseVisualStyleBackColor = True
        Me.btnEdit.Visible = False
        Me.btnEdit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
        '
        'btnStampa
        '
        Me.btnStampa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStampa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStampa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStampa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStampa.BorderColor = System.Drawing.Color.DimGray
        Me.btnStampa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStampa.BorderRoundRect = 10.0!
        Me.btnStampa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnStampa.Debug = False
        Me.btnStampa.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnStampa.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStampa.ForeColor = System.Drawing.Color.White
        Me.btnStampa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnStampa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnStampa.HotWhenPressed = True
        Me.btnStampa.Image = CType(resources.GetObject("btnStampa.Image"), System.Drawing.Image)
        Me.btnStampa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStampa.LastPressed = False
        Me.btnStampa.Location = New System.Drawing.Point(194, 2)
        Me.btnStampa.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStampa.Name = "btnStampa"
        Me.btnStampa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStampa.Size = New System.Drawing.Size(212, 72)
        Me.btnStampa.TabIndex = 1
        Me.btnStampa.Text = "Stampa"
        Me.btnStampa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStampa.TranslateObject = False
        Me.btnStampa.UseCompatibleTextRendering = True
        Me.btnStampa.UseVisualStyleBackColor = True
        Me.btnStampa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
        '
        'btnEmail
        '
        Me.btnEmail.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEmail.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEmail.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEmail.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEmail.BorderColor = System.Drawing.Color.DimGray
        Me.btnEmail.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEmail.BorderRoundRect = 10.0!
        Me.btnEmail.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnEmail.Debug = False
        Me.btnEmail.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEmail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmail.ForeColor = System.Drawing.Color.White
        Me.btnEmail.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEmail.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEmail.HotWhenPressed = True
        Me.btnEmail.Image = CType(resources.GetObject("btnEmail.Image"), System.Drawing.Image)
        Me.btnEmail.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEmail.LastPressed = False
        Me.btnEmail.Location = New System.Drawing.Point(98, 2)
        Me.btnEmail.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEmail.Size = New System.Drawing.Size(96, 72)
        Me.btnEmail.TabIndex = 6
        Me.btnEmail.Text = "eMail"
        Me.btnEmail.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEmail.TranslateObject = False
        Me.btnEmail.UseCompatibleTextRendering = True
        Me.btnEmail.UseVisualStyleBackColor = True
        Me.btnEmail.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 2)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(96, 72)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
        '
        'pnlGrids
        '
        Me.pnlGrids.Controls.Add(Me.pnlRighe)
        Me.pnlGrids.Controls.Add(Me.Splitter1)
        Me.pnlGrids.Controls.Add(Me.pnlDocumenti)
        Me.pnlGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrids.Location = New System.Drawing.Point(0, 113)
        Me.pnlGrids.Name = "pnlGrids"
        Me.pnlGrids.Size = New System.Drawing.Size(972, 479)
        Me.pnlGrids.TabIndex = 3
        '
        'pnlRighe
        '
        Me.pnlRighe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRighe.Controls.Add(Me.dgvROW)
        Me.pnlRighe.Controls.Add(Me.lblRighe)
        Me.pnlRighe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRighe.Location = New System.Drawing.Point(401, 0)
        Me.pnlRighe.Name = "pnlRighe"
        Me.pnlRighe.Size = New System.Drawing.Size(571, 479)
        Me.pnlRighe.TabIndex = 2
        '
        'dgvROW
        '
        Me.dgvROW.AllowUserToAddRows = False
        Me.dgvROW.AllowUserToDeleteRows = False
        Me.dgvROW.AllowUserToOrderColumns = True
        Me.dgvROW.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvROW.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvROW.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvROW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvROW.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvROW.Location = New System.Drawing.Point(0, 28)
        Me.dgvROW.MultiSelect = False
        Me.dgvROW.Name = "dgvROW"
        Me.dgvROW.RowHeadersVisible = False
        Me.dgvROW.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvROW.Size = New System.Drawing.Size(567, 447)
        Me.dgvROW.TabIndex = 2
        '
        'lblRighe
        '
        Me.lblRighe.BackColor = System.Drawing.Color.DimGray
        Me.lblRighe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRighe.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRighe.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRighe.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRighe.Location = New System.Drawing.Point(0, 0)
        Me.lblRighe.Name = "lblRighe"
        Me.lblRighe.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRighe.Size = New System.Drawing.Size(567, 28)
        Me.lblRighe.TabIndex = 1
        Me.lblRighe.Text = "Dettaglio"
        Me.lblRighe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRighe.TranslateObject = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.DimGray
        Me.Splitter1.Location = New System.Drawing.Point(391, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(10, 479)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'pnlDocumenti
        '
        Me.pnlDocumenti.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDocumenti.Controls.Add(Me.dgvDOC)
        Me.pnlDocumenti.Controls.Add(Me.cmbStatoAvanzamento)
        Me.pnlDocumenti.Controls.Add(Me.lblTitleDoc)
        Me.pnlDocumenti.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDocumenti.Location = New System.Drawing.Point(0, 0)
        Me.pnlDocumenti.Name = "pnlDocumenti"
        Me.pnlDocumenti.Size = New System.Drawing.Size(391, 479)
        Me.pnlDocumenti.TabIndex = 0
        '
        'dgvDOC
        '
        Me.dgvDOC.AllowUserToAddRows = False
        Me.dgvDOC.AllowUserToDeleteRows = False
        Me.dgvDOC.AllowUserToOrderColumns = True
        Me.dgvDOC.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvDOC.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDOC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDOC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDOC.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDOC.Location = New System.Drawing.Point(0, 52)
        Me.dgvDOC.MultiSelect = False
        Me.dgvDOC.Name = "dgvDOC"
        Me.dgvDOC.RowHeadersVisible = False
        Me.dgvDOC.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDOC.Size = New System.Drawing.Size(387, 423)
        Me.dgvDOC.TabIndex = 1
        '
        'cmbStatoAvanzamento
        '
        Me.cmbStatoAvanzamento.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbStatoAvanzamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatoAvanzamento.FormattingEnabled = True
        Me.cmbStatoAvanzamento.Location = New System.Drawing.Point(0, 28)
        Me.cmbStatoAvanzamento.Name = "cmbStatoAvanzamento"
        Me.cmbStatoAvanzamento.Size = New System.Drawing.Size(387, 24)
        Me.cmbStatoAvanzamento.TabIndex = 2
        Me.cmbStatoAvanzamento.Visible = False
        '
        'lblTitleDoc
        '
        Me.lblTitleDoc.BackColor = System.Drawing.Color.DimGray
        Me.lblTitleDoc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitleDoc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleDoc.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleDoc.Name = "lblTitleDoc"
        Me.lblTitleDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitleDoc.Size = New System.Drawing.Size(387, 28)
        Me.lblTitleDoc.TabIndex = 0
        Me.lblTitleDoc.Text = "Documenti"
        Me.lblTitleDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleDoc.TranslateObject = False
        '
        'btnFatturazxioneElettronica
        '
        Me.btnFatturazxioneElettronica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFatturazxioneElettronica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFatturazxioneElettronica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFatturazxioneElettronica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFatturazxioneElettronica.BorderColor = System.Drawing.Color.DimGray
        Me.btnFatturazxioneElettronica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFatturazxioneElettronica.BorderRoundRect = 10.0!
        Me.btnFatturazxioneElettronica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothBorder
        Me.btnFatturazxioneElettronica.Debug = False
        Me.btnFatturazxioneElettronica.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFatturazxioneElettronica.Enabled = False
        Me.btnFatturazxioneElettronica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFatturazxioneElettronica.ForeColor = System.Drawing.Color.White
        Me.btnFatturazxioneElettronica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFatturazxioneElettronica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFatturazxioneElettronica.HotWhenPressed = True
        Me.btnFatturazxioneElettronica.Image = CType(resources.GetObject("btnFatturazxioneElettronica.Image"), System.Drawing.Image)
        Me.btnFatturazxioneElettronica.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFatturazxioneElettronica.LastPressed = False
        Me.btnFatturazxioneElettronica.Location = New System.Drawing.Point(810, 2)
        Me.btnFatturazxioneElettronica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFatturazxioneElettronica.Name = "btnFatturazxioneElettronica"
        Me.btnFatturazxioneElettronica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFatturazxioneElettronica.Size = New System.Drawing.Size(80, 72)
        Me.btnFatturazxioneElettronica.TabIndex = 7
        Me.btnFatturazxioneElettronica.Text = "Fatt. Elett."
        Me.btnFatturazxioneElettronica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFatturazxioneElettronica.TranslateObject = False
        Me.btnFatturazxioneElettronica.UseCompatibleTextRendering = True
        Me.btnFatturazxioneElettronica.UseVisualStyleBackColor = True
        Me.btnFatturazxioneElettronica.Visible = False
        Me.btnFatturazxioneElettronica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ConColoresfumatoSuperiore
        '
        'frmListaDocumentiMagazzino
        '
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(972, 592)
        Me.Controls.Add(Me.pnlGrids)
        Me.Controls.Add(Me.pnlButtons)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListaDocumentiMagazzino"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Lista Documenti"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlGrids, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlGrids.ResumeLayout(False)
        Me.pnlRighe.ResumeLayout(False)
        CType(Me.dgvROW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDocumenti.ResumeLayout(False)
        CType(Me.dgvDOC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGrids As System.Windows.Forms.Panel
    Friend WithEvents btnStampa As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlDocumenti As System.Windows.Forms.Panel
    Friend WithEvents pnlRighe As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents dgvROW As System.Windows.Forms.DataGridView
    Friend WithEvents lblRighe As ClassiInterfaccia.clsLabel
    Friend WithEvents dgvDOC As System.Windows.Forms.DataGridView
    Friend WithEvents lblTitleDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents btnNew As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEdit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSelezione As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnElimina As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbStatoAvanzamento As System.Windows.Forms.ComboBox
    Friend WithEvents btnEmail As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFatturazxioneElettronica As ClassiInterfaccia.clsBoxButton
End Class
