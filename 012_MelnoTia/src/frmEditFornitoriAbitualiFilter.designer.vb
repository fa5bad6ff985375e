<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditFornitoriAbitualiFilter
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditFornitoriAbitualiFilter))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSelected = New ClassiInterfaccia.clsBoxButton()
        Me.btnReverse = New ClassiInterfaccia.clsBoxButton()
        Me.btnNone = New ClassiInterfaccia.clsBoxButton()
        Me.btnAll = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.usrTxtSearch = New ClassiInterfaccia.usrTxtSearch()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnClearAllFilters = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtons.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Controls.Add(Me.btnSelected)
        Me.pnlButtons.Controls.Add(Me.btnReverse)
        Me.pnlButtons.Controls.Add(Me.btnNone)
        Me.pnlButtons.Controls.Add(Me.btnAll)
        Me.pnlButtons.Controls.Add(Me.btnClearAllFilters)
        Me.pnlButtons.Controls.Add(Me.btnExit)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 444)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlButtons.Size = New System.Drawing.Size(913, 83)
        Me.pnlButtons.TabIndex = 2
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.ImageIndex = 23
        Me.btnOK.ImageList = Me.ImageList1
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(663, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(243, 73)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "boolean_field_search_48.png")
        Me.ImageList1.Images.SetKeyName(1, "boolean_field_unlock_48.png")
        Me.ImageList1.Images.SetKeyName(2, "boolean_field_up_48.png")
        Me.ImageList1.Images.SetKeyName(3, "boolean_field_write_48.png")
        Me.ImageList1.Images.SetKeyName(4, "boolean_field_zoom_48.png")
        Me.ImageList1.Images.SetKeyName(5, "boolean_field_48.png")
        Me.ImageList1.Images.SetKeyName(6, "boolean_field_add_48.png")
        Me.ImageList1.Images.SetKeyName(7, "boolean_field_back_48.png")
        Me.ImageList1.Images.SetKeyName(8, "boolean_field_cancel_48.png")
        Me.ImageList1.Images.SetKeyName(9, "boolean_field_clock_48.png")
        Me.ImageList1.Images.SetKeyName(10, "boolean_field_close_48.png")
        Me.ImageList1.Images.SetKeyName(11, "boolean_field_config_48.png")
        Me.ImageList1.Images.SetKeyName(12, "boolean_field_down_48.png")
        Me.ImageList1.Images.SetKeyName(13, "boolean_field_fav_48.png")
        Me.ImageList1.Images.SetKeyName(14, "boolean_field_help_48.png")
        Me.ImageList1.Images.SetKeyName(15, "boolean_field_info_48.png")
        Me.ImageList1.Images.SetKeyName(16, "boolean_field_level_48.png")
        Me.ImageList1.Images.SetKeyName(17, "boolean_field_lock_48.png")
        Me.ImageList1.Images.SetKeyName(18, "boolean_field_next_48.png")
        Me.ImageList1.Images.SetKeyName(19, "boolean_field_ok_48.png")
        Me.ImageList1.Images.SetKeyName(20, "boolean_field_refresh_48.png")
        Me.ImageList1.Images.SetKeyName(21, "boolean_field_reload_48.png")
        Me.ImageList1.Images.SetKeyName(22, "boolean_field_remove_48.png")
        Me.ImageList1.Images.SetKeyName(23, "boolean_field_save_48.png")
        '
        'btnSelected
        '
        Me.btnSelected.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSelected.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSelected.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSelected.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSelected.BorderColor = System.Drawing.Color.DimGray
        Me.btnSelected.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSelected.BorderRoundRect = 10.0!
        Me.btnSelected.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnSelected.Debug = False
        Me.btnSelected.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSelected.ForeColor = System.Drawing.Color.White
        Me.btnSelected.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSelected.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSelected.HotWhenPressed = True
        Me.btnSelected.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSelected.ImageIndex = 19
        Me.btnSelected.ImageList = Me.ImageList1
        Me.btnSelected.LastPressed = False
        Me.btnSelected.Location = New System.Drawing.Point(553, 3)
        Me.btnSelected.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelected.Name = "btnSelected"
        Me.btnSelected.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelected.Size = New System.Drawing.Size(110, 73)
        Me.btnSelected.TabIndex = 6
        Me.btnSelected.Text = "Selezionati"
        Me.btnSelected.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSelected.TranslateObject = False
        Me.btnSelected.UseCompatibleTextRendering = True
        Me.btnSelected.UseVisualStyleBackColor = True
        Me.btnSelected.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
        '
        'btnReverse
        '
        Me.btnReverse.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnReverse.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnReverse.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnReverse.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnReverse.BorderColor = System.Drawing.Color.DimGray
        Me.btnReverse.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnReverse.BorderRoundRect = 10.0!
        Me.btnReverse.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnReverse.Debug = False
        Me.btnReverse.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnReverse.ForeColor = System.Drawing.Color.White
        Me.btnReverse.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnReverse.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnReverse.HotWhenPressed = True
        Me.btnReverse.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReverse.ImageIndex = 20
        Me.btnReverse.ImageList = Me.ImageList1
        Me.btnReverse.LastPressed = False
        Me.btnReverse.Location = New System.Drawing.Point(443, 3)
        Me.btnReverse.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReverse.Name = "btnReverse"
        Me.btnReverse.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReverse.Size = New System.Drawing.Size(110, 73)
        Me.btnReverse.TabIndex = 4
        Me.btnReverse.Text = "Inverti"
        Me.btnReverse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReverse.TranslateObject = False
        Me.btnReverse.UseCompatibleTextRendering = True
        Me.btnReverse.UseVisualStyleBackColor = True
        Me.btnReverse.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
        '
        'btnNone
        '
        Me.btnNone.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNone.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNone.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNone.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNone.BorderColor = System.Drawing.Color.DimGray
        Me.btnNone.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNone.BorderRoundRect = 10.0!
        Me.btnNone.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnNone.Debug = False
        Me.btnNone.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNone.ForeColor = System.Drawing.Color.White
        Me.btnNone.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNone.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNone.HotWhenPressed = True
        Me.btnNone.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNone.ImageIndex = 5
        Me.btnNone.ImageList = Me.ImageList1
        Me.btnNone.LastPressed = False
        Me.btnNone.Location = New System.Drawing.Point(333, 3)
        Me.btnNone.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNone.Name = "btnNone"
        Me.btnNone.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNone.Size = New System.Drawing.Size(110, 73)
        Me.btnNone.TabIndex = 3
        Me.btnNone.Text = "Nessuno"
        Me.btnNone.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNone.TranslateObject = False
        Me.btnNone.UseCompatibleTextRendering = True
        Me.btnNone.UseVisualStyleBackColor = True
        Me.btnNone.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
        '
        'btnAll
        '
        Me.btnAll.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAll.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAll.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAll.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAll.BorderColor = System.Drawing.Color.DimGray
        Me.btnAll.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAll.BorderRoundRect = 10.0!
        Me.btnAll.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnAll.Debug = False
        Me.btnAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAll.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAll.HotWhenPressed = True
        Me.btnAll.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAll.ImageIndex = 13
        Me.btnAll.ImageList = Me.ImageList1
        Me.btnAll.LastPressed = False
        Me.btnAll.Location = New System.Drawing.Point(223, 3)
        Me.btnAll.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAll.Name = "btnAll"
        Me.btnAll.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAll.Size = New System.Drawing.Size(110, 73)
        Me.btnAll.TabIndex = 2
        Me.btnAll.Text = "Tutti"
        Me.btnAll.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAll.TranslateObject = False
        Me.btnAll.UseCompatibleTextRendering = True
        Me.btnAll.UseVisualStyleBackColor = True
        Me.btnAll.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.ImageIndex = 10
        Me.btnExit.ImageList = Me.ImageList1
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 3)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(110, 73)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
        '
        'pnlGrid
        '
        Me.pnlGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGrid.Controls.Add(Me.dgvData)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 109)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlGrid.Size = New System.Drawing.Size(913, 335)
        Me.pnlGrid.TabIndex = 3
        '
        'dgvData
        '
        Me.dgvData.AllowUserToAddRows = False
        Me.dgvData.AllowUserToDeleteRows = False
        Me.dgvData.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.dgvData.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvData.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvData.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvData.Location = New System.Drawing.Point(3, 3)
        Me.dgvData.Name = "dgvData"
        Me.dgvData.ReadOnly = True
        Me.dgvData.RowHeadersVisible = False
        Me.dgvData.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgvData.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.dgvData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvData.Size = New System.Drawing.Size(903, 325)
        Me.dgvData.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.usrTxtSearch)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(913, 76)
        Me.Panel1.TabIndex = 4
        '
        'usrTxtSearch
        '
        Me.usrTxtSearch.BackColor = System.Drawing.Color.Transparent
        Me.usrTxtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrTxtSearch.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTxtSearch.Location = New System.Drawing.Point(3, 33)
        Me.usrTxtSearch.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.usrTxtSearch.MinimumSize = New System.Drawing.Size(50, 28)
        Me.usrTxtSearch.Name = "usrTxtSearch"
        Me.usrTxtSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.usrTxtSearch.SearchDescription = "Ricerca..."
        Me.usrTxtSearch.SearchValue = ""
        Me.usrTxtSearch.Size = New System.Drawing.Size(903, 28)
        Me.usrTxtSearch.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 28)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(903, 5)
        Me.Panel2.TabIndex = 6
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(3, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(903, 25)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Filtro"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnClearAllFilters
        '
        Me.btnClearAllFilters.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnClearAllFilters.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnClearAllFilters.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnClearAllFilters.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnClearAllFilters.BorderColor = System.Drawing.Color.DimGray
        Me.btnClearAllFilters.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnClearAllFilters.BorderRoundRect = 10.0!
        Me.btnClearAllFilters.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.External
        Me.btnClearAllFilters.Debug = False
        Me.btnClearAllFilters.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnClearAllFilters.ForeColor = System.Drawing.Color.White
        Me.btnClearAllFilters.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClearAllFilters.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClearAllFilters.HotWhenPressed = True
        Me.btnClearAllFilters.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClearAllFilters.ImageIndex = 8
        Me.btnClearAllFilters.ImageList = Me.ImageList1
        Me.btnClearAllFilters.LastPressed = False
        Me.btnClearAllFilters.Location = New System.Drawing.Point(113, 3)
        Me.btnClearAllFilters.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClearAllFilters.Name = "btnClearAllFilters"
        Me.btnClearAllFilters.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClearAllFilters.Size = New System.Drawing.Size(110, 73)
        Me.btnClearAllFilters.TabIndex = 7
        Me.btnClearAllFilters.Text = "Elimina tutti i filtri"
        Me.btnClearAllFilters.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClearAllFilters.TranslateObject = False
        Me.btnClearAllFilters.UseCompatibleTextRendering = True
        Me.btnClearAllFilters.UseVisualStyleBackColor = True
        Me.btnClearAllFilters.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundInt
        '
        'frmEditFornitoriAbitualiFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(913, 527)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlButtons)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditFornitoriAbitualiFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Filtri"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnReverse As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNone As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAll As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents usrTxtSearch As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents dgvData As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnSelected As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnClearAllFilters As ClassiInterfaccia.clsBoxButton
End Class
