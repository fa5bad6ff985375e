Imports ClassiInterfaccia.clsUtility
Imports ClassiArticolo
Imports ClassiGestionePosti
Imports System.Printing
Imports System.Drawing.Printing
Imports Printers
Imports PrintingApp


Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImpostazioni))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'btnSearchIndirizzo
        '
        Me.btnSearchIndirizzo.Name = "btnSearchIndirizzo"
        Me.btnSearchIndirizzo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchIndirizzo.Size = New System.Drawing.Size(82, 75)
        Me.btnSearchIndirizzo.TabIndex = 1
        Me.btnSearchIndirizzo.Text = "Cerca"
        Me.btnSearchIndirizzo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearchIndirizzo.TranslateObject = True
        Me.btnSearchIndirizzo.UseCompatibleTextRendering = True
        Me.btnSearchIndirizzo.UseVisualStyleBackColor = True
        Me.btnSearchIndirizzo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(592, 20)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(82, 64)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'dgvIndirizzo
        '
        Me.dgvIndirizzo.AllowUserToAddRows = False
        Me.dgvIndirizzo.AllowUserToDeleteRows = False
        Me.dgvIndirizzo.AllowUserToResizeColumns = False
        Me.dgvIndirizzo.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvIndirizzo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvIndirizzo.Location = New System.Drawing.Point(110, 150)
        Me.dgvIndirizzo.MaximumSize = New System.Drawing.Size(393, 164)
        Me.dgvIndirizzo.MultiSelect = False
        Me.dgvIndirizzo.Name = "dgvIndirizzo"
        Me.dgvIndirizzo.RowHeadersVisible = False
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvIndirizzo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndirizzo.Size = New System.Drawing.Size(10, 10)
        Me.dgvIndirizzo.TabIndex = 22
        Me.dgvIndirizzo.Visible = False
        '
        'dgvNazione
        '
        Me.dgvNazione.AllowUserToAddRows = False
        Me.dgvNazione.AllowUserToDeleteRows = False
        Me.dgvNazione.AllowUserToResizeColumns = False
        Me.dgvNazione.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvNazione.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvNazione.Location = New System.Drawing.Point(502, 199)
        Me.dgvNazione.MaximumSize = New System.Drawing.Size(241, 91)
        Me.dgvNazione.MultiSelect = False
        Me.dgvNazione.Name = "dgvNazione"
        Me.dgvNazione.RowHeadersVisible = False
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvNazione.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNazione.Size = New System.Drawing.Size(10, 10)
        Me.dgvNazione.TabIndex = 21
        Me.dgvNazione.Visible = False
        '
        'dgvLocalita
        '
        Me.dgvLocalita.AllowUserToAddRows = False
        Me.dgvLocalita.AllowUserToDeleteRows = False
        Me.dgvLocalita.AllowUserToResizeColumns = False
        Me.dgvLocalita.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvLocalita.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvLocalita.Location = New System.Drawing.Point(110, 199)
        Me.dgvLocalita.MaximumSize = New System.Drawing.Size(383, 112)
        Me.dgvLocalita.MultiSelect = False
        Me.dgvLocalita.Name = "dgvLocalita"
        Me.dgvLocalita.RowHeadersVisible = False
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.RowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvLocalita.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLocalita.Size = New System.Drawing.Size(10, 10)
        Me.dgvLocalita.TabIndex = 20
        Me.dgvLocalita.Visible = False
        '
        'txtNazione
        '
        Me.txtNazione.CausesValidation = False
        Me.txtNazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNazione.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNazione.Location = New System.Drawing.Point(502, 173)
        Me.txtNazione.MaxLength = 2
        Me.txtNazione.Name = "txtNazione"
        Me.txtNazione.Size = New System.Drawing.Size(78, 26)
        Me.txtNazione.TabIndex = 6
        '
        'dgvCAP
        '
        Me.dgvCAP.AllowUserToAddRows = False
        Me.dgvCAP.AllowUserToDeleteRows = False
        Me.dgvCAP.AllowUserToResizeColumns = False
        Me.dgvCAP.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvCAP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCAP.Location = New System.Drawing.Point(357, 199)
        Me.dgvCAP.MaximumSize = New System.Drawing.Size(125, 91)
        Me.dgvCAP.MultiSelect = False
        Me.dgvCAP.Name = "dgvCAP"
        Me.dgvCAP.RowHeadersVisible = False
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvCAP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCAP.Size = New System.Drawing.Size(10, 10)
        Me.dgvCAP.TabIndex = 18
        Me.dgvCAP.Visible = False
        '
        'txtCap
        '
        Me.txtCap.CausesValidation = False
        Me.txtCap.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCap.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCap.Location = New System.Drawing.Point(357, 173)
        Me.txtCap.MaxLength = 10
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(78, 26)
        Me.txtCap.TabIndex = 4
        '
        'txtLocalita
        '
        Me.txtLocalita.CausesValidation = False
        Me.txtLocalita.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLocalita.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalita.Location = New System.Drawing.Point(111, 173)
        Me.txtLocalita.MaxLength = 100
        Me.txtLocalita.Name = "txtLocalita"
        Me.txtLocalita.Size = New System.Drawing.Size(237, 26)
        Me.txtLocalita.TabIndex = 2
        '
        'txtProvincia
        '
        Me.txtProvincia.CausesValidation = False
        Me.txtProvincia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProvincia.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvincia.Location = New System.Drawing.Point(441, 173)
        Me.txtProvincia.MaxLength = 2
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Size = New System.Drawing.Size(54, 26)
        Me.txtProvincia.TabIndex = 5
        '
        'dgvPROVINCIA
        '
        Me.dgvPROVINCIA.AllowUserToAddRows = False
        Me.dgvPROVINCIA.AllowUserToDeleteRows = False
        Me.dgvPROVINCIA.AllowUserToResizeColumns = False
        Me.dgvPROVINCIA.AllowUserToResizeRows = False
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvPROVINCIA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvPROVINCIA.Location = New System.Drawing.Point(441, 199)
        Me.dgvPROVINCIA.MaximumSize = New System.Drawing.Size(241, 91)
        Me.dgvPROVINCIA.MultiSelect = False
        Me.dgvPROVINCIA.Name = "dgvPROVINCIA"
        Me.dgvPROVINCIA.RowHeadersVisible = False
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.RowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvPROVINCIA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPROVINCIA.Size = New System.Drawing.Size(10, 10)
        Me.dgvPROVINCIA.TabIndex = 14
        Me.dgvPROVINCIA.Visible = False
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.CausesValidation = False
        Me.txtIndirizzo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIndirizzo.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzo.Location = New System.Drawing.Point(111, 124)
        Me.txtIndirizzo.MaxLength = 100
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.txtIndirizzo.Size = New System.Drawing.Size(384, 26)
        Me.txtIndirizzo.TabIndex = 0
        '
        'lblPIazienda
        '
        Me.lblPIazienda.AutoSize = True
        Me.lblPIazienda.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblPIazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPIazienda.Location = New System.Drawing.Point(110, 62)
        Me.lblPIazienda.Name = "lblPIazienda"
        Me.lblPIazienda.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblPIazienda.Size = New System.Drawing.Size(69, 13)
        Me.lblPIazienda.TabIndex = 2
        Me.lblPIazienda.Text = "Partita IVA"
        Me.lblPIazienda.TranslateObject = True
        '
        'lblCFazienda
        '
        Me.lblCFazienda.AutoSize = True
        Me.lblCFazienda.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCFazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCFazienda.Location = New System.Drawing.Point(294, 61)
        Me.lblCFazienda.Name = "lblCFazienda"
        Me.lblCFazienda.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCFazienda.Size = New System.Drawing.Size(85, 13)
        Me.lblCFazienda.TabIndex = 4
        Me.lblCFazienda.Text = "Codice Fiscale"
        Me.lblCFazienda.TranslateObject = True
        '
        'txtCivico
        '
        Me.txtCivico.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCivico.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCivico.Location = New System.Drawing.Point(502, 124)
        Me.txtCivico.MaxLength = 20
        Me.txtCivico.Name = "txtCivico"
        Me.txtCivico.Size = New System.Drawing.Size(78, 26)
        Me.txtCivico.TabIndex = 3
        '
        'lblCivico
        '
        Me.lblCivico.AutoSize = True
        Me.lblCivico.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCivico.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCivico.Location = New System.Drawing.Point(502, 108)
        Me.lblCivico.Name = "lblCivico"
        Me.lblCivico.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCivico.Size = New System.Drawing.Size(40, 13)
        Me.lblCivico.TabIndex = 8
        Me.lblCivico.Text = "Civico"
        Me.lblCivico.TranslateObject = True
        '
        'txtCFazienda
        '
        Me.txtCFazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCFazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFazienda.Location = New System.Drawing.Point(293, 80)
        Me.txtCFazienda.MaxLength = 16
        Me.txtCFazienda.Name = "txtCFazienda"
        Me.txtCFazienda.Size = New System.Drawing.Size(173, 26)
        Me.txtCFazienda.TabIndex = 8
        '
        'txtPIazienda
        '
        Me.txtPIazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPIazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIazienda.Location = New System.Drawing.Point(111, 80)
        Me.txtPIazienda.MaxLength = 15
        Me.txtPIazienda.Name = "txtPIazienda"
        Me.txtPIazienda.Size = New System.Drawing.Size(173, 26)
        Me.txtPIazienda.TabIndex = 7
        '
        'lblindirizzo
        '
        Me.lblindirizzo.AutoSize = True
        Me.lblindirizzo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblindirizzo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblindirizzo.Location = New System.Drawing.Point(110, 108)
        Me.lblindirizzo.Name = "lblindirizzo"
        Me.lblindirizzo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblindirizzo.Size = New System.Drawing.Size(56, 13)
        Me.lblindirizzo.TabIndex = 7
        Me.lblindirizzo.Text = "Indirizzo"
        Me.lblindirizzo.TranslateObject = True
        '
        'lblLocalita
        '
        Me.lblLocalita.AutoSize = True
        Me.lblLocalita.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLocalita.Location = New System.Drawing.Point(110, 157)
        Me.lblLocalita.Name = "lblLocalita"
        Me.lblLocalita.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblLocalita.Size = New System.Drawing.Size(51, 13)
        Me.lblLocalita.TabIndex = 9
        Me.lblLocalita.Text = "Località"
        Me.lblLocalita.TranslateObject = True
        '
        'lblProvincia
        '
        Me.lblProvincia.AutoSize = True
        Me.lblProvincia.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblProvincia.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProvincia.Location = New System.Drawing.Point(441, 157)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblProvincia.Size = New System.Drawing.Size(36, 13)
        Me.lblProvincia.TabIndex = 10
        Me.lblProvincia.Text = "Prov."
        Me.lblProvincia.TranslateObject = True
        '
        'lblCap
        '
        Me.lblCap.AutoSize = True
        Me.lblCap.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCap.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCap.Location = New System.Drawing.Point(359, 157)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCap.Size = New System.Drawing.Size(29, 13)
        Me.lblCap.TabIndex = 11
        Me.lblCap.Text = "CAP"
        Me.lblCap.TranslateObject = True
        '
        'lblNazione
        '
        Me.lblNazione.AutoSize = True
        Me.lblNazione.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblNazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNazione.Location = New System.Drawing.Point(502, 157)
        Me.lblNazione.Name = "lblNazione"
        Me.lblNazione.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNazione.Size = New System.Drawing.Size(51, 13)
        Me.lblNazione.TabIndex = 12
        Me.lblNazione.Text = "Nazione"
        Me.lblNazione.TranslateObject = True
        '
        'pnlVendita
        '
        Me.pnlVendita.Controls.Add(Me.pnlEditFasciaListino)
        Me.pnlVendita.Controls.Add(Me.grpORDINI)
        Me.pnlVendita.Controls.Add(Me.grpBOX)
        Me.pnlVendita.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVendita.Location = New System.Drawing.Point(0, 0)
        Me.pnlVendita.Name = "pnlVendita"
        Me.pnlVendita.Padding = New System.Windows.Forms.Padding(5, 2, 5, 5)
        Me.pnlVendita.Size = New System.Drawing.Size(685, 233)
        Me.pnlVendita.TabIndex = 3
        '
        'pnlEditFasciaListino
        '
        Me.pnlEditFasciaListino.BackColor = System.Drawing.Color.DimGray
        Me.pnlEditFasciaListino.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditFasciaListino.Controls.Add(Me.pnlButtonsEditFascia)
        Me.pnlEditFasciaListino.Controls.Add(Me.pnlEditTipoListinoVALUE)
        Me.pnlEditFasciaListino.Controls.Add(Me.pnlEditTipoListinoTITLE)
        Me.pnlEditFasciaListino.Controls.Add(Me.pnlTitleEditFasceListino)
        Me.pnlEditFasciaListino.Location = New System.Drawing.Point(14, 97)
        Me.pnlEditFasciaListino.Name = "pnlEditFasciaListino"
        Me.pnlEditFasciaListino.Size = New System.Drawing.Size(665, 105)
        Me.pnlEditFasciaListino.TabIndex = 4
        Me.pnlEditFasciaListino.Visible = False
        '
        'pnlButtonsEditFascia
        '
        Me.pnlButtonsEditFascia.BackColor = System.Drawing.Color.Black
        Me.pnlButtonsEditFascia.Controls.Add(Me.btnExitEditTipoListino)
        Me.pnlButtonsEditFascia.Controls.Add(Me.btnOKEditTipoListino)
        Me.pnlButtonsEditFascia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtonsEditFascia.Location = New System.Drawing.Point(0, 70)
        Me.pnlButtonsEditFascia.Name = "pnlButtonsEditFascia"
        Me.pnlButtonsEditFascia.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlButtonsEditFascia.Size = New System.Drawing.Size(661, 31)
        Me.pnlButtonsEditFascia.TabIndex = 13
        '
        'btnExitEditTipoListino
        '
        Me.btnExitEditTipoListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExitEditTipoListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExitEditTipoListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExitEditTipoListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExitEditTipoListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnExitEditTipoListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExitEditTipoListino.BorderRoundRect = 10.0!
        Me.btnExitEditTipoListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnExitEditTipoListino.Debug = False
        Me.btnExitEditTipoListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExitEditTipoListino.ForeColor = System.Drawing.Color.White
        Me.btnExitEditTipoListino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExitEditTipoListino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExitEditTipoListino.HotWhenPressed = True
        Me.btnExitEditTipoListino.LastPressed = False
        Me.btnExitEditTipoListino.Location = New System.Drawing.Point(2, 2)
        Me.btnExitEditTipoListino.MaximumSize = New System.Drawing.Size(114, 28)
        Me.btnExitEditTipoListino.MinimumSize = New System.Drawing.Size(114, 28)
        Me.btnExitEditTipoListino.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExitEditTipoListino.Name = "btnExitEditTipoListino"
        Me.btnExitEditTipoListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExitEditTipoListino.Size = New System.Drawing.Size(114, 28)
        Me.btnExitEditTipoListino.TabIndex = 11
        Me.btnExitEditTipoListino.Text = "Annulla"
        Me.btnExitEditTipoListino.TranslateObject = True
        Me.btnExitEditTipoListino.UseCompatibleTextRendering = True
        Me.btnExitEditTipoListino.UseVisualStyleBackColor = True
        Me.btnExitEditTipoListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'btnOKEditTipoListino
        '
        Me.btnOKEditTipoListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOKEditTipoListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOKEditTipoListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOKEditTipoListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOKEditTipoListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnOKEditTipoListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOKEditTipoListino.BorderRoundRect = 10.0!
        Me.btnOKEditTipoListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnOKEditTipoListino.Debug = False
        Me.btnOKEditTipoListino.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOKEditTipoListino.ForeColor = System.Drawing.Color.White
        Me.btnOKEditTipoListino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOKEditTipoListino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOKEditTipoListino.HotWhenPressed = True
        Me.btnOKEditTipoListino.LastPressed = False
        Me.btnOKEditTipoListino.Location = New System.Drawing.Point(545, 2)
        Me.btnOKEditTipoListino.MaximumSize = New System.Drawing.Size(114, 28)
        Me.btnOKEditTipoListino.MinimumSize = New System.Drawing.Size(114, 28)
        Me.btnOKEditTipoListino.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOKEditTipoListino.Name = "btnOKEditTipoListino"
        Me.btnOKEditTipoListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOKEditTipoListino.Size = New System.Drawing.Size(114, 28)
        Me.btnOKEditTipoListino.TabIndex = 10
        Me.btnOKEditTipoListino.Text = "Conferma"
        Me.btnOKEditTipoListino.TranslateObject = True
        Me.btnOKEditTipoListino.UseCompatibleTextRendering = True
        Me.btnOKEditTipoListino.UseVisualStyleBackColor = True
        Me.btnOKEditTipoListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'pnlEditTipoListinoVALUE
        '
        Me.pnlEditTipoListinoVALUE.Controls.Add(Me.cmbCoperto)
        Me.pnlEditTipoListinoVALUE.Controls.Add(Me.cmbIVATipoListino)
        Me.pnlEditTipoListinoVALUE.Controls.Add(Me.cmbValutaTipoListino)
        Me.pnlEditTipoListinoVALUE.Controls.Add(Me.cmbTipoListino)
        Me.pnlEditTipoListinoVALUE.Controls.Add(Me.dFine)
        Me.pnlEditTipoListinoVALUE.Controls.Add(Me.dInizio)
        Me.pnlEditTipoListinoVALUE.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditTipoListinoVALUE.Location = New System.Drawing.Point(0, 42)
        Me.pnlEditTipoListinoVALUE.Name = "pnlEditTipoListinoVALUE"
        Me.pnlEditTipoListinoVALUE.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlEditTipoListinoVALUE.Size = New System.Drawing.Size(661, 28)
        Me.pnlEditTipoListinoVALUE.TabIndex = 9
        '
        'cmbCoperto
        '
        Me.cmbCoperto.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbCoperto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCoperto.FormattingEnabled = True
        Me.cmbCoperto.Location = New System.Drawing.Point(454, 2)
        Me.cmbCoperto.Name = "cmbCoperto"
        Me.cmbCoperto.Size = New System.Drawing.Size(207, 24)
        Me.cmbCoperto.TabIndex = 12
        '
        'cmbIVATipoListino
        '
        Me.cmbIVATipoListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbIVATipoListino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIVATipoListino.FormattingEnabled = True
        Me.cmbIVATipoListino.Location = New System.Drawing.Point(388, 2)
        Me.cmbIVATipoListino.Name = "cmbIVATipoListino"
        Me.cmbIVATipoListino.Size = New System.Drawing.Size(66, 24)
        Me.cmbIVATipoListino.TabIndex = 9
        '
        'cmbValutaTipoListino
        '
        Me.cmbValutaTipoListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbValutaTipoListino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValutaTipoListino.FormattingEnabled = True
        Me.cmbValutaTipoListino.Location = New System.Drawing.Point(322, 2)
        Me.cmbValutaTipoListino.Name = "cmbValutaTipoListino"
        Me.cmbValutaTipoListino.Size = New System.Drawing.Size(66, 24)
        Me.cmbValutaTipoListino.TabIndex = 8
        '
        'cmbTipoListino
        '
        Me.cmbTipoListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbTipoListino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoListino.FormattingEnabled = True
        Me.cmbTipoListino.Location = New System.Drawing.Point(112, 2)
        Me.cmbTipoListino.Name = "cmbTipoListino"
        Me.cmbTipoListino.Size = New System.Drawing.Size(210, 24)
        Me.cmbTipoListino.TabIndex = 7
        '
        'dFine
        '
        Me.dFine.CustomFormat = "HH.mm"
        Me.dFine.Dock = System.Windows.Forms.DockStyle.Left
        Me.dFine.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dFine.Location = New System.Drawing.Point(56, 2)
        Me.dFine.Name = "dFine"
        Me.dFine.ShowUpDown = True
        Me.dFine.Size = New System.Drawing.Size(56, 23)
        Me.dFine.TabIndex = 6
        '
        'dInizio
        '
        Me.dInizio.CustomFormat = "HH.mm"
        Me.dInizio.Dock = System.Windows.Forms.DockStyle.Left
        Me.dInizio.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dInizio.Location = New System.Drawing.Point(0, 2)
        Me.dInizio.Name = "dInizio"
        Me.dInizio.ShowUpDown = True
        Me.dInizio.Size = New System.Drawing.Size(56, 23)
        Me.dInizio.TabIndex = 5
        '
        'pnlEditTipoListinoTITLE
        '
        Me.pnlEditTipoListinoTITLE.Controls.Add(Me.Label7)
        Me.pnlEditTipoListinoTITLE.Controls.Add(Me.Label8)
        Me.pnlEditTipoListinoTITLE.Controls.Add(Me.Label6)
        Me.pnlEditTipoListinoTITLE.Controls.Add(Me.Label5)
        Me.pnlEditTipoListinoTITLE.Controls.Add(Me.Label4)
        Me.pnlEditTipoListinoTITLE.Controls.Add(Me.Label3)
        Me.pnlEditTipoListinoTITLE.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditTipoListinoTITLE.Location = New System.Drawing.Point(0, 21)
        Me.pnlEditTipoListinoTITLE.Name = "pnlEditTipoListinoTITLE"
        Me.pnlEditTipoListinoTITLE.Size = New System.Drawing.Size(661, 21)
        Me.pnlEditTipoListinoTITLE.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(454, 0)
        Me.Label7.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.Label7.MinimumSize = New System.Drawing.Size(1, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label7.Size = New System.Drawing.Size(207, 20)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Coperto"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label7.TranslateObject = True
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(388, 0)
        Me.Label8.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.Label8.MinimumSize = New System.Drawing.Size(1, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label8.Size = New System.Drawing.Size(66, 20)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "IVA"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label8.TranslateObject = True
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(322, 0)
        Me.Label6.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.Label6.MinimumSize = New System.Drawing.Size(1, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label6.Size = New System.Drawing.Size(66, 20)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Valuta"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label6.TranslateObject = True
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(112, 0)
        Me.Label5.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.Label5.MinimumSize = New System.Drawing.Size(1, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label5.Size = New System.Drawing.Size(210, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Tipo Listino"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label5.TranslateObject = True
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(56, 0)
        Me.Label4.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.Label4.MinimumSize = New System.Drawing.Size(1, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Alle Ore"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.TranslateObject = True
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.Label3.MinimumSize = New System.Drawing.Size(1, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Dalle Ore"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.TranslateObject = True
        '
        'pnlTitleEditFasceListino
        '
        Me.pnlTitleEditFasceListino.Controls.Add(Me.lblTitleEditFasceListino)
        Me.pnlTitleEditFasceListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleEditFasceListino.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitleEditFasceListino.Name = "pnlTitleEditFasceListino"
        Me.pnlTitleEditFasceListino.Size = New System.Drawing.Size(661, 21)
        Me.pnlTitleEditFasceListino.TabIndex = 15
        '
        'lblTitleEditFasceListino
        '
        Me.lblTitleEditFasceListino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitleEditFasceListino.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleEditFasceListino.ForeColor = System.Drawing.Color.Yellow
        Me.lblTitleEditFasceListino.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleEditFasceListino.Name = "lblTitleEditFasceListino"
        Me.lblTitleEditFasceListino.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitleEditFasceListino.Size = New System.Drawing.Size(661, 21)
        Me.lblTitleEditFasceListino.TabIndex = 0
        Me.lblTitleEditFasceListino.Text = "Fasce tipo listino"
        Me.lblTitleEditFasceListino.TranslateObject = True
        '
        'grpORDINI
        '
        Me.grpORDINI.Controls.Add(Me.btnUpdTipListinoOrd)
        Me.grpORDINI.Controls.Add(Me.btnDelTipListinoOrd)
        Me.grpORDINI.Controls.Add(Me.btnNewTipListinoOrd)
        Me.grpORDINI.Controls.Add(Me.Label9)
        Me.grpORDINI.Controls.Add(Me.lstTipoListinoOrd)
        Me.grpORDINI.Controls.Add(Me.cmbClienteOrd)
        Me.grpORDINI.Controls.Add(Me.lblClienteOrd)
        Me.grpORDINI.Dock = System.Windows.Forms.DockStyle.Right
        Me.grpORDINI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpORDINI.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpORDINI.Location = New System.Drawing.Point(344, 2)
        Me.grpORDINI.Name = "grpORDINI"
        Me.grpORDINI.Size = New System.Drawing.Size(336, 226)
        Me.grpORDINI.TabIndex = 2
        Me.grpORDINI.TabStop = False
        Me.grpORDINI.Text = "Vendita Tavoli"
        Me.grpORDINI.TranslateObject = True
        '
        'btnUpdTipListinoOrd
        '
        Me.btnUpdTipListinoOrd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUpdTipListinoOrd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUpdTipListinoOrd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUpdTipListinoOrd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUpdTipListinoOrd.BorderColor = System.Drawing.Color.DimGray
        Me.btnUpdTipListinoOrd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUpdTipListinoOrd.BorderRoundRect = 10.0!
        Me.btnUpdTipListinoOrd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnUpdTipListinoOrd.Debug = False
        Me.btnUpdTipListinoOrd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdTipListinoOrd.ForeColor = System.Drawing.Color.White
        Me.btnUpdTipListinoOrd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUpdTipListinoOrd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUpdTipListinoOrd.HotWhenPressed = True
        Me.btnUpdTipListinoOrd.LastPressed = False
        Me.btnUpdTipListinoOrd.Location = New System.Drawing.Point(222, 65)
        Me.btnUpdTipListinoOrd.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUpdTipListinoOrd.Name = "btnUpdTipListinoOrd"
        Me.btnUpdTipListinoOrd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUpdTipListinoOrd.Size = New System.Drawing.Size(53, 25)
        Me.btnUpdTipListinoOrd.TabIndex = 13
        Me.btnUpdTipListinoOrd.Text = "Modifica"
        Me.btnUpdTipListinoOrd.TranslateObject = True
        Me.btnUpdTipListinoOrd.UseCompatibleTextRendering = True
        Me.btnUpdTipListinoOrd.UseVisualStyleBackColor = True
        Me.btnUpdTipListinoOrd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'btnDelTipListinoOrd
        '
        Me.btnDelTipListinoOrd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelTipListinoOrd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelTipListinoOrd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelTipListinoOrd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelTipListinoOrd.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelTipListinoOrd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelTipListinoOrd.BorderRoundRect = 10.0!
        Me.btnDelTipListinoOrd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnDelTipListinoOrd.Debug = False
        Me.btnDelTipListinoOrd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelTipListinoOrd.ForeColor = System.Drawing.Color.White
        Me.btnDelTipListinoOrd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelTipListinoOrd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelTipListinoOrd.HotWhenPressed = True
        Me.btnDelTipListinoOrd.LastPressed = False
        Me.btnDelTipListinoOrd.Location = New System.Drawing.Point(275, 65)
        Me.btnDelTipListinoOrd.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelTipListinoOrd.Name = "btnDelTipListinoOrd"
        Me.btnDelTipListinoOrd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelTipListinoOrd.Size = New System.Drawing.Size(53, 25)
        Me.btnDelTipListinoOrd.TabIndex = 12
        Me.btnDelTipListinoOrd.Text = "Elimiina"
        Me.btnDelTipListinoOrd.TranslateObject = True
        Me.btnDelTipListinoOrd.UseCompatibleTextRendering = True
        Me.btnDelTipListinoOrd.UseVisualStyleBackColor = True
        Me.btnDelTipListinoOrd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'btnNewTipListinoOrd
        '
        Me.btnNewTipListinoOrd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewTipListinoOrd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewTipListinoOrd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewTipListinoOrd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewTipListinoOrd.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewTipListinoOrd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewTipListinoOrd.BorderRoundRect = 10.0!
        Me.btnNewTipListinoOrd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnNewTipListinoOrd.Debug = False
        Me.btnNewTipListinoOrd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewTipListinoOrd.ForeColor = System.Drawing.Color.White
        Me.btnNewTipListinoOrd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewTipListinoOrd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewTipListinoOrd.HotWhenPressed = True
        Me.btnNewTipListinoOrd.LastPressed = False
        Me.btnNewTipListinoOrd.Location = New System.Drawing.Point(169, 65)
        Me.btnNewTipListinoOrd.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewTipListinoOrd.Name = "btnNewTipListinoOrd"
        Me.btnNewTipListinoOrd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewTipListinoOrd.Size = New System.Drawing.Size(53, 25)
        Me.btnNewTipListinoOrd.TabIndex = 11
        Me.btnNewTipListinoOrd.Text = "Nuovo"
        Me.btnNewTipListinoOrd.TranslateObject = True
        Me.btnNewTipListinoOrd.UseCompatibleTextRendering = True
        Me.btnNewTipListinoOrd.UseVisualStyleBackColor = True
        Me.btnNewTipListinoOrd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(6, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label9.Size = New System.Drawing.Size(118, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Listino per fascia oraria"
        Me.Label9.TranslateObject = True
        '
        'lstTipoListinoOrd
        '
        Me.lstTipoListinoOrd.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11})
        Me.lstTipoListinoOrd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoListinoOrd.FullRowSelect = True
        Me.lstTipoListinoOrd.GridLines = True
        Me.lstTipoListinoOrd.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstTipoListinoOrd.LabelWrap = False
        Me.lstTipoListinoOrd.Location = New System.Drawing.Point(6, 94)
        Me.lstTipoListinoOrd.MultiSelect = False
        Me.lstTipoListinoOrd.Name = "lstTipoListinoOrd"
        Me.lstTipoListinoOrd.ShowGroups = False
        Me.lstTipoListinoOrd.ShowItemToolTips = True
        Me.lstTipoListinoOrd.Size = New System.Drawing.Size(323, 126)
        Me.lstTipoListinoOrd.TabIndex = 9
        Me.lstTipoListinoOrd.UseCompatibleStateImageBehavior = False
        Me.lstTipoListinoOrd.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Dalle"
        Me.ColumnHeader6.Width = 40
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Alle"
        Me.ColumnHeader7.Width = 40
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Tipo Listino"
        Me.ColumnHeader8.Width = 140
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Val."
        Me.ColumnHeader9.Width = 40
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "IVA"
        Me.ColumnHeader10.Width = 40
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Coperto"
        Me.ColumnHeader11.Width = 0
        '
        'cmbClienteOrd
        '
        Me.cmbClienteOrd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClienteOrd.FormattingEnabled = True
        Me.cmbClienteOrd.Location = New System.Drawing.Point(5, 38)
        Me.cmbClienteOrd.Name = "cmbClienteOrd"
        Me.cmbClienteOrd.Size = New System.Drawing.Size(323, 24)
        Me.cmbClienteOrd.TabIndex = 6
        '
        'lblClienteOrd
        '
        Me.lblClienteOrd.AutoSize = True
        Me.lblClienteOrd.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblClienteOrd.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblClienteOrd.Location = New System.Drawing.Point(6, 19)
        Me.lblClienteOrd.Name = "lblClienteOrd"
        Me.lblClienteOrd.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblClienteOrd.Size = New System.Drawing.Size(81, 13)
        Me.lblClienteOrd.TabIndex = 5
        Me.lblClienteOrd.Text = "Cliente abituale"
        Me.lblClienteOrd.TranslateObject = True
        '
        'grpBOX
        '
        Me.grpBOX.Controls.Add(Me.btnUpdTipListinoBox)
        Me.grpBOX.Controls.Add(Me.btnDelTipListinoBox)
        Me.grpBOX.Controls.Add(Me.btnNewTipListinoBox)
        Me.grpBOX.Controls.Add(Me.lblTipoListinoBox)
        Me.grpBOX.Controls.Add(Me.lstTipoListinoBox)
        Me.grpBOX.Controls.Add(Me.cmbClienteBox)
        Me.grpBOX.Controls.Add(Me.lblClienteCassa)
        Me.grpBOX.Dock = System.Windows.Forms.DockStyle.Left
        Me.grpBOX.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBOX.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpBOX.Location = New System.Drawing.Point(5, 2)
        Me.grpBOX.Name = "grpBOX"
        Me.grpBOX.Size = New System.Drawing.Size(336, 226)
        Me.grpBOX.TabIndex = 1
        Me.grpBOX.TabStop = False
        Me.grpBOX.Text = "Vendita in Cassa"
        Me.grpBOX.TranslateObject = True
        '
        'btnUpdTipListinoBox
        '
        Me.btnUpdTipListinoBox.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUpdTipListinoBox.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUpdTipListinoBox.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUpdTipListinoBox.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUpdTipListinoBox.BorderColor = System.Drawing.Color.DimGray
        Me.btnUpdTipListinoBox.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUpdTipListinoBox.BorderRoundRect = 10.0!
        Me.btnUpdTipListinoBox.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect_FullIn
        Me.btnUpdTipListinoBox.Debug = False
        Me.btnUpdTipListinoBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdTipListinoBox.ForeColor = System.Drawing.Color.White
        Me.btnUpdTipListinoBox.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUpdTipListinoBox.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUpdTipListinoBox.HotWhenPressed = True
        Me.btnUpdTipListinoBox.LastPressed = False
        Me.btnUpdTipListinoBox.Location = New System.Drawing.Point(224, 65)
        Me.btnUpdTipListinoBox.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUpdTipListinoBox.Name = "btnUpdTipListinoBox"
        Me.btnUpdTipListinoBox.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUpdTipListinoBox.Size = New System.Drawing.Size(53, 25)
        Me.btnUpdTipListinoBox.TabIndex = 8
        Me.btnUpdTipListinoBox.Text = "Modifica"
        Me.btnUpdTipListinoBox.TranslateObject = True
        Me.btnUpdTipListinoBox.UseCompatibleTextRendering = True
        Me.btnUpdTipListinoBox.UseVisualStyleBackColor = True
        Me.btnUpdTipListinoBox.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grad
        '
        'btnDelTipListinoBox
        '
        Me.btnDelTipListinoBox.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelTipListinoBox.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelTipListinoBox.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))

    End Sub

End Class
