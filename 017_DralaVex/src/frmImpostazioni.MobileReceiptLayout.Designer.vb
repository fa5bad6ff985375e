Partial Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImpostazioni))
        Me.ClsLabel18.Name = "ClsLabel18"
        Me.ClsLabel18.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel18.Size = New System.Drawing.Size(32, 13)
        Me.ClsLabel18.TabIndex = 11
        Me.ClsLabel18.Text = "Porta"
        Me.ClsLabel18.TranslateObject = True
        '
        'txtTipDocSendMail_PASSWORD
        '
        Me.txtTipDocSendMail_PASSWORD.Location = New System.Drawing.Point(345, 168)
        Me.txtTipDocSendMail_PASSWORD.Name = "txtTipDocSendMail_PASSWORD"
        Me.txtTipDocSendMail_PASSWORD.Size = New System.Drawing.Size(312, 23)
        Me.txtTipDocSendMail_PASSWORD.TabIndex = 10
        '
        'ClsLabel17
        '
        Me.ClsLabel17.AutoSize = True
        Me.ClsLabel17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel17.Location = New System.Drawing.Point(231, 171)
        Me.ClsLabel17.Name = "ClsLabel17"
        Me.ClsLabel17.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel17.Size = New System.Drawing.Size(53, 13)
        Me.ClsLabel17.TabIndex = 9
        Me.ClsLabel17.Text = "Password"
        Me.ClsLabel17.TranslateObject = True
        '
        'txtTipDocSendMail_USER
        '
        Me.txtTipDocSendMail_USER.Location = New System.Drawing.Point(345, 139)
        Me.txtTipDocSendMail_USER.Name = "txtTipDocSendMail_USER"
        Me.txtTipDocSendMail_USER.Size = New System.Drawing.Size(312, 23)
        Me.txtTipDocSendMail_USER.TabIndex = 8
        '
        'ClsLabel16
        '
        Me.ClsLabel16.AutoSize = True
        Me.ClsLabel16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel16.Location = New System.Drawing.Point(231, 142)
        Me.ClsLabel16.Name = "ClsLabel16"
        Me.ClsLabel16.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel16.Size = New System.Drawing.Size(39, 13)
        Me.ClsLabel16.TabIndex = 7
        Me.ClsLabel16.Text = "Utente"
        Me.ClsLabel16.TranslateObject = True
        '
        'txtTipDocSendMail_SMTP
        '
        Me.txtTipDocSendMail_SMTP.Location = New System.Drawing.Point(345, 81)
        Me.txtTipDocSendMail_SMTP.Name = "txtTipDocSendMail_SMTP"
        Me.txtTipDocSendMail_SMTP.Size = New System.Drawing.Size(312, 23)
        Me.txtTipDocSendMail_SMTP.TabIndex = 6
        '
        'ClsLabel15
        '
        Me.ClsLabel15.AutoSize = True
        Me.ClsLabel15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel15.Location = New System.Drawing.Point(231, 84)
        Me.ClsLabel15.Name = "ClsLabel15"
        Me.ClsLabel15.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel15.Size = New System.Drawing.Size(71, 13)
        Me.ClsLabel15.TabIndex = 5
        Me.ClsLabel15.Text = "Server SMTP"
        Me.ClsLabel15.TranslateObject = True
        '
        'txtTipDocSendMail_DEST
        '
        Me.txtTipDocSendMail_DEST.Location = New System.Drawing.Point(345, 52)
        Me.txtTipDocSendMail_DEST.Name = "txtTipDocSendMail_DEST"
        Me.txtTipDocSendMail_DEST.Size = New System.Drawing.Size(312, 23)
        Me.txtTipDocSendMail_DEST.TabIndex = 4
        '
        'ClsLabel14
        '
        Me.ClsLabel14.AutoSize = True
        Me.ClsLabel14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel14.Location = New System.Drawing.Point(231, 55)
        Me.ClsLabel14.Name = "ClsLabel14"
        Me.ClsLabel14.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel14.Size = New System.Drawing.Size(57, 13)
        Me.ClsLabel14.TabIndex = 3
        Me.ClsLabel14.Text = "Destinatari"
        Me.ClsLabel14.TranslateObject = True
        '
        'txtTipDocSendMail_MITT
        '
        Me.txtTipDocSendMail_MITT.Location = New System.Drawing.Point(345, 23)
        Me.txtTipDocSendMail_MITT.Name = "txtTipDocSendMail_MITT"
        Me.txtTipDocSendMail_MITT.Size = New System.Drawing.Size(312, 23)
        Me.txtTipDocSendMail_MITT.TabIndex = 2
        '
        'ClsLabel13
        '
        Me.ClsLabel13.AutoSize = True
        Me.ClsLabel13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel13.Location = New System.Drawing.Point(234, 26)
        Me.ClsLabel13.Name = "ClsLabel13"
        Me.ClsLabel13.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel13.Size = New System.Drawing.Size(45, 13)
        Me.ClsLabel13.TabIndex = 1
        Me.ClsLabel13.Text = "Mittente"
        Me.ClsLabel13.TranslateObject = True
        '
        'lstTipDocSendMail
        '
        Me.lstTipDocSendMail.FormattingEnabled = True
        Me.lstTipDocSendMail.ItemHeight = 16
        Me.lstTipDocSendMail.Location = New System.Drawing.Point(6, 26)
        Me.lstTipDocSendMail.Name = "lstTipDocSendMail"
        Me.lstTipDocSendMail.Size = New System.Drawing.Size(210, 228)
        Me.lstTipDocSendMail.TabIndex = 0
        '
        'chkSCARICO_VENDITE
        '
        Me.chkSCARICO_VENDITE.AutoSize = True
        Me.chkSCARICO_VENDITE.Location = New System.Drawing.Point(9, 226)
        Me.chkSCARICO_VENDITE.Name = "chkSCARICO_VENDITE"
        Me.chkSCARICO_VENDITE.Size = New System.Drawing.Size(163, 20)
        Me.chkSCARICO_VENDITE.TabIndex = 47
        Me.chkSCARICO_VENDITE.Tag = "SCARICO_VENDITE_ENABLED"
        Me.chkSCARICO_VENDITE.Text = "Scarico Vendite Man."
        Me.chkSCARICO_VENDITE.TranslateObject = False
        Me.chkSCARICO_VENDITE.UseVisualStyleBackColor = True
        '
        'chkPROPAGAZIONE
        '
        Me.chkPROPAGAZIONE.AutoSize = True
        Me.chkPROPAGAZIONE.Location = New System.Drawing.Point(9, 22)
        Me.chkPROPAGAZIONE.Name = "chkPROPAGAZIONE"
        Me.chkPROPAGAZIONE.Size = New System.Drawing.Size(115, 20)
        Me.chkPROPAGAZIONE.TabIndex = 46
        Me.chkPROPAGAZIONE.Tag = "PROPAGAZIONE_ENABLED"
        Me.chkPROPAGAZIONE.Text = "Propagazione"
        Me.chkPROPAGAZIONE.TranslateObject = False
        Me.chkPROPAGAZIONE.UseVisualStyleBackColor = True
        '
        'lblTipDocAbilitati
        '
        Me.lblTipDocAbilitati.AutoSize = True
        Me.lblTipDocAbilitati.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTipDocAbilitati.Location = New System.Drawing.Point(167, 92)
        Me.lblTipDocAbilitati.Name = "lblTipDocAbilitati"
        Me.lblTipDocAbilitati.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblTipDocAbilitati.Size = New System.Drawing.Size(138, 13)
        Me.lblTipDocAbilitati.TabIndex = 45
        Me.lblTipDocAbilitati.Text = "Tipi Documenti Abilitati"
        Me.lblTipDocAbilitati.TranslateObject = False
        '
        'lstTipDocAbilitati
        '
        Me.lstTipDocAbilitati.CheckOnClick = True
        Me.lstTipDocAbilitati.FormattingEnabled = True
        Me.lstTipDocAbilitati.Location = New System.Drawing.Point(167, 110)
        Me.lstTipDocAbilitati.Name = "lstTipDocAbilitati"
        Me.lstTipDocAbilitati.Size = New System.Drawing.Size(503, 76)
        Me.lstTipDocAbilitati.TabIndex = 44
        '
        'chkEDIT_ARTICOLI
        '
        Me.chkEDIT_ARTICOLI.AutoSize = True
        Me.chkEDIT_ARTICOLI.Location = New System.Drawing.Point(9, 118)
        Me.chkEDIT_ARTICOLI.Name = "chkEDIT_ARTICOLI"
        Me.chkEDIT_ARTICOLI.Size = New System.Drawing.Size(127, 20)
        Me.chkEDIT_ARTICOLI.TabIndex = 43
        Me.chkEDIT_ARTICOLI.Tag = "FLG_EDIT_ARTICOLI"
        Me.chkEDIT_ARTICOLI.Text = "Codifica Articoli"
        Me.chkEDIT_ARTICOLI.TranslateObject = False
        Me.chkEDIT_ARTICOLI.UseVisualStyleBackColor = True
        '
        'chkEDIT_ANAGRAFICA
        '
        Me.chkEDIT_ANAGRAFICA.AutoSize = True
        Me.chkEDIT_ANAGRAFICA.Location = New System.Drawing.Point(9, 92)
        Me.chkEDIT_ANAGRAFICA.Name = "chkEDIT_ANAGRAFICA"
        Me.chkEDIT_ANAGRAFICA.Size = New System.Drawing.Size(152, 20)
        Me.chkEDIT_ANAGRAFICA.TabIndex = 42
        Me.chkEDIT_ANAGRAFICA.Tag = "LISTINO_ACQUISTO_ENABLED"
        Me.chkEDIT_ANAGRAFICA.Text = "Codifica Anagrafica"
        Me.chkEDIT_ANAGRAFICA.TranslateObject = False
        Me.chkEDIT_ANAGRAFICA.UseVisualStyleBackColor = True
        '
        'chkEDIT_LISTINO_VENDITA
        '
        Me.chkEDIT_LISTINO_VENDITA.AutoSize = True
        Me.chkEDIT_LISTINO_VENDITA.Location = New System.Drawing.Point(9, 170)
        Me.chkEDIT_LISTINO_VENDITA.Name = "chkEDIT_LISTINO_VENDITA"
        Me.chkEDIT_LISTINO_VENDITA.Size = New System.Drawing.Size(133, 20)
        Me.chkEDIT_LISTINO_VENDITA.TabIndex = 41
        Me.chkEDIT_LISTINO_VENDITA.Tag = "LISTINO_VENDITA_ENABLED"
        Me.chkEDIT_LISTINO_VENDITA.Text = "Listini di Vendita"
        Me.chkEDIT_LISTINO_VENDITA.TranslateObject = False
        Me.chkEDIT_LISTINO_VENDITA.UseVisualStyleBackColor = True
        '
        'numSCONTO_DIPENDENTI
        '
        Me.numSCONTO_DIPENDENTI.DecimalPlaces = 2
        Me.numSCONTO_DIPENDENTI.Location = New System.Drawing.Point(550, 81)
        Me.numSCONTO_DIPENDENTI.Name = "numSCONTO_DIPENDENTI"
        Me.numSCONTO_DIPENDENTI.Size = New System.Drawing.Size(120, 23)
        Me.numSCONTO_DIPENDENTI.TabIndex = 40
        Me.numSCONTO_DIPENDENTI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel12
        '
        Me.ClsLabel12.AutoSize = True
        Me.ClsLabel12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel12.Location = New System.Drawing.Point(435, 85)
        Me.ClsLabel12.Name = "ClsLabel12"
        Me.ClsLabel12.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel12.Size = New System.Drawing.Size(110, 13)
        Me.ClsLabel12.TabIndex = 39
        Me.ClsLabel12.Text = "Sconto Dipendenti"
        Me.ClsLabel12.TranslateObject = False
        '
        'chkEDIT_LISTINO_ACQUISTO
        '
        Me.chkEDIT_LISTINO_ACQUISTO.AutoSize = True
        Me.chkEDIT_LISTINO_ACQUISTO.Location = New System.Drawing.Point(9, 144)
        Me.chkEDIT_LISTINO_ACQUISTO.Name = "chkEDIT_LISTINO_ACQUISTO"
        Me.chkEDIT_LISTINO_ACQUISTO.Size = New System.Drawing.Size(140, 20)
        Me.chkEDIT_LISTINO_ACQUISTO.TabIndex = 38
        Me.chkEDIT_LISTINO_ACQUISTO.Tag = "LISTINO_ACQUISTO_ENABLED"
        Me.chkEDIT_LISTINO_ACQUISTO.Text = "Listini di Acquisto"
        Me.chkEDIT_LISTINO_ACQUISTO.TranslateObject = False
        Me.chkEDIT_LISTINO_ACQUISTO.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.ClsGroupBox2)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 2064)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.Panel8.Size = New System.Drawing.Size(685, 211)
        Me.Panel8.TabIndex = 11
        '
        'ClsGroupBox2
        '
        Me.ClsGroupBox2.Controls.Add(Me.chkCanLiberareTavolo)
        Me.ClsGroupBox2.Controls.Add(Me.chkBarCodeComanda)
        Me.ClsGroupBox2.Controls.Add(Me.ClsLabel7)
        Me.ClsGroupBox2.Controls.Add(Me.lblMobileHeightImage)
        Me.ClsGroupBox2.Controls.Add(Me.lblMobileWidthImage)
        Me.ClsGroupBox2.Controls.Add(Me.numMobileSizeImage)
        Me.ClsGroupBox2.Controls.Add(Me.ClsLabel5)
        Me.ClsGroupBox2.Controls.Add(Me.txtMobilePathRecoverImages)
        Me.ClsGroupBox2.Controls.Add(Me.btnBrowseMobilePaths)
        Me.ClsGroupBox2.Controls.Add(Me.txtMobilePathSaveImages)
        Me.ClsGroupBox2.Controls.Add(Me.ClsLabel4)
        Me.ClsGroupBox2.Controls.Add(Me.ClsLabel3)
        Me.ClsGroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsGroupBox2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsGroupBox2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsGroupBox2.Location = New System.Drawing.Point(5, 0)
        Me.ClsGroupBox2.Name = "ClsGroupBox2"
        Me.ClsGroupBox2.Size = New System.Drawing.Size(675, 206)
        Me.ClsGroupBox2.TabIndex = 1
        Me.ClsGroupBox2.TabStop = False
        Me.ClsGroupBox2.Text = "Impostazioni Terminali Mobili"
        Me.ClsGroupBox2.TranslateObject = True
        '
        'chkCanLiberareTavolo
        '
        Me.chkCanLiberareTavolo.AutoSize = True
        Me.chkCanLiberareTavolo.Location = New System.Drawing.Point(256, 174)
        Me.chkCanLiberareTavolo.Name = "chkCanLiberareTavolo"
        Me.chkCanLiberareTavolo.Size = New System.Drawing.Size(346, 20)
        Me.chkCanLiberareTavolo.TabIndex = 37
        Me.chkCanLiberareTavolo.Text = "Possibilità di liberare il tavolo da Terminale Mobile"
        Me.chkCanLiberareTavolo.TranslateObject = False
        Me.chkCanLiberareTavolo.UseVisualStyleBackColor = True
        '
        'chkBarCodeComanda
        '
        Me.chkBarCodeComanda.AutoSize = True
        Me.chkBarCodeComanda.Location = New System.Drawing.Point(9, 174)
        Me.chkBarCodeComanda.Name = "chkBarCodeComanda"
        Me.chkBarCodeComanda.Size = New System.Drawing.Size(239, 20)
        Me.chkBarCodeComanda.TabIndex = 36
        Me.chkBarCodeComanda.Text = "Stampa il barcode sulle Comande"
        Me.chkBarCodeComanda.TranslateObject = False
        Me.chkBarCodeComanda.UseVisualStyleBackColor = True
        '
        'ClsLabel7
        '
        Me.ClsLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel7.Location = New System.Drawing.Point(421, 137)
        Me.ClsLabel7.Name = "ClsLabel7"
        Me.ClsLabel7.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel7.Size = New System.Drawing.Size(18, 17)
        Me.ClsLabel7.TabIndex = 35
        Me.ClsLabel7.Text = "x"
        Me.ClsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel7.TranslateObject = True
        '
        'lblMobileHeightImage
        '
        Me.lblMobileHeightImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblMobileHeightImage.ForeColor = System.Drawing.Color.Orange
        Me.lblMobileHeightImage.Location = New System.Drawing.Point(441, 137)
        Me.lblMobileHeightImage.Name = "lblMobileHeightImage"
        Me.lblMobileHeightImage.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblMobileHeightImage.Size = New System.Drawing.Size(40, 16)
        Me.lblMobileHeightImage.TabIndex = 34
        Me.lblMobileHeightImage.Text = "0000"
        Me.lblMobileHeightImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMobileHeightImage.TranslateObject = True
        '
        'lblMobileWidthImage
        '
        Me.lblMobileWidthImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblMobileWidthImage.ForeColor = System.Drawing.Color.Orange
        Me.lblMobileWidthImage.Location = New System.Drawing.Point(380, 137)
        Me.lblMobileWidthImage.Name = "lblMobileWidthImage"
        Me.lblMobileWidthImage.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblMobileWidthImage.Size = New System.Drawing.Size(40, 16)
        Me.lblMobileWidthImage.TabIndex = 33
        Me.lblMobileWidthImage.Text = "0000"
        Me.lblMobileWidthImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMobileWidthImage.TranslateObject = True
        '
        'numMobileSizeImage
        '
        Me.numMobileSizeImage.Location = New System.Drawing.Point(303, 135)
        Me.numMobileSizeImage.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.numMobileSizeImage.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numMobileSizeImage.Name = "numMobileSizeImage"
        Me.numMobileSizeImage.Size = New System.Drawing.Size(64, 23)
        Me.numMobileSizeImage.TabIndex = 32
        Me.numMobileSizeImage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numMobileSizeImage.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'ClsLabel5
        '
        Me.ClsLabel5.AutoSize = True
        Me.ClsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel5.Location = New System.Drawing.Point(6, 137)
        Me.ClsLabel5.Name = "ClsLabel5"
        Me.ClsLabel5.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel5.Size = New System.Drawing.Size(213, 13)
        Me.ClsLabel5.TabIndex = 31
        Me.ClsLabel5.Text = "Dimensione Immagini per dispositivo Mobile:"
        Me.ClsLabel5.TranslateObject = True
        '
        'txtMobilePathRecoverImages
        '
        Me.txtMobilePathRecoverImages.CausesValidation = False
        Me.txtMobilePathRecoverImages.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMobilePathRecoverImages.Location = New System.Drawing.Point(7, 98)
        Me.txtMobilePathRecoverImages.MaxLength = 100
        Me.txtMobilePathRecoverImages.Name = "txtMobilePathRecoverImages"
        Me.txtMobilePathRecoverImages.Size = New System.Drawing.Size(573, 23)
        Me.txtMobilePathRecoverImages.TabIndex = 30
        '
        'btnBrowseMobilePaths
        '
        Me.btnBrowseMobilePaths.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBrowseMobilePaths.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBrowseMobilePaths.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBrowseMobilePaths.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBrowseMobilePaths.BorderColor = System.Drawing.Color.DimGray
        Me.btnBrowseMobilePaths.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBrowseMobilePaths.BorderRoundRect = 10.0!
        Me.btnBrowseMobilePaths.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BOTH
        Me.btnBrowseMobilePaths.Debug = False
        Me.btnBrowseMobilePaths.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseMobilePaths.ForeColor = System.Drawing.Color.White
        Me.btnBrowseMobilePaths.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBrowseMobilePaths.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBrowseMobilePaths.HotWhenPressed = True
        Me.btnBrowseMobilePaths.Image = CType(resources.GetObject("btnBrowseMobilePaths.Image"), System.Drawing.Image)
        Me.btnBrowseMobilePaths.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnBrowseMobilePaths.LastPressed = False
        Me.btnBrowseMobilePaths.Location = New System.Drawing.Point(589, 48)
        Me.btnBrowseMobilePaths.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBrowseMobilePaths.Name = "btnBrowseMobilePaths"
        Me.btnBrowseMobilePaths.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBrowseMobilePaths.Size = New System.Drawing.Size(82, 76)
        Me.btnBrowseMobilePaths.TabIndex = 29
        Me.btnBrowseMobilePaths.Text = "Sfoglia"
        Me.btnBrowseMobilePaths.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBrowseMobilePaths.TranslateObject = True
        Me.btnBrowseMobilePaths.UseCompatibleTextRendering = True
        Me.btnBrowseMobilePaths.UseVisualStyleBackColor = True
        Me.btnBrowseMobilePaths.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.INVERSO
        '
        'txtMobilePathSaveImages
        '
        Me.txtMobilePathSaveImages.CausesValidation = False
        Me.txtMobilePathSaveImages.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMobilePathSaveImages.Location = New System.Drawing.Point(7, 48)
        Me.txtMobilePathSaveImages.MaxLength = 100
        Me.txtMobilePathSaveImages.Name = "txtMobilePathSaveImages"
        Me.txtMobilePathSaveImages.Size = New System.Drawing.Size(573, 23)
        Me.txtMobilePathSaveImages.TabIndex = 28
        '
        'ClsLabel4
        '
        Me.ClsLabel4.AutoSize = True
        Me.ClsLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel4.Location = New System.Drawing.Point(6, 79)
        Me.ClsLabel4.Name = "ClsLabel4"
        Me.ClsLabel4.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel4.Size = New System.Drawing.Size(259, 13)
        Me.ClsLabel4.TabIndex = 3
        Me.ClsLabel4.Text = "Percorso per recupero immagini da dispositivo Mobile:"
        Me.ClsLabel4.TranslateObject = True
        '
        'ClsLabel3
        '
        Me.ClsLabel3.AutoSize = True
        Me.ClsLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel3.Location = New System.Drawing.Point(6, 29)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel3.Size = New System.Drawing.Size(207, 13)
        Me.ClsLabel3.TabIndex = 2
        Me.ClsLabel3.Text = "Percorso di Salvataggio Immagini Tastiere:"
        Me.ClsLabel3.TranslateObject = True
        '
        'pnlOffLine
        '
        Me.pnlOffLine.Controls.Add(Me.grpOffLine)
        Me.pnlOffLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOffLine.Location = New System.Drawing.Point(0, 2007)
        Me.pnlOffLine.Name = "pnlOffLine"
        Me.pnlOffLine.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlOffLine.Size = New System.Drawing.Size(685, 57)
        Me.pnlOffLine.TabIndex = 13
        '
        'grpOffLine
        '
        Me.grpOffLine.Controls.Add(Me.btnResetCache)
        Me.grpOffLine.Controls.Add(Me.chkOfflineAbilitato)
        Me.grpOffLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOffLine.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOffLine.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpOffLine.Location = New System.Drawing.Point(5, 0)
        Me.grpOffLine.Name = "grpOffLine"
        Me.grpOffLine.Size = New System.Drawing.Size(675, 52)
        Me.grpOffLine.TabIndex = 1
        Me.grpOffLine.TabStop = False
        Me.grpOffLine.Text = "Modalità Offline"
        Me.grpOffLine.TranslateObject = True
        '
        'btnResetCache
        '
        Me.btnResetCache.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnResetCache.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnResetCache.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnResetCache.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnResetCache.BorderColor = System.Drawing.Color.DimGray
        Me.btnResetCache.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnResetCache.BorderRoundRect = 10.0!
        Me.btnResetCache.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.NONE
        Me.btnResetCache.Debug = False
        Me.btnResetCache.ForeColor = System.Drawing.Color.White
        Me.btnResetCache.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnResetCache.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnResetCache.HotWhenPressed = True
        Me.btnResetCache.LastPressed = False
        Me.btnResetCache.Location = New System.Drawing.Point(504, 12)
        Me.btnResetCache.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnResetCache.Name = "btnResetCache"
        Me.btnResetCache.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnResetCache.Size = New System.Drawing.Size(169, 36)
        Me.btnResetCache.TabIndex = 38
        Me.btnResetCache.Text = "Pulisci Cache Immagini"
        Me.btnResetCache.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetCache.TranslateObject = True
        Me.btnResetCache.UseCompatibleTextRendering = True
        Me.btnResetCache.UseVisualStyleBackColor = True
        Me.btnResetCache.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.INVERSO
        '
        'chkOfflineAbilitato
        '
        Me.chkOfflineAbilitato.AutoSize = True
        Me.chkOfflineAbilitato.Location = New System.Drawing.Point(7, 22)
        Me.chkOfflineAbilitato.Name = "chkOfflineAbilitato"
        Me.chkOfflineAbilitato.Size = New System.Drawing.Size(172, 20)
        Me.chkOfflineAbilitato.TabIndex = 37
        Me.chkOfflineAbilitato.Tag = "OFFLINE_MODE"
        Me.chkOfflineAbilitato.Text = "Abilita modalità Offline"
        Me.chkOfflineAbilitato.TranslateObject = False
        Me.chkOfflineAbilitato.UseVisualStyleBackColor = True
        '
        'pnlStampaScontrino
        '
        Me.pnlStampaScontrino.Controls.Add(Me.grpGroupStampaScontrino)
        Me.pnlStampaScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStampaScontrino.Location = New System.Drawing.Point(0, 1773)
        Me.pnlStampaScontrino.Name = "pnlStampaScontrino"
        Me.pnlStampaScontrino.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlStampaScontrino.Size = New System.Drawing.Size(685, 234)
        Me.pnlStampaScontrino.TabIndex = 12
        '
        'grpGroupStampaScontrino
        '
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoDESC_SCONTO)
        Me.grpGroupStampaScontrino.Controls.Add(Me.ClsLabel31)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkListCambioIVA)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkProgStornoStessoTipDoc)
        Me.grpGroupStampaScontrino.Controls.Add(Me.numGiorniScadCoupon)
        Me.grpGroupStampaScontrino.Controls.Add(Me.ClsLabel28)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoBarCodeIdDoc)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoQtaUnitaria)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoPROPART)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoNOMEART)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoCODART)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoPROSPETTO_IVA)
        Me.grpGroupStampaScontrino.Controls.Add(Me.chkScontrinoPREZZO_UNITARIO)
        Me.grpGroupStampaScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGroupStampaScontrino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGroupStampaScontrino.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpGroupStampaScontrino.Location = New System.Drawing.Point(5, 0)
        Me.grpGroupStampaScontrino.Name = "grpGroupStampaScontrino"
        Me.grpGroupStampaScontrino.Size = New System.Drawing.Size(675, 226)
        Me.grpGroupStampaScontrino.TabIndex = 1
        Me.grpGroupStampaScontrino.TabStop = False
        Me.grpGroupStampaScontrino.Text = "Parametri stampa scontrino"
        Me.grpGroupStampaScontrino.TranslateObject = True
        '
        'chkScontrinoDESC_SCONTO
        '
        Me.chkScontrinoDESC_SCONTO.AutoSize = True
        Me.chkScontrinoDESC_SCONTO.Location = New System.Drawing.Point(271, 100)
        Me.chkScontrinoDESC_SCONTO.Name = "chkScontrinoDESC_SCONTO"
        Me.chkScontrinoDESC_SCONTO.Size = New System.Drawing.Size(196, 20)
        Me.chkScontrinoDESC_SCONTO.TabIndex = 50
        Me.chkScontrinoDESC_SCONTO.Tag = "STAMPASCONTRINO_DESC_SCONTO"
        Me.chkScontrinoDESC_SCONTO.Text = "Stampa descrizione sconti"
        Me.chkScontrinoDESC_SCONTO.TranslateObject = False
        Me.chkScontrinoDESC_SCONTO.UseVisualStyleBackColor = True
        '
        'ClsLabel31
        '
        Me.ClsLabel31.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel31.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel31.Location = New System.Drawing.Point(9, 156)
        Me.ClsLabel31.Name = "ClsLabel31"
        Me.ClsLabel31.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel31.Size = New System.Drawing.Size(158, 58)
        Me.ClsLabel31.TabIndex = 49
        Me.ClsLabel31.Text = "Aliquote che possono essere assegnate al documento:"
        Me.ClsLabel31.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ClsLabel31.TranslateObject = True
        '
        'chkListCambioIVA
        '
        Me.chkListCambioIVA.FormattingEnabled = True
        Me.chkListCambioIVA.Location = New System.Drawing.Point(171, 156)
        Me.chkListCambioIVA.Name = "chkListCambioIVA"
        Me.chkListCambioIVA.Size = New System.Drawing.Size(502, 58)
        Me.chkListCambioIVA.TabIndex = 48
        '
        'chkProgStornoStessoTipDoc
        '
        Me.chkProgStornoStessoTipDoc.AutoSize = True
        Me.chkProgStornoStessoTipDoc.Location = New System.Drawing.Point(6, 129)
        Me.chkProgStornoStessoTipDoc.Name = "chkProgStornoStessoTipDoc"
        Me.chkProgStornoStessoTipDoc.Size = New System.Drawing.Size(493, 20)
        Me.chkProgStornoStessoTipDoc.TabIndex = 47
        Me.chkProgStornoStessoTipDoc.Tag = "PRINT_PROG_STORNO_STESSO_TIPDOC"
        Me.chkProgStornoStessoTipDoc.Text = "Progressivo storno dallo stesso contatore del tipo documento annullato"
        Me.chkProgStornoStessoTipDoc.TranslateObject = False
        Me.chkProgStornoStessoTipDoc.UseVisualStyleBackColor = True
        '
        'numGiorniScadCoupon
        '
        Me.numGiorniScadCoupon.Location = New System.Drawing.Point(181, 97)
        Me.numGiorniScadCoupon.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numGiorniScadCoupon.Name = "numGiorniScadCoupon"
        Me.numGiorniScadCoupon.Size = New System.Drawing.Size(64, 23)
        Me.numGiorniScadCoupon.TabIndex = 45
        Me.numGiorniScadCoupon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClsLabel28
        '
        Me.ClsLabel28.AutoSize = True
        Me.ClsLabel28.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel28.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel28.Location = New System.Drawing.Point(8, 101)
        Me.ClsLabel28.Name = "ClsLabel28"
        Me.ClsLabel28.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel28.Size = New System.Drawing.Size(163, 16)
        Me.ClsLabel28.TabIndex = 44
        Me.ClsLabel28.Text = "Validità Coupon in giorni"
        Me.ClsLabel28.TranslateObject = True
        '
        'chkScontrinoBarCodeIdDoc
        '
        Me.chkScontrinoBarCodeIdDoc.AutoSize = True
        Me.chkScontrinoBarCodeIdDoc.Location = New System.Drawing.Point(431, 22)
        Me.chkScontrinoBarCodeIdDoc.Name = "chkScontrinoBarCodeIdDoc"
        Me.chkScontrinoBarCodeIdDoc.Size = New System.Drawing.Size(214, 20)
        Me.chkScontrinoBarCodeIdDoc.TabIndex = 43
        Me.chkScontrinoBarCodeIdDoc.Tag = "STAMPASCONTRINO_BARCODE_IDDOC"
        Me.chkScontrinoBarCodeIdDoc.Text = "Stampa Barcode Doc.Interno"
        Me.chkScontrinoBarCodeIdDoc.TranslateObject = False
        Me.chkScontrinoBarCodeIdDoc.UseVisualStyleBackColor = True
        '
        'chkScontrinoQtaUnitaria
        '
        Me.chkScontrinoQtaUnitaria.AutoSize = True
        Me.chkScontrinoQtaUnitaria.Location = New System.Drawing.Point(286, 48)
        Me.chkScontrinoQtaUnitaria.Name = "chkScontrinoQtaUnitaria"
        Me.chkScontrinoQtaUnitaria.Size = New System.Drawing.Size(353, 20)
        Me.chkScontrinoQtaUnitaria.TabIndex = 42
        Me.chkScontrinoQtaUnitaria.Tag = "SCONTRINO_UNA_RIGA_UNA_QUANTITA"
        Me.chkScontrinoQtaUnitaria.Text = "Le righe dello scontrino hanno tutte Qtà ugiale a 1"
        Me.chkScontrinoQtaUnitaria.TranslateObject = False
        Me.chkScontrinoQtaUnitaria.UseVisualStyleBackColor = True
        '
        'chkScontrinoPROPART
        '
        Me.chkScontrinoPROPART.AutoSize = True
        Me.chkScontrinoPROPART.Location = New System.Drawing.Point(386, 74)
        Me.chkScontrinoPROPART.Name = "chkScontrinoPROPART"
        Me.chkScontrinoPROPART.Size = New System.Drawing.Size(194, 20)
        Me.chkScontrinoPROPART.TabIndex = 41
        Me.chkScontrinoPROPART.Tag = "PRINT_ART_PROPRIETA"
        Me.chkScontrinoPROPART.Text = "Stampa proprietà articolo"
        Me.chkScontrinoPROPART.TranslateObject = False
        Me.chkScontrinoPROPART.UseVisualStyleBackColor = True
        '
        'chkScontrinoNOMEART
        '
        Me.chkScontrinoNOMEART.AutoSize = True
        Me.chkScontrinoNOMEART.Location = New System.Drawing.Point(183, 74)
        Me.chkScontrinoNOMEART.Name = "chkScontrinoNOMEART"
        Me.chkScontrinoNOMEART.Size = New System.Drawing.Size(202, 20)
        Me.chkScontrinoNOMEART.TabIndex = 40
        Me.chkScontrinoNOMEART.Tag = "PRINT_ART_NOME"
        Me.chkScontrinoNOMEART.Text = "Stampa Descrizione estesa"
        Me.chkScontrinoNOMEART.TranslateObject = False
        Me.chkScontrinoNOMEART.UseVisualStyleBackColor = True
        '
        'chkScontrinoCODART
        '
        Me.chkScontrinoCODART.AutoSize = True
        Me.chkScontrinoCODART.Location = New System.Drawing.Point(6, 74)
        Me.chkScontrinoCODART.Name = "chkScontrinoCODART"
        Me.chkScontrinoCODART.Size = New System.Drawing.Size(174, 20)
        Me.chkScontrinoCODART.TabIndex = 39
        Me.chkScontrinoCODART.Tag = "PRINT_ART_CODICE"
        Me.chkScontrinoCODART.Text = "Stampa codice articolo"
        Me.chkScontrinoCODART.TranslateObject = False
        Me.chkScontrinoCODART.UseVisualStyleBackColor = True
        '
        'chkScontrinoPROSPETTO_IVA
        '
        Me.chkScontrinoPROSPETTO_IVA.AutoSize = True
        Me.chkScontrinoPROSPETTO_IVA.Location = New System.Drawing.Point(6, 48)
        Me.chkScontrinoPROSPETTO_IVA.Name = "chkScontrinoPROSPETTO_IVA"
        Me.chkScontrinoPROSPETTO_IVA.Size = New System.Drawing.Size(274, 20)
        Me.chkScontrinoPROSPETTO_IVA.TabIndex = 38
        Me.chkScontrinoPROSPETTO_IVA.Tag = "STAMPASCONTRINO_PROSPETTO_IVA"
        Me.chkScontrinoPROSPETTO_IVA.Text = "Stampa il dettaglio IVA sullo scontrino"
        Me.chkScontrinoPROSPETTO_IVA.TranslateObject = False
        Me.chkScontrinoPROSPETTO_IVA.UseVisualStyleBackColor = True
        '
        'chkScontrinoPREZZO_UNITARIO
        '
        Me.chkScontrinoPREZZO_UNITARIO.AutoSize = True
        Me.chkScontrinoPREZZO_UNITARIO.Location = New System.Drawing.Point(6, 22)
        Me.chkScontrinoPREZZO_UNITARIO.Name = "chkScontrinoPREZZO_UNITARIO"
        Me.chkScontrinoPREZZO_UNITARIO.Size = New System.Drawing.Size(418, 20)
        Me.chkScontrinoPREZZO_UNITARIO.TabIndex = 37
        Me.chkScontrinoPREZZO_UNITARIO.Tag = "STAMPASCONTRINO_QTA_PREZZO_UNITARIO"
        Me.chkScontrinoPREZZO_UNITARIO.Text = "Stampa quantità e Prezzo Unitario se quantità maggiore di 1"
        Me.chkScontrinoPREZZO_UNITARIO.TranslateObject = False
        Me.chkScontrinoPREZZO_UNITARIO.UseVisualStyleBackColor = True
        '
        'pnlSequenzaOrdini
        '
        Me.pnlSequenzaOrdini.Controls.Add(Me.grpSequenzaOrdine)
        Me.pnlSequenzaOrdini.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSequenzaOrdini.Location = New System.Drawing.Point(0, 1230)
        Me.pnlSequenzaOrdini.Name = "pnlSequenzaOrdini"
        Me.pnlSequenzaOrdini.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlSequenzaOrdini.Size = New System.Drawing.Size(685, 543)
        Me.pnlSequenzaOrdini.TabIndex = 10
        '
        'grpSequenzaOrdine
        '
        Me.grpSequenzaOrdine.Controls.Add(Me.Panel3)
        Me.grpSequenzaOrdine.Controls.Add(Me.Panel1)
        Me.grpSequenzaOrdine.Controls.Add(Me.pnlStatoRigaOrdineINIZIO)
        Me.grpSequenzaOrdine.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSequenzaOrdine.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSequenzaOrdine.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpSequenzaOrdine.Location = New System.Drawing.Point(5, 0)
        Me.grpSequenzaOrdine.Name = "grpSequenzaOrdine"
        Me.grpSequenzaOrdine.Padding = New System.Windows.Forms.Padding(5)
        Me.grpSequenzaOrdine.Size = New System.Drawing.Size(675, 535)
        Me.grpSequenzaOrdine.TabIndex = 1
        Me.grpSequenzaOrdine.TabStop = False
        Me.grpSequenzaOrdine.Text = "Sequenze operative dell'ordine al tavolo"
        Me.grpSequenzaOrdine.TranslateObject = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.pnlMainContoDifferito)
        Me.Panel3.Controls.Add(Me.pnlContoImmediato)
        Me.Panel3.Controls.Add(Me.Panel6)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(5, 325)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(6, 2, 2, 2)
        Me.Panel3.Size = New System.Drawing.Size(665, 222)
        Me.Panel3.TabIndex = 2
        '
        'pnlMainContoDifferito
        '
        Me.pnlMainContoDifferito.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMainContoDifferito.Controls.Add(Me.pnlContoDifferito)
        Me.pnlMainContoDifferito.Controls.Add(Me.chkContoDifferito)
        Me.pnlMainContoDifferito.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainContoDifferito.ForeColor = System.Drawing.Color.Gainsboro
        Me.pnlMainContoDifferito.Location = New System.Drawing.Point(29, 64)
        Me.pnlMainContoDifferito.Name = "pnlMainContoDifferito"
        Me.pnlMainContoDifferito.Padding = New System.Windows.Forms.Padding(6, 2, 2, 2)
        Me.pnlMainContoDifferito.Size = New System.Drawing.Size(630, 150)
        Me.pnlMainContoDifferito.TabIndex = 14
        '
        'pnlContoDifferito
        '
        Me.pnlContoDifferito.Controls.Add(Me.Panel7)
        Me.pnlContoDifferito.Controls.Add(Me.Panel5)
        Me.pnlContoDifferito.Controls.Add(Me.chkContoRichiesta)
        Me.pnlContoDifferito.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContoDifferito.Location = New System.Drawing.Point(6, 24)
        Me.pnlContoDifferito.Name = "pnlContoDifferito"
        Me.pnlContoDifferito.Padding = New System.Windows.Forms.Padding(20, 2, 2, 2)
        Me.pnlContoDifferito.Size = New System.Drawing.Size(618, 120)
        Me.pnlContoDifferito.TabIndex = 30
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.radioContoFreeWaitPay)
        Me.Panel7.Controls.Add(Me.radioContoNoFreeWaitPay)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(20, 51)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(0, 4, 2, 2)
        Me.Panel7.Size = New System.Drawing.Size(596, 63)
        Me.Panel7.TabIndex = 32
        '
        'radioContoFreeWaitPay
        '
        Me.radioContoFreeWaitPay.Dock = System.Windows.Forms.DockStyle.Top
        Me.radioContoFreeWaitPay.ForeColor = System.Drawing.Color.Gainsboro
        Me.radioContoFreeWaitPay.Location = New System.Drawing.Point(0, 34)
        Me.radioContoFreeWaitPay.Name = "radioContoFreeWaitPay"
        Me.radioContoFreeWaitPay.Size = New System.Drawing.Size(594, 30)
        Me.radioContoFreeWaitPay.TabIndex = 0
        Me.radioContoFreeWaitPay.TabStop = True
        Me.radioContoFreeWaitPay.Text = "LIBERA il Tavolo e manda l'Ordine in Fatturazione"
        Me.radioContoFreeWaitPay.TranslateObject = False
        Me.radioContoFreeWaitPay.UseVisualStyleBackColor = True
        '
        'radioContoNoFreeWaitPay
        '
        Me.radioContoNoFreeWaitPay.Dock = System.Windows.Forms.DockStyle.Top
        Me.radioContoNoFreeWaitPay.ForeColor = System.Drawing.Color.Gainsboro
        Me.radioContoNoFreeWaitPay.Location = New System.Drawing.Point(0, 4)
        Me.radioContoNoFreeWaitPay.Name = "radioContoNoFreeWaitPay"
        Me.radioContoNoFreeWaitPay.Size = New System.Drawing.Size(594, 30)
        Me.radioContoNoFreeWaitPay.TabIndex = 1
        Me.radioContoNoFreeWaitPay.TabStop = True
        Me.radioContoNoFreeWaitPay.Text = "Dopo il conto NON LIBERARE il Tavolo fino all'avvenuto Pagamento"
        Me.radioContoNoFreeWaitPay.TranslateObject = False
        Me.radioContoNoFreeWaitPay.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.cmbContoIdPrint)
        Me.Panel5.Controls.Add(Me.chkContoIdPrint)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(20, 24)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(20, 2, 2, 2)
        Me.Panel5.Size = New System.Drawing.Size(596, 27)
        Me.Panel5.TabIndex = 31
        '
        'cmbContoIdPrint
        '
        Me.cmbContoIdPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbContoIdPrint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContoIdPrint.FormattingEnabled = True
        Me.cmbContoIdPrint.Location = New System.Drawing.Point(348, 2)
        Me.cmbContoIdPrint.Name = "cmbContoIdPrint"
        Me.cmbContoIdPrint.Size = New System.Drawing.Size(246, 24)
        Me.cmbContoIdPrint.TabIndex = 31
        '
        'chkContoIdPrint
        '
        Me.chkContoIdPrint.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkContoIdPrint.ForeColor = System.Drawing.Color.Gainsboro
        Me.chkContoIdPrint.Location = New System.Drawing.Point(20, 2)
        Me.chkContoIdPrint.Name = "chkContoIdPrint"
        Me.chkContoIdPrint.Size = New System.Drawing.Size(328, 23)
        Me.chkContoIdPrint.TabIndex = 30
        Me.chkContoIdPrint.Text = "Abilita stampa della richiesta sulla stampante:"
        Me.chkContoIdPrint.TranslateObject = False
        Me.chkContoIdPrint.UseVisualStyleBackColor = True
        '
        'chkContoRichiesta
        '
        Me.chkContoRichiesta.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkContoRichiesta.ForeColor = System.Drawing.Color.Gainsboro
        Me.chkContoRichiesta.Location = New System.Drawing.Point(20, 2)
        Me.chkContoRichiesta.Name = "chkContoRichiesta"
        Me.chkContoRichiesta.Size = New System.Drawing.Size(596, 22)
        Me.chkContoRichiesta.TabIndex = 30
        Me.chkContoRichiesta.Text = "Abilita la richiesta del conto"
        Me.chkContoRichiesta.TranslateObject = False
        Me.chkContoRichiesta.UseVisualStyleBackColor = True
        '
        'chkContoDifferito
        '
        Me.chkContoDifferito.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkContoDifferito.ForeColor = System.Drawing.Color.Gainsboro
        Me.chkContoDifferito.Location = New System.Drawing.Point(6, 2)
        Me.chkContoDifferito.Name = "chkContoDifferito"
        Me.chkContoDifferito.Size = New System.Drawing.Size(618, 22)
        Me.chkContoDifferito.TabIndex = 29
        Me.chkContoDifferito.Text = "Abilita Conto Differito"
        Me.chkContoDifferito.TranslateObject = False
        Me.chkContoDifferito.UseVisualStyleBackColor = True
        '
        'pnlContoImmediato
        '
        Me.pnlContoImmediato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlContoImmediato.Controls.Add(Me.chkContoImmediato)
        Me.pnlContoImmediato.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContoImmediato.Location = New System.Drawing.Point(29, 34)
        Me.pnlContoImmediato.Name = "pnlContoImmediato"
        Me.pnlContoImmediato.Padding = New System.Windows.Forms.Padding(6, 2, 2, 2)
        Me.pnlContoImmediato.Size = New System.Drawing.Size(630, 30)
        Me.pnlContoImmediato.TabIndex = 17
        '
        'chkContoImmediato
        '
        Me.chkContoImmediato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkContoImmediato.ForeColor = System.Drawing.Color.Gainsboro
        Me.chkContoImmediato.Location = New System.Drawing.Point(6, 2)
        Me.chkContoImmediato.Name = "chkContoImmediato"
        Me.chkContoImmediato.Size = New System.Drawing.Size(618, 22)
        Me.chkContoImmediato.TabIndex = 28
        Me.chkContoImmediato.Text = "Abilita Conto Immediato liberando il Tavolo e senza attendere il Pagamento."
        Me.chkContoImmediato.TranslateObject = False
        Me.chkContoImmediato.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(6, 34)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(23, 182)
        Me.Panel6.TabIndex = 15
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ClsLabel1)
        Me.Panel4.Controls.Add(Me.lblNumSequenzaOrdini3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.ForeColor = System.Drawing.Color.Red
        Me.Panel4.Location = New System.Drawing.Point(6, 2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(653, 32)
        Me.Panel4.TabIndex = 13
        '
        'ClsLabel1
        '
        Me.ClsLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.SkyBlue
        Me.ClsLabel1.Location = New System.Drawing.Point(23, 0)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(630, 32)
        Me.ClsLabel1.TabIndex = 8
        Me.ClsLabel1.Text = "Impostare la sequenza del Conto:"
        Me.ClsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel1.TranslateObject = True
        '
        'lblNumSequenzaOrdini3
        '
        Me.lblNumSequenzaOrdini3.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNumSequenzaOrdini3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblNumSequenzaOrdini3.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblNumSequenzaOrdini3.Location = New System.Drawing.Point(0, 0)
        Me.lblNumSequenzaOrdini3.Name = "lblNumSequenzaOrdini3"
        Me.lblNumSequenzaOrdini3.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblNumSequenzaOrdini3.Size = New System.Drawing.Size(23, 32)
        Me.lblNumSequenzaOrdini3.TabIndex = 9
        Me.lblNumSequenzaOrdini3.Text = "3"
        Me.lblNumSequenzaOrdini3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNumSequenzaOrdini3.TranslateObject = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.chkNumOrdineGRANDESuComande)
        Me.Panel1.Controls.Add(Me.chkNumOrdineUnicoSuComande)
        Me.Panel1.Controls.Add(Me.chkNumOrdineGiorno)
        Me.Panel1.Controls.Add(Me.chkNumOrdineCasuale)
        Me.Panel1.Controls.Add(Me.chkAddProdottiPortataChiusa)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.radioStatoRigaOrdine_CONSEGNATO)
        Me.Panel1.Controls.Add(Me.radioStatoRigaOrdine_PRODUZIONE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    End Sub

End Class
