Partial Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImpostazioni))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.grpLocalita = New ClassiInterfaccia.clsGroupBox()
        Me.btnConfigFatturaElettronica = New ClassiInterfaccia.clsBoxButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmbLINGUE = New System.Windows.Forms.ComboBox()
        Me.ClsLabel37 = New ClassiInterfaccia.clsLabel()
        Me.btnLogo = New ClassiInterfaccia.clsBoxButton()
        Me.chkPolicy = New ClassiInterfaccia.clsCheckBox()
        Me.btnUDMTable = New ClassiInterfaccia.clsBoxButton()
        Me.cmbValutaCambio = New System.Windows.Forms.ComboBox()
        Me.ClsLabel10 = New ClassiInterfaccia.clsLabel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.grpTel = New ClassiInterfaccia.clsGroupBox()
        Me.txtCellulare = New System.Windows.Forms.TextBox()
        Me.Label25 = New ClassiInterfaccia.clsLabel()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.Label24 = New ClassiInterfaccia.clsLabel()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.Label23 = New ClassiInterfaccia.clsLabel()
        Me.txtTelefono = New System.Windows.Forms.TextBox()
        Me.Label21 = New ClassiInterfaccia.clsLabel()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.cmbValuta = New System.Windows.Forms.ComboBox()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.txtMiaAzienda = New System.Windows.Forms.TextBox()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnSearchIndirizzo = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.dgvIndirizzo = New System.Windows.Forms.DataGridView()
        Me.dgvNazione = New System.Windows.Forms.DataGridView()
        Me.dgvLocalita = New System.Windows.Forms.DataGridView()
        Me.txtNazione = New System.Windows.Forms.TextBox()
        Me.dgvCAP = New System.Windows.Forms.DataGridView()
        Me.txtCap = New System.Windows.Forms.TextBox()
        Me.txtLocalita = New System.Windows.Forms.TextBox()
        Me.txtProvincia = New System.Windows.Forms.TextBox()
        Me.dgvPROVINCIA = New System.Windows.Forms.DataGridView()
        Me.txtIndirizzo = New System.Windows.Forms.TextBox()
        Me.lblPIazienda = New ClassiInterfaccia.clsLabel()
        Me.lblCFazienda = New ClassiInterfaccia.clsLabel()
        Me.txtCivico = New System.Windows.Forms.TextBox()
        Me.lblCivico = New ClassiInterfaccia.clsLabel()
        Me.txtCFazienda = New System.Windows.Forms.TextBox()
        Me.txtPIazienda = New System.Windows.Forms.TextBox()
        Me.lblindirizzo = New ClassiInterfaccia.clsLabel()
        Me.lblLocalita = New ClassiInterfaccia.clsLabel()
        Me.lblProvincia = New ClassiInterfaccia.clsLabel()
        Me.lblCap = New ClassiInterfaccia.clsLabel()
        Me.lblNazione = New ClassiInterfaccia.clsLabel()
        Me.pnlVendita = New System.Windows.Forms.Panel()
        Me.pnlEditFasciaListino = New System.Windows.Forms.Panel()
        Me.pnlButtonsEditFascia = New System.Windows.Forms.Panel()
        Me.btnExitEditTipoListino = New ClassiInterfaccia.clsBoxButton()
        Me.btnOKEditTipoListino = New ClassiInterfaccia.clsBoxButton()
        Me.pnlEditTipoListinoVALUE = New System.Windows.Forms.Panel()
        Me.cmbCoperto = New System.Windows.Forms.ComboBox()
        Me.cmbIVATipoListino = New System.Windows.Forms.ComboBox()
        Me.cmbValutaTipoListino = New System.Windows.Forms.ComboBox()
        Me.cmbTipoListino = New System.Windows.Forms.ComboBox()
        Me.dFine = New System.Windows.Forms.DateTimePicker()
        Me.dInizio = New System.Windows.Forms.DateTimePicker()
        Me.pnlEditTipoListinoTITLE = New System.Windows.Forms.Panel()
        Me.Label7 = New ClassiInterfaccia.clsLabel()
        Me.Label8 = New ClassiInterfaccia.clsLabel()
        Me.Label6 = New ClassiInterfaccia.clsLabel()
        Me.Label5 = New ClassiInterfaccia.clsLabel()
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.pnlTitleEditFasceListino = New System.Windows.Forms.Panel()
        Me.lblTitleEditFasceListino = New ClassiInterfaccia.clsLabel()
        Me.grpORDINI = New ClassiInterfaccia.clsGroupBox()
        Me.btnUpdTipListinoOrd = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelTipListinoOrd = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewTipListinoOrd = New ClassiInterfaccia.clsBoxButton()
        Me.Label9 = New ClassiInterfaccia.clsLabel()
        Me.lstTipoListinoOrd = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmbClienteOrd = New System.Windows.Forms.ComboBox()
        Me.lblClienteOrd = New ClassiInterfaccia.clsLabel()
        Me.grpBOX = New ClassiInterfaccia.clsGroupBox()
        Me.btnUpdTipListinoBox = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelTipListinoBox = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewTipListinoBox = New ClassiInterfaccia.clsBoxButton()
        Me.lblTipoListinoBox = New ClassiInterfaccia.clsLabel()
        Me.lstTipoListinoBox = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmbClienteBox = New System.Windows.Forms.ComboBox()
        Me.lblClienteCassa = New ClassiInterfaccia.clsLabel()
        Me.pnlIVA = New System.Windows.Forms.Panel()
        Me.grpIVA = New ClassiInterfaccia.clsGroupBox()
        Me.chkIVADefault = New ClassiInterfaccia.clsCheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtCodExternIVA = New System.Windows.Forms.TextBox()
        Me.ClsLabel11 = New ClassiInterfaccia.clsLabel()
        Me.Label16 = New ClassiInterfaccia.clsLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnDelIVA = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewIVA = New ClassiInterfaccia.clsBoxButton()
        Me.Label15 = New ClassiInterfaccia.clsLabel()
        Me.txtDecIva = New System.Windows.Forms.NumericUpDown()
        Me.txtPercIva = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New ClassiInterfaccia.clsLabel()
        Me.Label12 = New ClassiInterfaccia.clsLabel()
        Me.cmbRepartoIVA = New System.Windows.Forms.ComboBox()
        Me.Label13 = New ClassiInterfaccia.clsLabel()
        Me.txtDescrIva = New System.Windows.Forms.TextBox()
        Me.btnUndoIVA = New ClassiInterfaccia.clsBoxButton()
        Me.btnSaveIVA = New ClassiInterfaccia.clsBoxButton()
        Me.cmbIVA = New System.Windows.Forms.ComboBox()
        Me.PanelAllProperties = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.pnlFunctionsEnabled = New ClassiInterfaccia.clsGroupBox()
        Me.chkPropagaFUNZ_EXTERN = New ClassiInterfaccia.clsCheckBox()
        Me.chkPropagaFUNZ_ARTICOLI = New ClassiInterfaccia.clsCheckBox()
        Me.chkPropagaFUNZ_TASTIERA = New ClassiInterfaccia.clsCheckBox()
        Me.chkFLAG_LOAD_TASTIERA_SLOW = New ClassiInterfaccia.clsCheckBox()
        Me.chkEDIT_IMPORT_ARTICOLI = New ClassiInterfaccia.clsCheckBox()
        Me.chkTicketoAttivo = New ClassiInterfaccia.clsCheckBox()
        Me.txtTicketoAttivo = New System.Windows.Forms.TextBox()
        Me.chkFILIALI_MULTI_MAGAZZINO = New ClassiInterfaccia.clsCheckBox()
        Me.chkSplitPayment = New ClassiInterfaccia.clsCheckBox()
        Me.chkSoloCheckGiacenzaInVendita = New ClassiInterfaccia.clsCheckBox()
        Me.chkLoginEvMain = New ClassiInterfaccia.clsCheckBox()
        Me.chkFIRMA_RITIRO_ORDINE = New ClassiInterfaccia.clsCheckBox()
        Me.txtWebServicesCorporate = New System.Windows.Forms.TextBox()
        Me.ClsLabel38 = New ClassiInterfaccia.clsLabel()
        Me.chkUSCITA_SU_ORDINE = New ClassiInterfaccia.clsCheckBox()
        Me.chkENTRATA_SU_ORDINE = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontoBorsellinoSempre = New ClassiInterfaccia.clsCheckBox()
        Me.btnWebUpdater = New ClassiInterfaccia.clsBoxButton()
        Me.chkVenditoreObbligatorio = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel35 = New ClassiInterfaccia.clsLabel()
        Me.numGiorniMemoriaFiscale = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel34 = New ClassiInterfaccia.clsLabel()
        Me.chkReadMemFiscaleInChiusura = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel33 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel32 = New ClassiInterfaccia.clsLabel()
        Me.txtTicketoUse = New System.Windows.Forms.TextBox()
        Me.txtTicketoCheck = New System.Windows.Forms.TextBox()
        Me.chkObiettivi = New ClassiInterfaccia.clsCheckBox()
        Me.chkTransFiscali = New ClassiInterfaccia.clsCheckBox()
        Me.chkGeneraCosti = New ClassiInterfaccia.clsCheckBox()
        Me.chkScaricoBloccante = New ClassiInterfaccia.clsCheckBox()
        Me.cmbProviderTaxFree = New System.Windows.Forms.ComboBox()
        Me.ClsLabel29 = New ClassiInterfaccia.clsLabel()
        Me.chkScaricoImmediato = New ClassiInterfaccia.clsCheckBox()
        Me.chkMultiMagazzino = New ClassiInterfaccia.clsCheckBox()
        Me.chkPropagazioneTastiere = New ClassiInterfaccia.clsCheckBox()
        Me.numPropagazioniContemporanee = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel22 = New ClassiInterfaccia.clsLabel()
        Me.grpInventario = New System.Windows.Forms.GroupBox()
        Me.grpInventarioTotali = New System.Windows.Forms.GroupBox()
        Me.chkINVENTARIO_MACRO_CAT = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel21 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel20 = New ClassiInterfaccia.clsLabel()
        Me.lstTotaliInventarioVariabili = New System.Windows.Forms.CheckedListBox()
        Me.btnInventarioRemoveTotale = New ClassiInterfaccia.clsBoxButton()
        Me.btnInventarioAddTotale = New ClassiInterfaccia.clsBoxButton()
        Me.lstTotaliInventario = New System.Windows.Forms.CheckedListBox()
        Me.chkINVENTARIO_TOT = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_TOT_LORDI = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_TOT_NETTI = New ClassiInterfaccia.clsCheckBox()
        Me.grpInventarioRighe = New System.Windows.Forms.GroupBox()
        Me.ClsCheckBox5 = New ClassiInterfaccia.clsCheckBox()
        Me.ClsCheckBox3 = New ClassiInterfaccia.clsCheckBox()
        Me.ClsCheckBox4 = New ClassiInterfaccia.clsCheckBox()
        Me.ClsCheckBox1 = New ClassiInterfaccia.clsCheckBox()
        Me.ClsCheckBox2 = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_IMPONIBILE_RIGA = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_PROPONI_QTA_ATTESA = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_MOVIMENTO_RIGA = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_LORDO_RIGA = New ClassiInterfaccia.clsCheckBox()
        Me.chkINVENTARIO_NETTO_RIGA = New ClassiInterfaccia.clsCheckBox()
        Me.grpCodificaArticoli = New System.Windows.Forms.GroupBox()
        Me.chkLivelloCategoria = New ClassiInterfaccia.clsCheckBox()
        Me.maxLivelloCategoria = New System.Windows.Forms.NumericUpDown()
        Me.btnUpdateArticoliNULL = New ClassiInterfaccia.clsBoxButton()
        Me.ClsLabel19 = New ClassiInterfaccia.clsLabel()
        Me.cmbTipoCodArt = New System.Windows.Forms.ComboBox()
        Me.grpServizioServer = New System.Windows.Forms.GroupBox()
        Me.dtpScaricoAutomaticoFin = New System.Windows.Forms.DateTimePicker()
        Me.dtpScaricoAutomaticoIni = New System.Windows.Forms.DateTimePicker()
        Me.chkScaricoAutomatico = New ClassiInterfaccia.clsCheckBox()
        Me.ClsGroupBox3 = New ClassiInterfaccia.clsGroupBox()
        Me.cmbTipDocSendMail_DELIVERY_METHOD = New System.Windows.Forms.ComboBox()
        Me.ClsLabel39 = New ClassiInterfaccia.clsLabel()
        Me.chkTipDocSendMail_ENABLE_SSL = New ClassiInterfaccia.clsCheckBox()
        Me.chkTipDocSendMail_USE_DEAULT_CREDENTIALS = New ClassiInterfaccia.clsCheckBox()
        Me.btnTextInfoScontrino = New ClassiInterfaccia.clsBoxButton()
        Me.txtPathA4 = New System.Windows.Forms.TextBox()
        Me.ClsLabel30 = New ClassiInterfaccia.clsLabel()
        Me.cmbMAGAZZINO_RESI_CLIENTE = New System.Windows.Forms.ComboBox()
        Me.cmbMAGAZZINO_VENDITA = New System.Windows.Forms.ComboBox()
        Me.cmbMAGAZZINO = New System.Windows.Forms.ComboBox()
        Me.ClsLabel27 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel26 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel25 = New ClassiInterfaccia.clsLabel()
        Me.btnTipDocSendMail_TEST = New ClassiInterfaccia.clsBoxButton()
        Me.txtTipDocSendMail_PORT = New System.Windows.Forms.TextBox()
        Me.ClsLabel18 = New ClassiInterfaccia.clsLabel()
        Me.txtTipDocSendMail_PASSWORD = New System.Windows.Forms.TextBox()
        Me.ClsLabel17 = New ClassiInterfaccia.clsLabel()
        Me.txtTipDocSendMail_USER = New System.Windows.Forms.TextBox()
        Me.ClsLabel16 = New ClassiInterfaccia.clsLabel()
        Me.txtTipDocSendMail_SMTP = New System.Windows.Forms.TextBox()
        Me.ClsLabel15 = New ClassiInterfaccia.clsLabel()
        Me.txtTipDocSendMail_DEST = New System.Windows.Forms.TextBox()
        Me.ClsLabel14 = New ClassiInterfaccia.clsLabel()
        Me.txtTipDocSendMail_MITT = New System.Windows.Forms.TextBox()
        Me.ClsLabel13 = New ClassiInterfaccia.clsLabel()
        Me.lstTipDocSendMail = New System.Windows.Forms.ListBox()
        Me.chkSCARICO_VENDITE = New ClassiInterfaccia.clsCheckBox()
        Me.chkPROPAGAZIONE = New ClassiInterfaccia.clsCheckBox()
        Me.lblTipDocAbilitati = New ClassiInterfaccia.clsLabel()
        Me.lstTipDocAbilitati = New System.Windows.Forms.CheckedListBox()
        Me.chkEDIT_ARTICOLI = New ClassiInterfaccia.clsCheckBox()
        Me.chkEDIT_ANAGRAFICA = New ClassiInterfaccia.clsCheckBox()
        Me.chkEDIT_LISTINO_VENDITA = New ClassiInterfaccia.clsCheckBox()
        Me.numSCONTO_DIPENDENTI = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel12 = New ClassiInterfaccia.clsLabel()
        Me.chkEDIT_LISTINO_ACQUISTO = New ClassiInterfaccia.clsCheckBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.ClsGroupBox2 = New ClassiInterfaccia.clsGroupBox()
        Me.chkCanLiberareTavolo = New ClassiInterfaccia.clsCheckBox()
        Me.chkBarCodeComanda = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel7 = New ClassiInterfaccia.clsLabel()
        Me.lblMobileHeightImage = New ClassiInterfaccia.clsLabel()
        Me.lblMobileWidthImage = New ClassiInterfaccia.clsLabel()
        Me.numMobileSizeImage = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel5 = New ClassiInterfaccia.clsLabel()
        Me.txtMobilePathRecoverImages = New System.Windows.Forms.TextBox()
        Me.btnBrowseMobilePaths = New ClassiInterfaccia.clsBoxButton()
        Me.txtMobilePathSaveImages = New System.Windows.Forms.TextBox()
        Me.ClsLabel4 = New ClassiInterfaccia.clsLabel()
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel()
        Me.pnlOffLine = New System.Windows.Forms.Panel()
        Me.grpOffLine = New ClassiInterfaccia.clsGroupBox()
        Me.btnResetCache = New ClassiInterfaccia.clsBoxButton()
        Me.chkOfflineAbilitato = New ClassiInterfaccia.clsCheckBox()
        Me.pnlStampaScontrino = New System.Windows.Forms.Panel()
        Me.grpGroupStampaScontrino = New ClassiInterfaccia.clsGroupBox()
        Me.chkScontrinoDESC_SCONTO = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel31 = New ClassiInterfaccia.clsLabel()
        Me.chkListCambioIVA = New System.Windows.Forms.CheckedListBox()
        Me.chkProgStornoStessoTipDoc = New ClassiInterfaccia.clsCheckBox()
        Me.numGiorniScadCoupon = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel28 = New ClassiInterfaccia.clsLabel()
        Me.chkScontrinoBarCodeIdDoc = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontrinoQtaUnitaria = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontrinoPROPART = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontrinoNOMEART = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontrinoCODART = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontrinoPROSPETTO_IVA = New ClassiInterfaccia.clsCheckBox()
        Me.chkScontrinoPREZZO_UNITARIO = New ClassiInterfaccia.clsCheckBox()
        Me.pnlSequenzaOrdini = New System.Windows.Forms.Panel()
        Me.grpSequenzaOrdine = New ClassiInterfaccia.clsGroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pnlMainContoDifferito = New System.Windows.Forms.Panel()
        Me.pnlContoDifferito = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.radioContoFreeWaitPay = New ClassiInterfaccia.clsRadioButton()
        Me.radioContoNoFreeWaitPay = New ClassiInterfaccia.clsRadioButton()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cmbContoIdPrint = New System.Windows.Forms.ComboBox()
        Me.chkContoIdPrint = New ClassiInterfaccia.clsCheckBox()
        Me.chkContoRichiesta = New ClassiInterfaccia.clsCheckBox()
        Me.chkContoDifferito = New ClassiInterfaccia.clsCheckBox()
        Me.pnlContoImmediato = New System.Windows.Forms.Panel()
        Me.chkContoImmediato = New ClassiInterfaccia.clsCheckBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.lblNumSequenzaOrdini3 = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkNumOrdineGRANDESuComande = New ClassiInterfaccia.clsCheckBox()
        Me.chkNumOrdineUnicoSuComande = New ClassiInterfaccia.clsCheckBox()
        Me.chkNumOrdineGiorno = New ClassiInterfaccia.clsCheckBox()
        Me.chkNumOrdineCasuale = New ClassiInterfaccia.clsCheckBox()
        Me.chkAddProdottiPortataChiusa = New ClassiInterfaccia.clsCheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.lblNumSequenzaOrdini2 = New ClassiInterfaccia.clsLabel()
        Me.radioStatoRigaOrdine_CONSEGNATO = New ClassiInterfaccia.clsRadioButton()
        Me.radioStatoRigaOrdine_PRODUZIONE = New ClassiInterfaccia.clsRadioButton()
        Me.pnlStatoRigaOrdineINIZIO = New System.Windows.Forms.Panel()
        Me.radioStatoRigaOrdineIni_SOSPESO_TURNO = New ClassiInterfaccia.clsRadioButton()
        Me.pnlTopSeqOrdine1 = New System.Windows.Forms.Panel()
        Me.lblStatoRigaOrdineIniziale = New ClassiInterfaccia.clsLabel()
        Me.lblNumSequenzaOrdini1 = New ClassiInterfaccia.clsLabel()
        Me.radioStatoRigaOrdineIni_ORDINE = New ClassiInterfaccia.clsRadioButton()
        Me.radioStatoRigaOrdineIni_SOSPESO = New ClassiInterfaccia.clsRadioButton()
        Me.pnlModalitaVarianti = New System.Windows.Forms.Panel()
        Me.ClsGroupBox1 = New ClassiInterfaccia.clsGroupBox()
        Me.chkFLG_EDIT_VARIANTI_CATEGORIA = New ClassiInterfaccia.clsCheckBox()
        Me.chkCREA_COMB_VARIANTI = New ClassiInterfaccia.clsCheckBox()
        Me.ClsLabel23 = New ClassiInterfaccia.clsLabel()
        Me.chkPRINT_MENU_COMPONENTI = New ClassiInterfaccia.clsCheckBox()
        Me.cmbProponiMenu = New System.Windows.Forms.ComboBox()
        Me.chkVIEW_MENU_COMPONENTI = New ClassiInterfaccia.clsCheckBox()
        Me.chkVARIANTI_OPZIONALE = New ClassiInterfaccia.clsCheckBox()
        Me.chkVARIANTI_GRATIS = New ClassiInterfaccia.clsCheckBox()
        Me.chkVariantiPAGA = New ClassiInterfaccia.clsCheckBox()
        Me.pnlPagamentoVincite = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New ClassiInterfaccia.clsGroupBox()
        Me.Label26 = New ClassiInterfaccia.clsLabel()
        Me.cmbArtPagaGrattaVinci = New System.Windows.Forms.ComboBox()
        Me.chkGrattaVinci = New ClassiInterfaccia.clsCheckBox()
        Me.pnlFasceOrarieOrdini = New System.Windows.Forms.Panel()
        Me.grpFasceOrarieOrdini = New ClassiInterfaccia.clsGroupBox()
        Me.lblHelpTurni = New ClassiInterfaccia.clsLabel()
        Me.btnCloseEditTurno = New ClassiInterfaccia.clsBoxButton()
        Me.btnTurnoOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnTurnoDel = New ClassiInterfaccia.clsBoxButton()
        Me.btnTurnoAdd = New ClassiInterfaccia.clsBoxButton()
        Me.pnlEditTurno = New System.Windows.Forms.Panel()
        Me.Label22 = New ClassiInterfaccia.clsLabel()
        Me.Label20 = New ClassiInterfaccia.clsLabel()
        Me.Label19 = New ClassiInterfaccia.clsLabel()
        Me.Label18 = New ClassiInterfaccia.clsLabel()
        Me.pnlTurnoprenotabile = New System.Windows.Forms.Panel()
        Me.rTurnoNO = New ClassiInterfaccia.clsRadioButton()
        Me.rTurnoSI = New ClassiInterfaccia.clsRadioButton()
        Me.txtTurno = New System.Windows.Forms.TextBox()
        Me.dtFineTurno = New System.Windows.Forms.DateTimePicker()
        Me.dtInizioTurno = New System.Windows.Forms.DateTimePicker()
        Me.cmbTurnoG = New System.Windows.Forms.ComboBox()
        Me.Label17 = New ClassiInterfaccia.clsLabel()
        Me.lstFasceOrarieOrdini = New System.Windows.Forms.ListView()
        Me.colHide = New System.Windows.Forms.ColumnHeader()
        Me.COLGGSET = New System.Windows.Forms.ColumnHeader()
        Me.COLGGINIZIOFASCE = New System.Windows.Forms.ColumnHeader()
        Me.COLGGFINEFASCE = New System.Windows.Forms.ColumnHeader()
        Me.COLGGDAYAFTER = New System.Windows.Forms.ColumnHeader()
        Me.COLGGPRENOTABILE = New System.Windows.Forms.ColumnHeader()
        Me.pnlModPag = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New ClassiInterfaccia.clsGroupBox()
        Me.cmbArticoloSpedizioneWeb = New System.Windows.Forms.ComboBox()
        Me.ClsLabel36 = New ClassiInterfaccia.clsLabel()
        Me.btnSetupModPag = New ClassiInterfaccia.clsBoxButton()
        Me.ClsLabel24 = New ClassiInterfaccia.clsLabel()
        Me.cmbPromozione = New System.Windows.Forms.ComboBox()
        Me.chkBorsellino = New ClassiInterfaccia.clsCheckBox()
        Me.txtModPagExt = New System.Windows.Forms.TextBox()
        Me.ClsLabel9 = New ClassiInterfaccia.clsLabel()
        Me.chkACredito = New ClassiInterfaccia.clsCheckBox()
        Me.cmbArticoloPagamentoPerPersona = New System.Windows.Forms.ComboBox()
        Me.ClsLabel8 = New ClassiInterfaccia.clsLabel()
        Me.numScontoModPag = New System.Windows.Forms.NumericUpDown()
        Me.ClsLabel6 = New ClassiInterfaccia.clsLabel()
        Me.chkPrepagato = New ClassiInterfaccia.clsCheckBox()
        Me.btnLayoutTagliValuta = New ClassiInterfaccia.clsBoxButton()
        Me.chkCoupon = New ClassiInterfaccia.clsCheckBox()
        Me.chkTicketRestaurant = New ClassiInterfaccia.clsCheckBox()
        Me.btnDelModPag = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewModPag = New ClassiInterfaccia.clsBoxButton()
        Me.chkModPag = New ClassiInterfaccia.clsCheckBox()
        Me.btnAbortModPag = New ClassiInterfaccia.clsBoxButton()
        Me.btnSaveModPag = New ClassiInterfaccia.clsBoxButton()
        Me.pctModPag = New System.Windows.Forms.PictureBox()
        Me.pctChangeImageModPag = New System.Windows.Forms.PictureBox()
        Me.Label11 = New ClassiInterfaccia.clsLabel()
        Me.cmbModPag = New System.Windows.Forms.ComboBox()
        Me.txtDescrModPag = New System.Windows.Forms.TextBox()
        Me.Label10 = New ClassiInterfaccia.clsLabel()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlMain.SuspendLayout()
        Me.grpLocalita.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTel.SuspendLayout()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVendita.SuspendLayout()
        Me.pnlEditFasciaListino.SuspendLayout()
        Me.pnlButtonsEditFascia.SuspendLayout()
        Me.pnlEditTipoListinoVALUE.SuspendLayout()
        Me.pnlEditTipoListinoTITLE.SuspendLayout()
        Me.pnlTitleEditFasceListino.SuspendLayout()
        Me.grpORDINI.SuspendLayout()
        Me.grpBOX.SuspendLayout()
        Me.pnlIVA.SuspendLayout()
        Me.grpIVA.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDecIva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercIva, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAllProperties.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.pnlFunctionsEnabled.SuspendLayout()
        CType(Me.numGiorniMemoriaFiscale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPropagazioniContemporanee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInventario.SuspendLayout()
        Me.grpInventarioTotali.SuspendLayout()
        Me.grpInventarioRighe.SuspendLayout()
        Me.grpCodificaArticoli.SuspendLayout()
        CType(Me.maxLivelloCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpServizioServer.SuspendLayout()
        Me.ClsGroupBox3.SuspendLayout()
        CType(Me.numSCONTO_DIPENDENTI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.ClsGroupBox2.SuspendLayout()
        CType(Me.numMobileSizeImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOffLine.SuspendLayout()
        Me.grpOffLine.SuspendLayout()
        Me.pnlStampaScontrino.SuspendLayout()
        Me.grpGroupStampaScontrino.SuspendLayout()
        CType(Me.numGiorniScadCoupon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSequenzaOrdini.SuspendLayout()
        Me.grpSequenzaOrdine.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlMainContoDifferito.SuspendLayout()
        Me.pnlContoDifferito.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlContoImmediato.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlStatoRigaOrdineINIZIO.SuspendLayout()
        Me.pnlTopSeqOrdine1.SuspendLayout()
        Me.pnlModalitaVarianti.SuspendLayout()
        Me.ClsGroupBox1.SuspendLayout()
        Me.pnlPagamentoVincite.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlFasceOrarieOrdini.SuspendLayout()
        Me.grpFasceOrarieOrdini.SuspendLayout()
        Me.pnlEditTurno.SuspendLayout()
        Me.pnlTurnoprenotabile.SuspendLayout()
        Me.pnlModPag.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numScontoModPag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctModPag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctChangeImageModPag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'pnlMain
        Me.pnlMain.Controls.Add(Me.grpLocalita)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain.Location = New System.Drawing.Point(0, 33)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(702, 373)
        Me.pnlMain.TabIndex = 2
        'grpLocalita
        Me.grpLocalita.Controls.Add(Me.btnConfigFatturaElettronica)
        Me.grpLocalita.Controls.Add(Me.cmbLINGUE)
        Me.grpLocalita.Controls.Add(Me.ClsLabel37)
        Me.grpLocalita.Controls.Add(Me.btnLogo)
        Me.grpLocalita.Controls.Add(Me.chkPolicy)
        Me.grpLocalita.Controls.Add(Me.btnUDMTable)
        Me.grpLocalita.Controls.Add(Me.cmbValutaCambio)
        Me.grpLocalita.Controls.Add(Me.ClsLabel10)
        Me.grpLocalita.Controls.Add(Me.PictureBox3)
        Me.grpLocalita.Controls.Add(Me.PictureBox2)
        Me.grpLocalita.Controls.Add(Me.grpTel)
        Me.grpLocalita.Controls.Add(Me.Label1)
        Me.grpLocalita.Controls.Add(Me.cmbValuta)
        Me.grpLocalita.Controls.Add(Me.Label2)
        Me.grpLocalita.Controls.Add(Me.txtMiaAzienda)
        Me.grpLocalita.Controls.Add(Me.btnExit)
        Me.grpLocalita.Controls.Add(Me.btnSearchIndirizzo)
        Me.grpLocalita.Controls.Add(Me.btnOK)
        Me.grpLocalita.Controls.Add(Me.dgvIndirizzo)
        Me.grpLocalita.Controls.Add(Me.dgvNazione)
        Me.grpLocalita.Controls.Add(Me.dgvLocalita)
        Me.grpLocalita.Controls.Add(Me.txtNazione)
        Me.grpLocalita.Controls.Add(Me.dgvCAP)
        Me.grpLocalita.Controls.Add(Me.txtCap)
        Me.grpLocalita.Controls.Add(Me.txtLocalita)
        Me.grpLocalita.Controls.Add(Me.txtProvincia)
        Me.grpLocalita.Controls.Add(Me.dgvPROVINCIA)
        Me.grpLocalita.Controls.Add(Me.txtIndirizzo)
        Me.grpLocalita.Controls.Add(Me.lblPIazienda)
        Me.grpLocalita.Controls.Add(Me.lblCFazienda)
        Me.grpLocalita.Controls.Add(Me.txtCivico)
        Me.grpLocalita.Controls.Add(Me.lblCivico)
        Me.grpLocalita.Controls.Add(Me.txtCFazienda)
        Me.grpLocalita.Controls.Add(Me.txtPIazienda)
        Me.grpLocalita.Controls.Add(Me.lblindirizzo)
        Me.grpLocalita.Controls.Add(Me.lblLocalita)
        Me.grpLocalita.Controls.Add(Me.lblProvincia)
        Me.grpLocalita.Controls.Add(Me.lblCap)
        Me.grpLocalita.Controls.Add(Me.lblNazione)
        Me.grpLocalita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpLocalita.Location = New System.Drawing.Point(5, 6)
        Me.grpLocalita.Name = "grpLocalita"
        Me.grpLocalita.Size = New System.Drawing.Size(683, 361)
        Me.grpLocalita.TabIndex = 7
        Me.grpLocalita.TabStop = False
        Me.grpLocalita.Text = "Dati anagrafici Mia Azienda"
        Me.grpLocalita.TranslateObject = True
        'btnConfigFatturaElettronica
        Me.btnConfigFatturaElettronica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnConfigFatturaElettronica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnConfigFatturaElettronica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnConfigFatturaElettronica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnConfigFatturaElettronica.BorderColor = System.Drawing.Color.Black
        Me.btnConfigFatturaElettronica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnConfigFatturaElettronica.BorderRoundRect = 10.0!
        Me.btnConfigFatturaElettronica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.rbDefault
        Me.btnConfigFatturaElettronica.Debug = False
        Me.btnConfigFatturaElettronica.ForeColor = System.Drawing.Color.White
        Me.btnConfigFatturaElettronica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnConfigFatturaElettronica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnConfigFatturaElettronica.HotWhenPressed = True
        Me.btnConfigFatturaElettronica.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConfigFatturaElettronica.ImageIndex = 0
        Me.btnConfigFatturaElettronica.ImageList = Me.ImageList1
        Me.btnConfigFatturaElettronica.LastPressed = False
        Me.btnConfigFatturaElettronica.Location = New System.Drawing.Point(14, 322)
        Me.btnConfigFatturaElettronica.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfigFatturaElettronica.Name = "btnConfigFatturaElettronica"
        Me.btnConfigFatturaElettronica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfigFatturaElettronica.Size = New System.Drawing.Size(83, 33)
        Me.btnConfigFatturaElettronica.TabIndex = 38
        Me.btnConfigFatturaElettronica.Text = "Fatt. E."
        Me.btnConfigFatturaElettronica.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConfigFatturaElettronica.TranslateObject = False
        Me.btnConfigFatturaElettronica.UseCompatibleTextRendering = True
        Me.btnConfigFatturaElettronica.UseVisualStyleBackColor = True
        Me.btnConfigFatturaElettronica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.rbInclinato
        'ImageList1
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "www.meldelin.it.png")
        Me.ImageList1.Images.SetKeyName(1, "zoom_48.png")
        'cmbLINGUE
        Me.cmbLINGUE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLINGUE.FormattingEnabled = True
        Me.cmbLINGUE.Location = New System.Drawing.Point(244, 327)
        Me.cmbLINGUE.Name = "cmbLINGUE"
        Me.cmbLINGUE.Size = New System.Drawing.Size(191, 24)
        Me.cmbLINGUE.TabIndex = 37
        'ClsLabel37
        Me.ClsLabel37.AutoSize = True
        Me.ClsLabel37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel37.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel37.Location = New System.Drawing.Point(245, 308)
        Me.ClsLabel37.Name = "ClsLabel37"
        Me.ClsLabel37.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel37.Size = New System.Drawing.Size(39, 13)
        Me.ClsLabel37.TabIndex = 36
        Me.ClsLabel37.Text = "Lingua"
        Me.ClsLabel37.TranslateObject = True
        'btnLogo
        Me.btnLogo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLogo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLogo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLogo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLogo.BorderColor = System.Drawing.Color.DimGray
        Me.btnLogo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLogo.BorderRoundRect = 10.0!
        Me.btnLogo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.rbDefault
        Me.btnLogo.Debug = False
        Me.btnLogo.ForeColor = System.Drawing.Color.White
        Me.btnLogo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLogo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLogo.HotWhenPressed = True
        Me.btnLogo.LastPressed = False
        Me.btnLogo.Location = New System.Drawing.Point(449, 302)
        Me.btnLogo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLogo.Size = New System.Drawing.Size(74, 49)
        Me.btnLogo.TabIndex = 35
        Me.btnLogo.Text = "Logo"
        Me.btnLogo.TranslateObject = False
        Me.btnLogo.UseCompatibleTextRendering = True
        Me.btnLogo.UseVisualStyleBackColor = True
        Me.btnLogo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.rbInclinato
        'chkPolicy
        Me.chkPolicy.AutoSize = True
        Me.chkPolicy.Location = New System.Drawing.Point(13, 296)
        Me.chkPolicy.Name = "chkPolicy"
        Me.chkPolicy.Size = New System.Drawing.Size(64, 20)
        Me.chkPolicy.TabIndex = 34
        Me.chkPolicy.Text = "Policy"
        Me.chkPolicy.TranslateObject = False
        Me.chkPolicy.UseVisualStyleBackColor = True
        'btnUDMTable
        Me.btnUDMTable.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUDMTable.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUDMTable.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUDMTable.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUDMTable.BorderColor = System.Drawing.Color.DimGray
        Me.btnUDMTable.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUDMTable.BorderRoundRect = 10.0!
        Me.btnUDMTable.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.rbDefault
        Me.btnUDMTable.Debug = False
        Me.btnUDMTable.ForeColor = System.Drawing.Color.White
        Me.btnUDMTable.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUDMTable.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUDMTable.HotWhenPressed = True
        Me.btnUDMTable.LastPressed = False
        Me.btnUDMTable.Location = New System.Drawing.Point(532, 303)
        Me.btnUDMTable.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUDMTable.Name = "btnUDMTable"
        Me.btnUDMTable.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUDMTable.Size = New System.Drawing.Size(142, 48)
        Me.btnUDMTable.TabIndex = 32
        Me.btnUDMTable.Text = "Unità di Misura"
        Me.btnUDMTable.TranslateObject = False
        Me.btnUDMTable.UseCompatibleTextRendering = True
        Me.btnUDMTable.UseVisualStyleBackColor = True
        Me.btnUDMTable.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.rbInclinato
        'cmbValutaCambio
        Me.cmbValutaCambio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValutaCambio.FormattingEnabled = True
        Me.cmbValutaCambio.Location = New System.Drawing.Point(109, 327)
        Me.cmbValutaCambio.Name = "cmbValutaCambio"
        Me.cmbValutaCambio.Size = New System.Drawing.Size(127, 24)
        Me.cmbValutaCambio.TabIndex = 31
        'ClsLabel10
        Me.ClsLabel10.AutoSize = True
        Me.ClsLabel10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ClsLabel10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel10.Location = New System.Drawing.Point(110, 308)
        Me.ClsLabel10.Name = "ClsLabel10"
        Me.ClsLabel10.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel10.Size = New System.Drawing.Size(126, 13)
        Me.ClsLabel10.TabIndex = 30
        Me.ClsLabel10.Text = "Valuta di cambio Abituale"
        Me.ClsLabel10.TranslateObject = True
        'PictureBox3
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(14, 213)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(83, 75)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 29
        Me.PictureBox3.TabStop = False
        'PictureBox2
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(13, 124)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(83, 75)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 28
        Me.PictureBox2.TabStop = False
        'grpTel
        Me.grpTel.Controls.Add(Me.txtCellulare)
        Me.grpTel.Controls.Add(Me.Label25)
        Me.grpTel.Controls.Add(Me.txtMail)
        Me.grpTel.Controls.Add(Me.Label24)
        Me.grpTel.Controls.Add(Me.txtFax)
        Me.grpTel.Controls.Add(Me.Label23)
        Me.grpTel.Controls.Add(Me.txtTelefono)
        Me.grpTel.Controls.Add(Me.Label21)
        Me.grpTel.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpTel.Location = New System.Drawing.Point(111, 205)
        Me.grpTel.Name = "grpTel"
        Me.grpTel.Size = New System.Drawing.Size(563, 92)
        Me.grpTel.TabIndex = 27
        Me.grpTel.TabStop = False
        Me.grpTel.Text = "Recapiti"
        Me.grpTel.TranslateObject = True
        'txtCellulare
        Me.txtCellulare.CausesValidation = False
        Me.txtCellulare.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCellulare.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCellulare.Location = New System.Drawing.Point(441, 22)
        Me.txtCellulare.MaxLength = 30
        Me.txtCellulare.Name = "txtCellulare"
        Me.txtCellulare.Size = New System.Drawing.Size(114, 26)
        Me.txtCellulare.TabIndex = 29
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label25.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label25.Location = New System.Drawing.Point(375, 26)
        Me.Label25.Name = "Label25"
        Me.Label25.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label25.Size = New System.Drawing.Size(56, 13)
        Me.Label25.TabIndex = 30
        Me.Label25.Text = "Cellulare"
        Me.Label25.TranslateObject = True
        'txtMail
        Me.txtMail.CausesValidation = False
        Me.txtMail.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMail.Location = New System.Drawing.Point(66, 57)
        Me.txtMail.MaxLength = 100
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(489, 26)
        Me.txtMail.TabIndex = 27
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label24.Location = New System.Drawing.Point(6, 61)
        Me.Label24.Name = "Label24"
        Me.Label24.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label24.Size = New System.Drawing.Size(31, 13)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "mail"
        Me.Label24.TranslateObject = True
        'txtFax
        Me.txtFax.CausesValidation = False
        Me.txtFax.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFax.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.Location = New System.Drawing.Point(242, 22)
        Me.txtFax.MaxLength = 30
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(114, 26)
        Me.txtFax.TabIndex = 24
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label23.Location = New System.Drawing.Point(207, 26)
        Me.Label23.Name = "Label23"
        Me.Label23.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label23.Size = New System.Drawing.Size(27, 13)
        Me.Label23.TabIndex = 26
        Me.Label23.Text = "Fax"
        Me.Label23.TranslateObject = True
        'txtTelefono
        Me.txtTelefono.CausesValidation = False
        Me.txtTelefono.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTelefono.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefono.Location = New System.Drawing.Point(66, 22)
        Me.txtTelefono.MaxLength = 30
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(114, 26)
        Me.txtTelefono.TabIndex = 23
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label21.Location = New System.Drawing.Point(6, 26)
        Me.Label21.Name = "Label21"
        Me.Label21.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label21.Size = New System.Drawing.Size(56, 13)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "Telefono"
        Me.Label21.TranslateObject = True
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(486, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Valuta"
        Me.Label1.TranslateObject = True
        'cmbValuta
        Me.cmbValuta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValuta.FormattingEnabled = True
        Me.cmbValuta.Location = New System.Drawing.Point(489, 39)
        Me.cmbValuta.Name = "cmbValuta"
        Me.cmbValuta.Size = New System.Drawing.Size(78, 24)
        Me.cmbValuta.TabIndex = 1
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(110, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Ragione Sociale"
        Me.Label2.TranslateObject = True
        'txtMiaAzienda
        Me.txtMiaAzienda.Location = New System.Drawing.Point(111, 39)
        Me.txtMiaAzienda.MaxLength = 100
        Me.txtMiaAzienda.Name = "txtMiaAzienda"
        Me.txtMiaAzienda.Size = New System.Drawing.Size(354, 23)
        Me.txtMiaAzienda.TabIndex = 3
        'btnExit
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.rbDefault
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(7, 20)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(82, 64)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.rbInclinato
        'btnSearchIndirizzo
        Me.btnSearchIndirizzo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSearchIndirizzo.BorderColor = System.Drawing.Color.DimGray
        Me.btnSearchIndirizzo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSearchIndirizzo.BorderRoundRect = 10.0!
        Me.btnSearchIndirizzo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.rbDefault
        Me.btnSearchIndirizzo.Debug = False
        Me.btnSearchIndirizzo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchIndirizzo.ForeColor = System.Drawing.Color.White
        Me.btnSearchIndirizzo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearchIndirizzo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearchIndirizzo.HotWhenPressed = True
        Me.btnSearchIndirizzo.Image = CType(resources.GetObject("btnSearchIndirizzo.Image"), System.Drawing.Image)
        Me.btnSearchIndirizzo.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSearchIndirizzo.LastPressed = False
        Me.btnSearchIndirizzo.Location = New System.Drawing.Point(592, 124)
        Me.btnSearchIndirizzo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
        Me.InitializeComponentPart7()
    End Sub

End Class
