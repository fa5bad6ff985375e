Partial Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImpostazioni))
        Me.Panel1.Location = New System.Drawing.Point(5, 170)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Panel1.Size = New System.Drawing.Size(665, 155)
        Me.Panel1.TabIndex = 1
        '
        'chkNumOrdineGRANDESuComande
        '
        Me.chkNumOrdineGRANDESuComande.AutoSize = True
        Me.chkNumOrdineGRANDESuComande.Location = New System.Drawing.Point(4, 107)
        Me.chkNumOrdineGRANDESuComande.Name = "chkNumOrdineGRANDESuComande"
        Me.chkNumOrdineGRANDESuComande.Size = New System.Drawing.Size(323, 20)
        Me.chkNumOrdineGRANDESuComande.TabIndex = 18
        Me.chkNumOrdineGRANDESuComande.Text = "Numero ordine GRANDE comande da scontrino"
        Me.chkNumOrdineGRANDESuComande.TranslateObject = True
        Me.chkNumOrdineGRANDESuComande.UseVisualStyleBackColor = True
        '
        'chkNumOrdineUnicoSuComande
        '
        Me.chkNumOrdineUnicoSuComande.AutoSize = True
        Me.chkNumOrdineUnicoSuComande.Location = New System.Drawing.Point(4, 127)
        Me.chkNumOrdineUnicoSuComande.Name = "chkNumOrdineUnicoSuComande"
        Me.chkNumOrdineUnicoSuComande.Size = New System.Drawing.Size(448, 20)
        Me.chkNumOrdineUnicoSuComande.TabIndex = 17
        Me.chkNumOrdineUnicoSuComande.Text = "Numero ordine unico su comande da scontrino con diversi reparti"
        Me.chkNumOrdineUnicoSuComande.TranslateObject = True
        Me.chkNumOrdineUnicoSuComande.UseVisualStyleBackColor = True
        '
        'chkNumOrdineGiorno
        '
        Me.chkNumOrdineGiorno.AutoSize = True
        Me.chkNumOrdineGiorno.Location = New System.Drawing.Point(337, 107)
        Me.chkNumOrdineGiorno.Name = "chkNumOrdineGiorno"
        Me.chkNumOrdineGiorno.Size = New System.Drawing.Size(312, 20)
        Me.chkNumOrdineGiorno.TabIndex = 16
        Me.chkNumOrdineGiorno.Text = "Stampa Numero Ordine x Giorno su comande"
        Me.chkNumOrdineGiorno.TranslateObject = True
        Me.chkNumOrdineGiorno.UseVisualStyleBackColor = True
        '
        'chkNumOrdineCasuale
        '
        Me.chkNumOrdineCasuale.AutoSize = True
        Me.chkNumOrdineCasuale.Location = New System.Drawing.Point(337, 81)
        Me.chkNumOrdineCasuale.Name = "chkNumOrdineCasuale"
        Me.chkNumOrdineCasuale.Size = New System.Drawing.Size(310, 20)
        Me.chkNumOrdineCasuale.TabIndex = 15
        Me.chkNumOrdineCasuale.Text = "Stampa Numero Ordine Casuale su comande"
        Me.chkNumOrdineCasuale.TranslateObject = True
        Me.chkNumOrdineCasuale.UseVisualStyleBackColor = True
        '
        'chkAddProdottiPortataChiusa
        '
        Me.chkAddProdottiPortataChiusa.AutoSize = True
        Me.chkAddProdottiPortataChiusa.Location = New System.Drawing.Point(4, 81)
        Me.chkAddProdottiPortataChiusa.Name = "chkAddProdottiPortataChiusa"
        Me.chkAddProdottiPortataChiusa.Size = New System.Drawing.Size(323, 20)
        Me.chkAddProdottiPortataChiusa.TabIndex = 14
        Me.chkAddProdottiPortataChiusa.Text = "Abilita inserimento prodotti su Portate chiuse"
        Me.chkAddProdottiPortataChiusa.TranslateObject = True
        Me.chkAddProdottiPortataChiusa.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ClsLabel2)
        Me.Panel2.Controls.Add(Me.lblNumSequenzaOrdini2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(661, 23)
        Me.Panel2.TabIndex = 13
        '
        'ClsLabel2
        '
        Me.ClsLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel2.ForeColor = System.Drawing.Color.SkyBlue
        Me.ClsLabel2.Location = New System.Drawing.Point(23, 0)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(638, 23)
        Me.ClsLabel2.TabIndex = 8
        Me.ClsLabel2.Text = "Impostare lo stato dei prodotti che vengono stampanti sulla relativa stampante Com" & _
            "ande:"
        Me.ClsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel2.TranslateObject = True
        '
        'lblNumSequenzaOrdini2
        '
        Me.lblNumSequenzaOrdini2.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNumSequenzaOrdini2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblNumSequenzaOrdini2.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblNumSequenzaOrdini2.Location = New System.Drawing.Point(0, 0)
        Me.lblNumSequenzaOrdini2.Name = "lblNumSequenzaOrdini2"
        Me.lblNumSequenzaOrdini2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNumSequenzaOrdini2.Size = New System.Drawing.Size(23, 23)
        Me.lblNumSequenzaOrdini2.TabIndex = 9
        Me.lblNumSequenzaOrdini2.Text = "2"
        Me.lblNumSequenzaOrdini2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNumSequenzaOrdini2.TranslateObject = True
        '
        'radioStatoRigaOrdine_CONSEGNATO
        '
        Me.radioStatoRigaOrdine_CONSEGNATO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioStatoRigaOrdine_CONSEGNATO.Location = New System.Drawing.Point(326, 24)
        Me.radioStatoRigaOrdine_CONSEGNATO.Name = "radioStatoRigaOrdine_CONSEGNATO"
        Me.radioStatoRigaOrdine_CONSEGNATO.Size = New System.Drawing.Size(339, 60)
        Me.radioStatoRigaOrdine_CONSEGNATO.TabIndex = 12
        Me.radioStatoRigaOrdine_CONSEGNATO.TabStop = True
        Me.radioStatoRigaOrdine_CONSEGNATO.Text = "CONSEGNATI: Si assume che i prodotti Ordinati siano automaticamente CONSEGNATI. "
        Me.radioStatoRigaOrdine_CONSEGNATO.TranslateObject = True
        Me.radioStatoRigaOrdine_CONSEGNATO.UseVisualStyleBackColor = True
        '
        'radioStatoRigaOrdine_PRODUZIONE
        '
        Me.radioStatoRigaOrdine_PRODUZIONE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioStatoRigaOrdine_PRODUZIONE.Location = New System.Drawing.Point(4, 24)
        Me.radioStatoRigaOrdine_PRODUZIONE.Name = "radioStatoRigaOrdine_PRODUZIONE"
        Me.radioStatoRigaOrdine_PRODUZIONE.Size = New System.Drawing.Size(308, 60)
        Me.radioStatoRigaOrdine_PRODUZIONE.TabIndex = 11
        Me.radioStatoRigaOrdine_PRODUZIONE.TabStop = True
        Me.radioStatoRigaOrdine_PRODUZIONE.Text = "In PRODUZIONE: Fino a quando l'utente non apre l'ordine e conferma i prodotti ordi" & _
            "nati questi rimangono in PRODUZIONE."
        Me.radioStatoRigaOrdine_PRODUZIONE.TranslateObject = True
        Me.radioStatoRigaOrdine_PRODUZIONE.UseVisualStyleBackColor = True
        '
        'pnlStatoRigaOrdineINIZIO
        '
        Me.pnlStatoRigaOrdineINIZIO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlStatoRigaOrdineINIZIO.Controls.Add(Me.radioStatoRigaOrdineIni_SOSPESO_TURNO)
        Me.pnlStatoRigaOrdineINIZIO.Controls.Add(Me.pnlTopSeqOrdine1)
        Me.pnlStatoRigaOrdineINIZIO.Controls.Add(Me.radioStatoRigaOrdineIni_ORDINE)
        Me.pnlStatoRigaOrdineINIZIO.Controls.Add(Me.radioStatoRigaOrdineIni_SOSPESO)
        Me.pnlStatoRigaOrdineINIZIO.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStatoRigaOrdineINIZIO.Location = New System.Drawing.Point(5, 21)
        Me.pnlStatoRigaOrdineINIZIO.Name = "pnlStatoRigaOrdineINIZIO"
        Me.pnlStatoRigaOrdineINIZIO.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlStatoRigaOrdineINIZIO.Size = New System.Drawing.Size(665, 149)
        Me.pnlStatoRigaOrdineINIZIO.TabIndex = 0
        '
        'radioStatoRigaOrdineIni_SOSPESO_TURNO
        '
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.Location = New System.Drawing.Point(4, 94)
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.Name = "radioStatoRigaOrdineIni_SOSPESO_TURNO"
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.Size = New System.Drawing.Size(643, 36)
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.TabIndex = 15
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.TabStop = True
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.Text = "In SOSPESO tranne il PRIMO turno. Vengono subito inviati alla relativa stampante C" & _
            "omande ma solo il primo turno passa allo stato successivo."
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.TranslateObject = False
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO.UseVisualStyleBackColor = True
        '
        'pnlTopSeqOrdine1
        '
        Me.pnlTopSeqOrdine1.Controls.Add(Me.lblStatoRigaOrdineIniziale)
        Me.pnlTopSeqOrdine1.Controls.Add(Me.lblNumSequenzaOrdini1)
        Me.pnlTopSeqOrdine1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopSeqOrdine1.Location = New System.Drawing.Point(0, 3)
        Me.pnlTopSeqOrdine1.Name = "pnlTopSeqOrdine1"
        Me.pnlTopSeqOrdine1.Size = New System.Drawing.Size(661, 32)
        Me.pnlTopSeqOrdine1.TabIndex = 14
        '
        'lblStatoRigaOrdineIniziale
        '
        Me.lblStatoRigaOrdineIniziale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatoRigaOrdineIniziale.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblStatoRigaOrdineIniziale.ForeColor = System.Drawing.Color.SkyBlue
        Me.lblStatoRigaOrdineIniziale.Location = New System.Drawing.Point(23, 0)
        Me.lblStatoRigaOrdineIniziale.Name = "lblStatoRigaOrdineIniziale"
        Me.lblStatoRigaOrdineIniziale.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblStatoRigaOrdineIniziale.Size = New System.Drawing.Size(638, 32)
        Me.lblStatoRigaOrdineIniziale.TabIndex = 8
        Me.lblStatoRigaOrdineIniziale.Text = "Impostare lo stato dei prodotti che vengono aggiunti all'Ordine:"
        Me.lblStatoRigaOrdineIniziale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatoRigaOrdineIniziale.TranslateObject = True
        '
        'lblNumSequenzaOrdini1
        '
        Me.lblNumSequenzaOrdini1.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNumSequenzaOrdini1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblNumSequenzaOrdini1.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblNumSequenzaOrdini1.Location = New System.Drawing.Point(0, 0)
        Me.lblNumSequenzaOrdini1.Name = "lblNumSequenzaOrdini1"
        Me.lblNumSequenzaOrdini1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNumSequenzaOrdini1.Size = New System.Drawing.Size(23, 32)
        Me.lblNumSequenzaOrdini1.TabIndex = 9
        Me.lblNumSequenzaOrdini1.Text = "1"
        Me.lblNumSequenzaOrdini1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNumSequenzaOrdini1.TranslateObject = True
        '
        'radioStatoRigaOrdineIni_ORDINE
        '
        Me.radioStatoRigaOrdineIni_ORDINE.Location = New System.Drawing.Point(326, 28)
        Me.radioStatoRigaOrdineIni_ORDINE.Name = "radioStatoRigaOrdineIni_ORDINE"
        Me.radioStatoRigaOrdineIni_ORDINE.Size = New System.Drawing.Size(339, 60)
        Me.radioStatoRigaOrdineIni_ORDINE.TabIndex = 12
        Me.radioStatoRigaOrdineIni_ORDINE.TabStop = True
        Me.radioStatoRigaOrdineIni_ORDINE.Text = "In ORDINE: Vengono subito inviati alla relativa stampante Comande"
        Me.radioStatoRigaOrdineIni_ORDINE.TranslateObject = False
        Me.radioStatoRigaOrdineIni_ORDINE.UseVisualStyleBackColor = True
        '
        'radioStatoRigaOrdineIni_SOSPESO
        '
        Me.radioStatoRigaOrdineIni_SOSPESO.Location = New System.Drawing.Point(4, 30)
        Me.radioStatoRigaOrdineIni_SOSPESO.Name = "radioStatoRigaOrdineIni_SOSPESO"
        Me.radioStatoRigaOrdineIni_SOSPESO.Size = New System.Drawing.Size(308, 60)
        Me.radioStatoRigaOrdineIni_SOSPESO.TabIndex = 11
        Me.radioStatoRigaOrdineIni_SOSPESO.TabStop = True
        Me.radioStatoRigaOrdineIni_SOSPESO.Text = "In SOSPESO: NON vengono inviati alla relativa stampante Comande se non dopo confer" & _
            "ma dell'utente."
        Me.radioStatoRigaOrdineIni_SOSPESO.TranslateObject = False
        Me.radioStatoRigaOrdineIni_SOSPESO.UseVisualStyleBackColor = True
        '
        'pnlModalitaVarianti
        '
        Me.pnlModalitaVarianti.Controls.Add(Me.ClsGroupBox1)
        Me.pnlModalitaVarianti.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlModalitaVarianti.Location = New System.Drawing.Point(0, 1080)
        Me.pnlModalitaVarianti.Name = "pnlModalitaVarianti"
        Me.pnlModalitaVarianti.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlModalitaVarianti.Size = New System.Drawing.Size(685, 150)
        Me.pnlModalitaVarianti.TabIndex = 9
        '
        'ClsGroupBox1
        '
        Me.ClsGroupBox1.Controls.Add(Me.chkFLG_EDIT_VARIANTI_CATEGORIA)
        Me.ClsGroupBox1.Controls.Add(Me.chkCREA_COMB_VARIANTI)
        Me.ClsGroupBox1.Controls.Add(Me.ClsLabel23)
        Me.ClsGroupBox1.Controls.Add(Me.chkPRINT_MENU_COMPONENTI)
        Me.ClsGroupBox1.Controls.Add(Me.cmbProponiMenu)
        Me.ClsGroupBox1.Controls.Add(Me.chkVIEW_MENU_COMPONENTI)
        Me.ClsGroupBox1.Controls.Add(Me.chkVARIANTI_OPZIONALE)
        Me.ClsGroupBox1.Controls.Add(Me.chkVARIANTI_GRATIS)
        Me.ClsGroupBox1.Controls.Add(Me.chkVariantiPAGA)
        Me.ClsGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClsGroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsGroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsGroupBox1.Location = New System.Drawing.Point(5, 0)
        Me.ClsGroupBox1.Name = "ClsGroupBox1"
        Me.ClsGroupBox1.Size = New System.Drawing.Size(675, 145)
        Me.ClsGroupBox1.TabIndex = 1
        Me.ClsGroupBox1.TabStop = False
        Me.ClsGroupBox1.Text = "Varianti"
        Me.ClsGroupBox1.TranslateObject = True
        '
        'chkFLG_EDIT_VARIANTI_CATEGORIA
        '
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.Checked = True
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.Location = New System.Drawing.Point(9, 112)
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.Name = "chkFLG_EDIT_VARIANTI_CATEGORIA"
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.Size = New System.Drawing.Size(239, 22)
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.TabIndex = 33
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.Text = "Varianti per categoria Abilitate"
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.TranslateObject = False
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA.UseVisualStyleBackColor = True
        '
        'chkCREA_COMB_VARIANTI
        '
        Me.chkCREA_COMB_VARIANTI.Location = New System.Drawing.Point(9, 86)
        Me.chkCREA_COMB_VARIANTI.Name = "chkCREA_COMB_VARIANTI"
        Me.chkCREA_COMB_VARIANTI.Size = New System.Drawing.Size(239, 22)
        Me.chkCREA_COMB_VARIANTI.TabIndex = 32
        Me.chkCREA_COMB_VARIANTI.Text = "Crea Combinazioni Varianti"
        Me.chkCREA_COMB_VARIANTI.TranslateObject = False
        Me.chkCREA_COMB_VARIANTI.UseVisualStyleBackColor = True
        '
        'ClsLabel23
        '
        Me.ClsLabel23.AutoSize = True
        Me.ClsLabel23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel23.Location = New System.Drawing.Point(254, 88)
        Me.ClsLabel23.Name = "ClsLabel23"
        Me.ClsLabel23.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel23.Size = New System.Drawing.Size(103, 16)
        Me.ClsLabel23.TabIndex = 31
        Me.ClsLabel23.Text = "Proponi i menu"
        Me.ClsLabel23.TranslateObject = True
        '
        'chkPRINT_MENU_COMPONENTI
        '
        Me.chkPRINT_MENU_COMPONENTI.Location = New System.Drawing.Point(255, 57)
        Me.chkPRINT_MENU_COMPONENTI.Name = "chkPRINT_MENU_COMPONENTI"
        Me.chkPRINT_MENU_COMPONENTI.Size = New System.Drawing.Size(352, 22)
        Me.chkPRINT_MENU_COMPONENTI.TabIndex = 5
        Me.chkPRINT_MENU_COMPONENTI.Text = "Visualizza i componenti dei menu sullo scontrino"
        Me.chkPRINT_MENU_COMPONENTI.TranslateObject = False
        Me.chkPRINT_MENU_COMPONENTI.UseVisualStyleBackColor = True
        '
        'cmbProponiMenu
        '
        Me.cmbProponiMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProponiMenu.FormattingEnabled = True
        Me.cmbProponiMenu.Location = New System.Drawing.Point(363, 85)
        Me.cmbProponiMenu.Name = "cmbProponiMenu"
        Me.cmbProponiMenu.Size = New System.Drawing.Size(305, 24)
        Me.cmbProponiMenu.TabIndex = 4
        '
        'chkVIEW_MENU_COMPONENTI
        '
        Me.chkVIEW_MENU_COMPONENTI.Location = New System.Drawing.Point(9, 57)
        Me.chkVIEW_MENU_COMPONENTI.Name = "chkVIEW_MENU_COMPONENTI"
        Me.chkVIEW_MENU_COMPONENTI.Size = New System.Drawing.Size(239, 22)
        Me.chkVIEW_MENU_COMPONENTI.TabIndex = 3
        Me.chkVIEW_MENU_COMPONENTI.Text = "Visualizza i componenti dei menu"
        Me.chkVIEW_MENU_COMPONENTI.TranslateObject = False
        Me.chkVIEW_MENU_COMPONENTI.UseVisualStyleBackColor = True
        '
        'chkVARIANTI_OPZIONALE
        '
        Me.chkVARIANTI_OPZIONALE.Location = New System.Drawing.Point(412, 16)
        Me.chkVARIANTI_OPZIONALE.Name = "chkVARIANTI_OPZIONALE"
        Me.chkVARIANTI_OPZIONALE.Size = New System.Drawing.Size(250, 38)
        Me.chkVARIANTI_OPZIONALE.TabIndex = 2
        Me.chkVARIANTI_OPZIONALE.Text = "Abilita l'operatore a scegliere se la variante è o meno a pagamento"
        Me.chkVARIANTI_OPZIONALE.TranslateObject = False
        Me.chkVARIANTI_OPZIONALE.UseVisualStyleBackColor = True
        '
        'chkVARIANTI_GRATIS
        '
        Me.chkVARIANTI_GRATIS.Location = New System.Drawing.Point(255, 16)
        Me.chkVARIANTI_GRATIS.Name = "chkVARIANTI_GRATIS"
        Me.chkVARIANTI_GRATIS.Size = New System.Drawing.Size(149, 38)
        Me.chkVARIANTI_GRATIS.TabIndex = 1
        Me.chkVARIANTI_GRATIS.Text = "Sono tutte GRATIS"
        Me.chkVARIANTI_GRATIS.TranslateObject = False
        Me.chkVARIANTI_GRATIS.UseVisualStyleBackColor = True
        '
        'chkVariantiPAGA
        '
        Me.chkVariantiPAGA.Location = New System.Drawing.Point(9, 16)
        Me.chkVariantiPAGA.Name = "chkVariantiPAGA"
        Me.chkVariantiPAGA.Size = New System.Drawing.Size(239, 41)
        Me.chkVariantiPAGA.TabIndex = 0
        Me.chkVariantiPAGA.Text = "Le varianti applicate ai prodotti sono tutte a pagamento"
        Me.chkVariantiPAGA.TranslateObject = False
        Me.chkVariantiPAGA.UseVisualStyleBackColor = True
        '
        'pnlPagamentoVincite
        '
        Me.pnlPagamentoVincite.Controls.Add(Me.GroupBox2)
        Me.pnlPagamentoVincite.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPagamentoVincite.Location = New System.Drawing.Point(0, 999)
        Me.pnlPagamentoVincite.Name = "pnlPagamentoVincite"
        Me.pnlPagamentoVincite.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlPagamentoVincite.Size = New System.Drawing.Size(685, 81)
        Me.pnlPagamentoVincite.TabIndex = 8
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.cmbArtPagaGrattaVinci)
        Me.GroupBox2.Controls.Add(Me.chkGrattaVinci)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox2.Location = New System.Drawing.Point(5, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(675, 76)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pagamento Vincite"
        Me.GroupBox2.TranslateObject = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label26.Location = New System.Drawing.Point(6, 45)
        Me.Label26.Name = "Label26"
        Me.Label26.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label26.Size = New System.Drawing.Size(151, 13)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "Articolo per pagamento Vincite"
        Me.Label26.TranslateObject = True
        '
        'cmbArtPagaGrattaVinci
        '
        Me.cmbArtPagaGrattaVinci.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbArtPagaGrattaVinci.FormattingEnabled = True
        Me.cmbArtPagaGrattaVinci.Location = New System.Drawing.Point(220, 42)
        Me.cmbArtPagaGrattaVinci.Name = "cmbArtPagaGrattaVinci"
        Me.cmbArtPagaGrattaVinci.Size = New System.Drawing.Size(452, 24)
        Me.cmbArtPagaGrattaVinci.TabIndex = 1
        '
        'chkGrattaVinci
        '
        Me.chkGrattaVinci.AutoSize = True
        Me.chkGrattaVinci.Location = New System.Drawing.Point(9, 22)
        Me.chkGrattaVinci.Name = "chkGrattaVinci"
        Me.chkGrattaVinci.Size = New System.Drawing.Size(169, 20)
        Me.chkGrattaVinci.TabIndex = 0
        Me.chkGrattaVinci.Text = "Gratta e Vinci Abilitati"
        Me.chkGrattaVinci.TranslateObject = False
        Me.chkGrattaVinci.UseVisualStyleBackColor = True
        '
        'pnlFasceOrarieOrdini
        '
        Me.pnlFasceOrarieOrdini.Controls.Add(Me.grpFasceOrarieOrdini)
        Me.pnlFasceOrarieOrdini.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFasceOrarieOrdini.Location = New System.Drawing.Point(0, 673)
        Me.pnlFasceOrarieOrdini.Name = "pnlFasceOrarieOrdini"
        Me.pnlFasceOrarieOrdini.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlFasceOrarieOrdini.Size = New System.Drawing.Size(685, 326)
        Me.pnlFasceOrarieOrdini.TabIndex = 7
        '
        'grpFasceOrarieOrdini
        '
        Me.grpFasceOrarieOrdini.Controls.Add(Me.lblHelpTurni)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.btnCloseEditTurno)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.btnTurnoOK)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.btnTurnoDel)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.btnTurnoAdd)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.pnlEditTurno)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.Label17)
        Me.grpFasceOrarieOrdini.Controls.Add(Me.lstFasceOrarieOrdini)
        Me.grpFasceOrarieOrdini.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFasceOrarieOrdini.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFasceOrarieOrdini.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpFasceOrarieOrdini.Location = New System.Drawing.Point(5, 0)
        Me.grpFasceOrarieOrdini.Name = "grpFasceOrarieOrdini"
        Me.grpFasceOrarieOrdini.Size = New System.Drawing.Size(675, 321)
        Me.grpFasceOrarieOrdini.TabIndex = 0
        Me.grpFasceOrarieOrdini.TabStop = False
        Me.grpFasceOrarieOrdini.Text = "Fasce Orarie Ordini"
        Me.grpFasceOrarieOrdini.TranslateObject = True
        '
        'lblHelpTurni
        '
        Me.lblHelpTurni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHelpTurni.ForeColor = System.Drawing.Color.Yellow
        Me.lblHelpTurni.Location = New System.Drawing.Point(4, 99)
        Me.lblHelpTurni.Name = "lblHelpTurni"
        Me.lblHelpTurni.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHelpTurni.Size = New System.Drawing.Size(174, 214)
        Me.lblHelpTurni.TabIndex = 28
        Me.lblHelpTurni.Text = "Inserire nuovi turni o modificare quelli esistenti."
        Me.lblHelpTurni.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelpTurni.TranslateObject = True
        '
        'btnCloseEditTurno
        '
        Me.btnCloseEditTurno.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseEditTurno.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseEditTurno.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseEditTurno.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseEditTurno.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseEditTurno.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseEditTurno.BorderRoundRect = 10.0!
        Me.btnCloseEditTurno.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCloseEditTurno.Debug = False
        Me.btnCloseEditTurno.Enabled = False
        Me.btnCloseEditTurno.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseEditTurno.ForeColor = System.Drawing.Color.White
        Me.btnCloseEditTurno.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseEditTurno.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseEditTurno.HotWhenPressed = True
        Me.btnCloseEditTurno.Image = CType(resources.GetObject("btnCloseEditTurno.Image"), System.Drawing.Image)
        Me.btnCloseEditTurno.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCloseEditTurno.LastPressed = False
        Me.btnCloseEditTurno.Location = New System.Drawing.Point(449, 12)
        Me.btnCloseEditTurno.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseEditTurno.Name = "btnCloseEditTurno"
        Me.btnCloseEditTurno.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseEditTurno.Size = New System.Drawing.Size(112, 74)
        Me.btnCloseEditTurno.TabIndex = 27
        Me.btnCloseEditTurno.Text = "Annulla"
        Me.btnCloseEditTurno.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCloseEditTurno.TranslateObject = True
        Me.btnCloseEditTurno.UseCompatibleTextRendering = True
        Me.btnCloseEditTurno.UseVisualStyleBackColor = True
        Me.btnCloseEditTurno.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Futuristic
        '
        'btnTurnoOK
        '
        Me.btnTurnoOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTurnoOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTurnoOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTurnoOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTurnoOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnTurnoOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTurnoOK.BorderRoundRect = 10.0!
        Me.btnTurnoOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTurnoOK.Debug = False
        Me.btnTurnoOK.Enabled = False
        Me.btnTurnoOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTurnoOK.ForeColor = System.Drawing.Color.White
        Me.btnTurnoOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTurnoOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTurnoOK.HotWhenPressed = True
        Me.btnTurnoOK.Image = CType(resources.GetObject("btnTurnoOK.Image"), System.Drawing.Image)
        Me.btnTurnoOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTurnoOK.LastPressed = False
        Me.btnTurnoOK.Location = New System.Drawing.Point(561, 12)
        Me.btnTurnoOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTurnoOK.Name = "btnTurnoOK"
        Me.btnTurnoOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTurnoOK.Size = New System.Drawing.Size(113, 74)
        Me.btnTurnoOK.TabIndex = 26
        Me.btnTurnoOK.Text = "Conferma"
        Me.btnTurnoOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTurnoOK.TranslateObject = True
        Me.btnTurnoOK.UseCompatibleTextRendering = True
        Me.btnTurnoOK.UseVisualStyleBackColor = True
        Me.btnTurnoOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Futuristic
        '
        'btnTurnoDel
        '
        Me.btnTurnoDel.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTurnoDel.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTurnoDel.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTurnoDel.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTurnoDel.BorderColor = System.Drawing.Color.DimGray
        Me.btnTurnoDel.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTurnoDel.BorderRoundRect = 10.0!
        Me.btnTurnoDel.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTurnoDel.Debug = False
        Me.btnTurnoDel.Enabled = False
        Me.btnTurnoDel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTurnoDel.ForeColor = System.Drawing.Color.White
        Me.btnTurnoDel.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTurnoDel.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTurnoDel.HotWhenPressed = True
        Me.btnTurnoDel.Image = CType(resources.GetObject("btnTurnoDel.Image"), System.Drawing.Image)
        Me.btnTurnoDel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTurnoDel.LastPressed = False
        Me.btnTurnoDel.Location = New System.Drawing.Point(319, 12)
        Me.btnTurnoDel.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTurnoDel.Name = "btnTurnoDel"
        Me.btnTurnoDel.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTurnoDel.Size = New System.Drawing.Size(130, 74)
        Me.btnTurnoDel.TabIndex = 25
        Me.btnTurnoDel.Text = "Elimina Turno"
        Me.btnTurnoDel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTurnoDel.TranslateObject = True
        Me.btnTurnoDel.UseCompatibleTextRendering = True
        Me.btnTurnoDel.UseVisualStyleBackColor = True
        Me.btnTurnoDel.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Futuristic
        '
        'btnTurnoAdd
        '
        Me.btnTurnoAdd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTurnoAdd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTurnoAdd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTurnoAdd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTurnoAdd.BorderColor = System.Drawing.Color.DimGray
        Me.btnTurnoAdd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTurnoAdd.BorderRoundRect = 10.0!
        Me.btnTurnoAdd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTurnoAdd.Debug = False
        Me.btnTurnoAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTurnoAdd.ForeColor = System.Drawing.Color.White
        Me.btnTurnoAdd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTurnoAdd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTurnoAdd.HotWhenPressed = True
        Me.btnTurnoAdd.Image = CType(resources.GetObject("btnTurnoAdd.Image"), System.Drawing.Image)
        Me.btnTurnoAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTurnoAdd.LastPressed = False
        Me.btnTurnoAdd.Location = New System.Drawing.Point(189, 12)
        Me.btnTurnoAdd.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTurnoAdd.Name = "btnTurnoAdd"
        Me.btnTurnoAdd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTurnoAdd.Size = New System.Drawing.Size(130, 74)
        Me.btnTurnoAdd.TabIndex = 24
        Me.btnTurnoAdd.Text = "Nuovo Turno"
        Me.btnTurnoAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTurnoAdd.TranslateObject = True
        Me.btnTurnoAdd.UseCompatibleTextRendering = True
        Me.btnTurnoAdd.UseVisualStyleBackColor = True
        Me.btnTurnoAdd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Futuristic
        '
        'pnlEditTurno
        '
        Me.pnlEditTurno.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditTurno.Controls.Add(Me.Label22)
        Me.pnlEditTurno.Controls.Add(Me.Label20)
        Me.pnlEditTurno.Controls.Add(Me.Label19)
        Me.pnlEditTurno.Controls.Add(Me.Label18)
        Me.pnlEditTurno.Controls.Add(Me.pnlTurnoprenotabile)
        Me.pnlEditTurno.Controls.Add(Me.txtTurno)
        Me.pnlEditTurno.Controls.Add(Me.dtFineTurno)
        Me.pnlEditTurno.Controls.Add(Me.dtInizioTurno)
        Me.pnlEditTurno.Controls.Add(Me.cmbTurnoG)
        Me.pnlEditTurno.Enabled = False
        Me.pnlEditTurno.Location = New System.Drawing.Point(188, 99)
        Me.pnlEditTurno.Name = "pnlEditTurno"
        Me.pnlEditTurno.Size = New System.Drawing.Size(486, 58)
        Me.pnlEditTurno.TabIndex = 23
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label22.Location = New System.Drawing.Point(394, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label22.Size = New System.Drawing.Size(82, 20)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "prenotabile"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label22.TranslateObject = True
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label20.Location = New System.Drawing.Point(193, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label20.Size = New System.Drawing.Size(90, 20)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Orario di Fine"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label20.TranslateObject = True
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label19.Location = New System.Drawing.Point(102, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label19.Size = New System.Drawing.Size(90, 20)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Orario di Inizio"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label19.TranslateObject = True
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label18.Location = New System.Drawing.Point(3, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label18.Size = New System.Drawing.Size(98, 20)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Giorno"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label18.TranslateObject = True
        '
        'pnlTurnoprenotabile
        '
        Me.pnlTurnoprenotabile.Controls.Add(Me.rTurnoNO)
        Me.pnlTurnoprenotabile.Controls.Add(Me.rTurnoSI)
        Me.pnlTurnoprenotabile.Location = New System.Drawing.Point(400, 23)
        Me.pnlTurnoprenotabile.Name = "pnlTurnoprenotabile"
        Me.pnlTurnoprenotabile.Size = New System.Drawing.Size(64, 33)
        Me.pnlTurnoprenotabile.TabIndex = 4
        '
        'rTurnoNO
        '
        Me.rTurnoNO.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rTurnoNO.Location = New System.Drawing.Point(36, -1)
        Me.rTurnoNO.Name = "rTurnoNO"
        Me.rTurnoNO.Size = New System.Drawing.Size(28, 31)
        Me.rTurnoNO.TabIndex = 1
        Me.rTurnoNO.Text = "no"
        Me.rTurnoNO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.rTurnoNO.TranslateObject = True
        Me.rTurnoNO.UseVisualStyleBackColor = True
        '
        'rTurnoSI
        '
        Me.rTurnoSI.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.rTurnoSI.Location = New System.Drawing.Point(-1, -1)
        Me.rTurnoSI.Name = "rTurnoSI"
        Me.rTurnoSI.Size = New System.Drawing.Size(28, 31)
        Me.rTurnoSI.TabIndex = 0
        Me.rTurnoSI.Text = "si"
        Me.rTurnoSI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.rTurnoSI.TranslateObject = True
        Me.rTurnoSI.UseVisualStyleBackColor = True
        '
        'txtTurno
        '
        Me.txtTurno.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTurno.Location = New System.Drawing.Point(284, 26)
        Me.txtTurno.Name = "txtTurno"
        Me.txtTurno.ReadOnly = True
        Me.txtTurno.Size = New System.Drawing.Size(114, 23)
        Me.txtTurno.TabIndex = 3
        '
        'dtFineTurno
        '
        Me.dtFineTurno.CustomFormat = "HH.mm"
        Me.dtFineTurno.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFineTurno.Location = New System.Drawing.Point(193, 26)
        Me.dtFineTurno.Name = "dtFineTurno"
        Me.dtFineTurno.ShowUpDown = True
        Me.dtFineTurno.Size = New System.Drawing.Size(90, 23)
        Me.dtFineTurno.TabIndex = 2
        '
        'dtInizioTurno
        '
        Me.dtInizioTurno.CustomFormat = "HH.mm"
        Me.dtInizioTurno.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtInizioTurno.Location = New System.Drawing.Point(102, 26)
        Me.dtInizioTurno.Name = "dtInizioTurno"
        Me.dtInizioTurno.ShowUpDown = True
        Me.dtInizioTurno.Size = New System.Drawing.Size(90, 23)
        Me.dtInizioTurno.TabIndex = 1
        '
        'cmbTurnoG
        '
        Me.cmbTurnoG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTurnoG.FormattingEnabled = True
        Me.cmbTurnoG.Location = New System.Drawing.Point(1, 25)
        Me.cmbTurnoG.Name = "cmbTurnoG"
        Me.cmbTurnoG.Size = New System.Drawing.Size(100, 24)
        Me.cmbTurnoG.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Location = New System.Drawing.Point(6, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label17.Size = New System.Drawing.Size(174, 66)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Indicare per ogni giorno della settimana le fasce orarie dei turni nella fase di o" & _
            "rdinazione"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label17.TranslateObject = True
        '
        'lstFasceOrarieOrdini
        '
        Me.lstFasceOrarieOrdini.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colHide, Me.COLGGSET, Me.COLGGINIZIOFASCE, Me.COLGGFINEFASCE, Me.COLGGDAYAFTER, Me.COLGGPRENOTABILE})
        Me.lstFasceOrarieOrdini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFasceOrarieOrdini.FullRowSelect = True
        Me.lstFasceOrarieOrdini.GridLines = True
        Me.lstFasceOrarieOrdini.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstFasceOrarieOrdini.Location = New System.Drawing.Point(188, 166)
        Me.lstFasceOrarieOrdini.MultiSelect = False
        Me.lstFasceOrarieOrdini.Name = "lstFasceOrarieOrdini"
        Me.lstFasceOrarieOrdini.ShowGroups = False
        Me.lstFasceOrarieOrdini.ShowItemToolTips = True
        Me.lstFasceOrarieOrdini.Size = New System.Drawing.Size(486, 147)
        Me.lstFasceOrarieOrdini.TabIndex = 10
        Me.lstFasceOrarieOrdini.TileSize = New System.Drawing.Size(10, 100)
        Me.lstFasceOrarieOrdini.UseCompatibleStateImageBehavior = False
        Me.lstFasceOrarieOrdini.View = System.Windows.Forms.View.Details
        '
        'colHide
        '
        Me.colHide.Text = "Dalle"
        Me.colHide.Width = 0
        '
        'COLGGSET
        '
        Me.COLGGSET.Text = "Giorno"
        Me.COLGGSET.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.COLGGSET.Width = 100
        '
        'COLGGINIZIOFASCE
        '
        Me.COLGGINIZIOFASCE.Text = "Orario di Inizio"
        Me.COLGGINIZIOFASCE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.COLGGINIZIOFASCE.Width = 90
        '
        'COLGGFINEFASCE
        '
        Me.COLGGFINEFASCE.Text = "Orario di Fine"
        Me.COLGGFINEFASCE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.COLGGFINEFASCE.Width = 90
        '
        'COLGGDAYAFTER
        '
        Me.COLGGDAYAFTER.Text = "...del giorno dopo..."
        Me.COLGGDAYAFTER.Width = 114
        '
        'COLGGPRENOTABILE
        '
        Me.COLGGPRENOTABILE.Text = "Prenotabile"
        Me.COLGGPRENOTABILE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.COLGGPRENOTABILE.Width = 70
        '
        'pnlModPag
        '
        Me.pnlModPag.Controls.Add(Me.GroupBox1)
        Me.pnlModPag.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlModPag.Location = New System.Drawing.Point(0, 233)
        Me.pnlModPag.Name = "pnlModPag"
        Me.pnlModPag.Padding = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.pnlModPag.Size = New System.Drawing.Size(685, 279)
        Me.pnlModPag.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbArticoloSpedizioneWeb)
        Me.GroupBox1.Controls.Add(Me.ClsLabel36)
        Me.GroupBox1.Controls.Add(Me.btnSetupModPag)
        Me.GroupBox1.Controls.Add(Me.ClsLabel24)
        Me.GroupBox1.Controls.Add(Me.cmbPromozione)
        Me.GroupBox1.Controls.Add(Me.chkBorsellino)
        Me.GroupBox1.Controls.Add(Me.txtModPagExt)
        Me.GroupBox1.Controls.Add(Me.ClsLabel9)
        Me.GroupBox1.Controls.Add(Me.chkACredito)
        Me.GroupBox1.Controls.Add(Me.cmbArticoloPagamentoPerPersona)
        Me.GroupBox1.Controls.Add(Me.ClsLabel8)
        Me.GroupBox1.Controls.Add(Me.numScontoModPag)
        Me.GroupBox1.Controls.Add(Me.ClsLabel6)
        Me.GroupBox1.Controls.Add(Me.chkPrepagato)
        Me.GroupBox1.Controls.Add(Me.btnLayoutTagliValuta)
        Me.GroupBox1.Controls.Add(Me.chkCoupon)
        Me.GroupBox1.Controls.Add(Me.chkTicketRestaurant)
        Me.GroupBox1.Controls.Add(Me.btnDelModPag)
        Me.GroupBox1.Controls.Add(Me.btnNewModPag)
        Me.GroupBox1.Controls.Add(Me.chkModPag)
        Me.GroupBox1.Controls.Add(Me.btnAbortModPag)
        Me.GroupBox1.Controls.Add(Me.btnSaveModPag)
        Me.GroupBox1.Controls.Add(Me.pctModPag)
        Me.GroupBox1.Controls.Add(Me.pctChangeImageModPag)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cmbModPag)
        Me.GroupBox1.Controls.Add(Me.txtDescrModPag)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Location = New System.Drawing.Point(5, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(675, 274)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Modalità di Pagamento"
        Me.GroupBox1.TranslateObject = True
        '
        'cmbArticoloSpedizioneWeb
        '
        Me.cmbArticoloSpedizioneWeb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbArticoloSpedizioneWeb.FormattingEnabled = True
        Me.cmbArticoloSpedizioneWeb.Location = New System.Drawing.Point(220, 240)
        Me.cmbArticoloSpedizioneWeb.Name = "cmbArticoloSpedizioneWeb"
        Me.cmbArticoloSpedizioneWeb.Size = New System.Drawing.Size(453, 24)
        Me.cmbArticoloSpedizioneWeb.TabIndex = 27
        '
        'ClsLabel36
        '
        Me.ClsLabel36.AutoSize = True
        Me.ClsLabel36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel36.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel36.Location = New System.Drawing.Point(11, 245)
        Me.ClsLabel36.Name = "ClsLabel36"
        Me.ClsLabel36.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel36.Size = New System.Drawing.Size(193, 13)
        Me.ClsLabel36.TabIndex = 26
        Me.ClsLabel36.Text = "Articolo Spese di spedizione web:"
        Me.ClsLabel36.TranslateObject = True
        '
        'btnSetupModPag
        '
        Me.btnSetupModPag.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSetupModPag.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSetupModPag.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSetupModPag.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSetupModPag.BorderColor = System.Drawing.Color.DimGray
        Me.btnSetupModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSetupModPag.BorderRoundRect = 10.0!
        Me.btnSetupModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSetupModPag.Debug = False
        Me.btnSetupModPag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetupModPag.ForeColor = System.Drawing.Color.White
        Me.btnSetupModPag.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSetupModPag.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSetupModPag.HotWhenPressed = True
        Me.btnSetupModPag.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSetupModPag.LastPressed = False
        Me.btnSetupModPag.Location = New System.Drawing.Point(327, 35)
        Me.btnSetupModPag.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSetupModPag.Name = "btnSetupModPag"
    End Sub

End Class
