<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrEditModello
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrEditModello))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlMainStyle = New System.Windows.Forms.Panel
        Me.ClsCheckBox1 = New ClassiInterfaccia.clsCheckBox
        Me.chkStyleGridQTA_MIN_MAX = New ClassiInterfaccia.clsCheckBox
        Me.chkStyleGridFORM = New ClassiInterfaccia.clsCheckBox
        Me.chkStyleGridTAB = New ClassiInterfaccia.clsCheckBox
        Me.btnShowProprieta = New ClassiInterfaccia.clsBoxButton
        Me.pnlProprieta = New System.Windows.Forms.Panel
        Me.dgvProprieta = New System.Windows.Forms.DataGridView
        Me.btnHideProprieta = New ClassiInterfaccia.clsBoxButton
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.GridModello = New ClassiInterfaccia.clsGrid
        Me.btnSaveLayout = New ClassiInterfaccia.clsBoxButton
        Me.pnlTop.SuspendLayout()
        Me.pnlMainStyle.SuspendLayout()
        Me.pnlProprieta.SuspendLayout()
        CType(Me.dgvProprieta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTop.Controls.Add(Me.btnSaveLayout)
        Me.pnlTop.Controls.Add(Me.pnlMainStyle)
        Me.pnlTop.Controls.Add(Me.btnShowProprieta)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTop.Size = New System.Drawing.Size(536, 81)
        Me.pnlTop.TabIndex = 0
        '
        'pnlMainStyle
        '
        Me.pnlMainStyle.Controls.Add(Me.ClsCheckBox1)
        Me.pnlMainStyle.Controls.Add(Me.chkStyleGridQTA_MIN_MAX)
        Me.pnlMainStyle.Controls.Add(Me.chkStyleGridFORM)
        Me.pnlMainStyle.Controls.Add(Me.chkStyleGridTAB)
        Me.pnlMainStyle.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMainStyle.Location = New System.Drawing.Point(83, 3)
        Me.pnlMainStyle.Name = "pnlMainStyle"
        Me.pnlMainStyle.Size = New System.Drawing.Size(369, 71)
        Me.pnlMainStyle.TabIndex = 1
        '
        'ClsCheckBox1
        '
        Me.ClsCheckBox1.AutoSize = True
        Me.ClsCheckBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsCheckBox1.Location = New System.Drawing.Point(101, 3)
        Me.ClsCheckBox1.Name = "ClsCheckBox1"
        Me.ClsCheckBox1.Size = New System.Drawing.Size(76, 20)
        Me.ClsCheckBox1.TabIndex = 2
        Me.ClsCheckBox1.Text = "Periodo"
        Me.ClsCheckBox1.TranslateObject = False
        Me.ClsCheckBox1.UseVisualStyleBackColor = True
        '
        'chkStyleGridQTA_MIN_MAX
        '
        Me.chkStyleGridQTA_MIN_MAX.AutoSize = True
        Me.chkStyleGridQTA_MIN_MAX.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStyleGridQTA_MIN_MAX.Location = New System.Drawing.Point(101, 29)
        Me.chkStyleGridQTA_MIN_MAX.Name = "chkStyleGridQTA_MIN_MAX"
        Me.chkStyleGridQTA_MIN_MAX.Size = New System.Drawing.Size(173, 20)
        Me.chkStyleGridQTA_MIN_MAX.TabIndex = 3
        Me.chkStyleGridQTA_MIN_MAX.Text = "Q.tà Minima e Massima"
        Me.chkStyleGridQTA_MIN_MAX.TranslateObject = False
        Me.chkStyleGridQTA_MIN_MAX.UseVisualStyleBackColor = True
        '
        'chkStyleGridFORM
        '
        Me.chkStyleGridFORM.AutoSize = True
        Me.chkStyleGridFORM.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStyleGridFORM.Location = New System.Drawing.Point(6, 29)
        Me.chkStyleGridFORM.Name = "chkStyleGridFORM"
        Me.chkStyleGridFORM.Size = New System.Drawing.Size(79, 20)
        Me.chkStyleGridFORM.TabIndex = 1
        Me.chkStyleGridFORM.Text = "A Campi"
        Me.chkStyleGridFORM.TranslateObject = False
        Me.chkStyleGridFORM.UseVisualStyleBackColor = True
        '
        'chkStyleGridTAB
        '
        Me.chkStyleGridTAB.AutoSize = True
        Me.chkStyleGridTAB.Checked = True
        Me.chkStyleGridTAB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStyleGridTAB.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkStyleGridTAB.Location = New System.Drawing.Point(6, 3)
        Me.chkStyleGridTAB.Name = "chkStyleGridTAB"
        Me.chkStyleGridTAB.Size = New System.Drawing.Size(86, 20)
        Me.chkStyleGridTAB.TabIndex = 0
        Me.chkStyleGridTAB.Text = "Tabellare"
        Me.chkStyleGridTAB.TranslateObject = False
        Me.chkStyleGridTAB.UseVisualStyleBackColor = True
        '
        'btnShowProprieta
        '
        Me.btnShowProprieta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnShowProprieta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnShowProprieta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnShowProprieta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnShowProprieta.BorderColor = System.Drawing.Color.DimGray
        Me.btnShowProprieta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnShowProprieta.BorderRoundRect = 10.0!
        Me.btnShowProprieta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRect
        Me.btnShowProprieta.Debug = False
        Me.btnShowProprieta.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnShowProprieta.ForeColor = System.Drawing.Color.White
        Me.btnShowProprieta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnShowProprieta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnShowProprieta.HotWhenPressed = True
        Me.btnShowProprieta.Image = CType(resources.GetObject("btnShowProprieta.Image"), System.Drawing.Image)
        Me.btnShowProprieta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShowProprieta.LastPressed = False
        Me.btnShowProprieta.Location = New System.Drawing.Point(3, 3)
        Me.btnShowProprieta.Name = "btnShowProprieta"
        Me.btnShowProprieta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnShowProprieta.Size = New System.Drawing.Size(80, 71)
        Me.btnShowProprieta.TabIndex = 0
        Me.btnShowProprieta.Text = "Proprietà"
        Me.btnShowProprieta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnShowProprieta.TranslateObject = False
        Me.btnShowProprieta.UseCompatibleTextRendering = True
        Me.btnShowProprieta.UseVisualStyleBackColor = True
        Me.btnShowProprieta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.PARABOLIC
        '
        'pnlProprieta
        '
        Me.pnlProprieta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProprieta.Controls.Add(Me.dgvProprieta)
        Me.pnlProprieta.Controls.Add(Me.btnHideProprieta)
        Me.pnlProprieta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlProprieta.Location = New System.Drawing.Point(0, 81)
        Me.pnlProprieta.Name = "pnlProprieta"
        Me.pnlProprieta.Size = New System.Drawing.Size(223, 383)
        Me.pnlProprieta.TabIndex = 1
        '
        'dgvProprieta
        '
        Me.dgvProprieta.AllowDrop = True
        Me.dgvProprieta.AllowUserToAddRows = False
        Me.dgvProprieta.AllowUserToDeleteRows = False
        Me.dgvProprieta.AllowUserToResizeColumns = False
        Me.dgvProprieta.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvProprieta.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvProprieta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProprieta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProprieta.Location = New System.Drawing.Point(0, 71)
        Me.dgvProprieta.MultiSelect = False
        Me.dgvProprieta.Name = "dgvProprieta"
        Me.dgvProprieta.ReadOnly = True
        Me.dgvProprieta.RowHeadersVisible = False
        Me.dgvProprieta.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProprieta.Size = New System.Drawing.Size(219, 308)
        Me.dgvProprieta.TabIndex = 1
        '
        'btnHideProprieta
        '
        Me.btnHideProprieta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnHideProprieta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnHideProprieta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnHideProprieta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnHideProprieta.BorderColor = System.Drawing.Color.DimGray
        Me.btnHideProprieta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnHideProprieta.BorderRoundRect = 10.0!
        Me.btnHideProprieta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRect
        Me.btnHideProprieta.Debug = False
        Me.btnHideProprieta.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnHideProprieta.ForeColor = System.Drawing.Color.White
        Me.btnHideProprieta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnHideProprieta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnHideProprieta.HotWhenPressed = True
        Me.btnHideProprieta.Image = CType(resources.GetObject("btnHideProprieta.Image"), System.Drawing.Image)
        Me.btnHideProprieta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnHideProprieta.LastPressed = False
        Me.btnHideProprieta.Location = New System.Drawing.Point(0, 0)
        Me.btnHideProprieta.Name = "btnHideProprieta"
        Me.btnHideProprieta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHideProprieta.Size = New System.Drawing.Size(219, 71)
        Me.btnHideProprieta.TabIndex = 0
        Me.btnHideProprieta.Text = "Nascondi"
        Me.btnHideProprieta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnHideProprieta.TranslateObject = False
        Me.btnHideProprieta.UseCompatibleTextRendering = True
        Me.btnHideProprieta.UseVisualStyleBackColor = True
        Me.btnHideProprieta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.PARABOLIC
        '
        'pnlEdit
        '
        Me.pnlEdit.AllowDrop = True
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEdit.Controls.Add(Me.GridModello)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEdit.Location = New System.Drawing.Point(223, 81)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(313, 383)
        Me.pnlEdit.TabIndex = 2
        '
        'GridModello
        '
        Me.GridModello.AddMarginCells = True
        Me.GridModello.AllowDrop = True
        Me.GridModello.AutoScroll = True
        Me.GridModello.BackColor = System.Drawing.Color.Gainsboro
        Me.GridModello.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GridModello.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridModello.Location = New System.Drawing.Point(0, 0)
        Me.GridModello.Name = "GridModello"
        Me.GridModello.SelectedCells = CType(resources.GetObject("GridModello.SelectedCells"), System.Collections.SortedList)
        Me.GridModello.Size = New System.Drawing.Size(309, 379)
        Me.GridModello.TabIndex = 0
        Me.GridModello.TypeObjectDrag = GetType(System.Windows.Forms.Label)
        '
        'btnSaveLayout
        '
        Me.btnSaveLayout.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveLayout.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveLayout.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveLayout.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveLayout.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveLayout.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveLayout.BorderRoundRect = 10.0!
        Me.btnSaveLayout.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRect
        Me.btnSaveLayout.Debug = False
        Me.btnSaveLayout.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSaveLayout.ForeColor = System.Drawing.Color.White
        Me.btnSaveLayout.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveLayout.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveLayout.HotWhenPressed = True
        Me.btnSaveLayout.Image = CType(resources.GetObject("btnSaveLayout.Image"), System.Drawing.Image)
        Me.btnSaveLayout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveLayout.LastPressed = False
        Me.btnSaveLayout.Location = New System.Drawing.Point(452, 3)
        Me.btnSaveLayout.Name = "btnSaveLayout"
        Me.btnSaveLayout.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveLayout.Size = New System.Drawing.Size(80, 71)
        Me.btnSaveLayout.TabIndex = 2
        Me.btnSaveLayout.Text = "Conferma"
        Me.btnSaveLayout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveLayout.TranslateObject = False
        Me.btnSaveLayout.UseCompatibleTextRendering = True
        Me.btnSaveLayout.UseVisualStyleBackColor = True
        Me.btnSaveLayout.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.PARABOLIC
        '
        'usrEditModelloListino
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlProprieta)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrEditModelloListino"
        Me.Size = New System.Drawing.Size(536, 464)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMainStyle.ResumeLayout(False)
        Me.pnlMainStyle.PerformLayout()
        Me.pnlProprieta.ResumeLayout(False)
        CType(Me.dgvProprieta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnShowProprieta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlProprieta As System.Windows.Forms.Panel
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents btnHideProprieta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvProprieta As System.Windows.Forms.DataGridView
    Friend WithEvents GridModello As ClassiInterfaccia.clsGrid
    Friend WithEvents pnlMainStyle As System.Windows.Forms.Panel
    Friend WithEvents chkStyleGridFORM As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkStyleGridTAB As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkStyleGridQTA_MIN_MAX As ClassiInterfaccia.clsCheckBox
    Friend WithEvents ClsCheckBox1 As ClassiInterfaccia.clsCheckBox
    Friend WithEvents btnSaveLayout As ClassiInterfaccia.clsBoxButton
End Class
