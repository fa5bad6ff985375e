<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodStatisCategorie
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodStatisCategorie))
        Me.grpEdit = New System.Windows.Forms.GroupBox()
        Me.dgvCodici = New System.Windows.Forms.DataGridView()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.txtDESCR = New System.Windows.Forms.TextBox()
        Me.txtCOD = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnNew = New ClassiInterfaccia.clsBoxButton()
        Me.btnDel = New ClassiInterfaccia.clsBoxButton()
        Me.grpEdit.SuspendLayout()
        CType(Me.dgvCodici, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpEdit
        '
        Me.grpEdit.Controls.Add(Me.txtCOD)
        Me.grpEdit.Controls.Add(Me.txtDESCR)
        Me.grpEdit.Controls.Add(Me.ClsLabel2)
        Me.grpEdit.Controls.Add(Me.ClsLabel1)
        Me.grpEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpEdit.ForeColor = System.Drawing.Color.White
        Me.grpEdit.Location = New System.Drawing.Point(3, 78)
        Me.grpEdit.Name = "grpEdit"
        Me.grpEdit.Size = New System.Drawing.Size(391, 83)
        Me.grpEdit.TabIndex = 2
        Me.grpEdit.TabStop = False
        '
        'dgvCodici
        '
        Me.dgvCodici.AllowUserToAddRows = False
        Me.dgvCodici.AllowUserToDeleteRows = False
        Me.dgvCodici.AllowUserToResizeColumns = False
        Me.dgvCodici.AllowUserToResizeRows = False
        Me.dgvCodici.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCodici.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCodici.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCodici.Location = New System.Drawing.Point(3, 161)
        Me.dgvCodici.Name = "dgvCodici"
        Me.dgvCodici.RowHeadersVisible = False
        Me.dgvCodici.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvCodici.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCodici.Size = New System.Drawing.Size(391, 128)
        Me.dgvCodici.TabIndex = 3
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.Location = New System.Drawing.Point(6, 19)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.Size = New System.Drawing.Size(82, 16)
        Me.ClsLabel1.TabIndex = 0
        Me.ClsLabel1.Text = "Descrizione"
        Me.ClsLabel1.TranslateObject = False
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel2.Location = New System.Drawing.Point(6, 48)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.Size = New System.Drawing.Size(126, 16)
        Me.ClsLabel2.TabIndex = 1
        Me.ClsLabel2.Text = "Codice Mnemonico"
        Me.ClsLabel2.TranslateObject = False
        '
        'txtDESCR
        '
        Me.txtDESCR.Location = New System.Drawing.Point(140, 16)
        Me.txtDESCR.MaxLength = 30
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(229, 23)
        Me.txtDESCR.TabIndex = 2
        '
        'txtCOD
        '
        Me.txtCOD.Location = New System.Drawing.Point(140, 45)
        Me.txtCOD.MaxLength = 30
        Me.txtCOD.Name = "txtCOD"
        Me.txtCOD.Size = New System.Drawing.Size(229, 23)
        Me.txtCOD.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnDel)
        Me.Panel1.Controls.Add(Me.btnNew)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(391, 42)
        Me.Panel1.TabIndex = 4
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(282, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(109, 42)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Circle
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(94, 42)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Circle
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
        Me.btnNew.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnNew.Debug = False
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNew.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNew.HotWhenPressed = True
        Me.btnNew.LastPressed = False
        Me.btnNew.Location = New System.Drawing.Point(94, 0)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Size = New System.Drawing.Size(94, 42)
        Me.btnNew.TabIndex = 12
        Me.btnNew.Text = "Nuovo"
        Me.btnNew.TranslateObject = True
        Me.btnNew.UseCompatibleTextRendering = True
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnNew.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Circle
        '
        'btnDel
        '
        Me.btnDel.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDel.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDel.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDel.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDel.BorderColor = System.Drawing.Color.DimGray
        Me.btnDel.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDel.BorderRoundRect = 10.0!
        Me.btnDel.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnDel.Debug = False
        Me.btnDel.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDel.ForeColor = System.Drawing.Color.White
        Me.btnDel.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDel.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDel.HotWhenPressed = True
        Me.btnDel.LastPressed = False
        Me.btnDel.Location = New System.Drawing.Point(188, 0)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDel.Size = New System.Drawing.Size(94, 42)
        Me.btnDel.TabIndex = 13
        Me.btnDel.Text = "Elimina"
        Me.btnDel.TranslateObject = True
        Me.btnDel.UseCompatibleTextRendering = True
        Me.btnDel.UseVisualStyleBackColor = True
        Me.btnDel.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Circle
        '
        'frmCodStatisCategorie
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 292)
        Me.Controls.Add(Me.dgvCodici)
        Me.Controls.Add(Me.grpEdit)
        Me.Controls.Add(Me.Panel1)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCodStatisCategorie"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Codici Statistici"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.grpEdit, 0)
        Me.Controls.SetChildIndex(Me.dgvCodici, 0)
        Me.grpEdit.ResumeLayout(False)
        Me.grpEdit.PerformLayout()
        CType(Me.dgvCodici, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpEdit As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCodici As System.Windows.Forms.DataGridView
    Friend WithEvents txtCOD As TextBox
    Friend WithEvents txtDESCR As TextBox
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDel As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNew As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
End Class
