<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoUbicazioneArticoli
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoUbicazioneArticoli))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblTipoUbicazione = New ClassiInterfaccia.clsLabel()
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblHelp = New ClassiInterfaccia.clsLabel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.pnlArt = New System.Windows.Forms.Panel()
        Me.dgvArt = New System.Windows.Forms.DataGridView()
        Me.pnlTopArticoli = New System.Windows.Forms.Panel()
        Me.btnArtADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnArtDEL = New ClassiInterfaccia.clsBoxButton()
        Me.lblArt = New ClassiInterfaccia.clsLabel()
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame()
        Me.pnlGruppi = New System.Windows.Forms.Panel()
        Me.dgvGruppi = New System.Windows.Forms.DataGridView()
        Me.pnlTopGruppi = New System.Windows.Forms.Panel()
        Me.btnGrpADD = New ClassiInterfaccia.clsBoxButton()
        Me.btnGrpDEL = New ClassiInterfaccia.clsBoxButton()
        Me.lblGruppi = New ClassiInterfaccia.clsLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout
        Me.pnlEdit.SuspendLayout
        Me.pnlArt.SuspendLayout
        CType(Me.dgvArt,System.ComponentModel.ISupportInitialize).BeginInit
        Me.pnlTopArticoli.SuspendLayout
        Me.pnlGruppi.SuspendLayout
        CType(Me.dgvGruppi,System.ComponentModel.ISupportInitialize).BeginInit
        Me.pnlTopGruppi.SuspendLayout
        Me.SuspendLayout
        '
        'lblTipoUbicazione
        '
        Me.lblTipoUbicazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTipoUbicazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTipoUbicazione.Location = New System.Drawing.Point(0, 33)
        Me.lblTipoUbicazione.Name = "lblTipoUbicazione"
        Me.lblTipoUbicazione.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblTipoUbicazione.Size = New System.Drawing.Size(691, 24)
        Me.lblTipoUbicazione.TabIndex = 2
        Me.lblTipoUbicazione.Text = "..."
        Me.lblTipoUbicazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTipoUbicazione.TranslateObject = false
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.ForeColor = System.Drawing.Color.Gold
        Me.lblTitle.Location = New System.Drawing.Point(0, 57)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblTitle.Size = New System.Drawing.Size(691, 30)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Associare quali prodotti sono legati a questo Tipo di ubicazione"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = true
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblHelp)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnAbort)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 521)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(691, 85)
        Me.Panel1.TabIndex = 4
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.ForeColor = System.Drawing.Color.Gold
        Me.lblHelp.Location = New System.Drawing.Point(136, 3)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblHelp.Size = New System.Drawing.Size(415, 75)
        Me.lblHelp.TabIndex = 4
        Me.lblHelp.Text = "Indicare almeno un prodotto per la fatturazione da associare all'occupazione dell'ubicazione. Aggiungere eventualmente altri prodotti (obbligatori/opzionali)"
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.TranslateObject = true
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248,Byte),Integer), CType(CType(180,Byte),Integer), CType(CType(48,Byte),Integer))
        Me.btnOK.BorderRoundRect = 10!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnOK.Debug = false
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = true
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"),System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = false
        Me.btnOK.Location = New System.Drawing.Point(551, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(133, 75)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = false
        Me.btnOK.UseCompatibleTextRendering = true
        Me.btnOK.UseVisualStyleBackColor = true
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BlueZune
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248,Byte),Integer), CType(CType(180,Byte),Integer), CType(CType(48,Byte),Integer))
        Me.btnAbort.BorderRoundRect = 10!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnAbort.Debug = false
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = true
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"),System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = false
        Me.btnAbort.Location = New System.Drawing.Point(3, 3)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(133, 75)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = false
        Me.btnAbort.UseCompatibleTextRendering = true
        Me.btnAbort.UseVisualStyleBackColor = true
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BlueZune
        '
        'pnlEdit
        '
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEdit.Controls.Add(Me.pnlArt)
        Me.pnlEdit.Controls.Add(Me.SplitterFrame1)
        Me.pnlEdit.Controls.Add(Me.pnlGruppi)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEdit.Location = New System.Drawing.Point(0, 87)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(691, 434)
        Me.pnlEdit.TabIndex = 5
        '
        'pnlArt
        '
        Me.pnlArt.Controls.Add(Me.dgvArt)
        Me.pnlArt.Controls.Add(Me.pnlTopArticoli)
        Me.pnlArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlArt.Location = New System.Drawing.Point(353, 0)
        Me.pnlArt.Name = "pnlArt"
        Me.pnlArt.Size = New System.Drawing.Size(334, 430)
        Me.pnlArt.TabIndex = 4
        '
        'dgvArt
        '
        Me.dgvArt.AllowUserToAddRows = false
        Me.dgvArt.AllowUserToDeleteRows = false
        Me.dgvArt.AllowUserToResizeColumns = false
        Me.dgvArt.AllowUserToResizeRows = false
        Me.dgvArt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvArt.Location = New System.Drawing.Point(0, 72)
        Me.dgvArt.MultiSelect = false
        Me.dgvArt.Name = "dgvArt"
        Me.dgvArt.ReadOnly = true
        Me.dgvArt.RowHeadersVisible = false
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgvArt.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvArt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvArt.Size = New System.Drawing.Size(334, 358)
        Me.dgvArt.TabIndex = 3
        '
        'pnlTopArticoli
        '
        Me.pnlTopArticoli.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTopArticoli.Controls.Add(Me.btnArtADD)
        Me.pnlTopArticoli.Controls.Add(Me.btnArtDEL)
        Me.pnlTopArticoli.Controls.Add(Me.lblArt)
        Me.pnlTopArticoli.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopArticoli.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopArticoli.Name = "pnlTopArticoli"
        Me.pnlTopArticoli.Size = New System.Drawing.Size(334, 72)
        Me.pnlTopArticoli.TabIndex = 5
        '
        'btnArtADD
        '
        Me.btnArtADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer))
        Me.btnArtADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer))
        Me.btnArtADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer))
        Me.btnArtADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer))
        Me.btnArtADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnArtADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248,Byte),Integer), CType(CType(180,Byte),Integer), CType(CType(48,Byte),Integer))
        Me.btnArtADD.BorderRoundRect = 10!
        Me.btnArtADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnArtADD.Debug = false
        Me.btnArtADD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnArtADD.ForeColor = System.Drawing.Color.White
        Me.btnArtADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArtADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArtADD.HotWhenPressed = true
        Me.btnArtADD.Image = CType(resources.GetObject("btnArtADD.Image"),System.Drawing.Image)
        Me.btnArtADD.LastPressed = false
        Me.btnArtADD.Location = New System.Drawing.Point(223, 24)
        Me.btnArtADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtADD.Name = "btnArtADD"
        Me.btnArtADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtADD.Size = New System.Drawing.Size(107, 44)
        Me.btnArtADD.TabIndex = 7
        Me.btnArtADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArtADD.TranslateObject = false
        Me.btnArtADD.UseCompatibleTextRendering = true
        Me.btnArtADD.UseVisualStyleBackColor = true
        Me.btnArtADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BlueZune
        '
        'btnArtDEL
        '
        Me.btnArtDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer))
        Me.btnArtDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer))
        Me.btnArtDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer))
        Me.btnArtDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer))
        Me.btnArtDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnArtDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248,Byte),Integer), CType(CType(180,Byte),Integer), CType(CType(48,Byte),Integer))
        Me.btnArtDEL.BorderRoundRect = 10!
        Me.btnArtDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnArtDEL.Debug = false
        Me.btnArtDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnArtDEL.ForeColor = System.Drawing.Color.White
        Me.btnArtDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnArtDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnArtDEL.HotWhenPressed = true
        Me.btnArtDEL.Image = CType(resources.GetObject("btnArtDEL.Image"),System.Drawing.Image)
        Me.btnArtDEL.LastPressed = false
        Me.btnArtDEL.Location = New System.Drawing.Point(0, 24)
        Me.btnArtDEL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtDEL.Name = "btnArtDEL"
        Me.btnArtDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArtDEL.Size = New System.Drawing.Size(223, 44)
        Me.btnArtDEL.TabIndex = 6
        Me.btnArtDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArtDEL.TranslateObject = false
        Me.btnArtDEL.UseCompatibleTextRendering = true
        Me.btnArtDEL.UseVisualStyleBackColor = true
        Me.btnArtDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BlueZune
        '
        'lblArt
        '
        Me.lblArt.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblArt.Location = New System.Drawing.Point(0, 0)
        Me.lblArt.Name = "lblArt"
        Me.lblArt.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblArt.Size = New System.Drawing.Size(330, 24)
        Me.lblArt.TabIndex = 5
        Me.lblArt.Text = "Prodotti"
        Me.lblArt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblArt.TranslateObject = false
        '
        'SplitterFrame1
        '
        Me.SplitterFrame1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Simple
        Me.SplitterFrame1.Location = New System.Drawing.Point(336, 0)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(17, 430)
        Me.SplitterFrame1.TabIndex = 1
        Me.SplitterFrame1.TabStop = false
        Me.SplitterFrame1.TextSplitter = ""
        '
        'pnlGruppi
        '
        Me.pnlGruppi.Controls.Add(Me.dgvGruppi)
        Me.pnlGruppi.Controls.Add(Me.pnlTopGruppi)
        Me.pnlGruppi.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGruppi.Location = New System.Drawing.Point(0, 0)
        Me.pnlGruppi.Name = "pnlGruppi"
        Me.pnlGruppi.Size = New System.Drawing.Size(336, 430)
        Me.pnlGruppi.TabIndex = 3
        '
        'dgvGruppi
        '
        Me.dgvGruppi.AllowUserToAddRows = false
        Me.dgvGruppi.AllowUserToDeleteRows = false
        Me.dgvGruppi.AllowUserToResizeColumns = false
        Me.dgvGruppi.AllowUserToResizeRows = false
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        Me.dgvGruppi.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvGruppi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGruppi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvGruppi.Location = New System.Drawing.Point(0, 72)
        Me.dgvGruppi.MultiSelect = false
        Me.dgvGruppi.Name = "dgvGruppi"
        Me.dgvGruppi.ReadOnly = true
        Me.dgvGruppi.RowHeadersVisible = false
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgvGruppi.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvGruppi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGruppi.Size = New System.Drawing.Size(336, 358)
        Me.dgvGruppi.TabIndex = 1
        '
        'pnlTopGruppi
        '
        Me.pnlTopGruppi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTopGruppi.Controls.Add(Me.btnGrpADD)
        Me.pnlTopGruppi.Controls.Add(Me.btnGrpDEL)
        Me.pnlTopGruppi.Controls.Add(Me.lblGruppi)
        Me.pnlTopGruppi.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopGruppi.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopGruppi.Name = "pnlTopGruppi"
        Me.pnlTopGruppi.Size = New System.Drawing.Size(336, 72)
        Me.pnlTopGruppi.TabIndex = 3
        '
        'btnGrpADD
        '
        Me.btnGrpADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer))
        Me.btnGrpADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer))
        Me.btnGrpADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer))
        Me.btnGrpADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer))
        Me.btnGrpADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnGrpADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248,Byte),Integer), CType(CType(180,Byte),Integer), CType(CType(48,Byte),Integer))
        Me.btnGrpADD.BorderRoundRect = 10!
        Me.btnGrpADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnGrpADD.Debug = false
        Me.btnGrpADD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGrpADD.ForeColor = System.Drawing.Color.White
        Me.btnGrpADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnGrpADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnGrpADD.HotWhenPressed = true
        Me.btnGrpADD.Image = CType(resources.GetObject("btnGrpADD.Image"),System.Drawing.Image)
        Me.btnGrpADD.LastPressed = false
        Me.btnGrpADD.Location = New System.Drawing.Point(100, 24)
        Me.btnGrpADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGrpADD.Name = "btnGrpADD"
        Me.btnGrpADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGrpADD.Size = New System.Drawing.Size(232, 44)
        Me.btnGrpADD.TabIndex = 5
        Me.btnGrpADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGrpADD.TranslateObject = false
        Me.btnGrpADD.UseCompatibleTextRendering = true
        Me.btnGrpADD.UseVisualStyleBackColor = true
        Me.btnGrpADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BlueZune
        '
        'btnGrpDEL
        '
        Me.btnGrpDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer), CType(CType(136,Byte),Integer))
        Me.btnGrpDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer), CType(CType(100,Byte),Integer))
        Me.btnGrpDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer), CType(CType(2,Byte),Integer))
        Me.btnGrpDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer), CType(CType(10,Byte),Integer))
        Me.btnGrpDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnGrpDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248,Byte),Integer), CType(CType(180,Byte),Integer), CType(CType(48,Byte),Integer))
        Me.btnGrpDEL.BorderRoundRect = 10!
        Me.btnGrpDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnGrpDEL.Debug = false
        Me.btnGrpDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnGrpDEL.ForeColor = System.Drawing.Color.White
        Me.btnGrpDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnGrpDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnGrpDEL.HotWhenPressed = true
        Me.btnGrpDEL.Image = CType(resources.GetObject("btnGrpDEL.Image"),System.Drawing.Image)
        Me.btnGrpDEL.LastPressed = false
        Me.btnGrpDEL.Location = New System.Drawing.Point(0, 24)
        Me.btnGrpDEL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGrpDEL.Name = "btnGrpDEL"
        Me.btnGrpDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnGrpDEL.Size = New System.Drawing.Size(100, 44)
        Me.btnGrpDEL.TabIndex = 4
        Me.btnGrpDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGrpDEL.TranslateObject = false
        Me.btnGrpDEL.UseCompatibleTextRendering = true
        Me.btnGrpDEL.UseVisualStyleBackColor = true
        Me.btnGrpDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BlueZune
        '
        'lblGruppi
        '
        Me.lblGruppi.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblGruppi.Location = New System.Drawing.Point(0, 0)
        Me.lblGruppi.Name = "lblGruppi"
        Me.lblGruppi.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblGruppi.Size = New System.Drawing.Size(332, 24)
        Me.lblGruppi.TabIndex = 3
        Me.lblGruppi.Text = "Gruppi"
        Me.lblGruppi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblGruppi.TranslateObject = false
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmTipoUbicazioneArticoli
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ButtonsFormEnabled = false
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ClientSize = New System.Drawing.Size(691, 606)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblTipoUbicazione)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.HeaderVisible = true
        Me.Name = "frmTipoUbicazioneArticoli"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tipo Ubicazione e Prodotti"
        Me.Controls.SetChildIndex(Me.lblTipoUbicazione, 0)
        Me.Controls.SetChildIndex(Me.lblTitle, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.Panel1.ResumeLayout(false)
        Me.pnlEdit.ResumeLayout(false)
        Me.pnlArt.ResumeLayout(false)
        CType(Me.dgvArt,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlTopArticoli.ResumeLayout(false)
        Me.pnlGruppi.ResumeLayout(false)
        CType(Me.dgvGruppi,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlTopGruppi.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents lblTipoUbicazione As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlArt As System.Windows.Forms.Panel
    Friend WithEvents dgvArt As System.Windows.Forms.DataGridView
    Friend WithEvents SplitterFrame1 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlGruppi As System.Windows.Forms.Panel
    Friend WithEvents dgvGruppi As System.Windows.Forms.DataGridView
    Friend WithEvents pnlTopArticoli As System.Windows.Forms.Panel
    Friend WithEvents btnArtADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnArtDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblArt As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTopGruppi As System.Windows.Forms.Panel
    Friend WithEvents btnGrpADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnGrpDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblGruppi As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblHelp As ClassiInterfaccia.clsLabel
End Class
