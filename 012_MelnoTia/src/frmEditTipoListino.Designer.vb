<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTipoListino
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditTipoListino))
        Me.pnlMenuTopEditTipoListino = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnNEW = New ClassiInterfaccia.clsBoxButton
        Me.btnCANC = New ClassiInterfaccia.clsBoxButton
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.lblMessage = New ClassiInterfaccia.clsLabel
        Me.radioACQUISTO = New ClassiInterfaccia.clsRadioButton
        Me.radioVENDITA = New ClassiInterfaccia.clsRadioButton
        Me.numPerc = New System.Windows.Forms.NumericUpDown
        Me.cmbParent = New System.Windows.Forms.ComboBox
        Me.txtDescr = New System.Windows.Forms.TextBox
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel
        Me.lblDesc = New ClassiInterfaccia.clsLabel
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.dgvTipoListino = New System.Windows.Forms.DataGridView
        Me.pnlMenuTopEditTipoListino.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        CType(Me.numPerc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgvTipoListino, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMenuTopEditTipoListino
        '
        Me.pnlMenuTopEditTipoListino.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuTopEditTipoListino.Controls.Add(Me.btnExit)
        Me.pnlMenuTopEditTipoListino.Controls.Add(Me.btnNEW)
        Me.pnlMenuTopEditTipoListino.Controls.Add(Me.btnCANC)
        Me.pnlMenuTopEditTipoListino.Controls.Add(Me.btnSAVE)
        Me.pnlMenuTopEditTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTopEditTipoListino.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTopEditTipoListino.Name = "pnlMenuTopEditTipoListino"
        Me.pnlMenuTopEditTipoListino.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenuTopEditTipoListino.Size = New System.Drawing.Size(456, 85)
        Me.pnlMenuTopEditTipoListino.TabIndex = 0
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Flat
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(192, 79)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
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
        Me.btnNEW.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Flat
        Me.btnNEW.Debug = False
        Me.btnNEW.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNEW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEW.ForeColor = System.Drawing.Color.White
        Me.btnNEW.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNEW.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNEW.HotWhenPressed = True
        Me.btnNEW.Image = CType(resources.GetObject("btnNEW.Image"), System.Drawing.Image)
        Me.btnNEW.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNEW.LastPressed = False
        Me.btnNEW.Location = New System.Drawing.Point(195, 3)
        Me.btnNEW.Name = "btnNEW"
        Me.btnNEW.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEW.Size = New System.Drawing.Size(86, 79)
        Me.btnNEW.TabIndex = 1
        Me.btnNEW.Text = "Nuovo"
        Me.btnNEW.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNEW.TranslateObject = False
        Me.btnNEW.UseCompatibleTextRendering = True
        Me.btnNEW.UseVisualStyleBackColor = True
        Me.btnNEW.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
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
        Me.btnCANC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Flat
        Me.btnCANC.Debug = False
        Me.btnCANC.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCANC.Enabled = False
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC.HotWhenPressed = True
        Me.btnCANC.Image = CType(resources.GetObject("btnCANC.Image"), System.Drawing.Image)
        Me.btnCANC.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCANC.LastPressed = False
        Me.btnCANC.Location = New System.Drawing.Point(281, 3)
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Size = New System.Drawing.Size(86, 79)
        Me.btnCANC.TabIndex = 2
        Me.btnCANC.Text = "Elimina"
        Me.btnCANC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCANC.TranslateObject = False
        Me.btnCANC.UseCompatibleTextRendering = True
        Me.btnCANC.UseVisualStyleBackColor = True
        Me.btnCANC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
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
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Flat
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Enabled = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(367, 3)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(86, 79)
        Me.btnSAVE.TabIndex = 3
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'pnlEdit
        '
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEdit.Controls.Add(Me.lblMessage)
        Me.pnlEdit.Controls.Add(Me.radioACQUISTO)
        Me.pnlEdit.Controls.Add(Me.radioVENDITA)
        Me.pnlEdit.Controls.Add(Me.numPerc)
        Me.pnlEdit.Controls.Add(Me.cmbParent)
        Me.pnlEdit.Controls.Add(Me.txtDescr)
        Me.pnlEdit.Controls.Add(Me.ClsLabel2)
        Me.pnlEdit.Controls.Add(Me.ClsLabel1)
        Me.pnlEdit.Controls.Add(Me.lblDesc)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEdit.Location = New System.Drawing.Point(0, 118)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(456, 166)
        Me.pnlEdit.TabIndex = 1
        Me.pnlEdit.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(452, 16)
        Me.lblMessage.TabIndex = 8
        Me.lblMessage.Text = "..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessage.TranslateObject = False
        '
        'radioACQUISTO
        '
        Me.radioACQUISTO.AutoSize = True
        Me.radioACQUISTO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioACQUISTO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioACQUISTO.Location = New System.Drawing.Point(191, 65)
        Me.radioACQUISTO.Name = "radioACQUISTO"
        Me.radioACQUISTO.Size = New System.Drawing.Size(181, 20)
        Me.radioACQUISTO.TabIndex = 3
        Me.radioACQUISTO.TabStop = True
        Me.radioACQUISTO.Text = "Tipo Listino di ACQUISTO"
        Me.radioACQUISTO.TranslateObject = False
        Me.radioACQUISTO.UseVisualStyleBackColor = True
        '
        'radioVENDITA
        '
        Me.radioVENDITA.AutoSize = True
        Me.radioVENDITA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioVENDITA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.radioVENDITA.Location = New System.Drawing.Point(13, 65)
        Me.radioVENDITA.Name = "radioVENDITA"
        Me.radioVENDITA.Size = New System.Drawing.Size(172, 20)
        Me.radioVENDITA.TabIndex = 2
        Me.radioVENDITA.TabStop = True
        Me.radioVENDITA.Text = "Tipo Listino di VENDITA"
        Me.radioVENDITA.TranslateObject = False
        Me.radioVENDITA.UseVisualStyleBackColor = True
        '
        'numPerc
        '
        Me.numPerc.DecimalPlaces = 2
        Me.numPerc.Location = New System.Drawing.Point(193, 128)
        Me.numPerc.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numPerc.Name = "numPerc"
        Me.numPerc.Size = New System.Drawing.Size(70, 23)
        Me.numPerc.TabIndex = 7
        Me.numPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbParent
        '
        Me.cmbParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbParent.FormattingEnabled = True
        Me.cmbParent.Location = New System.Drawing.Point(193, 94)
        Me.cmbParent.Name = "cmbParent"
        Me.cmbParent.Size = New System.Drawing.Size(249, 24)
        Me.cmbParent.TabIndex = 5
        '
        'txtDescr
        '
        Me.txtDescr.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescr.Location = New System.Drawing.Point(193, 32)
        Me.txtDescr.MaxLength = 30
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(249, 23)
        Me.txtDescr.TabIndex = 1
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(10, 130)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.Size = New System.Drawing.Size(127, 16)
        Me.ClsLabel2.TabIndex = 6
        Me.ClsLabel2.Text = "Percentuale (+/-)"
        Me.ClsLabel2.TranslateObject = False
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(10, 97)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.Size = New System.Drawing.Size(168, 16)
        Me.ClsLabel1.TabIndex = 4
        Me.ClsLabel1.Text = "Tipo listino da cui deriva:"
        Me.ClsLabel1.TranslateObject = False
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDesc.Location = New System.Drawing.Point(10, 35)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(87, 16)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Text = "Descrizione:"
        Me.lblDesc.TranslateObject = False
        '
        'pnlGrid
        '
        Me.pnlGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGrid.Controls.Add(Me.dgvTipoListino)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 284)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(456, 235)
        Me.pnlGrid.TabIndex = 4
        '
        'dgvTipoListino
        '
        Me.dgvTipoListino.AllowUserToAddRows = False
        Me.dgvTipoListino.AllowUserToDeleteRows = False
        Me.dgvTipoListino.AllowUserToResizeColumns = False
        Me.dgvTipoListino.AllowUserToResizeRows = False
        Me.dgvTipoListino.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTipoListino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTipoListino.Location = New System.Drawing.Point(0, 0)
        Me.dgvTipoListino.MultiSelect = False
        Me.dgvTipoListino.Name = "dgvTipoListino"
        Me.dgvTipoListino.ReadOnly = True
        Me.dgvTipoListino.RowHeadersVisible = False
        Me.dgvTipoListino.Size = New System.Drawing.Size(452, 231)
        Me.dgvTipoListino.TabIndex = 0
        '
        'frmEditTipoListino
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(456, 519)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlMenuTopEditTipoListino)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditTipoListino"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tipologie di Listino"
        Me.Controls.SetChildIndex(Me.pnlMenuTopEditTipoListino, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlMenuTopEditTipoListino.ResumeLayout(False)
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        CType(Me.numPerc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgvTipoListino, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuTopEditTipoListino As System.Windows.Forms.Panel
    Friend WithEvents btnNEW As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCANC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents dgvTipoListino As System.Windows.Forms.DataGridView
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents numPerc As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbParent As System.Windows.Forms.ComboBox
    Friend WithEvents txtDescr As System.Windows.Forms.TextBox
    Friend WithEvents radioACQUISTO As ClassiInterfaccia.clsRadioButton
    Friend WithEvents radioVENDITA As ClassiInterfaccia.clsRadioButton
    Friend WithEvents lblMessage As ClassiInterfaccia.clsLabel
End Class
