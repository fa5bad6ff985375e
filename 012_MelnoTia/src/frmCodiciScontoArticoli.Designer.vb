<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCodiciScontoArticoli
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodiciScontoArticoli))
        Me.pnlCodiciSconto = New System.Windows.Forms.Panel()
        Me.pnlData = New System.Windows.Forms.Panel()
        Me.dgvDati = New System.Windows.Forms.DataGridView()
        Me.lblHelpDati = New ClassiInterfaccia.clsLabel()
        Me.numMaxPerc = New System.Windows.Forms.NumericUpDown()
        Me.cmbMod = New System.Windows.Forms.ComboBox()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.dgvFilter = New System.Windows.Forms.DataGridView()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.lblHelpFilter = New ClassiInterfaccia.clsLabel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnTabSconti = New ClassiInterfaccia.clsBoxButton()
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlCodiciSconto.SuspendLayout()
        Me.pnlData.SuspendLayout()
        CType(Me.dgvDati, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxPerc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.dgvFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCodiciSconto
        '
        Me.pnlCodiciSconto.BackColor = System.Drawing.Color.DimGray
        Me.pnlCodiciSconto.Controls.Add(Me.pnlData)
        Me.pnlCodiciSconto.Controls.Add(Me.pnlHeader)
        Me.pnlCodiciSconto.Controls.Add(Me.pnlMenu)
        Me.pnlCodiciSconto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCodiciSconto.Location = New System.Drawing.Point(0, 33)
        Me.pnlCodiciSconto.Name = "pnlCodiciSconto"
        Me.pnlCodiciSconto.Size = New System.Drawing.Size(878, 652)
        Me.pnlCodiciSconto.TabIndex = 2
        '
        'pnlData
        '
        Me.pnlData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlData.Controls.Add(Me.dgvDati)
        Me.pnlData.Controls.Add(Me.lblHelpDati)
        Me.pnlData.Controls.Add(Me.numMaxPerc)
        Me.pnlData.Controls.Add(Me.cmbMod)
        Me.pnlData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlData.Location = New System.Drawing.Point(0, 273)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(878, 379)
        Me.pnlData.TabIndex = 2
        '
        'dgvDati
        '
        Me.dgvDati.AllowUserToAddRows = False
        Me.dgvDati.AllowUserToDeleteRows = False
        Me.dgvDati.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvDati.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDati.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDati.ColumnHeadersVisible = False
        Me.dgvDati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDati.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDati.Location = New System.Drawing.Point(0, 0)
        Me.dgvDati.Name = "dgvDati"
        Me.dgvDati.RowHeadersVisible = False
        Me.dgvDati.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDati.Size = New System.Drawing.Size(874, 355)
        Me.dgvDati.TabIndex = 1
        '
        'lblHelpDati
        '
        Me.lblHelpDati.BackColor = System.Drawing.Color.Gray
        Me.lblHelpDati.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHelpDati.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpDati.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelpDati.Location = New System.Drawing.Point(0, 355)
        Me.lblHelpDati.Name = "lblHelpDati"
        Me.lblHelpDati.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHelpDati.Size = New System.Drawing.Size(874, 20)
        Me.lblHelpDati.TabIndex = 5
        Me.lblHelpDati.Text = "Selezionare una o più celle per modificare la regola di applicazione"
        Me.lblHelpDati.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelpDati.TranslateObject = False
        '
        'numMaxPerc
        '
        Me.numMaxPerc.Enabled = False
        Me.numMaxPerc.Location = New System.Drawing.Point(558, 39)
        Me.numMaxPerc.Name = "numMaxPerc"
        Me.numMaxPerc.Size = New System.Drawing.Size(56, 23)
        Me.numMaxPerc.TabIndex = 3
        Me.numMaxPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numMaxPerc.Visible = False
        '
        'cmbMod
        '
        Me.cmbMod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMod.Enabled = False
        Me.cmbMod.FormattingEnabled = True
        Me.cmbMod.Location = New System.Drawing.Point(416, 38)
        Me.cmbMod.Name = "cmbMod"
        Me.cmbMod.Size = New System.Drawing.Size(133, 24)
        Me.cmbMod.TabIndex = 2
        Me.cmbMod.Visible = False
        '
        'pnlHeader
        '
        Me.pnlHeader.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeader.Controls.Add(Me.dgvFilter)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 77)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(878, 196)
        Me.pnlHeader.TabIndex = 1
        '
        'dgvFilter
        '
        Me.dgvFilter.AllowUserToAddRows = False
        Me.dgvFilter.AllowUserToDeleteRows = False
        Me.dgvFilter.AllowUserToResizeRows = False
        Me.dgvFilter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFilter.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvFilter.Location = New System.Drawing.Point(0, 0)
        Me.dgvFilter.MultiSelect = False
        Me.dgvFilter.Name = "dgvFilter"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFilter.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFilter.RowHeadersVisible = False
        Me.dgvFilter.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvFilter.Size = New System.Drawing.Size(874, 192)
        Me.dgvFilter.TabIndex = 0
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.Transparent
        Me.pnlMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenu.Controls.Add(Me.lblTitle)
        Me.pnlMenu.Controls.Add(Me.lblHelpFilter)
        Me.pnlMenu.Controls.Add(Me.btnOK)
        Me.pnlMenu.Controls.Add(Me.btnTabSconti)
        Me.pnlMenu.Controls.Add(Me.btnABORT)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenu.Size = New System.Drawing.Size(878, 77)
        Me.pnlMenu.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gold
        Me.lblTitle.Location = New System.Drawing.Point(215, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitle.Size = New System.Drawing.Size(560, 53)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Indicare  per ogni articolo come applicare o meno ogni tipologia di sconto"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
        '
        'lblHelpFilter
        '
        Me.lblHelpFilter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHelpFilter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpFilter.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelpFilter.Location = New System.Drawing.Point(215, 55)
        Me.lblHelpFilter.Name = "lblHelpFilter"
        Me.lblHelpFilter.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHelpFilter.Size = New System.Drawing.Size(560, 16)
        Me.lblHelpFilter.TabIndex = 3
        Me.lblHelpFilter.Text = "Posizionarsi sulle colonne di Categorie e Articoli per impostare i filtri"
        Me.lblHelpFilter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblHelpFilter.TranslateObject = False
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.AllRound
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
        Me.btnOK.Location = New System.Drawing.Point(775, 2)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(97, 69)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoPhase
        '
        'btnTabSconti
        '
        Me.btnTabSconti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTabSconti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTabSconti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTabSconti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTabSconti.BorderColor = System.Drawing.Color.DimGray
        Me.btnTabSconti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTabSconti.BorderRoundRect = 10.0!
        Me.btnTabSconti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.AllRound
        Me.btnTabSconti.Debug = False
        Me.btnTabSconti.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTabSconti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTabSconti.ForeColor = System.Drawing.Color.White
        Me.btnTabSconti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTabSconti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTabSconti.HotWhenPressed = True
        Me.btnTabSconti.Image = CType(resources.GetObject("btnTabSconti.Image"), System.Drawing.Image)
        Me.btnTabSconti.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTabSconti.LastPressed = False
        Me.btnTabSconti.Location = New System.Drawing.Point(108, 2)
        Me.btnTabSconti.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTabSconti.Name = "btnTabSconti"
        Me.btnTabSconti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTabSconti.Size = New System.Drawing.Size(107, 69)
        Me.btnTabSconti.TabIndex = 4
        Me.btnTabSconti.Text = "Tabella Sconti"
        Me.btnTabSconti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTabSconti.TranslateObject = False
        Me.btnTabSconti.UseCompatibleTextRendering = True
        Me.btnTabSconti.UseVisualStyleBackColor = True
        Me.btnTabSconti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoPhase
        '
        'btnABORT
        '
        Me.btnABORT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnABORT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnABORT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnABORT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnABORT.BorderColor = System.Drawing.Color.DimGray
        Me.btnABORT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnABORT.BorderRoundRect = 10.0!
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.AllRound
        Me.btnABORT.Debug = False
        Me.btnABORT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnABORT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnABORT.ForeColor = System.Drawing.Color.White
        Me.btnABORT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT.HotWhenPressed = True
        Me.btnABORT.Image = CType(resources.GetObject("btnABORT.Image"), System.Drawing.Image)
        Me.btnABORT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnABORT.LastPressed = False
        Me.btnABORT.Location = New System.Drawing.Point(2, 2)
        Me.btnABORT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(106, 69)
        Me.btnABORT.TabIndex = 0
        Me.btnABORT.Text = "Abbandona"
        Me.btnABORT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoPhase
        '
        'frmCodiciScontoArticoli
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(878, 685)
        Me.Controls.Add(Me.pnlCodiciSconto)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCodiciScontoArticoli"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Codici Sconto per Articolo"
        Me.Controls.SetChildIndex(Me.pnlCodiciSconto, 0)
        Me.pnlCodiciSconto.ResumeLayout(False)
        Me.pnlData.ResumeLayout(False)
        CType(Me.dgvDati, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxPerc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.dgvFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCodiciSconto As System.Windows.Forms.Panel
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents dgvFilter As System.Windows.Forms.DataGridView
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents dgvDati As System.Windows.Forms.DataGridView
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbMod As System.Windows.Forms.ComboBox
    Friend WithEvents numMaxPerc As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHelpFilter As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHelpDati As ClassiInterfaccia.clsLabel
    Friend WithEvents btnTabSconti As ClassiInterfaccia.clsBoxButton

End Class
