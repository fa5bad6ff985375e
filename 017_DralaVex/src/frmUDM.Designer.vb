<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUDM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUDM))
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.dgvUDM = New System.Windows.Forms.DataGridView
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel
        Me.txtUDM = New System.Windows.Forms.TextBox
        Me.txtScala = New System.Windows.Forms.TextBox
        Me.txtSIGLA = New System.Windows.Forms.TextBox
        Me.txtCodExtern = New System.Windows.Forms.TextBox
        Me.ClsLabel4 = New ClassiInterfaccia.clsLabel
        CType(Me.dgvUDM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothLines
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(7, 39)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(82, 64)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Button_TopBotForeColor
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BothLines
        Me.btnOK.Debug = False
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(592, 39)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(82, 64)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Button_TopBotForeColor
        '
        'dgvUDM
        '
        Me.dgvUDM.AllowUserToAddRows = False
        Me.dgvUDM.AllowUserToDeleteRows = False
        Me.dgvUDM.AllowUserToResizeColumns = False
        Me.dgvUDM.AllowUserToResizeRows = False
        Me.dgvUDM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUDM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgvUDM.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvUDM.Location = New System.Drawing.Point(3, 109)
        Me.dgvUDM.MultiSelect = False
        Me.dgvUDM.Name = "dgvUDM"
        Me.dgvUDM.RowHeadersVisible = False
        Me.dgvUDM.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvUDM.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUDM.Size = New System.Drawing.Size(678, 480)
        Me.dgvUDM.TabIndex = 9
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(105, 48)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.Size = New System.Drawing.Size(34, 16)
        Me.ClsLabel1.TabIndex = 10
        Me.ClsLabel1.Text = "Tipo"
        Me.ClsLabel1.TranslateObject = False
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(247, 48)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.Size = New System.Drawing.Size(103, 16)
        Me.ClsLabel2.TabIndex = 11
        Me.ClsLabel2.Text = "Unità di Misura"
        Me.ClsLabel2.TranslateObject = False
        '
        'ClsLabel3
        '
        Me.ClsLabel3.AutoSize = True
        Me.ClsLabel3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(390, 48)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.Size = New System.Drawing.Size(38, 16)
        Me.ClsLabel3.TabIndex = 12
        Me.ClsLabel3.Text = "Sigla"
        Me.ClsLabel3.TranslateObject = False
        '
        'txtUDM
        '
        Me.txtUDM.Location = New System.Drawing.Point(108, 67)
        Me.txtUDM.Name = "txtUDM"
        Me.txtUDM.ReadOnly = True
        Me.txtUDM.Size = New System.Drawing.Size(136, 23)
        Me.txtUDM.TabIndex = 13
        '
        'txtScala
        '
        Me.txtScala.Location = New System.Drawing.Point(250, 67)
        Me.txtScala.Name = "txtScala"
        Me.txtScala.ReadOnly = True
        Me.txtScala.Size = New System.Drawing.Size(136, 23)
        Me.txtScala.TabIndex = 14
        '
        'txtSIGLA
        '
        Me.txtSIGLA.Location = New System.Drawing.Point(392, 67)
        Me.txtSIGLA.Name = "txtSIGLA"
        Me.txtSIGLA.ReadOnly = True
        Me.txtSIGLA.Size = New System.Drawing.Size(63, 23)
        Me.txtSIGLA.TabIndex = 15
        '
        'txtCodExtern
        '
        Me.txtCodExtern.Enabled = False
        Me.txtCodExtern.Location = New System.Drawing.Point(463, 67)
        Me.txtCodExtern.Name = "txtCodExtern"
        Me.txtCodExtern.Size = New System.Drawing.Size(123, 23)
        Me.txtCodExtern.TabIndex = 17
        '
        'ClsLabel4
        '
        Me.ClsLabel4.AutoSize = True
        Me.ClsLabel4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel4.Location = New System.Drawing.Point(461, 48)
        Me.ClsLabel4.Name = "ClsLabel4"
        Me.ClsLabel4.Size = New System.Drawing.Size(104, 16)
        Me.ClsLabel4.TabIndex = 16
        Me.ClsLabel4.Text = "Codice Esterno"
        Me.ClsLabel4.TranslateObject = False
        '
        'frmUDM
        '
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(684, 592)
        Me.Controls.Add(Me.txtCodExtern)
        Me.Controls.Add(Me.ClsLabel4)
        Me.Controls.Add(Me.txtSIGLA)
        Me.Controls.Add(Me.txtScala)
        Me.Controls.Add(Me.txtUDM)
        Me.Controls.Add(Me.ClsLabel3)
        Me.Controls.Add(Me.ClsLabel2)
        Me.Controls.Add(Me.ClsLabel1)
        Me.Controls.Add(Me.dgvUDM)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOK)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUDM"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Unità di Misura"
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.dgvUDM, 0)
        Me.Controls.SetChildIndex(Me.ClsLabel1, 0)
        Me.Controls.SetChildIndex(Me.ClsLabel2, 0)
        Me.Controls.SetChildIndex(Me.ClsLabel3, 0)
        Me.Controls.SetChildIndex(Me.txtUDM, 0)
        Me.Controls.SetChildIndex(Me.txtScala, 0)
        Me.Controls.SetChildIndex(Me.txtSIGLA, 0)
        Me.Controls.SetChildIndex(Me.ClsLabel4, 0)
        Me.Controls.SetChildIndex(Me.txtCodExtern, 0)
        CType(Me.dgvUDM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvUDM As System.Windows.Forms.DataGridView
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel3 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtUDM As System.Windows.Forms.TextBox
    Friend WithEvents txtScala As System.Windows.Forms.TextBox
    Friend WithEvents txtSIGLA As System.Windows.Forms.TextBox
    Friend WithEvents txtCodExtern As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel4 As ClassiInterfaccia.clsLabel
End Class
