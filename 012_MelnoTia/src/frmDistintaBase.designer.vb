<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDistintaBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDistintaBase))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnLMenuDistintaBase = New System.Windows.Forms.Panel()
        Me.btnModificaDistinta = New ClassiInterfaccia.clsBoxButton()
        Me.btnSaveValiditaPrecedente = New ClassiInterfaccia.clsBoxButton()
        Me.pnlValidita = New System.Windows.Forms.Panel()
        Me.UsrDateTimePikerValidita = New MelnoTia.usrDateTimePikerValidita()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.lblArticoloPadre = New ClassiInterfaccia.clsLabel()
        Me.btnEliminaRiga = New ClassiInterfaccia.clsBoxButton()
        Me.btnSalva = New ClassiInterfaccia.clsBoxButton()
        Me.pnlDistintaBase = New System.Windows.Forms.Panel()
        Me.pnlComponenti = New System.Windows.Forms.Panel()
        Me.dgvComponenti = New System.Windows.Forms.DataGridView()
        Me.pnlTopGriglia = New System.Windows.Forms.Panel()
        Me.btnCOPY = New ClassiInterfaccia.clsBoxButton()
        Me.btnEliminaTutto = New ClassiInterfaccia.clsBoxButton()
        Me.cmbScalaUdm = New System.Windows.Forms.ComboBox()
        Me.txtQta = New ClassiInterfaccia.clsTextBoxNumber()
        Me.SplitterFrameListaComponenti = New ClassiInterfaccia.SplitterFrame()
        Me.pnlListaArticoli = New System.Windows.Forms.Panel()
        Me.UsrListaArticoli = New ClassiArticolo.usrListaArticoli()
        Me.pnLMenuDistintaBase.SuspendLayout()
        Me.pnlValidita.SuspendLayout()
        Me.pnlDistintaBase.SuspendLayout()
        Me.pnlComponenti.SuspendLayout()
        CType(Me.dgvComponenti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopGriglia.SuspendLayout()
        Me.pnlListaArticoli.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnLMenuDistintaBase
        '
        Me.pnLMenuDistintaBase.Controls.Add(Me.btnModificaDistinta)
        Me.pnLMenuDistintaBase.Controls.Add(Me.btnSaveValiditaPrecedente)
        Me.pnLMenuDistintaBase.Controls.Add(Me.pnlValidita)
        Me.pnLMenuDistintaBase.Controls.Add(Me.btnExit)
        Me.pnLMenuDistintaBase.Controls.Add(Me.lblArticoloPadre)
        Me.pnLMenuDistintaBase.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnLMenuDistintaBase.Location = New System.Drawing.Point(0, 33)
        Me.pnLMenuDistintaBase.Name = "pnLMenuDistintaBase"
        Me.pnLMenuDistintaBase.Size = New System.Drawing.Size(933, 102)
        Me.pnLMenuDistintaBase.TabIndex = 2
        '
        'btnModificaDistinta
        '
        Me.btnModificaDistinta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnModificaDistinta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnModificaDistinta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnModificaDistinta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnModificaDistinta.BorderColor = System.Drawing.Color.DimGray
        Me.btnModificaDistinta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnModificaDistinta.BorderRoundRect = 10.0!
        Me.btnModificaDistinta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
        Me.btnModificaDistinta.Debug = False
        Me.btnModificaDistinta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnModificaDistinta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificaDistinta.ForeColor = System.Drawing.Color.White
        Me.btnModificaDistinta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnModificaDistinta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnModificaDistinta.HotWhenPressed = True
        Me.btnModificaDistinta.Image = CType(resources.GetObject("btnModificaDistinta.Image"), System.Drawing.Image)
        Me.btnModificaDistinta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnModificaDistinta.LastPressed = False
        Me.btnModificaDistinta.Location = New System.Drawing.Point(637, 27)
        Me.btnModificaDistinta.Name = "btnModificaDistinta"
        Me.btnModificaDistinta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModificaDistinta.Size = New System.Drawing.Size(296, 75)
        Me.btnModificaDistinta.TabIndex = 9
        Me.btnModificaDistinta.TabStop = False
        Me.btnModificaDistinta.Text = "Modifica Lista Componenti"
        Me.btnModificaDistinta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnModificaDistinta.TranslateObject = True
        Me.btnModificaDistinta.UseCompatibleTextRendering = True
        Me.btnModificaDistinta.UseVisualStyleBackColor = True
        Me.btnModificaDistinta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'btnSaveValiditaPrecedente
        '
        Me.btnSaveValiditaPrecedente.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveValiditaPrecedente.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveValiditaPrecedente.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveValiditaPrecedente.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveValiditaPrecedente.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveValiditaPrecedente.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveValiditaPrecedente.BorderRoundRect = 10.0!
        Me.btnSaveValiditaPrecedente.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
        Me.btnSaveValiditaPrecedente.Debug = False
        Me.btnSaveValiditaPrecedente.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSaveValiditaPrecedente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveValiditaPrecedente.ForeColor = System.Drawing.Color.White
        Me.btnSaveValiditaPrecedente.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveValiditaPrecedente.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveValiditaPrecedente.HotWhenPressed = True
        Me.btnSaveValiditaPrecedente.Image = CType(resources.GetObject("btnSaveValiditaPrecedente.Image"), System.Drawing.Image)
        Me.btnSaveValiditaPrecedente.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveValiditaPrecedente.LastPressed = False
        Me.btnSaveValiditaPrecedente.Location = New System.Drawing.Point(466, 27)
        Me.btnSaveValiditaPrecedente.Name = "btnSaveValiditaPrecedente"
        Me.btnSaveValiditaPrecedente.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveValiditaPrecedente.Size = New System.Drawing.Size(171, 75)
        Me.btnSaveValiditaPrecedente.TabIndex = 8
        Me.btnSaveValiditaPrecedente.TabStop = False
        Me.btnSaveValiditaPrecedente.Text = "Modifca solo Validità  "
        Me.btnSaveValiditaPrecedente.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveValiditaPrecedente.TranslateObject = True
        Me.btnSaveValiditaPrecedente.UseCompatibleTextRendering = True
        Me.btnSaveValiditaPrecedente.UseVisualStyleBackColor = True
        Me.btnSaveValiditaPrecedente.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'pnlValidita
        '
        Me.pnlValidita.Controls.Add(Me.UsrDateTimePikerValidita)
        Me.pnlValidita.Controls.Add(Me.Panel1)
        Me.pnlValidita.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlValidita.Location = New System.Drawing.Point(90, 27)
        Me.pnlValidita.Name = "pnlValidita"
        Me.pnlValidita.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.pnlValidita.Size = New System.Drawing.Size(376, 75)
        Me.pnlValidita.TabIndex = 10
        '
        'UsrDateTimePikerValidita
        '
        Me.UsrDateTimePikerValidita.BackColor = System.Drawing.Color.Black
        Me.UsrDateTimePikerValidita.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrDateTimePikerValidita.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrDateTimePikerValidita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrDateTimePikerValidita.Location = New System.Drawing.Point(2, 5)
        Me.UsrDateTimePikerValidita.MaximumSize = New System.Drawing.Size(370, 64)
        Me.UsrDateTimePikerValidita.MinimumSize = New System.Drawing.Size(370, 64)
        Me.UsrDateTimePikerValidita.Name = "UsrDateTimePikerValidita"
        Me.UsrDateTimePikerValidita.Size = New System.Drawing.Size(370, 64)
        Me.UsrDateTimePikerValidita.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(374, 5)
        Me.Panel1.TabIndex = 8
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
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
        Me.btnExit.Location = New System.Drawing.Point(0, 27)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(90, 75)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'lblArticoloPadre
        '
        Me.lblArticoloPadre.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblArticoloPadre.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblArticoloPadre.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblArticoloPadre.Location = New System.Drawing.Point(0, 0)
        Me.lblArticoloPadre.Name = "lblArticoloPadre"
        Me.lblArticoloPadre.Padding = New System.Windows.Forms.Padding(3)
        Me.lblArticoloPadre.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblArticoloPadre.Size = New System.Drawing.Size(933, 27)
        Me.lblArticoloPadre.TabIndex = 0
        Me.lblArticoloPadre.Text = "Articolo Padre"
        Me.lblArticoloPadre.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblArticoloPadre.TranslateObject = True
        '
        'btnEliminaRiga
        '
        Me.btnEliminaRiga.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaRiga.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaRiga.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaRiga.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaRiga.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaRiga.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaRiga.BorderRoundRect = 10.0!
        Me.btnEliminaRiga.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
        Me.btnEliminaRiga.Debug = False
        Me.btnEliminaRiga.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEliminaRiga.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminaRiga.ForeColor = System.Drawing.Color.White
        Me.btnEliminaRiga.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaRiga.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaRiga.HotWhenPressed = True
        Me.btnEliminaRiga.Image = CType(resources.GetObject("btnEliminaRiga.Image"), System.Drawing.Image)
        Me.btnEliminaRiga.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEliminaRiga.LastPressed = False
        Me.btnEliminaRiga.Location = New System.Drawing.Point(3, 3)
        Me.btnEliminaRiga.Name = "btnEliminaRiga"
        Me.btnEliminaRiga.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaRiga.Size = New System.Drawing.Size(160, 89)
        Me.btnEliminaRiga.TabIndex = 2
        Me.btnEliminaRiga.TabStop = False
        Me.btnEliminaRiga.Text = "Elimina Componente"
        Me.btnEliminaRiga.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEliminaRiga.TranslateObject = True
        Me.btnEliminaRiga.UseCompatibleTextRendering = True
        Me.btnEliminaRiga.UseVisualStyleBackColor = True
        Me.btnEliminaRiga.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'btnSalva
        '
        Me.btnSalva.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSalva.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSalva.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSalva.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSalva.BorderColor = System.Drawing.Color.DimGray
        Me.btnSalva.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSalva.BorderRoundRect = 10.0!
        Me.btnSalva.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
        Me.btnSalva.Debug = False
        Me.btnSalva.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSalva.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalva.ForeColor = System.Drawing.Color.White
        Me.btnSalva.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSalva.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSalva.HotWhenPressed = True
        Me.btnSalva.Image = CType(resources.GetObject("btnSalva.Image"), System.Drawing.Image)
        Me.btnSalva.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSalva.LastPressed = False
        Me.btnSalva.Location = New System.Drawing.Point(483, 3)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSalva.Size = New System.Drawing.Size(195, 89)
        Me.btnSalva.TabIndex = 1
        Me.btnSalva.TabStop = False
        Me.btnSalva.Text = "SALVA"
        Me.btnSalva.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSalva.TranslateObject = True
        Me.btnSalva.UseCompatibleTextRendering = True
        Me.btnSalva.UseVisualStyleBackColor = True
        Me.btnSalva.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'pnlDistintaBase
        '
        Me.pnlDistintaBase.Controls.Add(Me.pnlComponenti)
        Me.pnlDistintaBase.Controls.Add(Me.SplitterFrameListaComponenti)
        Me.pnlDistintaBase.Controls.Add(Me.pnlListaArticoli)
        Me.pnlDistintaBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDistintaBase.Location = New System.Drawing.Point(0, 135)
        Me.pnlDistintaBase.Name = "pnlDistintaBase"
        Me.pnlDistintaBase.Size = New System.Drawing.Size(933, 516)
        Me.pnlDistintaBase.TabIndex = 3
        '
        'pnlComponenti
        '
        Me.pnlComponenti.Controls.Add(Me.dgvComponenti)
        Me.pnlComponenti.Controls.Add(Me.pnlTopGriglia)
        Me.pnlComponenti.Controls.Add(Me.cmbScalaUdm)
        Me.pnlComponenti.Controls.Add(Me.txtQta)
        Me.pnlComponenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlComponenti.Location = New System.Drawing.Point(252, 0)
        Me.pnlComponenti.MinimumSize = New System.Drawing.Size(560, 385)
        Me.pnlComponenti.Name = "pnlComponenti"
        Me.pnlComponenti.Size = New System.Drawing.Size(681, 516)
        Me.pnlComponenti.TabIndex = 4
        '
        'dgvComponenti
        '
        Me.dgvComponenti.AllowDrop = True
        Me.dgvComponenti.AllowUserToAddRows = False
        Me.dgvComponenti.AllowUserToDeleteRows = False
        Me.dgvComponenti.AllowUserToResizeColumns = False
        Me.dgvComponenti.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvComponenti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvComponenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvComponenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvComponenti.Location = New System.Drawing.Point(0, 95)
        Me.dgvComponenti.Name = "dgvComponenti"
        Me.dgvComponenti.ReadOnly = True
        Me.dgvComponenti.RowHeadersVisible = False
        Me.dgvComponenti.RowTemplate.Height = 32
        Me.dgvComponenti.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvComponenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvComponenti.ShowEditingIcon = False
        Me.dgvComponenti.Size = New System.Drawing.Size(681, 421)
        Me.dgvComponenti.TabIndex = 0
        '
        'pnlTopGriglia
        '
        Me.pnlTopGriglia.BackColor = System.Drawing.Color.DimGray
        Me.pnlTopGriglia.Controls.Add(Me.btnSalva)
        Me.pnlTopGriglia.Controls.Add(Me.btnCOPY)
        Me.pnlTopGriglia.Controls.Add(Me.btnEliminaTutto)
        Me.pnlTopGriglia.Controls.Add(Me.btnEliminaRiga)
        Me.pnlTopGriglia.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopGriglia.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopGriglia.Name = "pnlTopGriglia"
        Me.pnlTopGriglia.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTopGriglia.Size = New System.Drawing.Size(681, 95)
        Me.pnlTopGriglia.TabIndex = 3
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
        Me.btnCOPY.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
        Me.btnCOPY.Debug = False
        Me.btnCOPY.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCOPY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCOPY.ForeColor = System.Drawing.Color.White
        Me.btnCOPY.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCOPY.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCOPY.HotWhenPressed = True
        Me.btnCOPY.Image = CType(resources.GetObject("btnCOPY.Image"), System.Drawing.Image)
        Me.btnCOPY.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCOPY.LastPressed = False
        Me.btnCOPY.Location = New System.Drawing.Point(323, 3)
        Me.btnCOPY.Name = "btnCOPY"
        Me.btnCOPY.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCOPY.Size = New System.Drawing.Size(160, 89)
        Me.btnCOPY.TabIndex = 5
        Me.btnCOPY.TabStop = False
        Me.btnCOPY.Text = "Importa"
        Me.btnCOPY.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCOPY.TranslateObject = True
        Me.btnCOPY.UseCompatibleTextRendering = True
        Me.btnCOPY.UseVisualStyleBackColor = True
        Me.btnCOPY.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'btnEliminaTutto
        '
        Me.btnEliminaTutto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaTutto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaTutto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaTutto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaTutto.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaTutto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaTutto.BorderRoundRect = 10.0!
        Me.btnEliminaTutto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Todos
        Me.btnEliminaTutto.Debug = False
        Me.btnEliminaTutto.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEliminaTutto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminaTutto.ForeColor = System.Drawing.Color.White
        Me.btnEliminaTutto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaTutto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaTutto.HotWhenPressed = True
        Me.btnEliminaTutto.Image = CType(resources.GetObject("btnEliminaTutto.Image"), System.Drawing.Image)
        Me.btnEliminaTutto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEliminaTutto.LastPressed = False
        Me.btnEliminaTutto.Location = New System.Drawing.Point(163, 3)
        Me.btnEliminaTutto.Name = "btnEliminaTutto"
        Me.btnEliminaTutto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaTutto.Size = New System.Drawing.Size(160, 89)
        Me.btnEliminaTutto.TabIndex = 4
        Me.btnEliminaTutto.TabStop = False
        Me.btnEliminaTutto.Text = "Elimina Tutto"
        Me.btnEliminaTutto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEliminaTutto.TranslateObject = True
        Me.btnEliminaTutto.UseCompatibleTextRendering = True
        Me.btnEliminaTutto.UseVisualStyleBackColor = True
        Me.btnEliminaTutto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Internale
        '
        'cmbScalaUdm
        '
        Me.cmbScalaUdm.FormattingEnabled = True
        Me.cmbScalaUdm.Location = New System.Drawing.Point(124, 199)
        Me.cmbScalaUdm.Name = "cmbScalaUdm"
        Me.cmbScalaUdm.Size = New System.Drawing.Size(110, 24)
        Me.cmbScalaUdm.TabIndex = 2
        '
        'txtQta
        '
        Me.txtQta.Location = New System.Drawing.Point(240, 200)
        Me.txtQta.Mask = "#,##0.00"
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtQta.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQta.Size = New System.Drawing.Size(110, 23)
        Me.txtQta.TabIndex = 1
        Me.txtQta.Text = "    00"
        Me.txtQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SplitterFrameListaComponenti
        '
        Me.SplitterFrameListaComponenti.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Freccia
        Me.SplitterFrameListaComponenti.Location = New System.Drawing.Point(242, 0)
        Me.SplitterFrameListaComponenti.Name = "SplitterFrameListaComponenti"
        Me.SplitterFrameListaComponenti.Size = New System.Drawing.Size(10, 516)
        Me.SplitterFrameListaComponenti.TabIndex = 3
        Me.SplitterFrameListaComponenti.TabStop = False
        Me.SplitterFrameListaComponenti.TextSplitter = ""
        '
        'pnlListaArticoli
        '
        Me.pnlListaArticoli.Controls.Add(Me.UsrListaArticoli)
        Me.pnlListaArticoli.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlListaArticoli.Location = New System.Drawing.Point(0, 0)
        Me.pnlListaArticoli.Name = "pnlListaArticoli"
        Me.pnlListaArticoli.Size = New System.Drawing.Size(242, 516)
        Me.pnlListaArticoli.TabIndex = 2
        '
        'UsrListaArticoli
        '
        Me.UsrListaArticoli.BackColor = System.Drawing.Color.Black
        Me.UsrListaArticoli.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrListaArticoli.Connection = Nothing
        Me.UsrListaArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrListaArticoli.EditingArticoli = False
        Me.UsrListaArticoli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrListaArticoli.IdArticoloSelected = CType(0, Long)
        Me.UsrListaArticoli.IdArticoloToCopy = CType(0, Long)
        Me.UsrListaArticoli.IdCategoriaSelected = CType(0, Long)
        Me.UsrListaArticoli.InterfaceEditVariantiCategoria = Nothing
        Me.UsrListaArticoli.Inventario = False
        Me.UsrListaArticoli.IventarioEnable = False
        Me.UsrListaArticoli.Loaded = False
        Me.UsrListaArticoli.Location = New System.Drawing.Point(0, 0)
        Me.UsrListaArticoli.Name = "UsrListaArticoli"
        Me.UsrListaArticoli.PictureBoxDragDrop = Nothing
        Me.UsrListaArticoli.PicturesListToDrag = CType(resources.GetObject("UsrListaArticoli.PicturesListToDrag"), System.Collections.SortedList)
        Me.UsrListaArticoli.Size = New System.Drawing.Size(242, 516)
        Me.UsrListaArticoli.TabIndex = 0
        Me.UsrListaArticoli.TypeOfViewArticolo = System.Windows.Forms.View.LargeIcon
        Me.UsrListaArticoli.TypeOfViewCategorie = System.Windows.Forms.View.LargeIcon
        Me.UsrListaArticoli.ViewCategorieTree = True
        '
        'frmDistintaBase
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(933, 651)
        Me.Controls.Add(Me.pnlDistintaBase)
        Me.Controls.Add(Me.pnLMenuDistintaBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDistintaBase"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Componenti"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnLMenuDistintaBase, 0)
        Me.Controls.SetChildIndex(Me.pnlDistintaBase, 0)
        Me.pnLMenuDistintaBase.ResumeLayout(False)
        Me.pnlValidita.ResumeLayout(False)
        Me.pnlDistintaBase.ResumeLayout(False)
        Me.pnlComponenti.ResumeLayout(False)
        Me.pnlComponenti.PerformLayout()
        CType(Me.dgvComponenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopGriglia.ResumeLayout(False)
        Me.pnlListaArticoli.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnLMenuDistintaBase As System.Windows.Forms.Panel
    Friend WithEvents pnlDistintaBase As System.Windows.Forms.Panel
    Friend WithEvents btnEliminaRiga As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSalva As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlComponenti As System.Windows.Forms.Panel
    Friend WithEvents dgvComponenti As System.Windows.Forms.DataGridView
    Friend WithEvents SplitterFrameListaComponenti As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlListaArticoli As System.Windows.Forms.Panel
    Friend WithEvents UsrListaArticoli As ClassiArticolo.usrListaArticoli
    Friend WithEvents lblArticoloPadre As ClassiInterfaccia.clsLabel
    Friend WithEvents txtQta As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents cmbScalaUdm As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTopGriglia As System.Windows.Forms.Panel
    Friend WithEvents UsrDateTimePikerValidita As MelnoTia.usrDateTimePikerValidita
    Friend WithEvents btnModificaDistinta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSaveValiditaPrecedente As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEliminaTutto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlValidita As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCOPY As ClassiInterfaccia.clsBoxButton
End Class
