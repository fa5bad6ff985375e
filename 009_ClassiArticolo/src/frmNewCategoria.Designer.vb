<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewCategoria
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
    'Non modificarla mai mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.cmbCategorie = New System.Windows.Forms.ComboBox()
        Me.txtDESCR = New System.Windows.Forms.TextBox()
        Me.btnSfoglia = New ClassiInterfaccia.clsBoxButton()
        Me.pctCategoria = New System.Windows.Forms.PictureBox()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnChiudi = New ClassiInterfaccia.clsBoxButton()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.cmbStampanteOrdini = New System.Windows.Forms.ComboBox()
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.btnVarianti = New ClassiInterfaccia.clsBoxButton()
        Me.cmbCodiceStatistico = New System.Windows.Forms.ComboBox()
        Me.btnCodTabStatis = New ClassiInterfaccia.clsBoxButton()
        Me.chkCATEGORIA_RIEPILOGO = New ClassiInterfaccia.clsBoxCheckBox()
        Me.txtCodExtern = New System.Windows.Forms.TextBox()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.cmbModello = New System.Windows.Forms.ComboBox()
        Me.lblModello = New ClassiInterfaccia.clsLabel()
        Me.chkCATEGORIA_SOFT = New ClassiInterfaccia.clsBoxCheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.pctCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(11, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label1.Size = New System.Drawing.Size(137, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Categoria superiore"
        Me.Label1.TranslateObject = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(62, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label2.Size = New System.Drawing.Size(82, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Descrizione"
        Me.Label2.TranslateObject = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(80, 315)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Immagine"
        Me.Label3.TranslateObject = True
        '
        'cmbCategorie
        '
        Me.cmbCategorie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategorie.FormattingEnabled = True
        Me.cmbCategorie.Location = New System.Drawing.Point(150, 44)
        Me.cmbCategorie.Name = "cmbCategorie"
        Me.cmbCategorie.Size = New System.Drawing.Size(253, 24)
        Me.cmbCategorie.TabIndex = 5
        '
        'txtDESCR
        '
        Me.txtDESCR.Location = New System.Drawing.Point(150, 74)
        Me.txtDESCR.MaxLength = 30
        Me.txtDESCR.Name = "txtDESCR"
        Me.txtDESCR.Size = New System.Drawing.Size(253, 23)
        Me.txtDESCR.TabIndex = 6
        '
        'btnSfoglia
        '
        Me.btnSfoglia.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSfoglia.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSfoglia.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSfoglia.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSfoglia.BorderColor = System.Drawing.Color.DimGray
        Me.btnSfoglia.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSfoglia.BorderRoundRect = 10.0!
        Me.btnSfoglia.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MetroButton
        Me.btnSfoglia.Debug = False
        Me.btnSfoglia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSfoglia.ForeColor = System.Drawing.Color.White
        Me.btnSfoglia.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSfoglia.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSfoglia.HotWhenPressed = True
        Me.btnSfoglia.LastPressed = False
        Me.btnSfoglia.Location = New System.Drawing.Point(309, 315)
        Me.btnSfoglia.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSfoglia.Name = "btnSfoglia"
        Me.btnSfoglia.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSfoglia.Size = New System.Drawing.Size(94, 45)
        Me.btnSfoglia.TabIndex = 7
        Me.btnSfoglia.Text = "Sfoglia..."
        Me.btnSfoglia.TranslateObject = True
        Me.btnSfoglia.UseCompatibleTextRendering = True
        Me.btnSfoglia.UseVisualStyleBackColor = True
        Me.btnSfoglia.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Tile
        '
        'pctCategoria
        '
        Me.pctCategoria.Location = New System.Drawing.Point(157, 315)
        Me.pctCategoria.Name = "pctCategoria"
        Me.pctCategoria.Size = New System.Drawing.Size(146, 122)
        Me.pctCategoria.TabIndex = 8
        Me.pctCategoria.TabStop = False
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MetroButton
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(309, 380)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(94, 57)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "Salva"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Tile
        '
        'btnChiudi
        '
        Me.btnChiudi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChiudi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnChiudi.BorderColor = System.Drawing.Color.DimGray
        Me.btnChiudi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChiudi.BorderRoundRect = 10.0!
        Me.btnChiudi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MetroButton
        Me.btnChiudi.Debug = False
        Me.btnChiudi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChiudi.ForeColor = System.Drawing.Color.White
        Me.btnChiudi.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnChiudi.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnChiudi.HotWhenPressed = True
        Me.btnChiudi.LastPressed = False
        Me.btnChiudi.Location = New System.Drawing.Point(14, 380)
        Me.btnChiudi.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudi.Size = New System.Drawing.Size(94, 57)
        Me.btnChiudi.TabIndex = 10
        Me.btnChiudi.Text = "Abbandona"
        Me.btnChiudi.TranslateObject = True
        Me.btnChiudi.UseCompatibleTextRendering = True
        Me.btnChiudi.UseVisualStyleBackColor = True
        Me.btnChiudi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Tile
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Title = "Selezione immagine"
        '
        'cmbStampanteOrdini
        '
        Me.cmbStampanteOrdini.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStampanteOrdini.FormattingEnabled = True
        Me.cmbStampanteOrdini.Location = New System.Drawing.Point(150, 103)
        Me.cmbStampanteOrdini.Name = "cmbStampanteOrdini"
        Me.cmbStampanteOrdini.Size = New System.Drawing.Size(253, 24)
        Me.cmbStampanteOrdini.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(24, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Stampante Ordini"
        Me.Label4.TranslateObject = True
        '
        'btnVarianti
        '
        Me.btnVarianti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnVarianti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnVarianti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnVarianti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnVarianti.BorderColor = System.Drawing.Color.DimGray
        Me.btnVarianti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnVarianti.BorderRoundRect = 10.0!
        Me.btnVarianti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MetroButton
        Me.btnVarianti.Debug = False
        Me.btnVarianti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVarianti.ForeColor = System.Drawing.Color.White
        Me.btnVarianti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnVarianti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnVarianti.HotWhenPressed = True
        Me.btnVarianti.LastPressed = False
        Me.btnVarianti.Location = New System.Drawing.Point(14, 334)
        Me.btnVarianti.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVarianti.Name = "btnVarianti"
        Me.btnVarianti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnVarianti.Size = New System.Drawing.Size(94, 40)
        Me.btnVarianti.TabIndex = 13
        Me.btnVarianti.Text = " Varianti" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Categoria"
        Me.btnVarianti.TranslateObject = True
        Me.btnVarianti.UseCompatibleTextRendering = True
        Me.btnVarianti.UseVisualStyleBackColor = True
        Me.btnVarianti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Tile
        '
        'cmbCodiceStatistico
        '
        Me.cmbCodiceStatistico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCodiceStatistico.FormatString = "A"
        Me.cmbCodiceStatistico.FormattingEnabled = True
        Me.cmbCodiceStatistico.Location = New System.Drawing.Point(150, 134)
        Me.cmbCodiceStatistico.Name = "cmbCodiceStatistico"
        Me.cmbCodiceStatistico.Size = New System.Drawing.Size(253, 24)
        Me.cmbCodiceStatistico.TabIndex = 14
        '
        'btnCodTabStatis
        '
        Me.btnCodTabStatis.BackColor = System.Drawing.Color.Black
        Me.btnCodTabStatis.BackColorFillOneBegin = System.Drawing.Color.Black
        Me.btnCodTabStatis.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnCodTabStatis.BackColorFillTwoBegin = System.Drawing.Color.Black
        Me.btnCodTabStatis.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnCodTabStatis.BorderColor = System.Drawing.Color.White
        Me.btnCodTabStatis.BorderColorSelected = System.Drawing.Color.White
        Me.btnCodTabStatis.BorderRoundRect = 10.0!
        Me.btnCodTabStatis.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Plain
        Me.btnCodTabStatis.Debug = False
        Me.btnCodTabStatis.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCodTabStatis.ForeColor = System.Drawing.Color.White
        Me.btnCodTabStatis.ForeColorDisable = System.Drawing.Color.White
        Me.btnCodTabStatis.ForeColorEnabled = System.Drawing.Color.White
        Me.btnCodTabStatis.HotWhenPressed = True
        Me.btnCodTabStatis.LastPressed = False
        Me.btnCodTabStatis.Location = New System.Drawing.Point(21, 128)
        Me.btnCodTabStatis.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCodTabStatis.Name = "btnCodTabStatis"
        Me.btnCodTabStatis.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCodTabStatis.Size = New System.Drawing.Size(123, 35)
        Me.btnCodTabStatis.TabIndex = 16
        Me.btnCodTabStatis.Text = "Codice Statistico"
        Me.btnCodTabStatis.TranslateObject = True
        Me.btnCodTabStatis.UseCompatibleTextRendering = True
        Me.btnCodTabStatis.UseVisualStyleBackColor = False
        Me.btnCodTabStatis.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Tile
        '
        'chkCATEGORIA_RIEPILOGO
        '
        Me.chkCATEGORIA_RIEPILOGO.BorderColor = System.Drawing.Color.DimGray
        Me.chkCATEGORIA_RIEPILOGO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkCATEGORIA_RIEPILOGO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MetroButton
        Me.chkCATEGORIA_RIEPILOGO.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkCATEGORIA_RIEPILOGO.Checked = False
        Me.chkCATEGORIA_RIEPILOGO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCATEGORIA_RIEPILOGO.Location = New System.Drawing.Point(19, 228)
        Me.chkCATEGORIA_RIEPILOGO.Name = "chkCATEGORIA_RIEPILOGO"
        Me.chkCATEGORIA_RIEPILOGO.Size = New System.Drawing.Size(376, 47)
        Me.chkCATEGORIA_RIEPILOGO.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkCATEGORIA_RIEPILOGO.TabIndex = 17
        Me.chkCATEGORIA_RIEPILOGO.Text = "Includi i prodotti di questa categoria nell'eventuale " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "riepilogo della comanda"
        Me.chkCATEGORIA_RIEPILOGO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCATEGORIA_RIEPILOGO.UseVisualStyleBackColor = True
        '
        'txtCodExtern
        '
        Me.txtCodExtern.Location = New System.Drawing.Point(150, 164)
        Me.txtCodExtern.MaxLength = 30
        Me.txtCodExtern.Name = "txtCodExtern"
        Me.txtCodExtern.Size = New System.Drawing.Size(253, 23)
        Me.txtCodExtern.TabIndex = 19
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(40, 167)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(104, 16)
        Me.ClsLabel1.TabIndex = 18
        Me.ClsLabel1.Text = "Codice Esterno"
        Me.ClsLabel1.TranslateObject = True
        '
        'cmbModello
        '
        Me.cmbModello.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModello.FormattingEnabled = True
        Me.cmbModello.Location = New System.Drawing.Point(150, 193)
        Me.cmbModello.Name = "cmbModello"
        Me.cmbModello.Size = New System.Drawing.Size(253, 24)
        Me.cmbModello.TabIndex = 21
        '
        'lblModello
        '
        Me.lblModello.AutoSize = True
        Me.lblModello.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModello.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblModello.Location = New System.Drawing.Point(87, 196)
        Me.lblModello.Name = "lblModello"
        Me.lblModello.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblModello.Size = New System.Drawing.Size(57, 16)
        Me.lblModello.TabIndex = 20
        Me.lblModello.Text = "Modello"
        Me.lblModello.TranslateObject = True
        '
        'chkCATEGORIA_SOFT
        '
        Me.chkCATEGORIA_SOFT.BorderColor = System.Drawing.Color.DimGray
        Me.chkCATEGORIA_SOFT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkCATEGORIA_SOFT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.MetroButton
        Me.chkCATEGORIA_SOFT.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkCATEGORIA_SOFT.Checked = True
        Me.chkCATEGORIA_SOFT.Enabled = False
        Me.chkCATEGORIA_SOFT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCATEGORIA_SOFT.Location = New System.Drawing.Point(19, 276)
        Me.chkCATEGORIA_SOFT.Name = "chkCATEGORIA_SOFT"
        Me.chkCATEGORIA_SOFT.Size = New System.Drawing.Size(376, 33)
        Me.chkCATEGORIA_SOFT.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkCATEGORIA_SOFT.TabIndex = 22
        Me.chkCATEGORIA_SOFT.Text = "stampa comande obbligatorio"
        Me.chkCATEGORIA_SOFT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCATEGORIA_SOFT.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(14, 223)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(389, 88)
        Me.Label5.TabIndex = 23
        '
        'frmNewCategoria
        '
        Me.ClientSize = New System.Drawing.Size(415, 449)
        Me.Controls.Add(Me.chkCATEGORIA_SOFT)
        Me.Controls.Add(Me.cmbModello)
        Me.Controls.Add(Me.lblModello)
        Me.Controls.Add(Me.txtCodExtern)
        Me.Controls.Add(Me.ClsLabel1)
        Me.Controls.Add(Me.chkCATEGORIA_RIEPILOGO)
        Me.Controls.Add(Me.btnCodTabStatis)
        Me.Controls.Add(Me.cmbCodiceStatistico)
        Me.Controls.Add(Me.btnVarianti)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbStampanteOrdini)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pctCategoria)
        Me.Controls.Add(Me.btnSfoglia)
        Me.Controls.Add(Me.txtDESCR)
        Me.Controls.Add(Me.cmbCategorie)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Name = "frmNewCategoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Nuova categoria"
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.cmbCategorie, 0)
        Me.Controls.SetChildIndex(Me.txtDESCR, 0)
        Me.Controls.SetChildIndex(Me.btnSfoglia, 0)
        Me.Controls.SetChildIndex(Me.pctCategoria, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnChiudi, 0)
        Me.Controls.SetChildIndex(Me.cmbStampanteOrdini, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.btnVarianti, 0)
        Me.Controls.SetChildIndex(Me.cmbCodiceStatistico, 0)
        Me.Controls.SetChildIndex(Me.btnCodTabStatis, 0)
        Me.Controls.SetChildIndex(Me.chkCATEGORIA_RIEPILOGO, 0)
        Me.Controls.SetChildIndex(Me.ClsLabel1, 0)
        Me.Controls.SetChildIndex(Me.txtCodExtern, 0)
        Me.Controls.SetChildIndex(Me.lblModello, 0)
        Me.Controls.SetChildIndex(Me.cmbModello, 0)
        Me.Controls.SetChildIndex(Me.chkCATEGORIA_SOFT, 0)
        CType(Me.pctCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbCategorie As System.Windows.Forms.ComboBox
    Friend WithEvents txtDESCR As System.Windows.Forms.TextBox
    Friend WithEvents btnSfoglia As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pctCategoria As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnChiudi As ClassiInterfaccia.clsBoxButton
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmbStampanteOrdini As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnVarianti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbCodiceStatistico As System.Windows.Forms.ComboBox
    Friend WithEvents btnCodTabStatis As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkCATEGORIA_RIEPILOGO As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents txtCodExtern As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbModello As System.Windows.Forms.ComboBox
    Friend WithEvents lblModello As ClassiInterfaccia.clsLabel
    Friend WithEvents chkCATEGORIA_SOFT As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
