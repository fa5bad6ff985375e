<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDettaglioCogsArticolo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDettaglioCogsArticolo))
        Me.pnlTopArticolo = New System.Windows.Forms.Panel()
        Me.lblArticolo = New System.Windows.Forms.Label()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlValori = New System.Windows.Forms.Panel()
        Me.dgvRows = New System.Windows.Forms.DataGridView()
        Me.dgvMedi = New System.Windows.Forms.DataGridView()
        Me.pnlTopArticolo.SuspendLayout()
        Me.pnlValori.SuspendLayout()
        CType(Me.dgvRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMedi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTopArticolo
        '
        Me.pnlTopArticolo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTopArticolo.Controls.Add(Me.lblArticolo)
        Me.pnlTopArticolo.Controls.Add(Me.btnExit)
        Me.pnlTopArticolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopArticolo.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopArticolo.Name = "pnlTopArticolo"
        Me.pnlTopArticolo.Size = New System.Drawing.Size(792, 73)
        Me.pnlTopArticolo.TabIndex = 2
        '
        'lblArticolo
        '
        Me.lblArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticolo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticolo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblArticolo.Location = New System.Drawing.Point(154, 0)
        Me.lblArticolo.Name = "lblArticolo"
        Me.lblArticolo.Size = New System.Drawing.Size(634, 69)
        Me.lblArticolo.TabIndex = 0
        Me.lblArticolo.Text = "Articolo"
        Me.lblArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(154, 69)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInternal
        '
        'pnlValori
        '
        Me.pnlValori.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlValori.Controls.Add(Me.dgvRows)
        Me.pnlValori.Controls.Add(Me.dgvMedi)
        Me.pnlValori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValori.Location = New System.Drawing.Point(0, 106)
        Me.pnlValori.Name = "pnlValori"
        Me.pnlValori.Size = New System.Drawing.Size(792, 486)
        Me.pnlValori.TabIndex = 3
        '
        'dgvRows
        '
        Me.dgvRows.AllowUserToAddRows = False
        Me.dgvRows.AllowUserToDeleteRows = False
        Me.dgvRows.AllowUserToResizeColumns = False
        Me.dgvRows.AllowUserToResizeRows = False
        Me.dgvRows.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRows.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRows.Location = New System.Drawing.Point(0, 40)
        Me.dgvRows.MultiSelect = False
        Me.dgvRows.Name = "dgvRows"
        Me.dgvRows.RowHeadersVisible = False
        Me.dgvRows.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvRows.Size = New System.Drawing.Size(788, 442)
        Me.dgvRows.TabIndex = 0
        '
        'dgvMedi
        '
        Me.dgvMedi.AllowUserToAddRows = False
        Me.dgvMedi.AllowUserToDeleteRows = False
        Me.dgvMedi.AllowUserToResizeColumns = False
        Me.dgvMedi.AllowUserToResizeRows = False
        Me.dgvMedi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMedi.ColumnHeadersVisible = False
        Me.dgvMedi.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgvMedi.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvMedi.Enabled = False
        Me.dgvMedi.Location = New System.Drawing.Point(0, 0)
        Me.dgvMedi.Name = "dgvMedi"
        Me.dgvMedi.RowHeadersVisible = False
        Me.dgvMedi.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMedi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvMedi.Size = New System.Drawing.Size(788, 40)
        Me.dgvMedi.TabIndex = 1
        '
        'frmDettaglioCogsArticolo
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(792, 592)
        Me.Controls.Add(Me.pnlValori)
        Me.Controls.Add(Me.pnlTopArticolo)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDettaglioCogsArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Dettaglio Costi/Ricavi"
        Me.Controls.SetChildIndex(Me.pnlTopArticolo, 0)
        Me.Controls.SetChildIndex(Me.pnlValori, 0)
        Me.pnlTopArticolo.ResumeLayout(False)
        Me.pnlValori.ResumeLayout(False)
        CType(Me.dgvRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMedi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopArticolo As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblArticolo As System.Windows.Forms.Label
    Friend WithEvents pnlValori As System.Windows.Forms.Panel
    Friend WithEvents dgvRows As System.Windows.Forms.DataGridView
    Friend WithEvents dgvMedi As System.Windows.Forms.DataGridView
End Class
