<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPromozioni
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPromozioni))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlMainPromo = New System.Windows.Forms.Panel
        Me.pnlEditPromo = New System.Windows.Forms.Panel
        Me.pnlGruppi = New MelnoTia.frmPromozioni.clsPanelGruppiPromo
        Me.pnlButtonsItems = New System.Windows.Forms.Panel
        Me.btnAbortEdit = New ClassiInterfaccia.clsBoxButton
        Me.btnAddGRUPPO = New ClassiInterfaccia.clsBoxButton
        Me.btnEliminaGruppo = New ClassiInterfaccia.clsBoxButton
        Me.btnAddART = New ClassiInterfaccia.clsBoxButton
        Me.btnAddCAT = New ClassiInterfaccia.clsBoxButton
        Me.btnDelSELECTED = New ClassiInterfaccia.clsBoxButton
        Me.btnSave = New ClassiInterfaccia.clsBoxButton
        Me.pnlTESTATA = New System.Windows.Forms.Panel
        Me.txtDESCR = New System.Windows.Forms.TextBox
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel
        Me.pnlValidita = New System.Windows.Forms.Panel
        Me.dtFine = New ClassiInterfaccia.clsDateTimeValidita
        Me.ClsLabel3 = New ClassiInterfaccia.clsLabel
        Me.dtInizio = New ClassiInterfaccia.clsDateTimeValidita
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame
        Me.pnlListPromo = New System.Windows.Forms.Panel
        Me.dgvLIST = New System.Windows.Forms.DataGridView
        Me.pnlListTop = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnAdd = New ClassiInterfaccia.clsBoxButton
        Me.btnEnable = New ClassiInterfaccia.clsBoxButton
        Me.btnDisable = New ClassiInterfaccia.clsBoxButton
        Me.btnDelete = New ClassiInterfaccia.clsBoxButton
        Me.ImageListCatArt = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkDescScontrino = New ClassiInterfaccia.clsCheckBox
        Me.txtDescScontrino = New System.Windows.Forms.TextBox
        Me.pnlMainPromo.SuspendLayout()
        Me.pnlEditPromo.SuspendLayout()
        Me.pnlButtonsItems.SuspendLayout()
        Me.pnlTESTATA.SuspendLayout()
        Me.pnlValidita.SuspendLayout()
        Me.pnlListPromo.SuspendLayout()
        CType(Me.dgvLIST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListTop.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMainPromo
        '
        Me.pnlMainPromo.Controls.Add(Me.pnlEditPromo)
        Me.pnlMainPromo.Controls.Add(Me.SplitterFrame1)
        Me.pnlMainPromo.Controls.Add(Me.pnlListPromo)
        Me.pnlMainPromo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainPromo.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainPromo.Name = "pnlMainPromo"
        Me.pnlMainPromo.Size = New System.Drawing.Size(1155, 731)
        Me.pnlMainPromo.TabIndex = 2
        '
        'pnlEditPromo
        '
        Me.pnlEditPromo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditPromo.Controls.Add(Me.pnlGruppi)
        Me.pnlEditPromo.Controls.Add(Me.pnlButtonsItems)
        Me.pnlEditPromo.Controls.Add(Me.pnlTESTATA)
        Me.pnlEditPromo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditPromo.Location = New System.Drawing.Point(471, 0)
        Me.pnlEditPromo.Name = "pnlEditPromo"
        Me.pnlEditPromo.Size = New System.Drawing.Size(684, 731)
        Me.pnlEditPromo.TabIndex = 2
        '
        'pnlGruppi
        '
        Me.pnlGruppi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGruppi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGruppi.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.pnlGruppi.Location = New System.Drawing.Point(0, 223)
        Me.pnlGruppi.Name = "pnlGruppi"
        Me.pnlGruppi.Size = New System.Drawing.Size(680, 504)
        Me.pnlGruppi.TabIndex = 3
        '
        'pnlButtonsItems
        '
        Me.pnlButtonsItems.BackColor = System.Drawing.Color.DimGray
        Me.pnlButtonsItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtonsItems.Controls.Add(Me.btnAbortEdit)
        Me.pnlButtonsItems.Controls.Add(Me.btnAddGRUPPO)
        Me.pnlButtonsItems.Controls.Add(Me.btnEliminaGruppo)
        Me.pnlButtonsItems.Controls.Add(Me.btnAddART)
        Me.pnlButtonsItems.Controls.Add(Me.btnAddCAT)
        Me.pnlButtonsItems.Controls.Add(Me.btnDelSELECTED)
        Me.pnlButtonsItems.Controls.Add(Me.btnSave)
        Me.pnlButtonsItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtonsItems.Enabled = False
        Me.pnlButtonsItems.Location = New System.Drawing.Point(0, 145)
        Me.pnlButtonsItems.Name = "pnlButtonsItems"
        Me.pnlButtonsItems.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlButtonsItems.Size = New System.Drawing.Size(680, 78)
        Me.pnlButtonsItems.TabIndex = 4
        '
        'btnAbortEdit
        '
        Me.btnAbortEdit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbortEdit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbortEdit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbortEdit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbortEdit.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbortEdit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbortEdit.BorderRoundRect = 10.0!
        Me.btnAbortEdit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnAbortEdit.Debug = False
        Me.btnAbortEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbortEdit.ForeColor = System.Drawing.Color.White
        Me.btnAbortEdit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbortEdit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbortEdit.HotWhenPressed = True
        Me.btnAbortEdit.Image = CType(resources.GetObject("btnAbortEdit.Image"), System.Drawing.Image)
        Me.btnAbortEdit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbortEdit.LastPressed = False
        Me.btnAbortEdit.Location = New System.Drawing.Point(1, 1)
        Me.btnAbortEdit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbortEdit.Name = "btnAbortEdit"
        Me.btnAbortEdit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbortEdit.Size = New System.Drawing.Size(86, 72)
        Me.btnAbortEdit.TabIndex = 11
        Me.btnAbortEdit.Text = "Abbadona"
        Me.btnAbortEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbortEdit.TranslateObject = False
        Me.btnAbortEdit.UseCompatibleTextRendering = True
        Me.btnAbortEdit.UseVisualStyleBackColor = True
        Me.btnAbortEdit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnAddGRUPPO
        '
        Me.btnAddGRUPPO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAddGRUPPO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAddGRUPPO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAddGRUPPO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAddGRUPPO.BorderColor = System.Drawing.Color.DimGray
        Me.btnAddGRUPPO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAddGRUPPO.BorderRoundRect = 10.0!
        Me.btnAddGRUPPO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnAddGRUPPO.Debug = False
        Me.btnAddGRUPPO.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAddGRUPPO.ForeColor = System.Drawing.Color.White
        Me.btnAddGRUPPO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAddGRUPPO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAddGRUPPO.HotWhenPressed = True
        Me.btnAddGRUPPO.Image = CType(resources.GetObject("btnAddGRUPPO.Image"), System.Drawing.Image)
        Me.btnAddGRUPPO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddGRUPPO.LastPressed = False
        Me.btnAddGRUPPO.Location = New System.Drawing.Point(87, 1)
        Me.btnAddGRUPPO.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddGRUPPO.Name = "btnAddGRUPPO"
        Me.btnAddGRUPPO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddGRUPPO.Size = New System.Drawing.Size(98, 72)
        Me.btnAddGRUPPO.TabIndex = 9
        Me.btnAddGRUPPO.Text = "Aggiungi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Gruppo"
        Me.btnAddGRUPPO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAddGRUPPO.TranslateObject = False
        Me.btnAddGRUPPO.UseCompatibleTextRendering = True
        Me.btnAddGRUPPO.UseVisualStyleBackColor = True
        Me.btnAddGRUPPO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnEliminaGruppo
        '
        Me.btnEliminaGruppo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaGruppo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaGruppo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaGruppo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaGruppo.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaGruppo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaGruppo.BorderRoundRect = 10.0!
        Me.btnEliminaGruppo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnEliminaGruppo.Debug = False
        Me.btnEliminaGruppo.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEliminaGruppo.ForeColor = System.Drawing.Color.White
        Me.btnEliminaGruppo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaGruppo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaGruppo.HotWhenPressed = True
        Me.btnEliminaGruppo.Image = CType(resources.GetObject("btnEliminaGruppo.Image"), System.Drawing.Image)
        Me.btnEliminaGruppo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEliminaGruppo.LastPressed = False
        Me.btnEliminaGruppo.Location = New System.Drawing.Point(185, 1)
        Me.btnEliminaGruppo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaGruppo.Name = "btnEliminaGruppo"
        Me.btnEliminaGruppo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaGruppo.Size = New System.Drawing.Size(98, 72)
        Me.btnEliminaGruppo.TabIndex = 10
        Me.btnEliminaGruppo.Text = "Elimina" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Gruppo"
        Me.btnEliminaGruppo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEliminaGruppo.TranslateObject = False
        Me.btnEliminaGruppo.UseCompatibleTextRendering = True
        Me.btnEliminaGruppo.UseVisualStyleBackColor = True
        Me.btnEliminaGruppo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnAddART
        '
        Me.btnAddART.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAddART.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAddART.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAddART.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAddART.BorderColor = System.Drawing.Color.DimGray
        Me.btnAddART.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAddART.BorderRoundRect = 10.0!
        Me.btnAddART.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnAddART.Debug = False
        Me.btnAddART.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAddART.ForeColor = System.Drawing.Color.White
        Me.btnAddART.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAddART.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAddART.HotWhenPressed = True
        Me.btnAddART.Image = CType(resources.GetObject("btnAddART.Image"), System.Drawing.Image)
        Me.btnAddART.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddART.LastPressed = False
        Me.btnAddART.Location = New System.Drawing.Point(283, 1)
        Me.btnAddART.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddART.Name = "btnAddART"
        Me.btnAddART.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddART.Size = New System.Drawing.Size(98, 72)
        Me.btnAddART.TabIndex = 7
        Me.btnAddART.Text = "Aggiungi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Articoli"
        Me.btnAddART.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAddART.TranslateObject = False
        Me.btnAddART.UseCompatibleTextRendering = True
        Me.btnAddART.UseVisualStyleBackColor = True
        Me.btnAddART.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnAddCAT
        '
        Me.btnAddCAT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAddCAT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAddCAT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAddCAT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAddCAT.BorderColor = System.Drawing.Color.DimGray
        Me.btnAddCAT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAddCAT.BorderRoundRect = 10.0!
        Me.btnAddCAT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnAddCAT.Debug = False
        Me.btnAddCAT.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAddCAT.ForeColor = System.Drawing.Color.White
        Me.btnAddCAT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAddCAT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAddCAT.HotWhenPressed = True
        Me.btnAddCAT.Image = CType(resources.GetObject("btnAddCAT.Image"), System.Drawing.Image)
        Me.btnAddCAT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddCAT.LastPressed = False
        Me.btnAddCAT.Location = New System.Drawing.Point(381, 1)
        Me.btnAddCAT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddCAT.Name = "btnAddCAT"
        Me.btnAddCAT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddCAT.Size = New System.Drawing.Size(98, 72)
        Me.btnAddCAT.TabIndex = 5
        Me.btnAddCAT.Text = " Aggiungi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Categorie"
        Me.btnAddCAT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAddCAT.TranslateObject = False
        Me.btnAddCAT.UseCompatibleTextRendering = True
        Me.btnAddCAT.UseVisualStyleBackColor = True
        Me.btnAddCAT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnDelSELECTED
        '
        Me.btnDelSELECTED.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelSELECTED.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelSELECTED.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelSELECTED.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelSELECTED.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelSELECTED.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelSELECTED.BorderRoundRect = 10.0!
        Me.btnDelSELECTED.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnDelSELECTED.Debug = False
        Me.btnDelSELECTED.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDelSELECTED.ForeColor = System.Drawing.Color.White
        Me.btnDelSELECTED.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelSELECTED.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelSELECTED.HotWhenPressed = True
        Me.btnDelSELECTED.Image = CType(resources.GetObject("btnDelSELECTED.Image"), System.Drawing.Image)
        Me.btnDelSELECTED.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelSELECTED.LastPressed = False
        Me.btnDelSELECTED.Location = New System.Drawing.Point(479, 1)
        Me.btnDelSELECTED.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelSELECTED.Name = "btnDelSELECTED"
        Me.btnDelSELECTED.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelSELECTED.Size = New System.Drawing.Size(98, 72)
        Me.btnDelSELECTED.TabIndex = 6
        Me.btnDelSELECTED.Text = "  Elimina" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selezionati"
        Me.btnDelSELECTED.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelSELECTED.TranslateObject = False
        Me.btnDelSELECTED.UseCompatibleTextRendering = True
        Me.btnDelSELECTED.UseVisualStyleBackColor = True
        Me.btnDelSELECTED.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = Global.MelnoTia.My.Resources.Resources.diskette_48_hot
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(577, 1)
        Me.btnSave.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(98, 72)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Salva"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = False
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'pnlTESTATA
        '
        Me.pnlTESTATA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTESTATA.Controls.Add(Me.txtDESCR)
        Me.pnlTESTATA.Controls.Add(Me.ClsLabel1)
        Me.pnlTESTATA.Controls.Add(Me.pnlValidita)
        Me.pnlTESTATA.Controls.Add(Me.Panel1)
        Me.pnlTESTATA.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTESTATA.Enabled = False
        Me.pnlTESTATA.Location = New System.Drawing.Point(0, 0)
        Me.pnlTESTATA.Name = "pnlTESTATA"
        Me.pnlTESTATA.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlTESTATA.Size = New System.Drawing.Size(680, 145)
        Me.pnlTESTATA.TabIndex = 2
        '
        'txtDESCR
        '
        Me.txtDESCR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDESCR.Location = New System.Drawing.Point(64, 5)
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(607, 23)
        Me.txtDESCR.TabIndex = 1
        '
        'ClsLabel1
        '
        Me.ClsLabel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(5, 5)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(59, 21)
        Me.ClsLabel1.TabIndex = 0
        Me.ClsLabel1.Text = "Nome"
        Me.ClsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel1.TranslateObject = False
        '
        'pnlValidita
        '
        Me.pnlValidita.Controls.Add(Me.dtFine)
        Me.pnlValidita.Controls.Add(Me.ClsLabel3)
        Me.pnlValidita.Controls.Add(Me.dtInizio)
        Me.pnlValidita.Controls.Add(Me.ClsLabel2)
        Me.pnlValidita.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlValidita.Location = New System.Drawing.Point(5, 26)
        Me.pnlValidita.Name = "pnlValidita"
        Me.pnlValidita.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlValidita.Size = New System.Drawing.Size(666, 30)
        Me.pnlValidita.TabIndex = 2
        '
        'dtFine
        '
        Me.dtFine.Dock = System.Windows.Forms.DockStyle.Left
        Me.dtFine.Enabled = False
        Me.dtFine.Location = New System.Drawing.Point(380, 3)
        Me.dtFine.MinimumSize = New System.Drawing.Size(227, 23)
        Me.dtFine.Name = "dtFine"
        Me.dtFine.Size = New System.Drawing.Size(286, 23)
        Me.dtFine.TabIndex = 5
        Me.dtFine.TipoData = ClassiInterfaccia.clsDateTimeValidita.TipoDataValidita.Fine
        Me.dtFine.TipoValore = ClassiInterfaccia.clsDateTimeValidita.TipoValoreData.Indefinito
        Me.dtFine.TranslateObject = False
        '
        'ClsLabel3
        '
        Me.ClsLabel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel3.Location = New System.Drawing.Point(345, 3)
        Me.ClsLabel3.Name = "ClsLabel3"
        Me.ClsLabel3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel3.Size = New System.Drawing.Size(35, 24)
        Me.ClsLabel3.TabIndex = 3
        Me.ClsLabel3.Text = "Al"
        Me.ClsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel3.TranslateObject = False
        '
        'dtInizio
        '
        Me.dtInizio.Dock = System.Windows.Forms.DockStyle.Left
        Me.dtInizio.Enabled = False
        Me.dtInizio.Location = New System.Drawing.Point(59, 3)
        Me.dtInizio.MinimumSize = New System.Drawing.Size(227, 23)
        Me.dtInizio.Name = "dtInizio"
        Me.dtInizio.Size = New System.Drawing.Size(286, 23)
        Me.dtInizio.TabIndex = 4
        Me.dtInizio.TipoData = ClassiInterfaccia.clsDateTimeValidita.TipoDataValidita.Inizio
        Me.dtInizio.TipoValore = ClassiInterfaccia.clsDateTimeValidita.TipoValoreData.EditData
        Me.dtInizio.TranslateObject = False
        '
        'ClsLabel2
        '
        Me.ClsLabel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(3, 3)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(56, 24)
        Me.ClsLabel2.TabIndex = 1
        Me.ClsLabel2.Text = "Dal"
        Me.ClsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ClsLabel2.TranslateObject = False
        '
        'SplitterFrame1
        '
        Me.SplitterFrame1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Draw3D
        Me.SplitterFrame1.Location = New System.Drawing.Point(461, 0)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(10, 731)
        Me.SplitterFrame1.TabIndex = 1
        Me.SplitterFrame1.TabStop = False
        Me.SplitterFrame1.TextSplitter = ""
        '
        'pnlListPromo
        '
        Me.pnlListPromo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlListPromo.Controls.Add(Me.dgvLIST)
        Me.pnlListPromo.Controls.Add(Me.pnlListTop)
        Me.pnlListPromo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlListPromo.ForeColor = System.Drawing.Color.Black
        Me.pnlListPromo.Location = New System.Drawing.Point(0, 0)
        Me.pnlListPromo.Name = "pnlListPromo"
        Me.pnlListPromo.Size = New System.Drawing.Size(461, 731)
        Me.pnlListPromo.TabIndex = 0
        '
        'dgvLIST
        '
        Me.dgvLIST.AllowUserToAddRows = False
        Me.dgvLIST.AllowUserToDeleteRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.White
        Me.dgvLIST.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvLIST.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLIST.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvLIST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLIST.Location = New System.Drawing.Point(0, 78)
        Me.dgvLIST.Name = "dgvLIST"
        Me.dgvLIST.ReadOnly = True
        Me.dgvLIST.RowHeadersVisible = False
        Me.dgvLIST.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLIST.Size = New System.Drawing.Size(457, 649)
        Me.dgvLIST.TabIndex = 1
        '
        'pnlListTop
        '
        Me.pnlListTop.BackColor = System.Drawing.Color.DimGray
        Me.pnlListTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlListTop.Controls.Add(Me.btnExit)
        Me.pnlListTop.Controls.Add(Me.btnAdd)
        Me.pnlListTop.Controls.Add(Me.btnEnable)
        Me.pnlListTop.Controls.Add(Me.btnDisable)
        Me.pnlListTop.Controls.Add(Me.btnDelete)
        Me.pnlListTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlListTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlListTop.Name = "pnlListTop"
        Me.pnlListTop.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlListTop.Size = New System.Drawing.Size(457, 78)
        Me.pnlListTop.TabIndex = 0
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = Global.MelnoTia.My.Resources.Resources.close_48
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 2)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(89, 70)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnAdd
        '
        Me.btnAdd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAdd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAdd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAdd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAdd.BorderColor = System.Drawing.Color.DimGray
        Me.btnAdd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAdd.BorderRoundRect = 10.0!
        Me.btnAdd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnAdd.Debug = False
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAdd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAdd.HotWhenPressed = True
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdd.LastPressed = False
        Me.btnAdd.Location = New System.Drawing.Point(91, 2)
        Me.btnAdd.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAdd.Size = New System.Drawing.Size(90, 70)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Aggiungi"
        Me.btnAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAdd.TranslateObject = False
        Me.btnAdd.UseCompatibleTextRendering = True
        Me.btnAdd.UseVisualStyleBackColor = True
        Me.btnAdd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnEnable
        '
        Me.btnEnable.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEnable.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEnable.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEnable.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEnable.BorderColor = System.Drawing.Color.DimGray
        Me.btnEnable.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEnable.BorderRoundRect = 10.0!
        Me.btnEnable.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnEnable.Debug = False
        Me.btnEnable.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEnable.Enabled = False
        Me.btnEnable.ForeColor = System.Drawing.Color.White
        Me.btnEnable.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEnable.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEnable.HotWhenPressed = True
        Me.btnEnable.Image = CType(resources.GetObject("btnEnable.Image"), System.Drawing.Image)
        Me.btnEnable.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEnable.LastPressed = False
        Me.btnEnable.Location = New System.Drawing.Point(181, 2)
        Me.btnEnable.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEnable.Name = "btnEnable"
        Me.btnEnable.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEnable.Size = New System.Drawing.Size(90, 70)
        Me.btnEnable.TabIndex = 3
        Me.btnEnable.Text = "Abilita"
        Me.btnEnable.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEnable.TranslateObject = False
        Me.btnEnable.UseCompatibleTextRendering = True
        Me.btnEnable.UseVisualStyleBackColor = True
        Me.btnEnable.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnDisable
        '
        Me.btnDisable.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDisable.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDisable.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDisable.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDisable.BorderColor = System.Drawing.Color.DimGray
        Me.btnDisable.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDisable.BorderRoundRect = 10.0!
        Me.btnDisable.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnDisable.Debug = False
        Me.btnDisable.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDisable.Enabled = False
        Me.btnDisable.ForeColor = System.Drawing.Color.White
        Me.btnDisable.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDisable.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDisable.HotWhenPressed = True
        Me.btnDisable.Image = CType(resources.GetObject("btnDisable.Image"), System.Drawing.Image)
        Me.btnDisable.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDisable.LastPressed = False
        Me.btnDisable.Location = New System.Drawing.Point(271, 2)
        Me.btnDisable.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDisable.Name = "btnDisable"
        Me.btnDisable.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDisable.Size = New System.Drawing.Size(90, 70)
        Me.btnDisable.TabIndex = 4
        Me.btnDisable.Text = "Disabilita"
        Me.btnDisable.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDisable.TranslateObject = False
        Me.btnDisable.UseCompatibleTextRendering = True
        Me.btnDisable.UseVisualStyleBackColor = True
        Me.btnDisable.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'btnDelete
        '
        Me.btnDelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelete.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelete.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelete.BorderRoundRect = 10.0!
        Me.btnDelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderAllColor
        Me.btnDelete.Debug = False
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDelete.Enabled = False
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelete.HotWhenPressed = True
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.LastPressed = False
        Me.btnDelete.Location = New System.Drawing.Point(361, 2)
        Me.btnDelete.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Size = New System.Drawing.Size(90, 70)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Elimina"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.TranslateObject = False
        Me.btnDelete.UseCompatibleTextRendering = True
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleStandard
        '
        'ImageListCatArt
        '
        Me.ImageListCatArt.ImageStream = CType(resources.GetObject("ImageListCatArt.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCatArt.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCatArt.Images.SetKeyName(0, "send_box_48_hot.png")
        Me.ImageListCatArt.Images.SetKeyName(1, "inventory_category_48_hot.png")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtDescScontrino)
        Me.Panel1.Controls.Add(Me.chkDescScontrino)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(666, 80)
        Me.Panel1.TabIndex = 3
        '
        'chkDescScontrino
        '
        Me.chkDescScontrino.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkDescScontrino.Location = New System.Drawing.Point(0, 0)
        Me.chkDescScontrino.Name = "chkDescScontrino"
        Me.chkDescScontrino.Size = New System.Drawing.Size(218, 80)
        Me.chkDescScontrino.TabIndex = 2
        Me.chkDescScontrino.Text = "Stampare su ogni scontrino la seguente descrizione per tutta la durata della prom" & _
            "ozione"
        Me.chkDescScontrino.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDescScontrino.TranslateObject = False
        Me.chkDescScontrino.UseVisualStyleBackColor = True
        '
        'txtDescScontrino
        '
        Me.txtDescScontrino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescScontrino.Location = New System.Drawing.Point(218, 0)
        Me.txtDescScontrino.Multiline = True
        Me.txtDescScontrino.Name = "txtDescScontrino"
        Me.txtDescScontrino.Size = New System.Drawing.Size(448, 80)
        Me.txtDescScontrino.TabIndex = 3
        '
        'frmPromozioni
        '
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(1155, 764)
        Me.Controls.Add(Me.pnlMainPromo)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPromozioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Promozioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMainPromo, 0)
        Me.pnlMainPromo.ResumeLayout(False)
        Me.pnlEditPromo.ResumeLayout(False)
        Me.pnlButtonsItems.ResumeLayout(False)
        Me.pnlTESTATA.ResumeLayout(False)
        Me.pnlTESTATA.PerformLayout()
        Me.pnlValidita.ResumeLayout(False)
        Me.pnlListPromo.ResumeLayout(False)
        CType(Me.dgvLIST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlListTop.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainPromo As System.Windows.Forms.Panel
    Friend WithEvents pnlEditPromo As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrame1 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlListPromo As System.Windows.Forms.Panel
    Friend WithEvents pnlListTop As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDisable As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEnable As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDelete As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAdd As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvLIST As System.Windows.Forms.DataGridView
    Friend WithEvents pnlGruppi As MelnoTia.frmPromozioni.clsPanelGruppiPromo
    Friend WithEvents pnlTESTATA As System.Windows.Forms.Panel
    Friend WithEvents txtDESCR As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageListCatArt As System.Windows.Forms.ImageList
    Friend WithEvents pnlButtonsItems As System.Windows.Forms.Panel
    Friend WithEvents btnAddART As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAddCAT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDelSELECTED As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlValidita As System.Windows.Forms.Panel
    Friend WithEvents ClsLabel3 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents dtFine As ClassiInterfaccia.clsDateTimeValidita
    Friend WithEvents dtInizio As ClassiInterfaccia.clsDateTimeValidita
    Friend WithEvents btnAbortEdit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAddGRUPPO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEliminaGruppo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkDescScontrino As ClassiInterfaccia.clsCheckBox
    Friend WithEvents txtDescScontrino As System.Windows.Forms.TextBox
End Class
