Partial Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImpostazioni))
        Me.btnDelTipListinoBox.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelTipListinoBox.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelTipListinoBox.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelTipListinoBox.BorderRoundRect = 10.0!
        Me.btnDelTipListinoBox.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnDelTipListinoBox.Debug = False
        Me.btnDelTipListinoBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelTipListinoBox.ForeColor = System.Drawing.Color.White
        Me.btnDelTipListinoBox.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelTipListinoBox.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelTipListinoBox.HotWhenPressed = True
        Me.btnDelTipListinoBox.LastPressed = False
        Me.btnDelTipListinoBox.Location = New System.Drawing.Point(277, 65)
        Me.btnDelTipListinoBox.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelTipListinoBox.Name = "btnDelTipListinoBox"
        Me.btnDelTipListinoBox.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelTipListinoBox.Size = New System.Drawing.Size(53, 25)
        Me.btnDelTipListinoBox.TabIndex = 7
        Me.btnDelTipListinoBox.Text = "Elimiina"
        Me.btnDelTipListinoBox.TranslateObject = True
        Me.btnDelTipListinoBox.UseCompatibleTextRendering = True
        Me.btnDelTipListinoBox.UseVisualStyleBackColor = True
        Me.btnDelTipListinoBox.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNewTipListinoBox
        '
        Me.btnNewTipListinoBox.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewTipListinoBox.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewTipListinoBox.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewTipListinoBox.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewTipListinoBox.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewTipListinoBox.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewTipListinoBox.BorderRoundRect = 10.0!
        Me.btnNewTipListinoBox.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnNewTipListinoBox.Debug = False
        Me.btnNewTipListinoBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewTipListinoBox.ForeColor = System.Drawing.Color.White
        Me.btnNewTipListinoBox.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewTipListinoBox.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewTipListinoBox.HotWhenPressed = True
        Me.btnNewTipListinoBox.LastPressed = False
        Me.btnNewTipListinoBox.Location = New System.Drawing.Point(171, 65)
        Me.btnNewTipListinoBox.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewTipListinoBox.Name = "btnNewTipListinoBox"
        Me.btnNewTipListinoBox.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewTipListinoBox.Size = New System.Drawing.Size(53, 25)
        Me.btnNewTipListinoBox.TabIndex = 6
        Me.btnNewTipListinoBox.Text = "Nuovo"
        Me.btnNewTipListinoBox.TranslateObject = True
        Me.btnNewTipListinoBox.UseCompatibleTextRendering = True
        Me.btnNewTipListinoBox.UseVisualStyleBackColor = True
        Me.btnNewTipListinoBox.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'lblTipoListinoBox
        '
        Me.lblTipoListinoBox.AutoSize = True
        Me.lblTipoListinoBox.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblTipoListinoBox.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTipoListinoBox.Location = New System.Drawing.Point(7, 75)
        Me.lblTipoListinoBox.Name = "lblTipoListinoBox"
        Me.lblTipoListinoBox.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTipoListinoBox.Size = New System.Drawing.Size(118, 13)
        Me.lblTipoListinoBox.TabIndex = 5
        Me.lblTipoListinoBox.Text = "Listino per fascia oraria"
        Me.lblTipoListinoBox.TranslateObject = True
        '
        'lstTipoListinoBox
        '
        Me.lstTipoListinoBox.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lstTipoListinoBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoListinoBox.FullRowSelect = True
        Me.lstTipoListinoBox.GridLines = True
        Me.lstTipoListinoBox.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstTipoListinoBox.LabelWrap = False
        Me.lstTipoListinoBox.Location = New System.Drawing.Point(7, 94)
        Me.lstTipoListinoBox.MultiSelect = False
        Me.lstTipoListinoBox.Name = "lstTipoListinoBox"
        Me.lstTipoListinoBox.ShowGroups = False
        Me.lstTipoListinoBox.Size = New System.Drawing.Size(323, 126)
        Me.lstTipoListinoBox.TabIndex = 4
        Me.lstTipoListinoBox.TileSize = New System.Drawing.Size(10, 30)
        Me.lstTipoListinoBox.UseCompatibleStateImageBehavior = False
        Me.lstTipoListinoBox.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Dalle"
        Me.ColumnHeader1.Width = 40
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Alle"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 40
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Tipo Listino"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 140
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Val."
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader4.Width = 40
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "IVA"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader5.Width = 40
        '
        'cmbClienteBox
        '
        Me.cmbClienteBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClienteBox.FormattingEnabled = True
        Me.cmbClienteBox.Location = New System.Drawing.Point(6, 38)
        Me.cmbClienteBox.Name = "cmbClienteBox"
        Me.cmbClienteBox.Size = New System.Drawing.Size(324, 24)
        Me.cmbClienteBox.TabIndex = 4
        '
        'lblClienteCassa
        '
        Me.lblClienteCassa.AutoSize = True
        Me.lblClienteCassa.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblClienteCassa.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblClienteCassa.Location = New System.Drawing.Point(7, 19)
        Me.lblClienteCassa.Name = "lblClienteCassa"
        Me.lblClienteCassa.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblClienteCassa.Size = New System.Drawing.Size(81, 13)
        Me.lblClienteCassa.TabIndex = 3
        Me.lblClienteCassa.Text = "Cliente abituale"
        Me.lblClienteCassa.TranslateObject = True
        '
        'pnlIVA
        '
        Me.pnlIVA.Controls.Add(Me.grpIVA)
        Me.pnlIVA.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIVA.Location = New System.Drawing.Point(0, 512)
        Me.pnlIVA.Name = "pnlIVA"
        Me.pnlIVA.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlIVA.Size = New System.Drawing.Size(685, 161)
        Me.pnlIVA.TabIndex = 5
        '
        'grpIVA
        '
        Me.grpIVA.Controls.Add(Me.chkIVADefault)
        Me.grpIVA.Controls.Add(Me.GroupBox3)
        Me.grpIVA.Controls.Add(Me.Label16)
        Me.grpIVA.Controls.Add(Me.PictureBox1)
        Me.grpIVA.Controls.Add(Me.btnDelIVA)
        Me.grpIVA.Controls.Add(Me.btnNewIVA)
        Me.grpIVA.Controls.Add(Me.Label15)
        Me.grpIVA.Controls.Add(Me.txtDecIva)
        Me.grpIVA.Controls.Add(Me.txtPercIva)
        Me.grpIVA.Controls.Add(Me.Label14)
        Me.grpIVA.Controls.Add(Me.Label12)
        Me.grpIVA.Controls.Add(Me.cmbRepartoIVA)
        Me.grpIVA.Controls.Add(Me.Label13)
        Me.grpIVA.Controls.Add(Me.txtDescrIva)
        Me.grpIVA.Controls.Add(Me.btnUndoIVA)
        Me.grpIVA.Controls.Add(Me.btnSaveIVA)
        Me.grpIVA.Controls.Add(Me.cmbIVA)
        Me.grpIVA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpIVA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpIVA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpIVA.Location = New System.Drawing.Point(5, 0)
        Me.grpIVA.Name = "grpIVA"
        Me.grpIVA.Size = New System.Drawing.Size(675, 156)
        Me.grpIVA.TabIndex = 0
        Me.grpIVA.TabStop = False
        Me.grpIVA.Text = "Tabella IVA"
        Me.grpIVA.TranslateObject = True
        '
        'chkIVADefault
        '
        Me.chkIVADefault.AutoSize = True
        Me.chkIVADefault.Location = New System.Drawing.Point(177, 128)
        Me.chkIVADefault.Name = "chkIVADefault"
        Me.chkIVADefault.Size = New System.Drawing.Size(147, 20)
        Me.chkIVADefault.TabIndex = 24
        Me.chkIVADefault.Text = "Aliquota di Default"
        Me.chkIVADefault.TranslateObject = False
        Me.chkIVADefault.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtCodExternIVA)
        Me.GroupBox3.Controls.Add(Me.ClsLabel11)
        Me.GroupBox3.Location = New System.Drawing.Point(499, 67)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(86, 80)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        '
        'txtCodExternIVA
        '
        Me.txtCodExternIVA.Location = New System.Drawing.Point(6, 49)
        Me.txtCodExternIVA.MaxLength = 30
        Me.txtCodExternIVA.Name = "txtCodExternIVA"
        Me.txtCodExternIVA.Size = New System.Drawing.Size(74, 23)
        Me.txtCodExternIVA.TabIndex = 23
        '
        'ClsLabel11
        '
        Me.ClsLabel11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel11.Location = New System.Drawing.Point(5, 10)
        Me.ClsLabel11.Name = "ClsLabel11"
        Me.ClsLabel11.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel11.Size = New System.Drawing.Size(61, 36)
        Me.ClsLabel11.TabIndex = 22
        Me.ClsLabel11.Text = "Codice Esterno"
        Me.ClsLabel11.TranslateObject = True
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Location = New System.Drawing.Point(6, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label16.Size = New System.Drawing.Size(239, 48)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Indicare tutti i parametri per ogni aliquota IVA"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label16.TranslateObject = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(271, 54)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 20
        Me.PictureBox1.TabStop = False
        '
        'btnDelIVA
        '
        Me.btnDelIVA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelIVA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelIVA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelIVA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelIVA.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnDelIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelIVA.BorderRoundRect = 10.0!
        Me.btnDelIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnDelIVA.Debug = False
        Me.btnDelIVA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelIVA.ForeColor = System.Drawing.Color.White
        Me.btnDelIVA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelIVA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelIVA.HotWhenPressed = True
        Me.btnDelIVA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelIVA.LastPressed = False
        Me.btnDelIVA.Location = New System.Drawing.Point(155, 26)
        Me.btnDelIVA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelIVA.Name = "btnDelIVA"
        Me.btnDelIVA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelIVA.Size = New System.Drawing.Size(90, 26)
        Me.btnDelIVA.TabIndex = 19
        Me.btnDelIVA.Text = "Elimina"
        Me.btnDelIVA.TranslateObject = True
        Me.btnDelIVA.UseCompatibleTextRendering = True
        Me.btnDelIVA.UseVisualStyleBackColor = True
        Me.btnDelIVA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnNewIVA
        '
        Me.btnNewIVA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewIVA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewIVA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewIVA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewIVA.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnNewIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewIVA.BorderRoundRect = 10.0!
        Me.btnNewIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnNewIVA.Debug = False
        Me.btnNewIVA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewIVA.ForeColor = System.Drawing.Color.White
        Me.btnNewIVA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewIVA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewIVA.HotWhenPressed = True
        Me.btnNewIVA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewIVA.LastPressed = False
        Me.btnNewIVA.Location = New System.Drawing.Point(6, 26)
        Me.btnNewIVA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewIVA.Name = "btnNewIVA"
        Me.btnNewIVA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewIVA.Size = New System.Drawing.Size(149, 26)
        Me.btnNewIVA.TabIndex = 18
        Me.btnNewIVA.Text = "Nuova Aliquota"
        Me.btnNewIVA.TranslateObject = True
        Me.btnNewIVA.UseCompatibleTextRendering = True
        Me.btnNewIVA.UseVisualStyleBackColor = True
        Me.btnNewIVA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(330, 98)
        Me.Label15.Name = "Label15"
        Me.Label15.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label15.Size = New System.Drawing.Size(55, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Decimali"
        Me.Label15.TranslateObject = True
        '
        'txtDecIva
        '
        Me.txtDecIva.Location = New System.Drawing.Point(407, 96)
        Me.txtDecIva.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txtDecIva.Name = "txtDecIva"
        Me.txtDecIva.Size = New System.Drawing.Size(83, 23)
        Me.txtDecIva.TabIndex = 16
        Me.txtDecIva.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPercIva
        '
        Me.txtPercIva.DecimalPlaces = 2
        Me.txtPercIva.Location = New System.Drawing.Point(407, 67)
        Me.txtPercIva.Name = "txtPercIva"
        Me.txtPercIva.Size = New System.Drawing.Size(83, 23)
        Me.txtPercIva.TabIndex = 15
        Me.txtPercIva.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(330, 69)
        Me.Label14.Name = "Label14"
        Me.Label14.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Perc.%"
        Me.Label14.TranslateObject = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(330, 128)
        Me.Label12.Name = "Label12"
        Me.Label12.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label12.Size = New System.Drawing.Size(53, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Reparto"
        Me.Label12.TranslateObject = True
        '
        'cmbRepartoIVA
        '
        Me.cmbRepartoIVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRepartoIVA.FormattingEnabled = True
        Me.cmbRepartoIVA.Location = New System.Drawing.Point(407, 123)
        Me.cmbRepartoIVA.Name = "cmbRepartoIVA"
        Me.cmbRepartoIVA.Size = New System.Drawing.Size(83, 24)
        Me.cmbRepartoIVA.TabIndex = 12
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(330, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label13.Size = New System.Drawing.Size(72, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Descrizione"
        Me.Label13.TranslateObject = True
        '
        'txtDescrIva
        '
        Me.txtDescrIva.Location = New System.Drawing.Point(333, 38)
        Me.txtDescrIva.MaxLength = 100
        Me.txtDescrIva.Name = "txtDescrIva"
        Me.txtDescrIva.Size = New System.Drawing.Size(252, 23)
        Me.txtDescrIva.TabIndex = 10
        '
        'btnUndoIVA
        '
        Me.btnUndoIVA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUndoIVA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUndoIVA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUndoIVA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUndoIVA.BorderColor = System.Drawing.Color.DimGray
        Me.btnUndoIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUndoIVA.BorderRoundRect = 10.0!
        Me.btnUndoIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnUndoIVA.Debug = False
        Me.btnUndoIVA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndoIVA.ForeColor = System.Drawing.Color.White
        Me.btnUndoIVA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUndoIVA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUndoIVA.HotWhenPressed = True
        Me.btnUndoIVA.Image = CType(resources.GetObject("btnUndoIVA.Image"), System.Drawing.Image)
        Me.btnUndoIVA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUndoIVA.LastPressed = False
        Me.btnUndoIVA.Location = New System.Drawing.Point(591, 16)
        Me.btnUndoIVA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndoIVA.Name = "btnUndoIVA"
        Me.btnUndoIVA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUndoIVA.Size = New System.Drawing.Size(82, 64)
        Me.btnUndoIVA.TabIndex = 9
        Me.btnUndoIVA.Text = "Annulla"
        Me.btnUndoIVA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUndoIVA.TranslateObject = True
        Me.btnUndoIVA.UseCompatibleTextRendering = True
        Me.btnUndoIVA.UseVisualStyleBackColor = True
        Me.btnUndoIVA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnSaveIVA
        '
        Me.btnSaveIVA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveIVA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveIVA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveIVA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveIVA.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveIVA.BorderRoundRect = 10.0!
        Me.btnSaveIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnSaveIVA.Debug = False
        Me.btnSaveIVA.Enabled = False
        Me.btnSaveIVA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveIVA.ForeColor = System.Drawing.Color.White
        Me.btnSaveIVA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveIVA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveIVA.HotWhenPressed = True
        Me.btnSaveIVA.Image = CType(resources.GetObject("btnSaveIVA.Image"), System.Drawing.Image)
        Me.btnSaveIVA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveIVA.LastPressed = False
        Me.btnSaveIVA.Location = New System.Drawing.Point(591, 83)
        Me.btnSaveIVA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveIVA.Name = "btnSaveIVA"
        Me.btnSaveIVA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveIVA.Size = New System.Drawing.Size(82, 64)
        Me.btnSaveIVA.TabIndex = 8
        Me.btnSaveIVA.Text = "Conferma"
        Me.btnSaveIVA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveIVA.TranslateObject = True
        Me.btnSaveIVA.UseCompatibleTextRendering = True
        Me.btnSaveIVA.UseVisualStyleBackColor = True
        Me.btnSaveIVA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'cmbIVA
        '
        Me.cmbIVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIVA.FormattingEnabled = True
        Me.cmbIVA.Location = New System.Drawing.Point(6, 58)
        Me.cmbIVA.Name = "cmbIVA"
        Me.cmbIVA.Size = New System.Drawing.Size(239, 24)
        Me.cmbIVA.TabIndex = 5
        '
        'PanelAllProperties
        '
        Me.PanelAllProperties.AutoScroll = True
        Me.PanelAllProperties.Controls.Add(Me.Panel9)
        Me.PanelAllProperties.Controls.Add(Me.Panel8)
        Me.PanelAllProperties.Controls.Add(Me.pnlOffLine)
        Me.PanelAllProperties.Controls.Add(Me.pnlStampaScontrino)
        Me.PanelAllProperties.Controls.Add(Me.pnlSequenzaOrdini)
        Me.PanelAllProperties.Controls.Add(Me.pnlModalitaVarianti)
        Me.PanelAllProperties.Controls.Add(Me.pnlPagamentoVincite)
        Me.PanelAllProperties.Controls.Add(Me.pnlFasceOrarieOrdini)
        Me.PanelAllProperties.Controls.Add(Me.pnlIVA)
        Me.PanelAllProperties.Controls.Add(Me.pnlModPag)
        Me.PanelAllProperties.Controls.Add(Me.pnlVendita)
        Me.PanelAllProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelAllProperties.Location = New System.Drawing.Point(0, 406)
        Me.PanelAllProperties.Name = "PanelAllProperties"
        Me.PanelAllProperties.Size = New System.Drawing.Size(702, 266)
        Me.PanelAllProperties.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.pnlFunctionsEnabled)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 2275)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.Panel9.Size = New System.Drawing.Size(685, 1319)
        Me.Panel9.TabIndex = 14
        '
        'pnlFunctionsEnabled
        '
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkPropagaFUNZ_EXTERN)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkPropagaFUNZ_ARTICOLI)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkPropagaFUNZ_TASTIERA)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkFLAG_LOAD_TASTIERA_SLOW)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkEDIT_IMPORT_ARTICOLI)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkTicketoAttivo)
        Me.pnlFunctionsEnabled.Controls.Add(Me.txtTicketoAttivo)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkFILIALI_MULTI_MAGAZZINO)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkSplitPayment)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkSoloCheckGiacenzaInVendita)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkLoginEvMain)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkFIRMA_RITIRO_ORDINE)
        Me.pnlFunctionsEnabled.Controls.Add(Me.txtWebServicesCorporate)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel38)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkUSCITA_SU_ORDINE)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkENTRATA_SU_ORDINE)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkScontoBorsellinoSempre)
        Me.pnlFunctionsEnabled.Controls.Add(Me.btnWebUpdater)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkVenditoreObbligatorio)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel35)
        Me.pnlFunctionsEnabled.Controls.Add(Me.numGiorniMemoriaFiscale)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel34)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkReadMemFiscaleInChiusura)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel33)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel32)
        Me.pnlFunctionsEnabled.Controls.Add(Me.txtTicketoUse)
        Me.pnlFunctionsEnabled.Controls.Add(Me.txtTicketoCheck)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkObiettivi)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkTransFiscali)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkGeneraCosti)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkScaricoBloccante)
        Me.pnlFunctionsEnabled.Controls.Add(Me.cmbProviderTaxFree)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel29)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkScaricoImmediato)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkMultiMagazzino)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkPropagazioneTastiere)
        Me.pnlFunctionsEnabled.Controls.Add(Me.numPropagazioniContemporanee)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel22)
        Me.pnlFunctionsEnabled.Controls.Add(Me.grpInventario)
        Me.pnlFunctionsEnabled.Controls.Add(Me.grpCodificaArticoli)
        Me.pnlFunctionsEnabled.Controls.Add(Me.grpServizioServer)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsGroupBox3)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkSCARICO_VENDITE)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkPROPAGAZIONE)
        Me.pnlFunctionsEnabled.Controls.Add(Me.lblTipDocAbilitati)
        Me.pnlFunctionsEnabled.Controls.Add(Me.lstTipDocAbilitati)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkEDIT_ARTICOLI)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkEDIT_ANAGRAFICA)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkEDIT_LISTINO_VENDITA)
        Me.pnlFunctionsEnabled.Controls.Add(Me.numSCONTO_DIPENDENTI)
        Me.pnlFunctionsEnabled.Controls.Add(Me.ClsLabel12)
        Me.pnlFunctionsEnabled.Controls.Add(Me.chkEDIT_LISTINO_ACQUISTO)
        Me.pnlFunctionsEnabled.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFunctionsEnabled.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFunctionsEnabled.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.pnlFunctionsEnabled.Location = New System.Drawing.Point(5, 0)
        Me.pnlFunctionsEnabled.Name = "pnlFunctionsEnabled"
        Me.pnlFunctionsEnabled.Size = New System.Drawing.Size(675, 1314)
        Me.pnlFunctionsEnabled.TabIndex = 1
        Me.pnlFunctionsEnabled.TabStop = False
        Me.pnlFunctionsEnabled.Text = "Parametri funzionali"
        Me.pnlFunctionsEnabled.TranslateObject = True
        '
        'chkPropagaFUNZ_EXTERN
        '
        Me.chkPropagaFUNZ_EXTERN.AutoSize = True
        Me.chkPropagaFUNZ_EXTERN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPropagaFUNZ_EXTERN.Location = New System.Drawing.Point(518, 50)
        Me.chkPropagaFUNZ_EXTERN.Name = "chkPropagaFUNZ_EXTERN"
        Me.chkPropagaFUNZ_EXTERN.Size = New System.Drawing.Size(151, 17)
        Me.chkPropagaFUNZ_EXTERN.TabIndex = 89
        Me.chkPropagaFUNZ_EXTERN.Tag = "PROPAGAZIONE_FUNZ_EXTERN"
        Me.chkPropagaFUNZ_EXTERN.Text = "Propaga Funz. Esterne"
        Me.chkPropagaFUNZ_EXTERN.TranslateObject = False
        Me.chkPropagaFUNZ_EXTERN.UseVisualStyleBackColor = True
        '
        'chkPropagaFUNZ_ARTICOLI
        '
        Me.chkPropagaFUNZ_ARTICOLI.AutoSize = True
        Me.chkPropagaFUNZ_ARTICOLI.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPropagaFUNZ_ARTICOLI.Location = New System.Drawing.Point(360, 50)
        Me.chkPropagaFUNZ_ARTICOLI.Name = "chkPropagaFUNZ_ARTICOLI"
        Me.chkPropagaFUNZ_ARTICOLI.Size = New System.Drawing.Size(148, 17)
        Me.chkPropagaFUNZ_ARTICOLI.TabIndex = 88
        Me.chkPropagaFUNZ_ARTICOLI.Tag = "PROPAGAZIONE_FUNZ_ARTICOLI"
        Me.chkPropagaFUNZ_ARTICOLI.Text = "Propaga Funz. Articoli"
        Me.chkPropagaFUNZ_ARTICOLI.TranslateObject = False
        Me.chkPropagaFUNZ_ARTICOLI.UseVisualStyleBackColor = True
        '
        'chkPropagaFUNZ_TASTIERA
        '
        Me.chkPropagaFUNZ_TASTIERA.AutoSize = True
        Me.chkPropagaFUNZ_TASTIERA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPropagaFUNZ_TASTIERA.Location = New System.Drawing.Point(200, 50)
        Me.chkPropagaFUNZ_TASTIERA.Name = "chkPropagaFUNZ_TASTIERA"
        Me.chkPropagaFUNZ_TASTIERA.Size = New System.Drawing.Size(155, 17)
        Me.chkPropagaFUNZ_TASTIERA.TabIndex = 87
        Me.chkPropagaFUNZ_TASTIERA.Tag = "PROPAGAZIONE_FUNZ_TASTIERA"
        Me.chkPropagaFUNZ_TASTIERA.Text = "Propaga Funz. Tastiera"
        Me.chkPropagaFUNZ_TASTIERA.TranslateObject = False
        Me.chkPropagaFUNZ_TASTIERA.UseVisualStyleBackColor = True
        '
        'chkFLAG_LOAD_TASTIERA_SLOW
        '
        Me.chkFLAG_LOAD_TASTIERA_SLOW.AutoSize = True
        Me.chkFLAG_LOAD_TASTIERA_SLOW.Location = New System.Drawing.Point(177, 196)
        Me.chkFLAG_LOAD_TASTIERA_SLOW.Name = "chkFLAG_LOAD_TASTIERA_SLOW"
        Me.chkFLAG_LOAD_TASTIERA_SLOW.Size = New System.Drawing.Size(244, 20)
        Me.chkFLAG_LOAD_TASTIERA_SLOW.TabIndex = 86
        Me.chkFLAG_LOAD_TASTIERA_SLOW.Text = "Caricamento tastiera sequenziale"
        Me.chkFLAG_LOAD_TASTIERA_SLOW.TranslateObject = False
        Me.chkFLAG_LOAD_TASTIERA_SLOW.UseVisualStyleBackColor = True
        '
        'chkEDIT_IMPORT_ARTICOLI
        '
        Me.chkEDIT_IMPORT_ARTICOLI.AutoSize = True
        Me.chkEDIT_IMPORT_ARTICOLI.Location = New System.Drawing.Point(10, 196)
        Me.chkEDIT_IMPORT_ARTICOLI.Name = "chkEDIT_IMPORT_ARTICOLI"
        Me.chkEDIT_IMPORT_ARTICOLI.Size = New System.Drawing.Size(163, 20)
        Me.chkEDIT_IMPORT_ARTICOLI.TabIndex = 85
        Me.chkEDIT_IMPORT_ARTICOLI.Text = "Importazione Articoli"
        Me.chkEDIT_IMPORT_ARTICOLI.TranslateObject = False
        Me.chkEDIT_IMPORT_ARTICOLI.UseVisualStyleBackColor = True
        '
        'chkTicketoAttivo
        '
        Me.chkTicketoAttivo.AutoSize = True
        Me.chkTicketoAttivo.Location = New System.Drawing.Point(10, 474)
        Me.chkTicketoAttivo.Name = "chkTicketoAttivo"
        Me.chkTicketoAttivo.Size = New System.Drawing.Size(119, 20)
        Me.chkTicketoAttivo.TabIndex = 83
        Me.chkTicketoAttivo.Text = "TicketO Attivo"
        Me.chkTicketoAttivo.TranslateObject = False
        Me.chkTicketoAttivo.UseVisualStyleBackColor = True
        '
        'txtTicketoAttivo
        '
        Me.txtTicketoAttivo.Location = New System.Drawing.Point(129, 472)
        Me.txtTicketoAttivo.Name = "txtTicketoAttivo"
        Me.txtTicketoAttivo.Size = New System.Drawing.Size(536, 23)
        Me.txtTicketoAttivo.TabIndex = 79
        '
        'chkFILIALI_MULTI_MAGAZZINO
        '
        Me.chkFILIALI_MULTI_MAGAZZINO.AutoSize = True
        Me.chkFILIALI_MULTI_MAGAZZINO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFILIALI_MULTI_MAGAZZINO.Location = New System.Drawing.Point(9, 71)
        Me.chkFILIALI_MULTI_MAGAZZINO.Name = "chkFILIALI_MULTI_MAGAZZINO"
        Me.chkFILIALI_MULTI_MAGAZZINO.Size = New System.Drawing.Size(148, 17)
        Me.chkFILIALI_MULTI_MAGAZZINO.TabIndex = 78
        Me.chkFILIALI_MULTI_MAGAZZINO.Tag = "FILIALI_MULTI_MAGAZZINO"
        Me.chkFILIALI_MULTI_MAGAZZINO.Text = "Filiali Multi Magazzino"
        Me.chkFILIALI_MULTI_MAGAZZINO.TranslateObject = False
        Me.chkFILIALI_MULTI_MAGAZZINO.UseVisualStyleBackColor = True
        '
        'chkSplitPayment
        '
        Me.chkSplitPayment.AutoSize = True
        Me.chkSplitPayment.Location = New System.Drawing.Point(550, 391)
        Me.chkSplitPayment.Name = "chkSplitPayment"
        Me.chkSplitPayment.Size = New System.Drawing.Size(116, 20)
        Me.chkSplitPayment.TabIndex = 77
        Me.chkSplitPayment.Tag = "SPLIT_PAYMENT"
        Me.chkSplitPayment.Text = "Split Payment"
        Me.chkSplitPayment.TranslateObject = False
        Me.chkSplitPayment.UseVisualStyleBackColor = True
        '
        'chkSoloCheckGiacenzaInVendita
        '
        Me.chkSoloCheckGiacenzaInVendita.AutoSize = True
        Me.chkSoloCheckGiacenzaInVendita.Location = New System.Drawing.Point(175, 226)
        Me.chkSoloCheckGiacenzaInVendita.Name = "chkSoloCheckGiacenzaInVendita"
        Me.chkSoloCheckGiacenzaInVendita.Size = New System.Drawing.Size(194, 20)
        Me.chkSoloCheckGiacenzaInVendita.TabIndex = 76
        Me.chkSoloCheckGiacenzaInVendita.Tag = "FLG_CHECK_SCARICO"
        Me.chkSoloCheckGiacenzaInVendita.Text = "Check giacenza in vendita"
        Me.chkSoloCheckGiacenzaInVendita.TranslateObject = False
        Me.chkSoloCheckGiacenzaInVendita.UseVisualStyleBackColor = True
        '
        'chkLoginEvMain
        '
        Me.chkLoginEvMain.AutoSize = True
        Me.chkLoginEvMain.Location = New System.Drawing.Point(253, 391)
        Me.chkLoginEvMain.Name = "chkLoginEvMain"
        Me.chkLoginEvMain.Size = New System.Drawing.Size(183, 20)
        Me.chkLoginEvMain.TabIndex = 75
        Me.chkLoginEvMain.Tag = "LOGIN_EVMAIN"
        Me.chkLoginEvMain.Text = "LOGIN per EvolutionMain"
        Me.chkLoginEvMain.TranslateObject = False
        Me.chkLoginEvMain.UseVisualStyleBackColor = True
        '
        'chkFIRMA_RITIRO_ORDINE
        '
        Me.chkFIRMA_RITIRO_ORDINE.AutoSize = True
        Me.chkFIRMA_RITIRO_ORDINE.Location = New System.Drawing.Point(10, 391)
        Me.chkFIRMA_RITIRO_ORDINE.Name = "chkFIRMA_RITIRO_ORDINE"
        Me.chkFIRMA_RITIRO_ORDINE.Size = New System.Drawing.Size(194, 20)
        Me.chkFIRMA_RITIRO_ORDINE.TabIndex = 74
        Me.chkFIRMA_RITIRO_ORDINE.Tag = "FIRMA_RITIRO_ORDINE"
        Me.chkFIRMA_RITIRO_ORDINE.Text = "Firma Cliente Ritiro Ordine"
        Me.chkFIRMA_RITIRO_ORDINE.TranslateObject = False
        Me.chkFIRMA_RITIRO_ORDINE.UseVisualStyleBackColor = True
        '
        'txtWebServicesCorporate
        '
        Me.txtWebServicesCorporate.Location = New System.Drawing.Point(253, 359)
        Me.txtWebServicesCorporate.Name = "txtWebServicesCorporate"
        Me.txtWebServicesCorporate.Size = New System.Drawing.Size(413, 23)
        Me.txtWebServicesCorporate.TabIndex = 73
        '
        'ClsLabel38
        '
        Me.ClsLabel38.AutoSize = True
        Me.ClsLabel38.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel38.Location = New System.Drawing.Point(254, 340)
        Me.ClsLabel38.Name = "ClsLabel38"
        Me.ClsLabel38.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel38.Size = New System.Drawing.Size(142, 16)
        Me.ClsLabel38.TabIndex = 72
        Me.ClsLabel38.Text = "Url Servizi Corporate"
        Me.ClsLabel38.TranslateObject = True
        '
        'chkUSCITA_SU_ORDINE
        '
        Me.chkUSCITA_SU_ORDINE.AutoSize = True
        Me.chkUSCITA_SU_ORDINE.Location = New System.Drawing.Point(10, 365)
        Me.chkUSCITA_SU_ORDINE.Name = "chkUSCITA_SU_ORDINE"
        Me.chkUSCITA_SU_ORDINE.Size = New System.Drawing.Size(206, 20)
        Me.chkUSCITA_SU_ORDINE.TabIndex = 71
        Me.chkUSCITA_SU_ORDINE.Tag = "FLG_USCITA_SU_ORDINE"
        Me.chkUSCITA_SU_ORDINE.Text = "Uscita merce solo da Ordine"
        Me.chkUSCITA_SU_ORDINE.TranslateObject = False
        Me.chkUSCITA_SU_ORDINE.UseVisualStyleBackColor = True
        '
        'chkENTRATA_SU_ORDINE
        '
        Me.chkENTRATA_SU_ORDINE.AutoSize = True
        Me.chkENTRATA_SU_ORDINE.Location = New System.Drawing.Point(10, 339)
        Me.chkENTRATA_SU_ORDINE.Name = "chkENTRATA_SU_ORDINE"
        Me.chkENTRATA_SU_ORDINE.Size = New System.Drawing.Size(216, 20)
        Me.chkENTRATA_SU_ORDINE.TabIndex = 70
        Me.chkENTRATA_SU_ORDINE.Tag = "FLG_ENTRATA_SU_ORDINE"
        Me.chkENTRATA_SU_ORDINE.Text = "Entrata merce solo da Ordine"
        Me.chkENTRATA_SU_ORDINE.TranslateObject = False
        Me.chkENTRATA_SU_ORDINE.UseVisualStyleBackColor = True
        '
        'chkScontoBorsellinoSempre
        '
        Me.chkScontoBorsellinoSempre.AutoSize = True
        Me.chkScontoBorsellinoSempre.Checked = True
        Me.chkScontoBorsellinoSempre.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkScontoBorsellinoSempre.Location = New System.Drawing.Point(10, 506)
        Me.chkScontoBorsellinoSempre.Name = "chkScontoBorsellinoSempre"
        Me.chkScontoBorsellinoSempre.Size = New System.Drawing.Size(367, 20)
        Me.chkScontoBorsellinoSempre.TabIndex = 68
        Me.chkScontoBorsellinoSempre.Tag = "FLG_SCONTO_BORSELLINO_SEMPRE"
        Me.chkScontoBorsellinoSempre.Text = "Sconto Borsellino indipendente dai limiti del prodotto"
        Me.chkScontoBorsellinoSempre.TranslateObject = False
        Me.chkScontoBorsellinoSempre.UseVisualStyleBackColor = True
        '
        'btnWebUpdater
        '
        Me.btnWebUpdater.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnWebUpdater.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnWebUpdater.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnWebUpdater.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnWebUpdater.BorderColor = System.Drawing.Color.DimGray
        Me.btnWebUpdater.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnWebUpdater.BorderRoundRect = 10.0!
        Me.btnWebUpdater.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Smooth
        Me.btnWebUpdater.Debug = False
        Me.btnWebUpdater.ForeColor = System.Drawing.Color.White
        Me.btnWebUpdater.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnWebUpdater.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnWebUpdater.HotWhenPressed = True
        Me.btnWebUpdater.LastPressed = False
        Me.btnWebUpdater.Location = New System.Drawing.Point(465, 501)
        Me.btnWebUpdater.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnWebUpdater.Name = "btnWebUpdater"
        Me.btnWebUpdater.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnWebUpdater.Size = New System.Drawing.Size(202, 28)
        Me.btnWebUpdater.TabIndex = 67
        Me.btnWebUpdater.Text = "Setup Aggiornamento Web"
        Me.btnWebUpdater.TranslateObject = False
        Me.btnWebUpdater.UseCompatibleTextRendering = True
        Me.btnWebUpdater.UseVisualStyleBackColor = True
        Me.btnWebUpdater.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'chkVenditoreObbligatorio
        '
        Me.chkVenditoreObbligatorio.AutoSize = True
        Me.chkVenditoreObbligatorio.Location = New System.Drawing.Point(208, 313)
        Me.chkVenditoreObbligatorio.Name = "chkVenditoreObbligatorio"
        Me.chkVenditoreObbligatorio.Size = New System.Drawing.Size(211, 20)
        Me.chkVenditoreObbligatorio.TabIndex = 66
        Me.chkVenditoreObbligatorio.Tag = "VENDITORE_OBBLIGATORIO"
        Me.chkVenditoreObbligatorio.Text = "Agente Vendita Obbligatorio"
        Me.chkVenditoreObbligatorio.TranslateObject = False
        Me.chkVenditoreObbligatorio.UseVisualStyleBackColor = True
        '
        'ClsLabel35
        '
        Me.ClsLabel35.AutoSize = True
        Me.ClsLabel35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel35.Location = New System.Drawing.Point(420, 334)
        Me.ClsLabel35.Name = "ClsLabel35"
        Me.ClsLabel35.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel35.Size = New System.Drawing.Size(166, 13)
        Me.ClsLabel35.TabIndex = 65
        Me.ClsLabel35.Text = "-1 inizio mese, -2 inizio anno"
        Me.ClsLabel35.TranslateObject = False
        '
        'numGiorniMemoriaFiscale
        '
        Me.numGiorniMemoriaFiscale.Location = New System.Drawing.Point(578, 311)
        Me.numGiorniMemoriaFiscale.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numGiorniMemoriaFiscale.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.numGiorniMemoriaFiscale.Name = "numGiorniMemoriaFiscale"
        Me.numGiorniMemoriaFiscale.Size = New System.Drawing.Size(88, 23)
        Me.numGiorniMemoriaFiscale.TabIndex = 64
        Me.numGiorniMemoriaFiscale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel34
        '
        Me.ClsLabel34.AutoSize = True
        Me.ClsLabel34.Location = New System.Drawing.Point(421, 314)
        Me.ClsLabel34.Name = "ClsLabel34"
        Me.ClsLabel34.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel34.Size = New System.Drawing.Size(153, 16)
        Me.ClsLabel34.TabIndex = 63
        Me.ClsLabel34.Text = "Numero Giorni passati:"
        Me.ClsLabel34.TranslateObject = False
        '
        'chkReadMemFiscaleInChiusura
        '
        Me.chkReadMemFiscaleInChiusura.AutoSize = True
        Me.chkReadMemFiscaleInChiusura.Location = New System.Drawing.Point(416, 289)
        Me.chkReadMemFiscaleInChiusura.Name = "chkReadMemFiscaleInChiusura"
        Me.chkReadMemFiscaleInChiusura.Size = New System.Drawing.Size(258, 20)
        Me.chkReadMemFiscaleInChiusura.TabIndex = 62
        Me.chkReadMemFiscaleInChiusura.Tag = "FLG_READMEMFISCALE_CHIUSURA"
        Me.chkReadMemFiscaleInChiusura.Text = "Leggere fiscale in chiusura giornata"
        Me.chkReadMemFiscaleInChiusura.TranslateObject = False
        Me.chkReadMemFiscaleInChiusura.UseVisualStyleBackColor = True
        '
        'ClsLabel33
        '
        Me.ClsLabel33.AutoSize = True
        Me.ClsLabel33.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel33.Location = New System.Drawing.Point(9, 446)
        Me.ClsLabel33.Name = "ClsLabel33"
        Me.ClsLabel33.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel33.Size = New System.Drawing.Size(82, 16)
        Me.ClsLabel33.TabIndex = 58
        Me.ClsLabel33.Text = "TicketO Use"
        Me.ClsLabel33.TranslateObject = True
        '
        'ClsLabel32
        '
        Me.ClsLabel32.AutoSize = True
        Me.ClsLabel32.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel32.Location = New System.Drawing.Point(7, 417)
        Me.ClsLabel32.Name = "ClsLabel32"
        Me.ClsLabel32.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel32.Size = New System.Drawing.Size(97, 16)
    End Sub

End Class
