Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPromoVendita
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPromoVendita))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlPromoValidator = New System.Windows.Forms.Panel
        Me.pnlDettaglioPromo = New System.Windows.Forms.Panel
        Me.dgvRows = New System.Windows.Forms.DataGridView
        Me.btnDettDN = New ClassiInterfaccia.clsBoxButton
        Me.btnDettUP = New ClassiInterfaccia.clsBoxButton
        Me.pnlGridPromozioni = New System.Windows.Forms.Panel
        Me.dgvLista = New System.Windows.Forms.DataGridView
        Me.btnPromoDN = New ClassiInterfaccia.clsBoxButton
        Me.btnPromoUP = New ClassiInterfaccia.clsBoxButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnApply = New ClassiInterfaccia.clsBoxButton
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.pnlPromoValidator.SuspendLayout()
        Me.pnlDettaglioPromo.SuspendLayout()
        CType(Me.dgvRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGridPromozioni.SuspendLayout()
        CType(Me.dgvLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPromoValidator
        '
        Me.pnlPromoValidator.Controls.Add(Me.pnlDettaglioPromo)
        Me.pnlPromoValidator.Controls.Add(Me.pnlGridPromozioni)
        Me.pnlPromoValidator.Controls.Add(Me.Panel1)
        Me.pnlPromoValidator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPromoValidator.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPromoValidator.Location = New System.Drawing.Point(0, 33)
        Me.pnlPromoValidator.Name = "pnlPromoValidator"
        Me.pnlPromoValidator.Size = New System.Drawing.Size(1016, 509)
        Me.pnlPromoValidator.TabIndex = 2
        '
        'pnlDettaglioPromo
        '
        Me.pnlDettaglioPromo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDettaglioPromo.Controls.Add(Me.dgvRows)
        Me.pnlDettaglioPromo.Controls.Add(Me.btnDettDN)
        Me.pnlDettaglioPromo.Controls.Add(Me.btnDettUP)
        Me.pnlDettaglioPromo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDettaglioPromo.Location = New System.Drawing.Point(321, 0)
        Me.pnlDettaglioPromo.Name = "pnlDettaglioPromo"
        Me.pnlDettaglioPromo.Size = New System.Drawing.Size(695, 428)
        Me.pnlDettaglioPromo.TabIndex = 1
        '
        'dgvRows
        '
        Me.dgvRows.AllowUserToAddRows = False
        Me.dgvRows.AllowUserToDeleteRows = False
        Me.dgvRows.AllowUserToResizeColumns = False
        Me.dgvRows.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRows.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRows.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRows.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRows.Location = New System.Drawing.Point(0, 59)
        Me.dgvRows.MultiSelect = False
        Me.dgvRows.Name = "dgvRows"
        Me.dgvRows.RowHeadersVisible = False
        Me.dgvRows.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRows.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRows.Size = New System.Drawing.Size(691, 306)
        Me.dgvRows.TabIndex = 6
        '
        'btnDettDN
        '
        Me.btnDettDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDettDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDettDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDettDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDettDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnDettDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDettDN.BorderRoundRect = 10
        Me.btnDettDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnDettDN.Debug = False
        Me.btnDettDN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnDettDN.ForeColor = System.Drawing.Color.White
        Me.btnDettDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDettDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDettDN.HotWhenPressed = True
        Me.btnDettDN.Image = CType(resources.GetObject("btnDettDN.Image"), System.Drawing.Image)
        Me.btnDettDN.LastPressed = False
        Me.btnDettDN.Location = New System.Drawing.Point(0, 365)
        Me.btnDettDN.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettDN.Name = "btnDettDN"
        Me.btnDettDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettDN.Size = New System.Drawing.Size(691, 59)
        Me.btnDettDN.TabIndex = 5
        Me.btnDettDN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDettDN.TranslateObject = False
        Me.btnDettDN.UseCompatibleTextRendering = True
        Me.btnDettDN.UseVisualStyleBackColor = True
        Me.btnDettDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rect3D
        '
        'btnDettUP
        '
        Me.btnDettUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDettUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDettUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDettUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDettUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnDettUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDettUP.BorderRoundRect = 10
        Me.btnDettUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnDettUP.Debug = False
        Me.btnDettUP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnDettUP.ForeColor = System.Drawing.Color.White
        Me.btnDettUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDettUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDettUP.HotWhenPressed = True
        Me.btnDettUP.Image = CType(resources.GetObject("btnDettUP.Image"), System.Drawing.Image)
        Me.btnDettUP.LastPressed = False
        Me.btnDettUP.Location = New System.Drawing.Point(0, 0)
        Me.btnDettUP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettUP.Name = "btnDettUP"
        Me.btnDettUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettUP.Size = New System.Drawing.Size(691, 59)
        Me.btnDettUP.TabIndex = 4
        Me.btnDettUP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDettUP.TranslateObject = False
        Me.btnDettUP.UseCompatibleTextRendering = True
        Me.btnDettUP.UseVisualStyleBackColor = True
        Me.btnDettUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rect3D
        '
        'pnlGridPromozioni
        '
        Me.pnlGridPromozioni.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGridPromozioni.Controls.Add(Me.dgvLista)
        Me.pnlGridPromozioni.Controls.Add(Me.btnPromoDN)
        Me.pnlGridPromozioni.Controls.Add(Me.btnPromoUP)
        Me.pnlGridPromozioni.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGridPromozioni.Location = New System.Drawing.Point(0, 0)
        Me.pnlGridPromozioni.Name = "pnlGridPromozioni"
        Me.pnlGridPromozioni.Size = New System.Drawing.Size(321, 428)
        Me.pnlGridPromozioni.TabIndex = 0
        '
        'dgvLista
        '
        Me.dgvLista.AllowUserToAddRows = False
        Me.dgvLista.AllowUserToDeleteRows = False
        Me.dgvLista.AllowUserToResizeColumns = False
        Me.dgvLista.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        Me.dgvLista.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.DodgerBlue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLista.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvLista.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLista.Location = New System.Drawing.Point(0, 59)
        Me.dgvLista.MultiSelect = False
        Me.dgvLista.Name = "dgvLista"
        Me.dgvLista.RowHeadersVisible = False
        Me.dgvLista.RowTemplate.Height = 45
        Me.dgvLista.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvLista.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLista.Size = New System.Drawing.Size(317, 306)
        Me.dgvLista.TabIndex = 3
        '
        'btnPromoDN
        '
        Me.btnPromoDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPromoDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPromoDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPromoDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPromoDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnPromoDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPromoDN.BorderRoundRect = 10
        Me.btnPromoDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnPromoDN.Debug = False
        Me.btnPromoDN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnPromoDN.ForeColor = System.Drawing.Color.White
        Me.btnPromoDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPromoDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPromoDN.HotWhenPressed = True
        Me.btnPromoDN.Image = CType(resources.GetObject("btnPromoDN.Image"), System.Drawing.Image)
        Me.btnPromoDN.LastPressed = False
        Me.btnPromoDN.Location = New System.Drawing.Point(0, 365)
        Me.btnPromoDN.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPromoDN.Name = "btnPromoDN"
        Me.btnPromoDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPromoDN.Size = New System.Drawing.Size(317, 59)
        Me.btnPromoDN.TabIndex = 2
        Me.btnPromoDN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPromoDN.TranslateObject = False
        Me.btnPromoDN.UseCompatibleTextRendering = True
        Me.btnPromoDN.UseVisualStyleBackColor = True
        Me.btnPromoDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rect3D
        '
        'btnPromoUP
        '
        Me.btnPromoUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPromoUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPromoUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPromoUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPromoUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnPromoUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPromoUP.BorderRoundRect = 10
        Me.btnPromoUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnPromoUP.Debug = False
        Me.btnPromoUP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPromoUP.ForeColor = System.Drawing.Color.White
        Me.btnPromoUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPromoUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPromoUP.HotWhenPressed = True
        Me.btnPromoUP.Image = CType(resources.GetObject("btnPromoUP.Image"), System.Drawing.Image)
        Me.btnPromoUP.LastPressed = False
        Me.btnPromoUP.Location = New System.Drawing.Point(0, 0)
        Me.btnPromoUP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPromoUP.Name = "btnPromoUP"
        Me.btnPromoUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPromoUP.Size = New System.Drawing.Size(317, 59)
        Me.btnPromoUP.TabIndex = 1
        Me.btnPromoUP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPromoUP.TranslateObject = False
        Me.btnPromoUP.UseCompatibleTextRendering = True
        Me.btnPromoUP.UseVisualStyleBackColor = True
        Me.btnPromoUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rect3D
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btnApply)
        Me.Panel1.Controls.Add(Me.btnAbort)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 428)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1016, 81)
        Me.Panel1.TabIndex = 2
        '
        'btnApply
        '
        Me.btnApply.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnApply.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnApply.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnApply.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnApply.BorderColor = System.Drawing.Color.DimGray
        Me.btnApply.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnApply.BorderRoundRect = 10
        Me.btnApply.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnApply.Debug = False
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnApply.ForeColor = System.Drawing.Color.White
        Me.btnApply.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnApply.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnApply.HotWhenPressed = True
        Me.btnApply.Image = CType(resources.GetObject("btnApply.Image"), System.Drawing.Image)
        Me.btnApply.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnApply.LastPressed = False
        Me.btnApply.Location = New System.Drawing.Point(104, 0)
        Me.btnApply.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnApply.Name = "btnApply"
        Me.btnApply.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnApply.Size = New System.Drawing.Size(908, 77)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Applica Promozione"
        Me.btnApply.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnApply.TranslateObject = False
        Me.btnApply.UseCompatibleTextRendering = True
        Me.btnApply.UseVisualStyleBackColor = True
        Me.btnApply.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rect3D
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(0, 0)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(104, 77)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Chiudi"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rect3D
        '
        'frmPromoVendita
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1016, 542)
        Me.Controls.Add(Me.pnlPromoValidator)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPromoVendita"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Promozioni"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlPromoValidator, 0)
        Me.pnlPromoValidator.ResumeLayout(False)
        Me.pnlDettaglioPromo.ResumeLayout(False)
        CType(Me.dgvRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGridPromozioni.ResumeLayout(False)
        CType(Me.dgvLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPromoValidator As System.Windows.Forms.Panel
    Friend WithEvents pnlDettaglioPromo As System.Windows.Forms.Panel
    Friend WithEvents pnlGridPromozioni As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnApply As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPromoUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPromoDN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvLista As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRows As System.Windows.Forms.DataGridView
    Friend WithEvents btnDettDN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDettUP As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
