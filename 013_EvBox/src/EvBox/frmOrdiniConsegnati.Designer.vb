Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdiniConsegnati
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrdiniConsegnati))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlTopMenu = New System.Windows.Forms.Panel()
        Me.txtCodice = New System.Windows.Forms.TextBox()
        Me.btnElimina = New ClassiInterfaccia.clsBoxButton()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.btnOrdineConsegnato = New ClassiInterfaccia.clsBoxButton()
        Me.pnlOrdini = New System.Windows.Forms.Panel()
        Me.dgvORDINI = New System.Windows.Forms.DataGridView()
        Me.pnlScrollORDINI = New System.Windows.Forms.Panel()
        Me.btnORDINI_DN = New ClassiInterfaccia.clsBoxButton()
        Me.btnORDINI_UP = New ClassiInterfaccia.clsBoxButton()
        Me.lblTitleOrdini = New ClassiInterfaccia.clsLabel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.usrKeyboardNumeric = New usrKeyboardNumeric()
        Me.pnlRigheOrdine = New System.Windows.Forms.Panel()
        Me.dgvRIGHE = New System.Windows.Forms.DataGridView()
        Me.pnlScrollRIGHE = New System.Windows.Forms.Panel()
        Me.btnRIGHE_DN = New ClassiInterfaccia.clsBoxButton()
        Me.btnRIGHE_UP = New ClassiInterfaccia.clsBoxButton()
        Me.ImageListFLAG = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTopMenu.SuspendLayout()
        Me.pnlOrdini.SuspendLayout()
        CType(Me.dgvORDINI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScrollORDINI.SuspendLayout()
        Me.pnlRigheOrdine.SuspendLayout()
        CType(Me.dgvRIGHE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScrollRIGHE.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTopMenu
        '
        Me.pnlTopMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTopMenu.Controls.Add(Me.txtCodice)
        Me.pnlTopMenu.Controls.Add(Me.btnElimina)
        Me.pnlTopMenu.Controls.Add(Me.ClsLabel1)
        Me.pnlTopMenu.Controls.Add(Me.btnOrdineConsegnato)
        Me.pnlTopMenu.Controls.Add(Me.pnlOrdini)
        Me.pnlTopMenu.Controls.Add(Me.btnExit)
        Me.pnlTopMenu.Controls.Add(Me.usrKeyboardNumeric)
        Me.pnlTopMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopMenu.Name = "pnlTopMenu"
        Me.pnlTopMenu.Size = New System.Drawing.Size(794, 297)
        Me.pnlTopMenu.TabIndex = 2
        '
        'txtCodice
        '
        Me.txtCodice.BackColor = System.Drawing.Color.DimGray
        Me.txtCodice.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodice.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.txtCodice.Location = New System.Drawing.Point(606, 82)
        Me.txtCodice.Name = "txtCodice"
        Me.txtCodice.Size = New System.Drawing.Size(181, 22)
        Me.txtCodice.TabIndex = 7
        '
        'btnElimina
        '
        Me.btnElimina.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnElimina.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnElimina.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnElimina.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.btnElimina.BorderColor = System.Drawing.Color.DimGray
        Me.btnElimina.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnElimina.BorderRoundRect = 10.0!
        Me.btnElimina.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnElimina.Debug = False
        Me.btnElimina.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElimina.ForeColor = System.Drawing.Color.White
        Me.btnElimina.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnElimina.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnElimina.HotWhenPressed = True
        Me.btnElimina.Image = CType(resources.GetObject("btnElimina.Image"), System.Drawing.Image)
        Me.btnElimina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnElimina.LastPressed = False
        Me.btnElimina.Location = New System.Drawing.Point(603, 4)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnElimina.Size = New System.Drawing.Size(93, 75)
        Me.btnElimina.TabIndex = 6
        Me.btnElimina.Text = "Elimina"
        Me.btnElimina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnElimina.TranslateObject = False
        Me.btnElimina.UseCompatibleTextRendering = True
        Me.btnElimina.UseVisualStyleBackColor = True
        Me.btnElimina.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'ClsLabel1
        '
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(0, 1)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(199, 25)
        Me.ClsLabel1.TabIndex = 5
        Me.ClsLabel1.Text = "Digitare il numero d'ordine"
        Me.ClsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel1.TranslateObject = False
        '
        'btnOrdineConsegnato
        '
        Me.btnOrdineConsegnato.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOrdineConsegnato.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOrdineConsegnato.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOrdineConsegnato.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOrdineConsegnato.BorderColor = System.Drawing.Color.DimGray
        Me.btnOrdineConsegnato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOrdineConsegnato.BorderRoundRect = 10.0!
        Me.btnOrdineConsegnato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnOrdineConsegnato.Debug = False
        Me.btnOrdineConsegnato.Enabled = False
        Me.btnOrdineConsegnato.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdineConsegnato.ForeColor = System.Drawing.Color.White
        Me.btnOrdineConsegnato.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOrdineConsegnato.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOrdineConsegnato.HotWhenPressed = True
        Me.btnOrdineConsegnato.Image = CType(resources.GetObject("btnOrdineConsegnato.Image"), System.Drawing.Image)
        Me.btnOrdineConsegnato.LastPressed = False
        Me.btnOrdineConsegnato.Location = New System.Drawing.Point(603, 109)
        Me.btnOrdineConsegnato.Name = "btnOrdineConsegnato"
        Me.btnOrdineConsegnato.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdineConsegnato.Size = New System.Drawing.Size(186, 180)
        Me.btnOrdineConsegnato.TabIndex = 1
        Me.btnOrdineConsegnato.Text = "CONFERMA"
        Me.btnOrdineConsegnato.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOrdineConsegnato.TranslateObject = False
        Me.btnOrdineConsegnato.UseCompatibleTextRendering = True
        Me.btnOrdineConsegnato.UseVisualStyleBackColor = True
        Me.btnOrdineConsegnato.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'pnlOrdini
        '
        Me.pnlOrdini.Controls.Add(Me.dgvORDINI)
        Me.pnlOrdini.Controls.Add(Me.pnlScrollORDINI)
        Me.pnlOrdini.Controls.Add(Me.lblTitleOrdini)
        Me.pnlOrdini.Location = New System.Drawing.Point(200, 2)
        Me.pnlOrdini.Name = "pnlOrdini"
        Me.pnlOrdini.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlOrdini.Size = New System.Drawing.Size(400, 287)
        Me.pnlOrdini.TabIndex = 4
        '
        'dgvORDINI
        '
        Me.dgvORDINI.AllowUserToAddRows = False
        Me.dgvORDINI.AllowUserToDeleteRows = False
        Me.dgvORDINI.AllowUserToResizeColumns = False
        Me.dgvORDINI.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.dgvORDINI.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvORDINI.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvORDINI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvORDINI.ColumnHeadersVisible = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvORDINI.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvORDINI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvORDINI.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvORDINI.Location = New System.Drawing.Point(1, 30)
        Me.dgvORDINI.MultiSelect = False
        Me.dgvORDINI.Name = "dgvORDINI"
        Me.dgvORDINI.RowHeadersVisible = False
        Me.dgvORDINI.RowTemplate.Height = 44
        Me.dgvORDINI.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvORDINI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvORDINI.ShowCellErrors = False
        Me.dgvORDINI.ShowCellToolTips = False
        Me.dgvORDINI.ShowEditingIcon = False
        Me.dgvORDINI.ShowRowErrors = False
        Me.dgvORDINI.Size = New System.Drawing.Size(338, 256)
        Me.dgvORDINI.TabIndex = 5
        '
        'pnlScrollORDINI
        '
        Me.pnlScrollORDINI.Controls.Add(Me.btnORDINI_DN)
        Me.pnlScrollORDINI.Controls.Add(Me.btnORDINI_UP)
        Me.pnlScrollORDINI.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlScrollORDINI.Location = New System.Drawing.Point(339, 30)
        Me.pnlScrollORDINI.Name = "pnlScrollORDINI"
        Me.pnlScrollORDINI.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlScrollORDINI.Size = New System.Drawing.Size(60, 256)
        Me.pnlScrollORDINI.TabIndex = 8
        '
        'btnORDINI_DN
        '
        Me.btnORDINI_DN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnORDINI_DN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnORDINI_DN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnORDINI_DN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnORDINI_DN.BorderColor = System.Drawing.Color.DimGray
        Me.btnORDINI_DN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnORDINI_DN.BorderRoundRect = 10.0!
        Me.btnORDINI_DN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnORDINI_DN.Debug = False
        Me.btnORDINI_DN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnORDINI_DN.ForeColor = System.Drawing.Color.White
        Me.btnORDINI_DN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnORDINI_DN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnORDINI_DN.HotWhenPressed = True
        Me.btnORDINI_DN.Image = CType(resources.GetObject("btnORDINI_DN.Image"), System.Drawing.Image)
        Me.btnORDINI_DN.LastPressed = False
        Me.btnORDINI_DN.Location = New System.Drawing.Point(1, 195)
        Me.btnORDINI_DN.Name = "btnORDINI_DN"
        Me.btnORDINI_DN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnORDINI_DN.Size = New System.Drawing.Size(58, 60)
        Me.btnORDINI_DN.TabIndex = 1
        Me.btnORDINI_DN.TranslateObject = False
        Me.btnORDINI_DN.UseCompatibleTextRendering = True
        Me.btnORDINI_DN.UseVisualStyleBackColor = True
        Me.btnORDINI_DN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'btnORDINI_UP
        '
        Me.btnORDINI_UP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnORDINI_UP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnORDINI_UP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnORDINI_UP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnORDINI_UP.BorderColor = System.Drawing.Color.DimGray
        Me.btnORDINI_UP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnORDINI_UP.BorderRoundRect = 10.0!
        Me.btnORDINI_UP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnORDINI_UP.Debug = False
        Me.btnORDINI_UP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnORDINI_UP.ForeColor = System.Drawing.Color.White
        Me.btnORDINI_UP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnORDINI_UP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnORDINI_UP.HotWhenPressed = True
        Me.btnORDINI_UP.Image = CType(resources.GetObject("btnORDINI_UP.Image"), System.Drawing.Image)
        Me.btnORDINI_UP.LastPressed = False
        Me.btnORDINI_UP.Location = New System.Drawing.Point(1, 1)
        Me.btnORDINI_UP.Name = "btnORDINI_UP"
        Me.btnORDINI_UP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnORDINI_UP.Size = New System.Drawing.Size(58, 60)
        Me.btnORDINI_UP.TabIndex = 0
        Me.btnORDINI_UP.TranslateObject = False
        Me.btnORDINI_UP.UseCompatibleTextRendering = True
        Me.btnORDINI_UP.UseVisualStyleBackColor = True
        Me.btnORDINI_UP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'lblTitleOrdini
        '
        Me.lblTitleOrdini.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleOrdini.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleOrdini.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleOrdini.Location = New System.Drawing.Point(1, 1)
        Me.lblTitleOrdini.Name = "lblTitleOrdini"
        Me.lblTitleOrdini.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitleOrdini.Size = New System.Drawing.Size(398, 29)
        Me.lblTitleOrdini.TabIndex = 9
        Me.lblTitleOrdini.Text = "Ordini da CONSEGNARE"
        Me.lblTitleOrdini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleOrdini.TranslateObject = False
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(696, 4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(93, 75)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'usrKeyboardNumeric
        '
        Me.usrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.usrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.usrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrKeyboardNumeric.Location = New System.Drawing.Point(3, 32)
        Me.usrKeyboardNumeric.Name = "usrKeyboardNumeric"
        Me.usrKeyboardNumeric.Size = New System.Drawing.Size(196, 257)
        Me.usrKeyboardNumeric.TabIndex = 2
        '
        'pnlRigheOrdine
        '
        Me.pnlRigheOrdine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRigheOrdine.Controls.Add(Me.dgvRIGHE)
        Me.pnlRigheOrdine.Controls.Add(Me.pnlScrollRIGHE)
        Me.pnlRigheOrdine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRigheOrdine.Location = New System.Drawing.Point(0, 330)
        Me.pnlRigheOrdine.Name = "pnlRigheOrdine"
        Me.pnlRigheOrdine.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlRigheOrdine.Size = New System.Drawing.Size(794, 264)
        Me.pnlRigheOrdine.TabIndex = 5
        '
        'dgvRIGHE
        '
        Me.dgvRIGHE.AllowUserToAddRows = False
        Me.dgvRIGHE.AllowUserToDeleteRows = False
        Me.dgvRIGHE.AllowUserToResizeColumns = False
        Me.dgvRIGHE.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvRIGHE.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvRIGHE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRIGHE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRIGHE.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRIGHE.Location = New System.Drawing.Point(1, 1)
        Me.dgvRIGHE.MultiSelect = False
        Me.dgvRIGHE.Name = "dgvRIGHE"
        Me.dgvRIGHE.RowHeadersVisible = False
        Me.dgvRIGHE.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRIGHE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRIGHE.Size = New System.Drawing.Size(730, 260)
        Me.dgvRIGHE.TabIndex = 6
        '
        'pnlScrollRIGHE
        '
        Me.pnlScrollRIGHE.Controls.Add(Me.btnRIGHE_DN)
        Me.pnlScrollRIGHE.Controls.Add(Me.btnRIGHE_UP)
        Me.pnlScrollRIGHE.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlScrollRIGHE.Location = New System.Drawing.Point(731, 1)
        Me.pnlScrollRIGHE.Name = "pnlScrollRIGHE"
        Me.pnlScrollRIGHE.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlScrollRIGHE.Size = New System.Drawing.Size(60, 260)
        Me.pnlScrollRIGHE.TabIndex = 7
        '
        'btnRIGHE_DN
        '
        Me.btnRIGHE_DN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRIGHE_DN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRIGHE_DN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRIGHE_DN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRIGHE_DN.BorderColor = System.Drawing.Color.DimGray
        Me.btnRIGHE_DN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRIGHE_DN.BorderRoundRect = 10.0!
        Me.btnRIGHE_DN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnRIGHE_DN.Debug = False
        Me.btnRIGHE_DN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnRIGHE_DN.ForeColor = System.Drawing.Color.White
        Me.btnRIGHE_DN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRIGHE_DN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRIGHE_DN.HotWhenPressed = True
        Me.btnRIGHE_DN.Image = CType(resources.GetObject("btnRIGHE_DN.Image"), System.Drawing.Image)
        Me.btnRIGHE_DN.LastPressed = False
        Me.btnRIGHE_DN.Location = New System.Drawing.Point(1, 199)
        Me.btnRIGHE_DN.Name = "btnRIGHE_DN"
        Me.btnRIGHE_DN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRIGHE_DN.Size = New System.Drawing.Size(58, 60)
        Me.btnRIGHE_DN.TabIndex = 1
        Me.btnRIGHE_DN.TranslateObject = False
        Me.btnRIGHE_DN.UseCompatibleTextRendering = True
        Me.btnRIGHE_DN.UseVisualStyleBackColor = True
        Me.btnRIGHE_DN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'btnRIGHE_UP
        '
        Me.btnRIGHE_UP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRIGHE_UP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRIGHE_UP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRIGHE_UP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRIGHE_UP.BorderColor = System.Drawing.Color.DimGray
        Me.btnRIGHE_UP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRIGHE_UP.BorderRoundRect = 10.0!
        Me.btnRIGHE_UP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundPlusNoBorderTop
        Me.btnRIGHE_UP.Debug = False
        Me.btnRIGHE_UP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnRIGHE_UP.ForeColor = System.Drawing.Color.White
        Me.btnRIGHE_UP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRIGHE_UP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRIGHE_UP.HotWhenPressed = True
        Me.btnRIGHE_UP.Image = CType(resources.GetObject("btnRIGHE_UP.Image"), System.Drawing.Image)
        Me.btnRIGHE_UP.LastPressed = False
        Me.btnRIGHE_UP.Location = New System.Drawing.Point(1, 1)
        Me.btnRIGHE_UP.Name = "btnRIGHE_UP"
        Me.btnRIGHE_UP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRIGHE_UP.Size = New System.Drawing.Size(58, 60)
        Me.btnRIGHE_UP.TabIndex = 0
        Me.btnRIGHE_UP.TranslateObject = False
        Me.btnRIGHE_UP.UseCompatibleTextRendering = True
        Me.btnRIGHE_UP.UseVisualStyleBackColor = True
        Me.btnRIGHE_UP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ByRoundRect
        '
        'ImageListFLAG
        '
        Me.ImageListFLAG.ImageStream = CType(resources.GetObject("ImageListFLAG.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFLAG.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListFLAG.Images.SetKeyName(0, "EMPTY32x32.png")
        Me.ImageListFLAG.Images.SetKeyName(1, "ok_32.png")
        '
        'frmOrdiniConsegnati
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(794, 594)
        Me.Controls.Add(Me.pnlRigheOrdine)
        Me.Controls.Add(Me.pnlTopMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOrdiniConsegnati"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ordini da CONSEGNARE"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlTopMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlRigheOrdine, 0)
        Me.pnlTopMenu.ResumeLayout(False)
        Me.pnlTopMenu.PerformLayout()
        Me.pnlOrdini.ResumeLayout(False)
        CType(Me.dgvORDINI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScrollORDINI.ResumeLayout(False)
        Me.pnlRigheOrdine.ResumeLayout(False)
        CType(Me.dgvRIGHE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScrollRIGHE.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlOrdini As System.Windows.Forms.Panel
    Friend WithEvents pnlRigheOrdine As System.Windows.Forms.Panel
    Friend WithEvents btnOrdineConsegnato As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvORDINI As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRIGHE As System.Windows.Forms.DataGridView
    Friend WithEvents pnlScrollRIGHE As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollORDINI As System.Windows.Forms.Panel
    Friend WithEvents btnORDINI_DN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnORDINI_UP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRIGHE_DN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRIGHE_UP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents usrKeyboardNumeric As usrKeyboardNumeric
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitleOrdini As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageListFLAG As System.Windows.Forms.ImageList
    Friend WithEvents btnElimina As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtCodice As System.Windows.Forms.TextBox
End Class
End Namespace
