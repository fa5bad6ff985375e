<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTranslate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTranslate))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.pnlLanguages = New System.Windows.Forms.Panel()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.btnChiudi = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.txtEdit = New System.Windows.Forms.TextBox()
        Me.dgvLingue = New System.Windows.Forms.DataGridView()
        Me.TimerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipTranslate = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMenu.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgvLingue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.pnlLanguages)
        Me.pnlMenu.Controls.Add(Me.btnSave)
        Me.pnlMenu.Controls.Add(Me.btnChiudi)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(586, 156)
        Me.pnlMenu.TabIndex = 2
        '
        'pnlLanguages
        '
        Me.pnlLanguages.AutoScroll = True
        Me.pnlLanguages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLanguages.Location = New System.Drawing.Point(330, 0)
        Me.pnlLanguages.Name = "pnlLanguages"
        Me.pnlLanguages.Size = New System.Drawing.Size(256, 156)
        Me.pnlLanguages.TabIndex = 1
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.OulookStyle
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(165, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(165, 156)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Salva"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = False
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleOne
        '
        'btnChiudi
        '
        Me.btnChiudi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChiudi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnChiudi.BorderColor = System.Drawing.Color.DimGray
        Me.btnChiudi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChiudi.BorderRoundRect = 10.0!
        Me.btnChiudi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.OulookStyle
        Me.btnChiudi.Debug = False
        Me.btnChiudi.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnChiudi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChiudi.ForeColor = System.Drawing.Color.White
        Me.btnChiudi.HotWhenPressed = True
        Me.btnChiudi.Image = CType(resources.GetObject("btnChiudi.Image"), System.Drawing.Image)
        Me.btnChiudi.LastPressed = False
        Me.btnChiudi.Location = New System.Drawing.Point(0, 0)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudi.Size = New System.Drawing.Size(165, 156)
        Me.btnChiudi.TabIndex = 0
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChiudi.TranslateObject = False
        Me.btnChiudi.UseCompatibleTextRendering = True
        Me.btnChiudi.UseVisualStyleBackColor = True
        Me.btnChiudi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleOne
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.txtEdit)
        Me.pnlGrid.Controls.Add(Me.dgvLingue)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 189)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(586, 186)
        Me.pnlGrid.TabIndex = 3
        '
        'txtEdit
        '
        Me.txtEdit.Location = New System.Drawing.Point(255, 44)
        Me.txtEdit.Multiline = True
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(142, 57)
        Me.txtEdit.TabIndex = 1
        Me.ToolTipTranslate.SetToolTip(Me.txtEdit, "CTRL + U                  MAIUSCOLO  (UPPER CASE)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CTRL + SHIFT + U    Iniziali Maiuscole (F" & _
                "irst Upper case)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CTRL + L                   minuscolo (lower case)")
        Me.txtEdit.Visible = False
        '
        'dgvLingue
        '
        Me.dgvLingue.AllowUserToAddRows = False
        Me.dgvLingue.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvLingue.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLingue.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvLingue.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvLingue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLingue.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvLingue.Enabled = False
        Me.dgvLingue.Location = New System.Drawing.Point(0, 0)
        Me.dgvLingue.MultiSelect = False
        Me.dgvLingue.Name = "dgvLingue"
        Me.dgvLingue.RowHeadersVisible = False
        Me.dgvLingue.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvLingue.ShowEditingIcon = False
        Me.dgvLingue.Size = New System.Drawing.Size(586, 186)
        Me.dgvLingue.TabIndex = 0
        '
        'TimerLoad
        '
        '
        'frmTranslate
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(586, 375)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlMenu)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTranslate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Traduzioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        Me.pnlGrid.PerformLayout()
        CType(Me.dgvLingue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnChiudi As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlLanguages As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents dgvLingue As System.Windows.Forms.DataGridView
    Friend WithEvents TimerLoad As System.Windows.Forms.Timer
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents ToolTipTranslate As System.Windows.Forms.ToolTip
End Class
