Partial Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.ClsLabel32.TabIndex = 58
        Me.ClsLabel32.Text = "TicketO Check"
        Me.ClsLabel32.TranslateObject = True
        '
        'txtTicketoUse
        '
        Me.txtTicketoUse.Location = New System.Drawing.Point(130, 443)
        Me.txtTicketoUse.Name = "txtTicketoUse"
        Me.txtTicketoUse.Size = New System.Drawing.Size(536, 23)
        Me.txtTicketoUse.TabIndex = 38
        '
        'txtTicketoCheck
        '
        Me.txtTicketoCheck.Location = New System.Drawing.Point(130, 414)
        Me.txtTicketoCheck.Name = "txtTicketoCheck"
        Me.txtTicketoCheck.Size = New System.Drawing.Size(536, 23)
        Me.txtTicketoCheck.TabIndex = 37
        '
        'chkObiettivi
        '
        Me.chkObiettivi.AutoSize = True
        Me.chkObiettivi.Location = New System.Drawing.Point(208, 289)
        Me.chkObiettivi.Name = "chkObiettivi"
        Me.chkObiettivi.Size = New System.Drawing.Size(209, 20)
        Me.chkObiettivi.TabIndex = 61
        Me.chkObiettivi.Tag = "OBIETTIVI_GIORNALIERI"
        Me.chkObiettivi.Text = "Gestione Obiettivi Giornalieri"
        Me.chkObiettivi.TranslateObject = False
        Me.chkObiettivi.UseVisualStyleBackColor = True
        '
        'chkTransFiscali
        '
        Me.chkTransFiscali.AutoSize = True
        Me.chkTransFiscali.Location = New System.Drawing.Point(10, 314)
        Me.chkTransFiscali.Name = "chkTransFiscali"
        Me.chkTransFiscali.Size = New System.Drawing.Size(191, 20)
        Me.chkTransFiscali.TabIndex = 60
        Me.chkTransFiscali.Tag = "FLG_TRANS_FISCALI"
        Me.chkTransFiscali.Text = "Genera Transazioni Fiscali"
        Me.chkTransFiscali.TranslateObject = False
        Me.chkTransFiscali.UseVisualStyleBackColor = True
        '
        'chkGeneraCosti
        '
        Me.chkGeneraCosti.AutoSize = True
        Me.chkGeneraCosti.Location = New System.Drawing.Point(10, 289)
        Me.chkGeneraCosti.Name = "chkGeneraCosti"
        Me.chkGeneraCosti.Size = New System.Drawing.Size(163, 20)
        Me.chkGeneraCosti.TabIndex = 59
        Me.chkGeneraCosti.Tag = "FLG_GENERA_COSTI"
        Me.chkGeneraCosti.Text = "Genera Costi Vendite"
        Me.chkGeneraCosti.TranslateObject = False
        Me.chkGeneraCosti.UseVisualStyleBackColor = True
        '
        'chkScaricoBloccante
        '
        Me.chkScaricoBloccante.AutoSize = True
        Me.chkScaricoBloccante.Location = New System.Drawing.Point(374, 226)
        Me.chkScaricoBloccante.Name = "chkScaricoBloccante"
        Me.chkScaricoBloccante.Size = New System.Drawing.Size(141, 20)
        Me.chkScaricoBloccante.TabIndex = 58
        Me.chkScaricoBloccante.Tag = "SCARICO_BLOCCANTE"
        Me.chkScaricoBloccante.Text = "Scarico Bloccante"
        Me.chkScaricoBloccante.TranslateObject = False
        Me.chkScaricoBloccante.UseVisualStyleBackColor = True
        '
        'cmbProviderTaxFree
        '
        Me.cmbProviderTaxFree.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProviderTaxFree.FormattingEnabled = True
        Me.cmbProviderTaxFree.Location = New System.Drawing.Point(130, 256)
        Me.cmbProviderTaxFree.Name = "cmbProviderTaxFree"
        Me.cmbProviderTaxFree.Size = New System.Drawing.Size(537, 24)
        Me.cmbProviderTaxFree.TabIndex = 35
        '
        'ClsLabel29
        '
        Me.ClsLabel29.AutoSize = True
        Me.ClsLabel29.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel29.Location = New System.Drawing.Point(9, 259)
        Me.ClsLabel29.Name = "ClsLabel29"
        Me.ClsLabel29.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel29.Size = New System.Drawing.Size(117, 16)
        Me.ClsLabel29.TabIndex = 57
        Me.ClsLabel29.Text = "Provider TaxFree"
        Me.ClsLabel29.TranslateObject = True
        '
        'chkScaricoImmediato
        '
        Me.chkScaricoImmediato.AutoSize = True
        Me.chkScaricoImmediato.Location = New System.Drawing.Point(520, 226)
        Me.chkScaricoImmediato.Name = "chkScaricoImmediato"
        Me.chkScaricoImmediato.Size = New System.Drawing.Size(146, 20)
        Me.chkScaricoImmediato.TabIndex = 56
        Me.chkScaricoImmediato.Tag = "SCARICO_IMMEDIATO"
        Me.chkScaricoImmediato.Text = "Scarico Immediato"
        Me.chkScaricoImmediato.TranslateObject = False
        Me.chkScaricoImmediato.UseVisualStyleBackColor = True
        '
        'chkMultiMagazzino
        '
        Me.chkMultiMagazzino.AutoSize = True
        Me.chkMultiMagazzino.Location = New System.Drawing.Point(483, 22)
        Me.chkMultiMagazzino.Name = "chkMultiMagazzino"
        Me.chkMultiMagazzino.Size = New System.Drawing.Size(188, 20)
        Me.chkMultiMagazzino.TabIndex = 55
        Me.chkMultiMagazzino.Tag = "FLG_EDIT_CATGIACENZA"
        Me.chkMultiMagazzino.Text = "Gestione di più magazzini"
        Me.chkMultiMagazzino.TranslateObject = False
        Me.chkMultiMagazzino.UseVisualStyleBackColor = True
        '
        'chkPropagazioneTastiere
        '
        Me.chkPropagazioneTastiere.AutoSize = True
        Me.chkPropagazioneTastiere.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPropagazioneTastiere.Location = New System.Drawing.Point(9, 50)
        Me.chkPropagazioneTastiere.Name = "chkPropagazioneTastiere"
        Me.chkPropagazioneTastiere.Size = New System.Drawing.Size(173, 17)
        Me.chkPropagazioneTastiere.TabIndex = 54
        Me.chkPropagazioneTastiere.Tag = "PROPAGAZIONE_TASTIERE_ENABLED"
        Me.chkPropagazioneTastiere.Text = "Propaga tastiere per zona"
        Me.chkPropagazioneTastiere.TranslateObject = False
        Me.chkPropagazioneTastiere.UseVisualStyleBackColor = True
        '
        'numPropagazioniContemporanee
        '
        Me.numPropagazioniContemporanee.Location = New System.Drawing.Point(129, 21)
        Me.numPropagazioniContemporanee.Name = "numPropagazioniContemporanee"
        Me.numPropagazioniContemporanee.Size = New System.Drawing.Size(62, 23)
        Me.numPropagazioniContemporanee.TabIndex = 53
        '
        'ClsLabel22
        '
        Me.ClsLabel22.AutoSize = True
        Me.ClsLabel22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel22.Location = New System.Drawing.Point(206, 25)
        Me.ClsLabel22.Name = "ClsLabel22"
        Me.ClsLabel22.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel22.Size = New System.Drawing.Size(193, 13)
        Me.ClsLabel22.TabIndex = 52
        Me.ClsLabel22.Text = "Max connessioni contemporanee"
        Me.ClsLabel22.TranslateObject = True
        '
        'grpInventario
        '
        Me.grpInventario.BackColor = System.Drawing.Color.DimGray
        Me.grpInventario.Controls.Add(Me.grpInventarioTotali)
        Me.grpInventario.Controls.Add(Me.grpInventarioRighe)
        Me.grpInventario.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpInventario.Location = New System.Drawing.Point(6, 1030)
        Me.grpInventario.Name = "grpInventario"
        Me.grpInventario.Size = New System.Drawing.Size(664, 277)
        Me.grpInventario.TabIndex = 51
        Me.grpInventario.TabStop = False
        Me.grpInventario.Text = "Inventario"
        '
        'grpInventarioTotali
        '
        Me.grpInventarioTotali.BackColor = System.Drawing.Color.DimGray
        Me.grpInventarioTotali.Controls.Add(Me.chkINVENTARIO_MACRO_CAT)
        Me.grpInventarioTotali.Controls.Add(Me.ClsLabel21)
        Me.grpInventarioTotali.Controls.Add(Me.ClsLabel20)
        Me.grpInventarioTotali.Controls.Add(Me.lstTotaliInventarioVariabili)
        Me.grpInventarioTotali.Controls.Add(Me.btnInventarioRemoveTotale)
        Me.grpInventarioTotali.Controls.Add(Me.btnInventarioAddTotale)
        Me.grpInventarioTotali.Controls.Add(Me.lstTotaliInventario)
        Me.grpInventarioTotali.Controls.Add(Me.chkINVENTARIO_TOT)
        Me.grpInventarioTotali.Controls.Add(Me.chkINVENTARIO_TOT_LORDI)
        Me.grpInventarioTotali.Controls.Add(Me.chkINVENTARIO_TOT_NETTI)
        Me.grpInventarioTotali.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpInventarioTotali.Location = New System.Drawing.Point(178, 22)
        Me.grpInventarioTotali.Name = "grpInventarioTotali"
        Me.grpInventarioTotali.Size = New System.Drawing.Size(480, 193)
        Me.grpInventarioTotali.TabIndex = 0
        Me.grpInventarioTotali.TabStop = False
        Me.grpInventarioTotali.Text = "Totali"
        '
        'chkINVENTARIO_MACRO_CAT
        '
        Me.chkINVENTARIO_MACRO_CAT.AutoSize = True
        Me.chkINVENTARIO_MACRO_CAT.Location = New System.Drawing.Point(253, 0)
        Me.chkINVENTARIO_MACRO_CAT.Name = "chkINVENTARIO_MACRO_CAT"
        Me.chkINVENTARIO_MACRO_CAT.Size = New System.Drawing.Size(134, 20)
        Me.chkINVENTARIO_MACRO_CAT.TabIndex = 40
        Me.chkINVENTARIO_MACRO_CAT.Tag = "INVENTARIO_MACRO_CAT"
        Me.chkINVENTARIO_MACRO_CAT.Text = "Macro Categorie"
        Me.chkINVENTARIO_MACRO_CAT.TranslateObject = False
        Me.chkINVENTARIO_MACRO_CAT.UseVisualStyleBackColor = True
        '
        'ClsLabel21
        '
        Me.ClsLabel21.AutoSize = True
        Me.ClsLabel21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel21.Location = New System.Drawing.Point(11, 19)
        Me.ClsLabel21.Name = "ClsLabel21"
        Me.ClsLabel21.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel21.Size = New System.Drawing.Size(31, 13)
        Me.ClsLabel21.TabIndex = 39
        Me.ClsLabel21.Text = "Fissi"
        Me.ClsLabel21.TranslateObject = True
        '
        'ClsLabel20
        '
        Me.ClsLabel20.AutoSize = True
        Me.ClsLabel20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel20.Location = New System.Drawing.Point(138, 19)
        Me.ClsLabel20.Name = "ClsLabel20"
        Me.ClsLabel20.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel20.Size = New System.Drawing.Size(55, 13)
        Me.ClsLabel20.TabIndex = 38
        Me.ClsLabel20.Text = "Calcolati"
        Me.ClsLabel20.TranslateObject = True
        '
        'lstTotaliInventarioVariabili
        '
        Me.lstTotaliInventarioVariabili.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTotaliInventarioVariabili.FormattingEnabled = True
        Me.lstTotaliInventarioVariabili.Location = New System.Drawing.Point(118, 35)
        Me.lstTotaliInventarioVariabili.Name = "lstTotaliInventarioVariabili"
        Me.lstTotaliInventarioVariabili.Size = New System.Drawing.Size(286, 148)
        Me.lstTotaliInventarioVariabili.TabIndex = 37
        '
        'btnInventarioRemoveTotale
        '
        Me.btnInventarioRemoveTotale.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnInventarioRemoveTotale.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnInventarioRemoveTotale.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnInventarioRemoveTotale.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnInventarioRemoveTotale.BorderColor = System.Drawing.Color.DimGray
        Me.btnInventarioRemoveTotale.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnInventarioRemoveTotale.BorderRoundRect = 10.0!
        Me.btnInventarioRemoveTotale.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnInventarioRemoveTotale.Debug = False
        Me.btnInventarioRemoveTotale.ForeColor = System.Drawing.Color.White
        Me.btnInventarioRemoveTotale.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnInventarioRemoveTotale.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnInventarioRemoveTotale.HotWhenPressed = True
        Me.btnInventarioRemoveTotale.LastPressed = False
        Me.btnInventarioRemoveTotale.Location = New System.Drawing.Point(408, 116)
        Me.btnInventarioRemoveTotale.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnInventarioRemoveTotale.Name = "btnInventarioRemoveTotale"
        Me.btnInventarioRemoveTotale.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnInventarioRemoveTotale.Size = New System.Drawing.Size(66, 68)
        Me.btnInventarioRemoveTotale.TabIndex = 36
        Me.btnInventarioRemoveTotale.Text = "Elimina"
        Me.btnInventarioRemoveTotale.TranslateObject = True
        Me.btnInventarioRemoveTotale.UseCompatibleTextRendering = True
        Me.btnInventarioRemoveTotale.UseVisualStyleBackColor = True
        Me.btnInventarioRemoveTotale.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleElement_Button
        '
        'btnInventarioAddTotale
        '
        Me.btnInventarioAddTotale.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnInventarioAddTotale.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnInventarioAddTotale.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnInventarioAddTotale.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnInventarioAddTotale.BorderColor = System.Drawing.Color.DimGray
        Me.btnInventarioAddTotale.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnInventarioAddTotale.BorderRoundRect = 10.0!
        Me.btnInventarioAddTotale.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnInventarioAddTotale.Debug = False
        Me.btnInventarioAddTotale.ForeColor = System.Drawing.Color.White
        Me.btnInventarioAddTotale.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnInventarioAddTotale.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnInventarioAddTotale.HotWhenPressed = True
        Me.btnInventarioAddTotale.LastPressed = False
        Me.btnInventarioAddTotale.Location = New System.Drawing.Point(408, 35)
        Me.btnInventarioAddTotale.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnInventarioAddTotale.Name = "btnInventarioAddTotale"
        Me.btnInventarioAddTotale.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnInventarioAddTotale.Size = New System.Drawing.Size(66, 66)
        Me.btnInventarioAddTotale.TabIndex = 35
        Me.btnInventarioAddTotale.Text = "Nuovo"
        Me.btnInventarioAddTotale.TranslateObject = True
        Me.btnInventarioAddTotale.UseCompatibleTextRendering = True
        Me.btnInventarioAddTotale.UseVisualStyleBackColor = True
        Me.btnInventarioAddTotale.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleElement_Button
        '
        'lstTotaliInventario
        '
        Me.lstTotaliInventario.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTotaliInventario.FormattingEnabled = True
        Me.lstTotaliInventario.Location = New System.Drawing.Point(3, 35)
        Me.lstTotaliInventario.Name = "lstTotaliInventario"
        Me.lstTotaliInventario.Size = New System.Drawing.Size(114, 148)
        Me.lstTotaliInventario.TabIndex = 3
        '
        'chkINVENTARIO_TOT
        '
        Me.chkINVENTARIO_TOT.AutoSize = True
        Me.chkINVENTARIO_TOT.Checked = True
        Me.chkINVENTARIO_TOT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_TOT.Location = New System.Drawing.Point(9, 0)
        Me.chkINVENTARIO_TOT.Name = "chkINVENTARIO_TOT"
        Me.chkINVENTARIO_TOT.Size = New System.Drawing.Size(129, 20)
        Me.chkINVENTARIO_TOT.TabIndex = 0
        Me.chkINVENTARIO_TOT.Tag = "INVENTARIO_VIEW_TOTALI"
        Me.chkINVENTARIO_TOT.Text = "Visualizza Totali"
        Me.chkINVENTARIO_TOT.TranslateObject = False
        Me.chkINVENTARIO_TOT.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_TOT_LORDI
        '
        Me.chkINVENTARIO_TOT_LORDI.AutoSize = True
        Me.chkINVENTARIO_TOT_LORDI.Checked = True
        Me.chkINVENTARIO_TOT_LORDI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_TOT_LORDI.Location = New System.Drawing.Point(138, 0)
        Me.chkINVENTARIO_TOT_LORDI.Name = "chkINVENTARIO_TOT_LORDI"
        Me.chkINVENTARIO_TOT_LORDI.Size = New System.Drawing.Size(59, 20)
        Me.chkINVENTARIO_TOT_LORDI.TabIndex = 2
        Me.chkINVENTARIO_TOT_LORDI.Tag = "INVENTARIO_VIEW_TOTALI_LORDI"
        Me.chkINVENTARIO_TOT_LORDI.Text = "Lordi"
        Me.chkINVENTARIO_TOT_LORDI.TranslateObject = False
        Me.chkINVENTARIO_TOT_LORDI.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_TOT_NETTI
        '
        Me.chkINVENTARIO_TOT_NETTI.AutoSize = True
        Me.chkINVENTARIO_TOT_NETTI.Checked = True
        Me.chkINVENTARIO_TOT_NETTI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_TOT_NETTI.Location = New System.Drawing.Point(197, 0)
        Me.chkINVENTARIO_TOT_NETTI.Name = "chkINVENTARIO_TOT_NETTI"
        Me.chkINVENTARIO_TOT_NETTI.Size = New System.Drawing.Size(58, 20)
        Me.chkINVENTARIO_TOT_NETTI.TabIndex = 1
        Me.chkINVENTARIO_TOT_NETTI.Tag = "INVENTARIO_VIEW_TOTALI_NETTI"
        Me.chkINVENTARIO_TOT_NETTI.Text = "Netti"
        Me.chkINVENTARIO_TOT_NETTI.TranslateObject = False
        Me.chkINVENTARIO_TOT_NETTI.UseVisualStyleBackColor = True
        '
        'grpInventarioRighe
        '
        Me.grpInventarioRighe.BackColor = System.Drawing.Color.DimGray
        Me.grpInventarioRighe.Controls.Add(Me.ClsCheckBox5)
        Me.grpInventarioRighe.Controls.Add(Me.ClsCheckBox3)
        Me.grpInventarioRighe.Controls.Add(Me.ClsCheckBox4)
        Me.grpInventarioRighe.Controls.Add(Me.ClsCheckBox1)
        Me.grpInventarioRighe.Controls.Add(Me.ClsCheckBox2)
        Me.grpInventarioRighe.Controls.Add(Me.chkINVENTARIO_IMPONIBILE_RIGA)
        Me.grpInventarioRighe.Controls.Add(Me.chkINVENTARIO_PROPONI_QTA_ATTESA)
        Me.grpInventarioRighe.Controls.Add(Me.chkINVENTARIO_MOVIMENTO_RIGA)
        Me.grpInventarioRighe.Controls.Add(Me.chkINVENTARIO_LORDO_RIGA)
        Me.grpInventarioRighe.Controls.Add(Me.chkINVENTARIO_NETTO_RIGA)
        Me.grpInventarioRighe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpInventarioRighe.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpInventarioRighe.Location = New System.Drawing.Point(6, 22)
        Me.grpInventarioRighe.Name = "grpInventarioRighe"
        Me.grpInventarioRighe.Size = New System.Drawing.Size(168, 193)
        Me.grpInventarioRighe.TabIndex = 54
        Me.grpInventarioRighe.TabStop = False
        Me.grpInventarioRighe.Text = "Lista dei prodotti"
        '
        'ClsCheckBox5
        '
        Me.ClsCheckBox5.AutoSize = True
        Me.ClsCheckBox5.Checked = True
        Me.ClsCheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ClsCheckBox5.Location = New System.Drawing.Point(4, 174)
        Me.ClsCheckBox5.Name = "ClsCheckBox5"
        Me.ClsCheckBox5.Size = New System.Drawing.Size(164, 17)
        Me.ClsCheckBox5.TabIndex = 9
        Me.ClsCheckBox5.Tag = "INVENTARIO_EDIT_PROVVISORIO"
        Me.ClsCheckBox5.Text = "MODIFICA PROVVISORIO"
        Me.ClsCheckBox5.TranslateObject = False
        Me.ClsCheckBox5.UseVisualStyleBackColor = True
        '
        'ClsCheckBox3
        '
        Me.ClsCheckBox3.AutoSize = True
        Me.ClsCheckBox3.Checked = True
        Me.ClsCheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ClsCheckBox3.Location = New System.Drawing.Point(4, 139)
        Me.ClsCheckBox3.Name = "ClsCheckBox3"
        Me.ClsCheckBox3.Size = New System.Drawing.Size(151, 17)
        Me.ClsCheckBox3.TabIndex = 7
        Me.ClsCheckBox3.Tag = "INVENTARIO_VIEW_TOTLORDO_RIGA_DIFF"
        Me.ClsCheckBox3.Text = "Differenza Costo lordo"
        Me.ClsCheckBox3.TranslateObject = False
        Me.ClsCheckBox3.UseVisualStyleBackColor = True
        '
        'ClsCheckBox4
        '
        Me.ClsCheckBox4.AutoSize = True
        Me.ClsCheckBox4.Checked = True
        Me.ClsCheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ClsCheckBox4.Location = New System.Drawing.Point(4, 157)
        Me.ClsCheckBox4.Name = "ClsCheckBox4"
        Me.ClsCheckBox4.Size = New System.Drawing.Size(153, 17)
        Me.ClsCheckBox4.TabIndex = 8
        Me.ClsCheckBox4.Tag = "INVENTARIO_VIEW_TOTNETTO_RIGA_DIFF"
        Me.ClsCheckBox4.Text = "Differenza Costo Netto"
        Me.ClsCheckBox4.TranslateObject = False
        Me.ClsCheckBox4.UseVisualStyleBackColor = True
        '
        'ClsCheckBox1
        '
        Me.ClsCheckBox1.AutoSize = True
        Me.ClsCheckBox1.Checked = True
        Me.ClsCheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ClsCheckBox1.Location = New System.Drawing.Point(4, 104)
        Me.ClsCheckBox1.Name = "ClsCheckBox1"
        Me.ClsCheckBox1.Size = New System.Drawing.Size(131, 17)
        Me.ClsCheckBox1.TabIndex = 5
        Me.ClsCheckBox1.Tag = "INVENTARIO_VIEW_TOTLORDO_RIGA_ATTESO"
        Me.ClsCheckBox1.Text = "Costo lordo Atteso"
        Me.ClsCheckBox1.TranslateObject = False
        Me.ClsCheckBox1.UseVisualStyleBackColor = True
        '
        'ClsCheckBox2
        '
        Me.ClsCheckBox2.AutoSize = True
        Me.ClsCheckBox2.Checked = True
        Me.ClsCheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ClsCheckBox2.Location = New System.Drawing.Point(4, 122)
        Me.ClsCheckBox2.Name = "ClsCheckBox2"
        Me.ClsCheckBox2.Size = New System.Drawing.Size(133, 17)
        Me.ClsCheckBox2.TabIndex = 6
        Me.ClsCheckBox2.Tag = "INVENTARIO_VIEW_TOTNETTO_RIGA_ATTESO"
        Me.ClsCheckBox2.Text = "Costo Netto Atteso"
        Me.ClsCheckBox2.TranslateObject = False
        Me.ClsCheckBox2.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_IMPONIBILE_RIGA
        '
        Me.chkINVENTARIO_IMPONIBILE_RIGA.AutoSize = True
        Me.chkINVENTARIO_IMPONIBILE_RIGA.Checked = True
        Me.chkINVENTARIO_IMPONIBILE_RIGA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_IMPONIBILE_RIGA.Location = New System.Drawing.Point(4, 50)
        Me.chkINVENTARIO_IMPONIBILE_RIGA.Name = "chkINVENTARIO_IMPONIBILE_RIGA"
        Me.chkINVENTARIO_IMPONIBILE_RIGA.Size = New System.Drawing.Size(86, 17)
        Me.chkINVENTARIO_IMPONIBILE_RIGA.TabIndex = 2
        Me.chkINVENTARIO_IMPONIBILE_RIGA.Tag = "INVENTARIO_VIEW_IMPONIBILE"
        Me.chkINVENTARIO_IMPONIBILE_RIGA.Text = "Imponibile"
        Me.chkINVENTARIO_IMPONIBILE_RIGA.TranslateObject = False
        Me.chkINVENTARIO_IMPONIBILE_RIGA.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_PROPONI_QTA_ATTESA
        '
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.AutoSize = True
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.Checked = True
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.Location = New System.Drawing.Point(4, 14)
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.Name = "chkINVENTARIO_PROPONI_QTA_ATTESA"
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.Size = New System.Drawing.Size(162, 17)
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.TabIndex = 0
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.Tag = "INVENTARIO_PROPONI_QTA_ATTESA"
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.Text = "Proponi Quantità Attesa"
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.TranslateObject = False
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_MOVIMENTO_RIGA
        '
        Me.chkINVENTARIO_MOVIMENTO_RIGA.AutoSize = True
        Me.chkINVENTARIO_MOVIMENTO_RIGA.Checked = True
        Me.chkINVENTARIO_MOVIMENTO_RIGA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_MOVIMENTO_RIGA.Location = New System.Drawing.Point(4, 32)
        Me.chkINVENTARIO_MOVIMENTO_RIGA.Name = "chkINVENTARIO_MOVIMENTO_RIGA"
        Me.chkINVENTARIO_MOVIMENTO_RIGA.Size = New System.Drawing.Size(90, 17)
        Me.chkINVENTARIO_MOVIMENTO_RIGA.TabIndex = 1
        Me.chkINVENTARIO_MOVIMENTO_RIGA.Tag = "INVENTARIO_VIEW_MOVIMENTO"
        Me.chkINVENTARIO_MOVIMENTO_RIGA.Text = "Movimento"
        Me.chkINVENTARIO_MOVIMENTO_RIGA.TranslateObject = False
        Me.chkINVENTARIO_MOVIMENTO_RIGA.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_LORDO_RIGA
        '
        Me.chkINVENTARIO_LORDO_RIGA.AutoSize = True
        Me.chkINVENTARIO_LORDO_RIGA.Checked = True
        Me.chkINVENTARIO_LORDO_RIGA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_LORDO_RIGA.Location = New System.Drawing.Point(4, 68)
        Me.chkINVENTARIO_LORDO_RIGA.Name = "chkINVENTARIO_LORDO_RIGA"
        Me.chkINVENTARIO_LORDO_RIGA.Size = New System.Drawing.Size(138, 17)
        Me.chkINVENTARIO_LORDO_RIGA.TabIndex = 3
        Me.chkINVENTARIO_LORDO_RIGA.Tag = "INVENTARIO_VIEW_TOTLORDO_RIGA"
        Me.chkINVENTARIO_LORDO_RIGA.Text = "Costo lordo Contato"
        Me.chkINVENTARIO_LORDO_RIGA.TranslateObject = False
        Me.chkINVENTARIO_LORDO_RIGA.UseVisualStyleBackColor = True
        '
        'chkINVENTARIO_NETTO_RIGA
        '
        Me.chkINVENTARIO_NETTO_RIGA.AutoSize = True
        Me.chkINVENTARIO_NETTO_RIGA.Checked = True
        Me.chkINVENTARIO_NETTO_RIGA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkINVENTARIO_NETTO_RIGA.Location = New System.Drawing.Point(4, 86)
        Me.chkINVENTARIO_NETTO_RIGA.Name = "chkINVENTARIO_NETTO_RIGA"
        Me.chkINVENTARIO_NETTO_RIGA.Size = New System.Drawing.Size(140, 17)
        Me.chkINVENTARIO_NETTO_RIGA.TabIndex = 4
        Me.chkINVENTARIO_NETTO_RIGA.Tag = "INVENTARIO_VIEW_TOTNETTO_RIGA"
        Me.chkINVENTARIO_NETTO_RIGA.Text = "Costo Netto Contato"
        Me.chkINVENTARIO_NETTO_RIGA.TranslateObject = False
        Me.chkINVENTARIO_NETTO_RIGA.UseVisualStyleBackColor = True
        '
        'grpCodificaArticoli
        '
        Me.grpCodificaArticoli.BackColor = System.Drawing.Color.Black
        Me.grpCodificaArticoli.Controls.Add(Me.chkLivelloCategoria)
        Me.grpCodificaArticoli.Controls.Add(Me.maxLivelloCategoria)
        Me.grpCodificaArticoli.Controls.Add(Me.btnUpdateArticoliNULL)
        Me.grpCodificaArticoli.Controls.Add(Me.ClsLabel19)
        Me.grpCodificaArticoli.Controls.Add(Me.cmbTipoCodArt)
        Me.grpCodificaArticoli.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpCodificaArticoli.Location = New System.Drawing.Point(4, 946)
        Me.grpCodificaArticoli.Name = "grpCodificaArticoli"
        Me.grpCodificaArticoli.Size = New System.Drawing.Size(664, 78)
        Me.grpCodificaArticoli.TabIndex = 50
        Me.grpCodificaArticoli.TabStop = False
        Me.grpCodificaArticoli.Text = "Modalità Codifica Articoli"
        '
        'chkLivelloCategoria
        '
        Me.chkLivelloCategoria.AutoSize = True
        Me.chkLivelloCategoria.Location = New System.Drawing.Point(8, 51)
        Me.chkLivelloCategoria.Name = "chkLivelloCategoria"
        Me.chkLivelloCategoria.Size = New System.Drawing.Size(254, 20)
        Me.chkLivelloCategoria.TabIndex = 37
        Me.chkLivelloCategoria.Text = "Livello massimo categorie abilitato:"
        Me.chkLivelloCategoria.TranslateObject = False
        Me.chkLivelloCategoria.UseVisualStyleBackColor = True
        '
        'maxLivelloCategoria
        '
        Me.maxLivelloCategoria.Location = New System.Drawing.Point(261, 50)
        Me.maxLivelloCategoria.Name = "maxLivelloCategoria"
        Me.maxLivelloCategoria.Size = New System.Drawing.Size(59, 23)
        Me.maxLivelloCategoria.TabIndex = 36
        Me.maxLivelloCategoria.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnUpdateArticoliNULL
        '
        Me.btnUpdateArticoliNULL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUpdateArticoliNULL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUpdateArticoliNULL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUpdateArticoliNULL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUpdateArticoliNULL.BorderColor = System.Drawing.Color.DimGray
        Me.btnUpdateArticoliNULL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUpdateArticoliNULL.BorderRoundRect = 10.0!
        Me.btnUpdateArticoliNULL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnUpdateArticoliNULL.Debug = False
        Me.btnUpdateArticoliNULL.ForeColor = System.Drawing.Color.White
        Me.btnUpdateArticoliNULL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUpdateArticoliNULL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUpdateArticoliNULL.HotWhenPressed = True
        Me.btnUpdateArticoliNULL.LastPressed = False
        Me.btnUpdateArticoliNULL.Location = New System.Drawing.Point(249, 18)
        Me.btnUpdateArticoliNULL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUpdateArticoliNULL.Name = "btnUpdateArticoliNULL"
        Me.btnUpdateArticoliNULL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUpdateArticoliNULL.Size = New System.Drawing.Size(212, 29)
        Me.btnUpdateArticoliNULL.TabIndex = 34
        Me.btnUpdateArticoliNULL.Text = "Aggiorna Articoli senza Codice"
        Me.btnUpdateArticoliNULL.TranslateObject = True
        Me.btnUpdateArticoliNULL.UseCompatibleTextRendering = True
        Me.btnUpdateArticoliNULL.UseVisualStyleBackColor = True
        Me.btnUpdateArticoliNULL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleElement_Button
        '
        'ClsLabel19
        '
        Me.ClsLabel19.AutoSize = True
        Me.ClsLabel19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel19.Location = New System.Drawing.Point(6, 26)
        Me.ClsLabel19.Name = "ClsLabel19"
        Me.ClsLabel19.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel19.Size = New System.Drawing.Size(115, 13)
        Me.ClsLabel19.TabIndex = 33
        Me.ClsLabel19.Text = "Tipo Codice Deafult"
        Me.ClsLabel19.TranslateObject = True
        '
        'cmbTipoCodArt
        '
        Me.cmbTipoCodArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoCodArt.FormattingEnabled = True
        Me.cmbTipoCodArt.Location = New System.Drawing.Point(126, 21)
        Me.cmbTipoCodArt.Name = "cmbTipoCodArt"
        Me.cmbTipoCodArt.Size = New System.Drawing.Size(106, 24)
        Me.cmbTipoCodArt.TabIndex = 32
        '
        'grpServizioServer
        '
        Me.grpServizioServer.BackColor = System.Drawing.Color.Black
        Me.grpServizioServer.Controls.Add(Me.dtpScaricoAutomaticoFin)
        Me.grpServizioServer.Controls.Add(Me.dtpScaricoAutomaticoIni)
        Me.grpServizioServer.Controls.Add(Me.chkScaricoAutomatico)
        Me.grpServizioServer.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpServizioServer.Location = New System.Drawing.Point(5, 886)
        Me.grpServizioServer.Name = "grpServizioServer"
        Me.grpServizioServer.Size = New System.Drawing.Size(664, 55)
        Me.grpServizioServer.TabIndex = 49
        Me.grpServizioServer.TabStop = False
        Me.grpServizioServer.Text = "Parametri Servizio Server"
        '
        'dtpScaricoAutomaticoFin
        '
        Me.dtpScaricoAutomaticoFin.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpScaricoAutomaticoFin.Location = New System.Drawing.Point(509, 19)
        Me.dtpScaricoAutomaticoFin.Name = "dtpScaricoAutomaticoFin"
        Me.dtpScaricoAutomaticoFin.ShowUpDown = True
        Me.dtpScaricoAutomaticoFin.Size = New System.Drawing.Size(91, 23)
        Me.dtpScaricoAutomaticoFin.TabIndex = 49
        Me.dtpScaricoAutomaticoFin.Value = New Date(2013, 3, 14, 4, 0, 0, 0)
        '
        'dtpScaricoAutomaticoIni
        '
        Me.dtpScaricoAutomaticoIni.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpScaricoAutomaticoIni.Location = New System.Drawing.Point(326, 20)
        Me.dtpScaricoAutomaticoIni.Name = "dtpScaricoAutomaticoIni"
        Me.dtpScaricoAutomaticoIni.ShowUpDown = True
        Me.dtpScaricoAutomaticoIni.Size = New System.Drawing.Size(91, 23)
        Me.dtpScaricoAutomaticoIni.TabIndex = 48
        Me.dtpScaricoAutomaticoIni.Value = New Date(2013, 3, 14, 4, 0, 0, 0)
        '
        'chkScaricoAutomatico
        '
        Me.chkScaricoAutomatico.AutoSize = True
        Me.chkScaricoAutomatico.Location = New System.Drawing.Point(7, 22)
        Me.chkScaricoAutomatico.Name = "chkScaricoAutomatico"
        Me.chkScaricoAutomatico.Size = New System.Drawing.Size(502, 20)
        Me.chkScaricoAutomatico.TabIndex = 47
        Me.chkScaricoAutomatico.Tag = ""
        Me.chkScaricoAutomatico.Text = "Abilita Scarico Vendite Automatico dalle ore:                                 alle ore:"
        Me.chkScaricoAutomatico.TranslateObject = False
        Me.chkScaricoAutomatico.UseVisualStyleBackColor = True
        '
        'ClsGroupBox3
        '
        Me.ClsGroupBox3.Controls.Add(Me.cmbTipDocSendMail_DELIVERY_METHOD)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel39)
        Me.ClsGroupBox3.Controls.Add(Me.chkTipDocSendMail_ENABLE_SSL)
        Me.ClsGroupBox3.Controls.Add(Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS)
        Me.ClsGroupBox3.Controls.Add(Me.btnTextInfoScontrino)
        Me.ClsGroupBox3.Controls.Add(Me.txtPathA4)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel30)
        Me.ClsGroupBox3.Controls.Add(Me.cmbMAGAZZINO_RESI_CLIENTE)
        Me.ClsGroupBox3.Controls.Add(Me.cmbMAGAZZINO_VENDITA)
        Me.ClsGroupBox3.Controls.Add(Me.cmbMAGAZZINO)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel27)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel26)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel25)
        Me.ClsGroupBox3.Controls.Add(Me.btnTipDocSendMail_TEST)
        Me.ClsGroupBox3.Controls.Add(Me.txtTipDocSendMail_PORT)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel18)
        Me.ClsGroupBox3.Controls.Add(Me.txtTipDocSendMail_PASSWORD)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel17)
        Me.ClsGroupBox3.Controls.Add(Me.txtTipDocSendMail_USER)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel16)
        Me.ClsGroupBox3.Controls.Add(Me.txtTipDocSendMail_SMTP)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel15)
        Me.ClsGroupBox3.Controls.Add(Me.txtTipDocSendMail_DEST)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel14)
        Me.ClsGroupBox3.Controls.Add(Me.txtTipDocSendMail_MITT)
        Me.ClsGroupBox3.Controls.Add(Me.ClsLabel13)
        Me.ClsGroupBox3.Controls.Add(Me.lstTipDocSendMail)
        Me.ClsGroupBox3.ForeColor = System.Drawing.Color.White
        Me.ClsGroupBox3.Location = New System.Drawing.Point(5, 526)
        Me.ClsGroupBox3.Name = "ClsGroupBox3"
        Me.ClsGroupBox3.Size = New System.Drawing.Size(663, 355)
        Me.ClsGroupBox3.TabIndex = 48
        Me.ClsGroupBox3.TabStop = False
        Me.ClsGroupBox3.Text = "Spedizione Mail Copia Documenti"
        Me.ClsGroupBox3.TranslateObject = False
        '
        'cmbTipDocSendMail_DELIVERY_METHOD
        '
        Me.cmbTipDocSendMail_DELIVERY_METHOD.FormattingEnabled = True
        Me.cmbTipDocSendMail_DELIVERY_METHOD.Location = New System.Drawing.Point(345, 198)
        Me.cmbTipDocSendMail_DELIVERY_METHOD.Name = "cmbTipDocSendMail_DELIVERY_METHOD"
        Me.cmbTipDocSendMail_DELIVERY_METHOD.Size = New System.Drawing.Size(312, 24)
        Me.cmbTipDocSendMail_DELIVERY_METHOD.TabIndex = 41
        '
        'ClsLabel39
        '
        Me.ClsLabel39.AutoSize = True
        Me.ClsLabel39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel39.Location = New System.Drawing.Point(232, 201)
        Me.ClsLabel39.Name = "ClsLabel39"
        Me.ClsLabel39.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel39.Size = New System.Drawing.Size(84, 13)
        Me.ClsLabel39.TabIndex = 40
        Me.ClsLabel39.Text = "Delivery Mehotd"
        Me.ClsLabel39.TranslateObject = True
        '
        'chkTipDocSendMail_ENABLE_SSL
        '
        Me.chkTipDocSendMail_ENABLE_SSL.AutoSize = True
        Me.chkTipDocSendMail_ENABLE_SSL.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocSendMail_ENABLE_SSL.Location = New System.Drawing.Point(345, 231)
        Me.chkTipDocSendMail_ENABLE_SSL.Name = "chkTipDocSendMail_ENABLE_SSL"
        Me.chkTipDocSendMail_ENABLE_SSL.Size = New System.Drawing.Size(76, 18)
        Me.chkTipDocSendMail_ENABLE_SSL.TabIndex = 39
        Me.chkTipDocSendMail_ENABLE_SSL.Text = "Abilita Ssl"
        Me.chkTipDocSendMail_ENABLE_SSL.TranslateObject = False
        Me.chkTipDocSendMail_ENABLE_SSL.UseVisualStyleBackColor = True
        '
        'chkTipDocSendMail_USE_DEAULT_CREDENTIALS
        '
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.AutoSize = True
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Location = New System.Drawing.Point(432, 231)
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Name = "chkTipDocSendMail_USE_DEAULT_CREDENTIALS"
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Size = New System.Drawing.Size(175, 18)
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.TabIndex = 38
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Text = "Utilizza credenziali di default"
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.TranslateObject = False
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS.UseVisualStyleBackColor = True
        '
        'btnTextInfoScontrino
        '
        Me.btnTextInfoScontrino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTextInfoScontrino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTextInfoScontrino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTextInfoScontrino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTextInfoScontrino.BorderColor = System.Drawing.Color.DimGray
        Me.btnTextInfoScontrino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTextInfoScontrino.BorderRoundRect = 10.0!
        Me.btnTextInfoScontrino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnTextInfoScontrino.Debug = False
        Me.btnTextInfoScontrino.ForeColor = System.Drawing.Color.White
        Me.btnTextInfoScontrino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTextInfoScontrino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTextInfoScontrino.HotWhenPressed = True
        Me.btnTextInfoScontrino.LastPressed = False
        Me.btnTextInfoScontrino.Location = New System.Drawing.Point(415, 298)
        Me.btnTextInfoScontrino.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTextInfoScontrino.Name = "btnTextInfoScontrino"
        Me.btnTextInfoScontrino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTextInfoScontrino.Size = New System.Drawing.Size(236, 27)
        Me.btnTextInfoScontrino.TabIndex = 37
        Me.btnTextInfoScontrino.Text = "Testi Aggiuntivi"
        Me.btnTextInfoScontrino.TranslateObject = True
        Me.btnTextInfoScontrino.UseCompatibleTextRendering = True
        Me.btnTextInfoScontrino.UseVisualStyleBackColor = True
        Me.btnTextInfoScontrino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleElement_Button
        '
        'txtPathA4
        '
        Me.txtPathA4.Location = New System.Drawing.Point(417, 268)
        Me.txtPathA4.Name = "txtPathA4"
        Me.txtPathA4.Size = New System.Drawing.Size(234, 23)
        Me.txtPathA4.TabIndex = 36
        '
        'ClsLabel30
        '
        Me.ClsLabel30.AutoSize = True
        Me.ClsLabel30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel30.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel30.Location = New System.Drawing.Point(417, 252)
        Me.ClsLabel30.Name = "ClsLabel30"
        Me.ClsLabel30.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel30.Size = New System.Drawing.Size(211, 13)
        Me.ClsLabel30.TabIndex = 35
        Me.ClsLabel30.Text = "Cartella destinazione Documenti A4:"
        Me.ClsLabel30.TranslateObject = True
        '
        'cmbMAGAZZINO_RESI_CLIENTE
        '
        Me.cmbMAGAZZINO_RESI_CLIENTE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAGAZZINO_RESI_CLIENTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMAGAZZINO_RESI_CLIENTE.FormattingEnabled = True
        Me.cmbMAGAZZINO_RESI_CLIENTE.Location = New System.Drawing.Point(173, 322)
        Me.cmbMAGAZZINO_RESI_CLIENTE.Name = "cmbMAGAZZINO_RESI_CLIENTE"
        Me.cmbMAGAZZINO_RESI_CLIENTE.Size = New System.Drawing.Size(224, 21)
        Me.cmbMAGAZZINO_RESI_CLIENTE.TabIndex = 34
        '
        'cmbMAGAZZINO_VENDITA
        '
        Me.cmbMAGAZZINO_VENDITA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAGAZZINO_VENDITA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMAGAZZINO_VENDITA.FormattingEnabled = True
        Me.cmbMAGAZZINO_VENDITA.Location = New System.Drawing.Point(173, 295)
        Me.cmbMAGAZZINO_VENDITA.Name = "cmbMAGAZZINO_VENDITA"
        Me.cmbMAGAZZINO_VENDITA.Size = New System.Drawing.Size(224, 21)
        Me.cmbMAGAZZINO_VENDITA.TabIndex = 33
        '
        'cmbMAGAZZINO
        '
        Me.cmbMAGAZZINO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAGAZZINO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMAGAZZINO.FormattingEnabled = True
        Me.cmbMAGAZZINO.Location = New System.Drawing.Point(173, 268)
        Me.cmbMAGAZZINO.Name = "cmbMAGAZZINO"
        Me.cmbMAGAZZINO.Size = New System.Drawing.Size(224, 21)
        Me.cmbMAGAZZINO.TabIndex = 32
        '
        'ClsLabel27
        '
        Me.ClsLabel27.AutoSize = True
        Me.ClsLabel27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel27.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel27.Location = New System.Drawing.Point(11, 325)
        Me.ClsLabel27.Name = "ClsLabel27"
        Me.ClsLabel27.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel27.Size = New System.Drawing.Size(155, 13)
        Me.ClsLabel27.TabIndex = 20
        Me.ClsLabel27.Text = "Magazzino Resi da cliente:"
        Me.ClsLabel27.TranslateObject = True
        '
        'ClsLabel26
        '
        Me.ClsLabel26.AutoSize = True
        Me.ClsLabel26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel26.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel26.Location = New System.Drawing.Point(19, 298)
        Me.ClsLabel26.Name = "ClsLabel26"
        Me.ClsLabel26.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel26.Size = New System.Drawing.Size(152, 13)
        Me.ClsLabel26.TabIndex = 19
        Me.ClsLabel26.Text = "Magazzino Conto Vendita:"
        Me.ClsLabel26.TranslateObject = True
        '
        'ClsLabel25
        '
        Me.ClsLabel25.AutoSize = True
        Me.ClsLabel25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel25.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel25.Location = New System.Drawing.Point(101, 271)
        Me.ClsLabel25.Name = "ClsLabel25"
        Me.ClsLabel25.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel25.Size = New System.Drawing.Size(70, 13)
        Me.ClsLabel25.TabIndex = 18
        Me.ClsLabel25.Text = "Magazzino:"
        Me.ClsLabel25.TranslateObject = True
        '
        'btnTipDocSendMail_TEST
        '
        Me.btnTipDocSendMail_TEST.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTipDocSendMail_TEST.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTipDocSendMail_TEST.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTipDocSendMail_TEST.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTipDocSendMail_TEST.BorderColor = System.Drawing.Color.DimGray
        Me.btnTipDocSendMail_TEST.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTipDocSendMail_TEST.BorderRoundRect = 10.0!
        Me.btnTipDocSendMail_TEST.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnTipDocSendMail_TEST.Debug = False
        Me.btnTipDocSendMail_TEST.ForeColor = System.Drawing.Color.White
        Me.btnTipDocSendMail_TEST.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTipDocSendMail_TEST.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTipDocSendMail_TEST.HotWhenPressed = True
        Me.btnTipDocSendMail_TEST.LastPressed = False
        Me.btnTipDocSendMail_TEST.Location = New System.Drawing.Point(224, 217)
        Me.btnTipDocSendMail_TEST.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTipDocSendMail_TEST.Name = "btnTipDocSendMail_TEST"
        Me.btnTipDocSendMail_TEST.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTipDocSendMail_TEST.Size = New System.Drawing.Size(104, 48)
        Me.btnTipDocSendMail_TEST.TabIndex = 13
        Me.btnTipDocSendMail_TEST.Text = "Esegui Test"
        Me.btnTipDocSendMail_TEST.TranslateObject = True
        Me.btnTipDocSendMail_TEST.UseCompatibleTextRendering = True
        Me.btnTipDocSendMail_TEST.UseVisualStyleBackColor = True
        Me.btnTipDocSendMail_TEST.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleElement_Button
        '
        'txtTipDocSendMail_PORT
        '
        Me.txtTipDocSendMail_PORT.Location = New System.Drawing.Point(345, 110)
        Me.txtTipDocSendMail_PORT.Name = "txtTipDocSendMail_PORT"
        Me.txtTipDocSendMail_PORT.Size = New System.Drawing.Size(52, 23)
        Me.txtTipDocSendMail_PORT.TabIndex = 12
        '
        'ClsLabel18
        '
        Me.ClsLabel18.AutoSize = True
        Me.ClsLabel18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel18.Location = New System.Drawing.Point(233, 113)
    End Sub

End Class
