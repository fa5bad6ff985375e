<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodiciScontoArticolo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodiciScontoArticolo))
        Dim DataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.dgvCodiciScontoArticolo = New System.Windows.Forms.DataGridView
        Me.cmbModSconto = New System.Windows.Forms.ComboBox
        Me.numPercMax = New System.Windows.Forms.NumericUpDown
        Me.txtDESCR = New System.Windows.Forms.TextBox
        Me.txtPERC = New System.Windows.Forms.TextBox
        Me.pnlMenu.SuspendLayout()
        CType(Me.dgvCodiciScontoArticolo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPercMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.DimGray
        Me.pnlMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenu.Controls.Add(Me.btnOK)
        Me.pnlMenu.Controls.Add(Me.btnAbort)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMenu.Location = New System.Drawing.Point(0, 212)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenu.Size = New System.Drawing.Size(498, 80)
        Me.pnlMenu.TabIndex = 2
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.eBorderRoundRect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(2, 2)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(87, 72)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Visual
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.eBorderRoundRect
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(405, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(87, 72)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Visual
        '
        'dgvCodiciScontoArticolo
        '
        Me.dgvCodiciScontoArticolo.AllowUserToAddRows = False
        Me.dgvCodiciScontoArticolo.AllowUserToDeleteRows = False
        Me.dgvCodiciScontoArticolo.AllowUserToResizeColumns = False
        Me.dgvCodiciScontoArticolo.AllowUserToResizeRows = False
        DataGridViewCellStyle.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvCodiciScontoArticolo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle
        Me.dgvCodiciScontoArticolo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCodiciScontoArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCodiciScontoArticolo.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvCodiciScontoArticolo.Location = New System.Drawing.Point(0, 33)
        Me.dgvCodiciScontoArticolo.MultiSelect = False
        Me.dgvCodiciScontoArticolo.Name = "dgvCodiciScontoArticolo"
        Me.dgvCodiciScontoArticolo.ReadOnly = True
        Me.dgvCodiciScontoArticolo.RowHeadersVisible = False
        Me.dgvCodiciScontoArticolo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvCodiciScontoArticolo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCodiciScontoArticolo.Size = New System.Drawing.Size(498, 179)
        Me.dgvCodiciScontoArticolo.TabIndex = 3
        Me.dgvCodiciScontoArticolo.TabStop = False
        '
        'cmbModSconto
        '
        Me.cmbModSconto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModSconto.FormattingEnabled = True
        Me.cmbModSconto.Location = New System.Drawing.Point(225, 68)
        Me.cmbModSconto.Name = "cmbModSconto"
        Me.cmbModSconto.Size = New System.Drawing.Size(176, 24)
        Me.cmbModSconto.TabIndex = 4
        Me.cmbModSconto.Visible = False
        '
        'numPercMax
        '
        Me.numPercMax.Location = New System.Drawing.Point(407, 69)
        Me.numPercMax.Name = "numPercMax"
        Me.numPercMax.Size = New System.Drawing.Size(63, 23)
        Me.numPercMax.TabIndex = 5
        Me.numPercMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numPercMax.Visible = False
        '
        'txtDESCR
        '
        Me.txtDESCR.Location = New System.Drawing.Point(5, 69)
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(145, 23)
        Me.txtDESCR.TabIndex = 6
        Me.txtDESCR.Visible = False
        Me.txtDESCR.WordWrap = False
        '
        'txtPERC
        '
        Me.txtPERC.Location = New System.Drawing.Point(156, 68)
        Me.txtPERC.Name = "txtPERC"
        Me.txtPERC.Size = New System.Drawing.Size(63, 23)
        Me.txtPERC.TabIndex = 7
        Me.txtPERC.Visible = False
        Me.txtPERC.WordWrap = False
        '
        'frmCodiciScontoArticolo
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(498, 292)
        Me.Controls.Add(Me.txtPERC)
        Me.Controls.Add(Me.txtDESCR)
        Me.Controls.Add(Me.numPercMax)
        Me.Controls.Add(Me.cmbModSconto)
        Me.Controls.Add(Me.dgvCodiciScontoArticolo)
        Me.Controls.Add(Me.pnlMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCodiciScontoArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Codici sconto abilitati per articolo"
        Me.Controls.SetChildIndex(Me.pnlMenu, 0)
        Me.Controls.SetChildIndex(Me.dgvCodiciScontoArticolo, 0)
        Me.Controls.SetChildIndex(Me.cmbModSconto, 0)
        Me.Controls.SetChildIndex(Me.numPercMax, 0)
        Me.Controls.SetChildIndex(Me.txtDESCR, 0)
        Me.Controls.SetChildIndex(Me.txtPERC, 0)
        Me.pnlMenu.ResumeLayout(False)
        CType(Me.dgvCodiciScontoArticolo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPercMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvCodiciScontoArticolo As System.Windows.Forms.DataGridView
    Friend WithEvents cmbModSconto As System.Windows.Forms.ComboBox
    Friend WithEvents numPercMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDESCR As System.Windows.Forms.TextBox
    Friend WithEvents txtPERC As System.Windows.Forms.TextBox
End Class
