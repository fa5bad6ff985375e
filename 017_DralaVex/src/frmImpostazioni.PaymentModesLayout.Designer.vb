Partial Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImpostazioni))
        Me.btnSetupModPag.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSetupModPag.Size = New System.Drawing.Size(56, 55)
        Me.btnSetupModPag.TabIndex = 25
        Me.btnSetupModPag.Text = "Setup"
        Me.btnSetupModPag.TranslateObject = True
        Me.btnSetupModPag.UseCompatibleTextRendering = True
        Me.btnSetupModPag.UseVisualStyleBackColor = True
        Me.btnSetupModPag.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.verticale
        Me.ClsLabel24.AutoSize = True
        Me.ClsLabel24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel24.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel24.Location = New System.Drawing.Point(529, 159)
        Me.ClsLabel24.Name = "ClsLabel24"
        Me.ClsLabel24.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel24.Size = New System.Drawing.Size(74, 13)
        Me.ClsLabel24.TabIndex = 24
        Me.ClsLabel24.Text = "Promozione"
        Me.ClsLabel24.TranslateObject = True
        '
        'cmbPromozione
        '
        Me.cmbPromozione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPromozione.FormattingEnabled = True
        Me.cmbPromozione.Location = New System.Drawing.Point(529, 177)
        Me.cmbPromozione.Name = "cmbPromozione"
        Me.cmbPromozione.Size = New System.Drawing.Size(144, 24)
        Me.cmbPromozione.TabIndex = 23
        '
        'chkBorsellino
        '
        Me.chkBorsellino.AutoSize = True
        Me.chkBorsellino.Location = New System.Drawing.Point(340, 97)
        Me.chkBorsellino.Name = "chkBorsellino"
        Me.chkBorsellino.Size = New System.Drawing.Size(89, 20)
        Me.chkBorsellino.TabIndex = 22
        Me.chkBorsellino.Text = "Borsellino"
        Me.chkBorsellino.TranslateObject = False
        Me.chkBorsellino.UseVisualStyleBackColor = True
        '
        'txtModPagExt
        '
        Me.txtModPagExt.Enabled = False
        Me.txtModPagExt.Location = New System.Drawing.Point(431, 178)
        Me.txtModPagExt.MaxLength = 10
        Me.txtModPagExt.Name = "txtModPagExt"
        Me.txtModPagExt.Size = New System.Drawing.Size(92, 23)
        Me.txtModPagExt.TabIndex = 21
        '
        'ClsLabel9
        '
        Me.ClsLabel9.AutoSize = True
        Me.ClsLabel9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel9.Location = New System.Drawing.Point(433, 159)
        Me.ClsLabel9.Name = "ClsLabel9"
        Me.ClsLabel9.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel9.Size = New System.Drawing.Size(90, 13)
        Me.ClsLabel9.TabIndex = 20
        Me.ClsLabel9.Text = "Codice Esterno"
        Me.ClsLabel9.TranslateObject = True
        '
        'chkACredito
        '
        Me.chkACredito.AutoSize = True
        Me.chkACredito.Location = New System.Drawing.Point(340, 120)
        Me.chkACredito.Name = "chkACredito"
        Me.chkACredito.Size = New System.Drawing.Size(88, 20)
        Me.chkACredito.TabIndex = 19
        Me.chkACredito.Text = "A Credito"
        Me.chkACredito.TranslateObject = False
        Me.chkACredito.UseVisualStyleBackColor = True
        '
        'cmbArticoloPagamentoPerPersona
        '
        Me.cmbArticoloPagamentoPerPersona.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbArticoloPagamentoPerPersona.FormattingEnabled = True
        Me.cmbArticoloPagamentoPerPersona.Location = New System.Drawing.Point(220, 210)
        Me.cmbArticoloPagamentoPerPersona.Name = "cmbArticoloPagamentoPerPersona"
        Me.cmbArticoloPagamentoPerPersona.Size = New System.Drawing.Size(453, 24)
        Me.cmbArticoloPagamentoPerPersona.TabIndex = 18
        '
        'ClsLabel8
        '
        Me.ClsLabel8.AutoSize = True
        Me.ClsLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel8.Location = New System.Drawing.Point(11, 215)
        Me.ClsLabel8.Name = "ClsLabel8"
        Me.ClsLabel8.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel8.Size = New System.Drawing.Size(203, 13)
        Me.ClsLabel8.TabIndex = 17
        Me.ClsLabel8.Text = "Articolo per pagamento a Persona:"
        Me.ClsLabel8.TranslateObject = True
        '
        'numScontoModPag
        '
        Me.numScontoModPag.DecimalPlaces = 2
        Me.numScontoModPag.Location = New System.Drawing.Point(340, 178)
        Me.numScontoModPag.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numScontoModPag.Name = "numScontoModPag"
        Me.numScontoModPag.Size = New System.Drawing.Size(78, 23)
        Me.numScontoModPag.TabIndex = 16
        Me.numScontoModPag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel6
        '
        Me.ClsLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel6.Location = New System.Drawing.Point(337, 146)
        Me.ClsLabel6.Name = "ClsLabel6"
        Me.ClsLabel6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel6.Size = New System.Drawing.Size(109, 39)
        Me.ClsLabel6.TabIndex = 15
        Me.ClsLabel6.Text = "Sconto o Maggiorazione"
        Me.ClsLabel6.TranslateObject = True
        '
        'chkPrepagato
        '
        Me.chkPrepagato.AutoSize = True
        Me.chkPrepagato.Location = New System.Drawing.Point(244, 120)
        Me.chkPrepagato.Name = "chkPrepagato"
        Me.chkPrepagato.Size = New System.Drawing.Size(95, 20)
        Me.chkPrepagato.TabIndex = 14
        Me.chkPrepagato.Text = "Prepagato"
        Me.chkPrepagato.TranslateObject = False
        Me.chkPrepagato.UseVisualStyleBackColor = True
        '
        'btnLayoutTagliValuta
        '
        Me.btnLayoutTagliValuta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLayoutTagliValuta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLayoutTagliValuta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLayoutTagliValuta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLayoutTagliValuta.BorderColor = System.Drawing.Color.DimGray
        Me.btnLayoutTagliValuta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLayoutTagliValuta.BorderRoundRect = 10.0!
        Me.btnLayoutTagliValuta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.arrotondato
        Me.btnLayoutTagliValuta.Debug = False
        Me.btnLayoutTagliValuta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLayoutTagliValuta.ForeColor = System.Drawing.Color.White
        Me.btnLayoutTagliValuta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLayoutTagliValuta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLayoutTagliValuta.HotWhenPressed = True
        Me.btnLayoutTagliValuta.Image = CType(resources.GetObject("btnLayoutTagliValuta.Image"), System.Drawing.Image)
        Me.btnLayoutTagliValuta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLayoutTagliValuta.LastPressed = False
        Me.btnLayoutTagliValuta.Location = New System.Drawing.Point(7, 146)
        Me.btnLayoutTagliValuta.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLayoutTagliValuta.Name = "btnLayoutTagliValuta"
        Me.btnLayoutTagliValuta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLayoutTagliValuta.Size = New System.Drawing.Size(312, 55)
        Me.btnLayoutTagliValuta.TabIndex = 13
        Me.btnLayoutTagliValuta.Text = "Layout Tagli Valuta"
        Me.btnLayoutTagliValuta.TranslateObject = True
        Me.btnLayoutTagliValuta.UseCompatibleTextRendering = True
        Me.btnLayoutTagliValuta.UseVisualStyleBackColor = True
        Me.btnLayoutTagliValuta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.verticale
        '
        'chkCoupon
        '
        Me.chkCoupon.AutoSize = True
        Me.chkCoupon.Location = New System.Drawing.Point(167, 120)
        Me.chkCoupon.Name = "chkCoupon"
        Me.chkCoupon.Size = New System.Drawing.Size(75, 20)
        Me.chkCoupon.TabIndex = 12
        Me.chkCoupon.Text = "Coupon"
        Me.chkCoupon.TranslateObject = False
        Me.chkCoupon.UseVisualStyleBackColor = True
        '
        'chkTicketRestaurant
        '
        Me.chkTicketRestaurant.AutoSize = True
        Me.chkTicketRestaurant.Location = New System.Drawing.Point(96, 120)
        Me.chkTicketRestaurant.Name = "chkTicketRestaurant"
        Me.chkTicketRestaurant.Size = New System.Drawing.Size(65, 20)
        Me.chkTicketRestaurant.TabIndex = 11
        Me.chkTicketRestaurant.Text = "Ticket"
        Me.chkTicketRestaurant.TranslateObject = False
        Me.chkTicketRestaurant.UseVisualStyleBackColor = True
        '
        'btnDelModPag
        '
        Me.btnDelModPag.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelModPag.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelModPag.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelModPag.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelModPag.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelModPag.BorderRoundRect = 10.0!
        Me.btnDelModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.arrotondato
        Me.btnDelModPag.Debug = False
        Me.btnDelModPag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelModPag.ForeColor = System.Drawing.Color.White
        Me.btnDelModPag.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelModPag.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelModPag.HotWhenPressed = True
        Me.btnDelModPag.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelModPag.LastPressed = False
        Me.btnDelModPag.Location = New System.Drawing.Point(191, 19)
        Me.btnDelModPag.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelModPag.Name = "btnDelModPag"
        Me.btnDelModPag.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelModPag.Size = New System.Drawing.Size(128, 26)
        Me.btnDelModPag.TabIndex = 10
        Me.btnDelModPag.Text = "Elimina"
        Me.btnDelModPag.TranslateObject = True
        Me.btnDelModPag.UseCompatibleTextRendering = True
        Me.btnDelModPag.UseVisualStyleBackColor = True
        Me.btnDelModPag.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.verticale
        '
        'btnNewModPag
        '
        Me.btnNewModPag.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewModPag.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewModPag.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewModPag.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewModPag.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewModPag.BorderRoundRect = 10.0!
        Me.btnNewModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.arrotondato
        Me.btnNewModPag.Debug = False
        Me.btnNewModPag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewModPag.ForeColor = System.Drawing.Color.White
        Me.btnNewModPag.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNewModPag.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNewModPag.HotWhenPressed = True
        Me.btnNewModPag.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewModPag.LastPressed = False
        Me.btnNewModPag.Location = New System.Drawing.Point(10, 19)
        Me.btnNewModPag.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewModPag.Name = "btnNewModPag"
        Me.btnNewModPag.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewModPag.Size = New System.Drawing.Size(181, 26)
        Me.btnNewModPag.TabIndex = 9
        Me.btnNewModPag.Text = "Nuova modalità di pagamento"
        Me.btnNewModPag.TranslateObject = True
        Me.btnNewModPag.UseCompatibleTextRendering = True
        Me.btnNewModPag.UseVisualStyleBackColor = True
        Me.btnNewModPag.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.verticale
        '
        'chkModPag
        '
        Me.chkModPag.AutoSize = True
        Me.chkModPag.Location = New System.Drawing.Point(10, 120)
        Me.chkModPag.Name = "chkModPag"
        Me.chkModPag.Size = New System.Drawing.Size(82, 20)
        Me.chkModPag.TabIndex = 8
        Me.chkModPag.Text = "Contanti"
        Me.chkModPag.TranslateObject = False
        Me.chkModPag.UseVisualStyleBackColor = True
        '
        'btnAbortModPag
        '
        Me.btnAbortModPag.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbortModPag.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbortModPag.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbortModPag.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbortModPag.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbortModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbortModPag.BorderRoundRect = 10.0!
        Me.btnAbortModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.arrotondato
        Me.btnAbortModPag.Debug = False
        Me.btnAbortModPag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbortModPag.ForeColor = System.Drawing.Color.White
        Me.btnAbortModPag.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbortModPag.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbortModPag.HotWhenPressed = True
        Me.btnAbortModPag.Image = CType(resources.GetObject("btnAbortModPag.Image"), System.Drawing.Image)
        Me.btnAbortModPag.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbortModPag.LastPressed = False
        Me.btnAbortModPag.Location = New System.Drawing.Point(591, 12)
        Me.btnAbortModPag.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbortModPag.Name = "btnAbortModPag"
        Me.btnAbortModPag.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbortModPag.Size = New System.Drawing.Size(82, 64)
        Me.btnAbortModPag.TabIndex = 7
        Me.btnAbortModPag.Text = "Annulla"
        Me.btnAbortModPag.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbortModPag.TranslateObject = True
        Me.btnAbortModPag.UseCompatibleTextRendering = True
        Me.btnAbortModPag.UseVisualStyleBackColor = True
        Me.btnAbortModPag.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.verticale
        '
        'btnSaveModPag
        '
        Me.btnSaveModPag.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveModPag.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveModPag.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveModPag.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveModPag.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveModPag.BorderRoundRect = 10.0!
        Me.btnSaveModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.arrotondato
        Me.btnSaveModPag.Debug = False
        Me.btnSaveModPag.Enabled = False
        Me.btnSaveModPag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveModPag.ForeColor = System.Drawing.Color.White
        Me.btnSaveModPag.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSaveModPag.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSaveModPag.HotWhenPressed = True
        Me.btnSaveModPag.Image = CType(resources.GetObject("btnSaveModPag.Image"), System.Drawing.Image)
        Me.btnSaveModPag.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveModPag.LastPressed = False
        Me.btnSaveModPag.Location = New System.Drawing.Point(591, 79)
        Me.btnSaveModPag.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveModPag.Name = "btnSaveModPag"
        Me.btnSaveModPag.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveModPag.Size = New System.Drawing.Size(82, 64)
        Me.btnSaveModPag.TabIndex = 6
        Me.btnSaveModPag.Text = "Conferma"
        Me.btnSaveModPag.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveModPag.TranslateObject = True
        Me.btnSaveModPag.UseCompatibleTextRendering = True
        Me.btnSaveModPag.UseVisualStyleBackColor = True
        Me.btnSaveModPag.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.verticale
        '
        'pctModPag
        '
        Me.pctModPag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctModPag.Image = CType(resources.GetObject("pctModPag.Image"), System.Drawing.Image)
        Me.pctModPag.Location = New System.Drawing.Point(456, 12)
        Me.pctModPag.Name = "pctModPag"
        Me.pctModPag.Size = New System.Drawing.Size(128, 128)
        Me.pctModPag.TabIndex = 5
        Me.pctModPag.TabStop = False
        '
        'pctChangeImageModPag
        '
        Me.pctChangeImageModPag.Image = CType(resources.GetObject("pctChangeImageModPag.Image"), System.Drawing.Image)
        Me.pctChangeImageModPag.Location = New System.Drawing.Point(402, 35)
        Me.pctChangeImageModPag.Name = "pctChangeImageModPag"
        Me.pctChangeImageModPag.Size = New System.Drawing.Size(48, 48)
        Me.pctChangeImageModPag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctChangeImageModPag.TabIndex = 4
        Me.pctChangeImageModPag.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(344, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label11.Size = New System.Drawing.Size(110, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Cambia Immagine"
        Me.Label11.TranslateObject = True
        '
        'cmbModPag
        '
        Me.cmbModPag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModPag.FormattingEnabled = True
        Me.cmbModPag.Location = New System.Drawing.Point(10, 51)
        Me.cmbModPag.Name = "cmbModPag"
        Me.cmbModPag.Size = New System.Drawing.Size(309, 24)
        Me.cmbModPag.TabIndex = 2
        '
        'txtDescrModPag
        '
        Me.txtDescrModPag.Enabled = False
        Me.txtDescrModPag.Location = New System.Drawing.Point(10, 94)
        Me.txtDescrModPag.Name = "txtDescrModPag"
        Me.txtDescrModPag.Size = New System.Drawing.Size(309, 23)
        Me.txtDescrModPag.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(10, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label10.Size = New System.Drawing.Size(117, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Cambia Descrizione"
        Me.Label10.TranslateObject = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'frmImpostazioni
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(702, 672)
        Me.Controls.Add(Me.PanelAllProperties)
        Me.Controls.Add(Me.pnlMain)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(718, 1000)
        Me.MinimumSize = New System.Drawing.Size(718, 600)
        Me.Name = "frmImpostazioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Impostazioni Generali"
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.PanelAllProperties, 0)
        Me.pnlMain.ResumeLayout(False)
        Me.grpLocalita.ResumeLayout(False)
        Me.grpLocalita.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTel.ResumeLayout(False)
        Me.grpTel.PerformLayout()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVendita.ResumeLayout(False)
        Me.pnlEditFasciaListino.ResumeLayout(False)
        Me.pnlButtonsEditFascia.ResumeLayout(False)
        Me.pnlEditTipoListinoVALUE.ResumeLayout(False)
        Me.pnlEditTipoListinoTITLE.ResumeLayout(False)
        Me.pnlTitleEditFasceListino.ResumeLayout(False)
        Me.grpORDINI.ResumeLayout(False)
        Me.grpORDINI.PerformLayout()
        Me.grpBOX.ResumeLayout(False)
        Me.grpBOX.PerformLayout()
        Me.pnlIVA.ResumeLayout(False)
        Me.grpIVA.ResumeLayout(False)
        Me.grpIVA.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDecIva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercIva, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAllProperties.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.pnlFunctionsEnabled.ResumeLayout(False)
        Me.pnlFunctionsEnabled.PerformLayout()
        CType(Me.numGiorniMemoriaFiscale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPropagazioniContemporanee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInventario.ResumeLayout(False)
        Me.grpInventarioTotali.ResumeLayout(False)
        Me.grpInventarioTotali.PerformLayout()
        Me.grpInventarioRighe.ResumeLayout(False)
        Me.grpInventarioRighe.PerformLayout()
        Me.grpCodificaArticoli.ResumeLayout(False)
        Me.grpCodificaArticoli.PerformLayout()
        CType(Me.maxLivelloCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpServizioServer.ResumeLayout(False)
        Me.grpServizioServer.PerformLayout()
        Me.ClsGroupBox3.ResumeLayout(False)
        Me.ClsGroupBox3.PerformLayout()
        CType(Me.numSCONTO_DIPENDENTI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.ClsGroupBox2.ResumeLayout(False)
        Me.ClsGroupBox2.PerformLayout()
        CType(Me.numMobileSizeImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOffLine.ResumeLayout(False)
        Me.grpOffLine.ResumeLayout(False)
        Me.grpOffLine.PerformLayout()
        Me.pnlStampaScontrino.ResumeLayout(False)
        Me.grpGroupStampaScontrino.ResumeLayout(False)
        Me.grpGroupStampaScontrino.PerformLayout()
        CType(Me.numGiorniScadCoupon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSequenzaOrdini.ResumeLayout(False)
        Me.grpSequenzaOrdine.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlMainContoDifferito.ResumeLayout(False)
        Me.pnlContoDifferito.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.pnlContoImmediato.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlStatoRigaOrdineINIZIO.ResumeLayout(False)
        Me.pnlTopSeqOrdine1.ResumeLayout(False)
        Me.pnlModalitaVarianti.ResumeLayout(False)
        Me.ClsGroupBox1.ResumeLayout(False)
        Me.ClsGroupBox1.PerformLayout()
        Me.pnlPagamentoVincite.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlFasceOrarieOrdini.ResumeLayout(False)
        Me.grpFasceOrarieOrdini.ResumeLayout(False)
        Me.pnlEditTurno.ResumeLayout(False)
        Me.pnlEditTurno.PerformLayout()
        Me.pnlTurnoprenotabile.ResumeLayout(False)
        Me.pnlModPag.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numScontoModPag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctModPag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctChangeImageModPag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
