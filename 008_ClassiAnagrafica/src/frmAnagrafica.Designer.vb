<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnagrafica
    Inherits ClassiInterfaccia.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnagrafica))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PanelMenuEdit = New System.Windows.Forms.Panel()
        Me.pnlTopMenuAnagrafica = New System.Windows.Forms.Panel()
        Me.btnProprieta = New ClassiInterfaccia.clsBoxButton()
        Me.btnDocDaFatturare = New ClassiInterfaccia.clsBoxButton()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnEDIT = New ClassiInterfaccia.clsBoxButton()
        Me.btnDELETE = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.txtGhostSearch = New System.Windows.Forms.TextBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btnSEARCH = New ClassiInterfaccia.clsBoxButton()
        Me.btnFiltroCATEGORIA_ANAGRAFICA = New ClassiInterfaccia.clsBoxButton()
        Me.btnFiltroTIPO_ANAGRAFICA = New ClassiInterfaccia.clsBoxButton()
        Me.dgvANAGRAFICA = New System.Windows.Forms.DataGridView()
        Me.pnlGridAnagrafica = New System.Windows.Forms.Panel()
        Me.pnlGridData = New System.Windows.Forms.Panel()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.SplitterFrameMultiSelect = New ClassiInterfaccia.SplitterFrame()
        Me.pnlMultiSelect = New System.Windows.Forms.Panel()
        Me.lstMultiSelect = New System.Windows.Forms.ListBox()
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame()
        Me.pnlGridLeft = New System.Windows.Forms.Panel()
        Me.pnlGridDocumenti = New System.Windows.Forms.Panel()
        Me.pnlGridDocumentiInside = New System.Windows.Forms.Panel()
        Me.btnFiltroDOCUMENTI_ANAGRAFICA = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGridShadowAnagrafica = New System.Windows.Forms.Panel()
        Me.pnlShadowInside = New System.Windows.Forms.Panel()
        Me.btnShadowAnagrafica = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGridCATEGORIA = New System.Windows.Forms.Panel()
        Me.pnlGridCATEGORIAInside = New System.Windows.Forms.Panel()
        Me.pnlGridTIPO = New System.Windows.Forms.Panel()
        Me.pnlGridTIPOInside = New System.Windows.Forms.Panel()
        Me.pnlGridTUTTI = New System.Windows.Forms.Panel()
        Me.btnFiltroTUTTI = New ClassiInterfaccia.clsBoxButton()
        Me.pnlTopAnagrafica = New ClassiInterfaccia.clsPanelTopForm()
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.pnlMainTop = New System.Windows.Forms.Panel()
        Me.btnQRCode = New ClassiInterfaccia.clsBoxButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelMenuEdit.SuspendLayout()
        Me.pnlTopMenuAnagrafica.SuspendLayout()
        CType(Me.dgvANAGRAFICA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGridAnagrafica.SuspendLayout()
        Me.pnlGridData.SuspendLayout()
        Me.pnlMultiSelect.SuspendLayout()
        Me.pnlGridLeft.SuspendLayout()
        Me.pnlGridDocumenti.SuspendLayout()
        Me.pnlGridShadowAnagrafica.SuspendLayout()
        Me.pnlGridCATEGORIA.SuspendLayout()
        Me.pnlGridTIPO.SuspendLayout()
        Me.pnlGridTUTTI.SuspendLayout()
        Me.pnlTopAnagrafica.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.pnlMainTop.SuspendLayout()
        Me.SuspendLayout()
        'PanelMenuEdit
        Me.PanelMenuEdit.Controls.Add(Me.pnlTopMenuAnagrafica)
        Me.PanelMenuEdit.Controls.Add(Me.btnExit)
        Me.PanelMenuEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenuEdit.Location = New System.Drawing.Point(0, 67)
        Me.PanelMenuEdit.Name = "PanelMenuEdit"
        Me.PanelMenuEdit.Size = New System.Drawing.Size(891, 66)
        Me.PanelMenuEdit.TabIndex = 2
        'pnlTopMenuAnagrafica
        Me.pnlTopMenuAnagrafica.Controls.Add(Me.btnProprieta)
        Me.pnlTopMenuAnagrafica.Controls.Add(Me.btnDocDaFatturare)
        Me.pnlTopMenuAnagrafica.Controls.Add(Me.btnADD)
        Me.pnlTopMenuAnagrafica.Controls.Add(Me.btnEDIT)
        Me.pnlTopMenuAnagrafica.Controls.Add(Me.btnDELETE)
        Me.pnlTopMenuAnagrafica.Controls.Add(Me.btnOK)
        Me.pnlTopMenuAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopMenuAnagrafica.Location = New System.Drawing.Point(130, 0)
        Me.pnlTopMenuAnagrafica.Name = "pnlTopMenuAnagrafica"
        Me.pnlTopMenuAnagrafica.Size = New System.Drawing.Size(761, 66)
        Me.pnlTopMenuAnagrafica.TabIndex = 22
        'btnProprieta
        Me.btnProprieta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnProprieta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnProprieta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnProprieta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnProprieta.BorderColor = System.Drawing.Color.DimGray
        Me.btnProprieta.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnProprieta.BorderRoundRect = 10.0!
        Me.btnProprieta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnProprieta.Debug = False
        Me.btnProprieta.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnProprieta.Enabled = False
        Me.btnProprieta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProprieta.ForeColor = System.Drawing.Color.White
        Me.btnProprieta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnProprieta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnProprieta.HotWhenPressed = True
        Me.btnProprieta.Image = CType(resources.GetObject("btnProprieta.Image"), System.Drawing.Image)
        Me.btnProprieta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnProprieta.LastPressed = False
        Me.btnProprieta.Location = New System.Drawing.Point(30, 0)
        Me.btnProprieta.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProprieta.Name = "btnProprieta"
        Me.btnProprieta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProprieta.Size = New System.Drawing.Size(81, 66)
        Me.btnProprieta.TabIndex = 26
        Me.btnProprieta.TabStop = False
        Me.btnProprieta.Text = "Proprietà"
        Me.btnProprieta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProprieta.TranslateObject = False
        Me.btnProprieta.UseCompatibleTextRendering = True
        Me.btnProprieta.UseVisualStyleBackColor = True
        Me.btnProprieta.Visible = False
        Me.btnProprieta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnDocDaFatturare
        Me.btnDocDaFatturare.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnDocDaFatturare.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnDocDaFatturare.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDocDaFatturare.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDocDaFatturare.BorderColor = System.Drawing.Color.DimGray
        Me.btnDocDaFatturare.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnDocDaFatturare.BorderRoundRect = 10.0!
        Me.btnDocDaFatturare.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnDocDaFatturare.Debug = False
        Me.btnDocDaFatturare.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDocDaFatturare.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDocDaFatturare.ForeColor = System.Drawing.Color.White
        Me.btnDocDaFatturare.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDocDaFatturare.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDocDaFatturare.HotWhenPressed = True
        Me.btnDocDaFatturare.Image = CType(resources.GetObject("btnDocDaFatturare.Image"), System.Drawing.Image)
        Me.btnDocDaFatturare.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDocDaFatturare.LastPressed = False
        Me.btnDocDaFatturare.Location = New System.Drawing.Point(111, 0)
        Me.btnDocDaFatturare.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDocDaFatturare.Name = "btnDocDaFatturare"
        Me.btnDocDaFatturare.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDocDaFatturare.Size = New System.Drawing.Size(130, 66)
        Me.btnDocDaFatturare.TabIndex = 24
        Me.btnDocDaFatturare.TabStop = False
        Me.btnDocDaFatturare.Text = "Da Fatturare"
        Me.btnDocDaFatturare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDocDaFatturare.TranslateObject = False
        Me.btnDocDaFatturare.UseCompatibleTextRendering = True
        Me.btnDocDaFatturare.UseVisualStyleBackColor = True
        Me.btnDocDaFatturare.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnADD
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnADD.Debug = False
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(241, 0)
        Me.btnADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(130, 66)
        Me.btnADD.TabIndex = 21
        Me.btnADD.Text = "Nuovo"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnEDIT
        Me.btnEDIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnEDIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnEDIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnEDIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnEDIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEDIT.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnEDIT.BorderRoundRect = 10.0!
        Me.btnEDIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnEDIT.Debug = False
        Me.btnEDIT.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEDIT.Enabled = False
        Me.btnEDIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEDIT.ForeColor = System.Drawing.Color.White
        Me.btnEDIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEDIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEDIT.HotWhenPressed = True
        Me.btnEDIT.Image = CType(resources.GetObject("btnEDIT.Image"), System.Drawing.Image)
        Me.btnEDIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEDIT.LastPressed = False
        Me.btnEDIT.Location = New System.Drawing.Point(371, 0)
        Me.btnEDIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEDIT.Name = "btnEDIT"
        Me.btnEDIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEDIT.Size = New System.Drawing.Size(130, 66)
        Me.btnEDIT.TabIndex = 23
        Me.btnEDIT.Text = "Modifica"
        Me.btnEDIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEDIT.TranslateObject = False
        Me.btnEDIT.UseCompatibleTextRendering = True
        Me.btnEDIT.UseVisualStyleBackColor = True
        Me.btnEDIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnDELETE
        Me.btnDELETE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnDELETE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnDELETE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDELETE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnDELETE.BorderColor = System.Drawing.Color.DimGray
        Me.btnDELETE.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnDELETE.BorderRoundRect = 10.0!
        Me.btnDELETE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnDELETE.Debug = False
        Me.btnDELETE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDELETE.Enabled = False
        Me.btnDELETE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDELETE.ForeColor = System.Drawing.Color.White
        Me.btnDELETE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDELETE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDELETE.HotWhenPressed = True
        Me.btnDELETE.Image = CType(resources.GetObject("btnDELETE.Image"), System.Drawing.Image)
        Me.btnDELETE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDELETE.LastPressed = False
        Me.btnDELETE.Location = New System.Drawing.Point(501, 0)
        Me.btnDELETE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDELETE.Name = "btnDELETE"
        Me.btnDELETE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDELETE.Size = New System.Drawing.Size(130, 66)
        Me.btnDELETE.TabIndex = 22
        Me.btnDELETE.Text = "Elimina"
        Me.btnDELETE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDELETE.TranslateObject = False
        Me.btnDELETE.UseCompatibleTextRendering = True
        Me.btnDELETE.UseVisualStyleBackColor = True
        Me.btnDELETE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnOK
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(631, 0)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(130, 66)
        Me.btnOK.TabIndex = 25
        Me.btnOK.Text = "Seleziona"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnExit
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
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
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(130, 66)
        Me.btnExit.TabIndex = 20
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'txtGhostSearch
        Me.txtGhostSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtGhostSearch.Font = New System.Drawing.Font("Calibri", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhostSearch.ForeColor = System.Drawing.Color.Black
        Me.txtGhostSearch.Location = New System.Drawing.Point(0, 0)
        Me.txtGhostSearch.Name = "txtGhostSearch"
        Me.txtGhostSearch.ReadOnly = True
        Me.txtGhostSearch.Size = New System.Drawing.Size(224, 23)
        Me.txtGhostSearch.TabIndex = 28
        Me.txtGhostSearch.Text = "Ricerca"
        'txtSearch
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.Location = New System.Drawing.Point(0, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(224, 23)
        Me.txtSearch.TabIndex = 1
        'btnSEARCH
        Me.btnSEARCH.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnSEARCH.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnSEARCH.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnSEARCH.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnSEARCH.BorderColor = System.Drawing.Color.DimGray
        Me.btnSEARCH.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnSEARCH.BorderRoundRect = 10.0!
        Me.btnSEARCH.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Solid
        Me.btnSEARCH.Debug = False
        Me.btnSEARCH.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSEARCH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSEARCH.ForeColor = System.Drawing.Color.White
        Me.btnSEARCH.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSEARCH.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSEARCH.HotWhenPressed = True
        Me.btnSEARCH.Image = CType(resources.GetObject("btnSEARCH.Image"), System.Drawing.Image)
        Me.btnSEARCH.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSEARCH.LastPressed = False
        Me.btnSEARCH.Location = New System.Drawing.Point(855, 3)
        Me.btnSEARCH.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSEARCH.Name = "btnSEARCH"
        Me.btnSEARCH.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSEARCH.Size = New System.Drawing.Size(31, 24)
        Me.btnSEARCH.TabIndex = 19
        Me.btnSEARCH.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSEARCH.TranslateObject = False
        Me.btnSEARCH.UseCompatibleTextRendering = True
        Me.btnSEARCH.UseVisualStyleBackColor = True
        Me.btnSEARCH.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnFiltroCATEGORIA_ANAGRAFICA
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BorderColor = System.Drawing.Color.DimGray
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BorderRoundRect = 10.0!
        Me.btnFiltroCATEGORIA_ANAGRAFICA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Debug = False
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFiltroCATEGORIA_ANAGRAFICA.ForeColor = System.Drawing.Color.White
        Me.btnFiltroCATEGORIA_ANAGRAFICA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFiltroCATEGORIA_ANAGRAFICA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFiltroCATEGORIA_ANAGRAFICA.HotWhenPressed = True
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Image = CType(resources.GetObject("btnFiltroCATEGORIA_ANAGRAFICA.Image"), System.Drawing.Image)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFiltroCATEGORIA_ANAGRAFICA.LastPressed = False
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Location = New System.Drawing.Point(0, 0)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Name = "btnFiltroCATEGORIA_ANAGRAFICA"
        Me.btnFiltroCATEGORIA_ANAGRAFICA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Size = New System.Drawing.Size(148, 58)
        Me.btnFiltroCATEGORIA_ANAGRAFICA.TabIndex = 20
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Tag = "CATEGORIA"
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Text = "Categoria"
        Me.btnFiltroCATEGORIA_ANAGRAFICA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFiltroCATEGORIA_ANAGRAFICA.TranslateObject = False
        Me.btnFiltroCATEGORIA_ANAGRAFICA.UseCompatibleTextRendering = True
        Me.btnFiltroCATEGORIA_ANAGRAFICA.UseVisualStyleBackColor = True
        Me.btnFiltroCATEGORIA_ANAGRAFICA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'btnFiltroTIPO_ANAGRAFICA
        Me.btnFiltroTIPO_ANAGRAFICA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnFiltroTIPO_ANAGRAFICA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnFiltroTIPO_ANAGRAFICA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroTIPO_ANAGRAFICA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroTIPO_ANAGRAFICA.BorderColor = System.Drawing.Color.DimGray
        Me.btnFiltroTIPO_ANAGRAFICA.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnFiltroTIPO_ANAGRAFICA.BorderRoundRect = 10.0!
        Me.btnFiltroTIPO_ANAGRAFICA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnFiltroTIPO_ANAGRAFICA.Debug = False
        Me.btnFiltroTIPO_ANAGRAFICA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnFiltroTIPO_ANAGRAFICA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFiltroTIPO_ANAGRAFICA.ForeColor = System.Drawing.Color.White
        Me.btnFiltroTIPO_ANAGRAFICA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFiltroTIPO_ANAGRAFICA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFiltroTIPO_ANAGRAFICA.HotWhenPressed = True
        Me.btnFiltroTIPO_ANAGRAFICA.Image = CType(resources.GetObject("btnFiltroTIPO_ANAGRAFICA.Image"), System.Drawing.Image)
        Me.btnFiltroTIPO_ANAGRAFICA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFiltroTIPO_ANAGRAFICA.LastPressed = False
        Me.btnFiltroTIPO_ANAGRAFICA.Location = New System.Drawing.Point(0, 0)
        Me.btnFiltroTIPO_ANAGRAFICA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroTIPO_ANAGRAFICA.Name = "btnFiltroTIPO_ANAGRAFICA"
        Me.btnFiltroTIPO_ANAGRAFICA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroTIPO_ANAGRAFICA.Size = New System.Drawing.Size(148, 58)
        Me.btnFiltroTIPO_ANAGRAFICA.TabIndex = 21
        Me.btnFiltroTIPO_ANAGRAFICA.Tag = "TIPO"
        Me.btnFiltroTIPO_ANAGRAFICA.Text = "Tipo"
        Me.btnFiltroTIPO_ANAGRAFICA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFiltroTIPO_ANAGRAFICA.TranslateObject = False
        Me.btnFiltroTIPO_ANAGRAFICA.UseCompatibleTextRendering = True
        Me.btnFiltroTIPO_ANAGRAFICA.UseVisualStyleBackColor = True
        Me.btnFiltroTIPO_ANAGRAFICA.Visible = False
        Me.btnFiltroTIPO_ANAGRAFICA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'dgvANAGRAFICA
        Me.dgvANAGRAFICA.AllowUserToAddRows = False
        Me.dgvANAGRAFICA.AllowUserToDeleteRows = False
        Me.dgvANAGRAFICA.AllowUserToOrderColumns = True
        Me.dgvANAGRAFICA.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvANAGRAFICA.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvANAGRAFICA.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvANAGRAFICA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvANAGRAFICA.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvANAGRAFICA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvANAGRAFICA.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvANAGRAFICA.Location = New System.Drawing.Point(0, 0)
        Me.dgvANAGRAFICA.MultiSelect = False
        Me.dgvANAGRAFICA.Name = "dgvANAGRAFICA"
        Me.dgvANAGRAFICA.RowHeadersVisible = False
        Me.dgvANAGRAFICA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvANAGRAFICA.Size = New System.Drawing.Size(565, 332)
        Me.dgvANAGRAFICA.TabIndex = 3
        'pnlGridAnagrafica
        Me.pnlGridAnagrafica.Controls.Add(Me.pnlGridData)
        Me.pnlGridAnagrafica.Controls.Add(Me.SplitterFrameMultiSelect)
        Me.pnlGridAnagrafica.Controls.Add(Me.pnlMultiSelect)
        Me.pnlGridAnagrafica.Controls.Add(Me.SplitterFrame1)
        Me.pnlGridAnagrafica.Controls.Add(Me.pnlGridLeft)
        Me.pnlGridAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGridAnagrafica.Location = New System.Drawing.Point(0, 133)
        Me.pnlGridAnagrafica.Name = "pnlGridAnagrafica"
        Me.pnlGridAnagrafica.Size = New System.Drawing.Size(891, 332)
        Me.pnlGridAnagrafica.TabIndex = 4
        'pnlGridData
        Me.pnlGridData.Controls.Add(Me.dgvANAGRAFICA)
        Me.pnlGridData.Controls.Add(Me.cmbFilter)
        Me.pnlGridData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGridData.Location = New System.Drawing.Point(186, 0)
        Me.pnlGridData.Name = "pnlGridData"
        Me.pnlGridData.Size = New System.Drawing.Size(565, 332)
        Me.pnlGridData.TabIndex = 5
        'cmbFilter
        Me.cmbFilter.DropDownHeight = 200
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.FormattingEnabled = True
        Me.cmbFilter.IntegralHeight = False
        Me.cmbFilter.Location = New System.Drawing.Point(197, 112)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.Size = New System.Drawing.Size(124, 24)
        Me.cmbFilter.TabIndex = 4
        Me.cmbFilter.Visible = False
        'SplitterFrameMultiSelect
        Me.SplitterFrameMultiSelect.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterFrameMultiSelect.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Line
        Me.SplitterFrameMultiSelect.Location = New System.Drawing.Point(751, 0)
        Me.SplitterFrameMultiSelect.Name = "SplitterFrameMultiSelect"
        Me.SplitterFrameMultiSelect.Size = New System.Drawing.Size(10, 332)
        Me.SplitterFrameMultiSelect.TabIndex = 8
        Me.SplitterFrameMultiSelect.TabStop = False
        Me.SplitterFrameMultiSelect.TextSplitter = ""
        Me.SplitterFrameMultiSelect.Visible = False
        'pnlMultiSelect
        Me.pnlMultiSelect.Controls.Add(Me.lstMultiSelect)
        Me.pnlMultiSelect.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlMultiSelect.Location = New System.Drawing.Point(761, 0)
        Me.pnlMultiSelect.Name = "pnlMultiSelect"
        Me.pnlMultiSelect.Size = New System.Drawing.Size(130, 332)
        Me.pnlMultiSelect.TabIndex = 7
        Me.pnlMultiSelect.Visible = False
        'lstMultiSelect
        Me.lstMultiSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMultiSelect.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMultiSelect.FormattingEnabled = True
        Me.lstMultiSelect.ItemHeight = 16
        Me.lstMultiSelect.Location = New System.Drawing.Point(0, 0)
        Me.lstMultiSelect.Name = "lstMultiSelect"
        Me.lstMultiSelect.Size = New System.Drawing.Size(130, 332)
        Me.lstMultiSelect.TabIndex = 0
        'SplitterFrame1
        Me.SplitterFrame1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.LineWithText
        Me.SplitterFrame1.Location = New System.Drawing.Point(154, 0)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(32, 332)
        Me.SplitterFrame1.TabIndex = 6
        Me.SplitterFrame1.TabStop = False
        Me.SplitterFrame1.TextSplitter = "Filtri"
        'pnlGridLeft
        Me.pnlGridLeft.AutoScroll = True
        Me.pnlGridLeft.Controls.Add(Me.pnlGridDocumenti)
        Me.pnlGridLeft.Controls.Add(Me.pnlGridShadowAnagrafica)
        Me.pnlGridLeft.Controls.Add(Me.pnlGridCATEGORIA)
        Me.pnlGridLeft.Controls.Add(Me.pnlGridTIPO)
        Me.pnlGridLeft.Controls.Add(Me.pnlGridTUTTI)
        Me.pnlGridLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGridLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlGridLeft.Name = "pnlGridLeft"
        Me.pnlGridLeft.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlGridLeft.Size = New System.Drawing.Size(154, 332)
        Me.pnlGridLeft.TabIndex = 4
        'pnlGridDocumenti
        Me.pnlGridDocumenti.AutoSize = True
        Me.pnlGridDocumenti.Controls.Add(Me.pnlGridDocumentiInside)
        Me.pnlGridDocumenti.Controls.Add(Me.btnFiltroDOCUMENTI_ANAGRAFICA)
        Me.pnlGridDocumenti.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridDocumenti.Location = New System.Drawing.Point(3, 239)
        Me.pnlGridDocumenti.Name = "pnlGridDocumenti"
        Me.pnlGridDocumenti.Size = New System.Drawing.Size(148, 58)
        Me.pnlGridDocumenti.TabIndex = 25
        'pnlGridDocumentiInside
        Me.pnlGridDocumentiInside.AutoSize = True
        Me.pnlGridDocumentiInside.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlGridDocumentiInside.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridDocumentiInside.Location = New System.Drawing.Point(0, 58)
        Me.pnlGridDocumentiInside.Name = "pnlGridDocumentiInside"
        Me.pnlGridDocumentiInside.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlGridDocumentiInside.Size = New System.Drawing.Size(148, 0)
        Me.pnlGridDocumentiInside.TabIndex = 23
        Me.pnlGridDocumentiInside.Visible = False
        'btnFiltroDOCUMENTI_ANAGRAFICA
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BorderColor = System.Drawing.Color.DimGray
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BorderRoundRect = 10.0!
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Debug = False
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.ForeColor = System.Drawing.Color.White
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.HotWhenPressed = True
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Image = CType(resources.GetObject("btnFiltroDOCUMENTI_ANAGRAFICA.Image"), System.Drawing.Image)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.LastPressed = False
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Location = New System.Drawing.Point(0, 0)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Name = "btnFiltroDOCUMENTI_ANAGRAFICA"
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Size = New System.Drawing.Size(148, 58)
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.TabIndex = 20
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Tag = "DOCUMENTI"
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Text = "Documenti"
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.TranslateObject = False
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.UseCompatibleTextRendering = True
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.UseVisualStyleBackColor = True
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'pnlGridShadowAnagrafica
        Me.pnlGridShadowAnagrafica.AutoSize = True
        Me.pnlGridShadowAnagrafica.Controls.Add(Me.pnlShadowInside)
        Me.pnlGridShadowAnagrafica.Controls.Add(Me.btnShadowAnagrafica)
        Me.pnlGridShadowAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridShadowAnagrafica.Location = New System.Drawing.Point(3, 181)
        Me.pnlGridShadowAnagrafica.Name = "pnlGridShadowAnagrafica"
        Me.pnlGridShadowAnagrafica.Size = New System.Drawing.Size(148, 58)
        Me.pnlGridShadowAnagrafica.TabIndex = 26
        'pnlShadowInside
        Me.pnlShadowInside.AutoSize = True
        Me.pnlShadowInside.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlShadowInside.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlShadowInside.Location = New System.Drawing.Point(0, 58)
        Me.pnlShadowInside.Name = "pnlShadowInside"
        Me.pnlShadowInside.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlShadowInside.Size = New System.Drawing.Size(148, 0)
        Me.pnlShadowInside.TabIndex = 23
        Me.pnlShadowInside.Visible = False
        'btnShadowAnagrafica
        Me.btnShadowAnagrafica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnShadowAnagrafica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnShadowAnagrafica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnShadowAnagrafica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnShadowAnagrafica.BorderColor = System.Drawing.Color.DimGray
        Me.btnShadowAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnShadowAnagrafica.BorderRoundRect = 10.0!
        Me.btnShadowAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnShadowAnagrafica.Debug = False
        Me.btnShadowAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnShadowAnagrafica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShadowAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnShadowAnagrafica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnShadowAnagrafica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnShadowAnagrafica.HotWhenPressed = True
        Me.btnShadowAnagrafica.Image = CType(resources.GetObject("btnShadowAnagrafica.Image"), System.Drawing.Image)
        Me.btnShadowAnagrafica.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShadowAnagrafica.LastPressed = False
        Me.btnShadowAnagrafica.Location = New System.Drawing.Point(0, 0)
        Me.btnShadowAnagrafica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnShadowAnagrafica.Name = "btnShadowAnagrafica"
        Me.btnShadowAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnShadowAnagrafica.Size = New System.Drawing.Size(148, 58)
        Me.btnShadowAnagrafica.TabIndex = 20
        Me.btnShadowAnagrafica.Tag = "STATO"
        Me.btnShadowAnagrafica.Text = "Stato"
        Me.btnShadowAnagrafica.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnShadowAnagrafica.TranslateObject = False
        Me.btnShadowAnagrafica.UseCompatibleTextRendering = True
        Me.btnShadowAnagrafica.UseVisualStyleBackColor = True
        Me.btnShadowAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'pnlGridCATEGORIA
        Me.pnlGridCATEGORIA.AutoSize = True
        Me.pnlGridCATEGORIA.Controls.Add(Me.pnlGridCATEGORIAInside)
        Me.pnlGridCATEGORIA.Controls.Add(Me.btnFiltroCATEGORIA_ANAGRAFICA)
        Me.pnlGridCATEGORIA.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridCATEGORIA.Location = New System.Drawing.Point(3, 123)
        Me.pnlGridCATEGORIA.Name = "pnlGridCATEGORIA"
        Me.pnlGridCATEGORIA.Size = New System.Drawing.Size(148, 58)
        Me.pnlGridCATEGORIA.TabIndex = 23
        'pnlGridCATEGORIAInside
        Me.pnlGridCATEGORIAInside.AutoSize = True
        Me.pnlGridCATEGORIAInside.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlGridCATEGORIAInside.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridCATEGORIAInside.Location = New System.Drawing.Point(0, 58)
        Me.pnlGridCATEGORIAInside.Name = "pnlGridCATEGORIAInside"
        Me.pnlGridCATEGORIAInside.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlGridCATEGORIAInside.Size = New System.Drawing.Size(148, 0)
        Me.pnlGridCATEGORIAInside.TabIndex = 23
        Me.pnlGridCATEGORIAInside.Visible = False
        'pnlGridTIPO
        Me.pnlGridTIPO.AutoSize = True
        Me.pnlGridTIPO.Controls.Add(Me.pnlGridTIPOInside)
        Me.pnlGridTIPO.Controls.Add(Me.btnFiltroTIPO_ANAGRAFICA)
        Me.pnlGridTIPO.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridTIPO.Location = New System.Drawing.Point(3, 65)
        Me.pnlGridTIPO.Name = "pnlGridTIPO"
        Me.pnlGridTIPO.Size = New System.Drawing.Size(148, 58)
        Me.pnlGridTIPO.TabIndex = 22
        'pnlGridTIPOInside
        Me.pnlGridTIPOInside.AutoSize = True
        Me.pnlGridTIPOInside.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlGridTIPOInside.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridTIPOInside.Location = New System.Drawing.Point(0, 58)
        Me.pnlGridTIPOInside.Name = "pnlGridTIPOInside"
        Me.pnlGridTIPOInside.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlGridTIPOInside.Size = New System.Drawing.Size(148, 0)
        Me.pnlGridTIPOInside.TabIndex = 22
        Me.pnlGridTIPOInside.Visible = False
        'pnlGridTUTTI
        Me.pnlGridTUTTI.Controls.Add(Me.btnFiltroTUTTI)
        Me.pnlGridTUTTI.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridTUTTI.Location = New System.Drawing.Point(3, 3)
        Me.pnlGridTUTTI.Name = "pnlGridTUTTI"
        Me.pnlGridTUTTI.Size = New System.Drawing.Size(148, 62)
        Me.pnlGridTUTTI.TabIndex = 24
        'btnFiltroTUTTI
        Me.btnFiltroTUTTI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnFiltroTUTTI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnFiltroTUTTI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroTUTTI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(60, 60, 60)
        Me.btnFiltroTUTTI.BorderColor = System.Drawing.Color.DimGray
        Me.btnFiltroTUTTI.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnFiltroTUTTI.BorderRoundRect = 10.0!
        Me.btnFiltroTUTTI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient
        Me.btnFiltroTUTTI.Debug = False
        Me.btnFiltroTUTTI.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnFiltroTUTTI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFiltroTUTTI.ForeColor = System.Drawing.Color.White
        Me.btnFiltroTUTTI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFiltroTUTTI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFiltroTUTTI.HotWhenPressed = True
        Me.btnFiltroTUTTI.Image = CType(resources.GetObject("btnFiltroTUTTI.Image"), System.Drawing.Image)
        Me.btnFiltroTUTTI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFiltroTUTTI.LastPressed = False
        Me.btnFiltroTUTTI.Location = New System.Drawing.Point(0, 0)
        Me.btnFiltroTUTTI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroTUTTI.Name = "btnFiltroTUTTI"
        Me.btnFiltroTUTTI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFiltroTUTTI.Size = New System.Drawing.Size(148, 58)
        Me.btnFiltroTUTTI.TabIndex = 21
        Me.btnFiltroTUTTI.Text = "Tutti"
        Me.btnFiltroTUTTI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFiltroTUTTI.TranslateObject = False
        Me.btnFiltroTUTTI.UseCompatibleTextRendering = True
        Me.btnFiltroTUTTI.UseVisualStyleBackColor = True
        Me.btnFiltroTUTTI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'pnlTopAnagrafica
        Me.pnlTopAnagrafica.BackColor = System.Drawing.Color.Black
        Me.pnlTopAnagrafica.ClockAlign = ClassiInterfaccia.clsPanelTopForm.DefClockAlign.None
        Me.pnlTopAnagrafica.CloseButtonEnabled = True
        Me.pnlTopAnagrafica.ControlBoxButtonEnabled = True
        Me.pnlTopAnagrafica.Controls.Add(Me.btnQRCode)
        Me.pnlTopAnagrafica.Controls.Add(Me.Panel1)
        Me.pnlTopAnagrafica.Controls.Add(Me.pnlSearch)
        Me.pnlTopAnagrafica.Controls.Add(Me.btnSEARCH)
        Me.pnlTopAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopAnagrafica.IconCaption = CType(resources.GetObject("pnlTopAnagrafica.IconCaption"), System.Drawing.Icon)
        Me.pnlTopAnagrafica.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopAnagrafica.MaxButtonEnabled = True
        Me.pnlTopAnagrafica.MinButtonEnabled = True
        Me.pnlTopAnagrafica.Name = "pnlTopAnagrafica"
        Me.pnlTopAnagrafica.Padding = New System.Windows.Forms.Padding(0, 3, 5, 5)
        Me.pnlTopAnagrafica.Size = New System.Drawing.Size(891, 32)
        Me.pnlTopAnagrafica.TabIndex = 5
        Me.pnlTopAnagrafica.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlTopAnagrafica.TextCaption = "Anagrafica"
        'pnlSearch
        Me.pnlSearch.BackColor = System.Drawing.Color.Transparent
        Me.pnlSearch.Controls.Add(Me.txtGhostSearch)
        Me.pnlSearch.Controls.Add(Me.txtSearch)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSearch.Location = New System.Drawing.Point(631, 3)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(224, 24)
        Me.pnlSearch.TabIndex = 0
        'pnlMainTop
        Me.pnlMainTop.BackColor = System.Drawing.Color.White
        Me.pnlMainTop.Controls.Add(Me.pnlTopAnagrafica)
        Me.pnlMainTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainTop.Name = "pnlMainTop"
        Me.pnlMainTop.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.pnlMainTop.Size = New System.Drawing.Size(891, 34)
        Me.pnlMainTop.TabIndex = 6
        'btnQRCode
        Me.btnQRCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(136, 136, 136)
        Me.btnQRCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(100, 100, 100)
        Me.btnQRCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(2, 2, 2)
        Me.btnQRCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(10, 10, 10)
        Me.btnQRCode.BorderColor = System.Drawing.Color.DimGray
        Me.btnQRCode.BorderColorSelected = System.Drawing.Color.FromArgb(248, 180, 48)
        Me.btnQRCode.BorderRoundRect = 10.0!
        Me.btnQRCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnQRCode.Debug = False
        Me.btnQRCode.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnQRCode.Enabled = False
        Me.btnQRCode.ForeColor = System.Drawing.Color.White
        Me.btnQRCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnQRCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnQRCode.HotWhenPressed = True
        Me.btnQRCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQRCode.ImageIndex = 0
        Me.btnQRCode.ImageList = Me.ImageList1
        Me.btnQRCode.LastPressed = False
        Me.btnQRCode.Location = New System.Drawing.Point(550, 3)
        Me.btnQRCode.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnQRCode.Name = "btnQRCode"
        Me.btnQRCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnQRCode.Size = New System.Drawing.Size(72, 24)
        Me.btnQRCode.TabIndex = 20
        Me.btnQRCode.Text = "QRCode"
        Me.btnQRCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnQRCode.TranslateObject = False
        Me.btnQRCode.UseCompatibleTextRendering = True
        Me.btnQRCode.UseVisualStyleBackColor = True
        Me.btnQRCode.Visible = False
        Me.btnQRCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        'Panel1
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(622, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(9, 24)
        Me.Panel1.TabIndex = 21
        'ImageList1
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "scan_wait.png")
        'frmAnagrafica
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(891, 465)
        Me.Controls.Add(Me.pnlGridAnagrafica)
        Me.Controls.Add(Me.PanelMenuEdit)
        Me.Controls.Add(Me.pnlMainTop)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAnagrafica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Anagrafica"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMainTop, 0)
        Me.Controls.SetChildIndex(Me.PanelMenuEdit, 0)
        Me.Controls.SetChildIndex(Me.pnlGridAnagrafica, 0)
        Me.PanelMenuEdit.ResumeLayout(False)
        Me.pnlTopMenuAnagrafica.ResumeLayout(False)
        CType(Me.dgvANAGRAFICA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGridAnagrafica.ResumeLayout(False)
        Me.pnlGridData.ResumeLayout(False)
        Me.pnlMultiSelect.ResumeLayout(False)
        Me.pnlGridLeft.ResumeLayout(False)
        Me.pnlGridLeft.PerformLayout()
        Me.pnlGridDocumenti.ResumeLayout(False)
        Me.pnlGridDocumenti.PerformLayout()
        Me.pnlGridShadowAnagrafica.ResumeLayout(False)
        Me.pnlGridShadowAnagrafica.PerformLayout()
        Me.pnlGridCATEGORIA.ResumeLayout(False)
        Me.pnlGridCATEGORIA.PerformLayout()
        Me.pnlGridTIPO.ResumeLayout(False)
        Me.pnlGridTIPO.PerformLayout()
        Me.pnlGridTUTTI.ResumeLayout(False)
        Me.pnlTopAnagrafica.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.pnlMainTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelMenuEdit As System.Windows.Forms.Panel
    Friend WithEvents btnSEARCH As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFiltroCATEGORIA_ANAGRAFICA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFiltroTIPO_ANAGRAFICA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlTopMenuAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents dgvANAGRAFICA As System.Windows.Forms.DataGridView
    Friend WithEvents pnlGridAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents pnlGridData As System.Windows.Forms.Panel
    Friend WithEvents pnlGridLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlGridTIPO As System.Windows.Forms.Panel
    Friend WithEvents pnlGridTIPOInside As System.Windows.Forms.Panel
    Friend WithEvents pnlGridCATEGORIA As System.Windows.Forms.Panel
    Friend WithEvents pnlGridCATEGORIAInside As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrame1 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlGridTUTTI As System.Windows.Forms.Panel
    Friend WithEvents btnFiltroTUTTI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents txtGhostSearch As System.Windows.Forms.TextBox
    Friend WithEvents pnlTopAnagrafica As ClassiInterfaccia.clsPanelTopForm
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents pnlMainTop As System.Windows.Forms.Panel
    Friend WithEvents btnEDIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDELETE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGridDocumenti As System.Windows.Forms.Panel
    Friend WithEvents pnlGridDocumentiInside As System.Windows.Forms.Panel
    Friend WithEvents btnFiltroDOCUMENTI_ANAGRAFICA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGridShadowAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents pnlShadowInside As System.Windows.Forms.Panel
    Friend WithEvents btnShadowAnagrafica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDocDaFatturare As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMultiSelect As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrameMultiSelect As ClassiInterfaccia.SplitterFrame
    Friend WithEvents lstMultiSelect As System.Windows.Forms.ListBox
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnProprieta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnQRCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
