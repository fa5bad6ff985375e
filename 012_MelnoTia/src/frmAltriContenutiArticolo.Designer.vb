<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAltriContenutiArticolo
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAltriContenutiArticolo))
        Me.pnlBotButtons = New System.Windows.Forms.Panel()
        Me.btnSAVE = New MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.btnAggiungiContenutoModificabile = New MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.btnAggiungi = New MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.btnElimina = New MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlCategorie = New MelnoTia.frmAltriContenutiArticolo.clsFlowLayoutPanelContenuti()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.pnlNavigazione = New System.Windows.Forms.Panel()
        Me.lblTitolo = New ClassiInterfaccia.clsLabel()
        Me.btnEditNewCAT = New MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.btnEditNewTIP = New MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble()
        Me.btnBack = New ClassiInterfaccia.clsBoxButton()
        Me.ToolTipContenuti = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMainCategorie = New System.Windows.Forms.Panel()
        Me.SplitterFrameBrowser = New ClassiInterfaccia.SplitterFrame()
        Me.pnlBrowser = New System.Windows.Forms.Panel()
        Me.Browser = New System.Windows.Forms.WebBrowser()
        Me.pnlBotButtons.SuspendLayout()
        Me.pnlNavigazione.SuspendLayout()
        Me.pnlMainCategorie.SuspendLayout()
        Me.pnlBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBotButtons
        '
        Me.pnlBotButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBotButtons.Controls.Add(Me.btnSAVE)
        Me.pnlBotButtons.Controls.Add(Me.btnAggiungiContenutoModificabile)
        Me.pnlBotButtons.Controls.Add(Me.btnAggiungi)
        Me.pnlBotButtons.Controls.Add(Me.btnElimina)
        Me.pnlBotButtons.Controls.Add(Me.btnEXIT)
        Me.pnlBotButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBotButtons.Location = New System.Drawing.Point(0, 566)
        Me.pnlBotButtons.Name = "pnlBotButtons"
        Me.pnlBotButtons.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlBotButtons.Size = New System.Drawing.Size(673, 80)
        Me.pnlBotButtons.TabIndex = 2
        '
        'btnSAVE
        '
        Me.btnSAVE.AlternateAngle = 90.0!
        Me.btnSAVE.AlternateDesc = ""
        Me.btnSAVE.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnSAVE.AlternateWidth = 40.0!
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(439, 3)
        Me.btnSAVE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(227, 70)
        Me.btnSAVE.TabIndex = 19
        Me.btnSAVE.Text = "SALVA"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'btnAggiungiContenutoModificabile
        '
        Me.btnAggiungiContenutoModificabile.AlternateAngle = 90.0!
        Me.btnAggiungiContenutoModificabile.AlternateDesc = ""
        Me.btnAggiungiContenutoModificabile.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnAggiungiContenutoModificabile.AlternateWidth = 40.0!
        Me.btnAggiungiContenutoModificabile.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAggiungiContenutoModificabile.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAggiungiContenutoModificabile.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAggiungiContenutoModificabile.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAggiungiContenutoModificabile.BorderColor = System.Drawing.Color.DimGray
        Me.btnAggiungiContenutoModificabile.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAggiungiContenutoModificabile.BorderRoundRect = 10.0!
        Me.btnAggiungiContenutoModificabile.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnAggiungiContenutoModificabile.Debug = False
        Me.btnAggiungiContenutoModificabile.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAggiungiContenutoModificabile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAggiungiContenutoModificabile.ForeColor = System.Drawing.Color.White
        Me.btnAggiungiContenutoModificabile.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAggiungiContenutoModificabile.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAggiungiContenutoModificabile.HotWhenPressed = True
        Me.btnAggiungiContenutoModificabile.Image = CType(resources.GetObject("btnAggiungiContenutoModificabile.Image"), System.Drawing.Image)
        Me.btnAggiungiContenutoModificabile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAggiungiContenutoModificabile.LastPressed = False
        Me.btnAggiungiContenutoModificabile.Location = New System.Drawing.Point(329, 3)
        Me.btnAggiungiContenutoModificabile.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAggiungiContenutoModificabile.Name = "btnAggiungiContenutoModificabile"
        Me.btnAggiungiContenutoModificabile.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAggiungiContenutoModificabile.Size = New System.Drawing.Size(110, 70)
        Me.btnAggiungiContenutoModificabile.TabIndex = 23
        Me.btnAggiungiContenutoModificabile.Text = "Aggiungi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Modello"
        Me.btnAggiungiContenutoModificabile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipContenuti.SetToolTip(Me.btnAggiungiContenutoModificabile, "Seleziona un modello e modifica i valori per questo prodotto")
        Me.btnAggiungiContenutoModificabile.TranslateObject = True
        Me.btnAggiungiContenutoModificabile.UseCompatibleTextRendering = True
        Me.btnAggiungiContenutoModificabile.UseVisualStyleBackColor = True
        Me.btnAggiungiContenutoModificabile.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'btnAggiungi
        '
        Me.btnAggiungi.AlternateAngle = 90.0!
        Me.btnAggiungi.AlternateDesc = ""
        Me.btnAggiungi.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnAggiungi.AlternateWidth = 40.0!
        Me.btnAggiungi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAggiungi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAggiungi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAggiungi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAggiungi.BorderColor = System.Drawing.Color.DimGray
        Me.btnAggiungi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAggiungi.BorderRoundRect = 10.0!
        Me.btnAggiungi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnAggiungi.Debug = False
        Me.btnAggiungi.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAggiungi.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAggiungi.ForeColor = System.Drawing.Color.White
        Me.btnAggiungi.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAggiungi.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAggiungi.HotWhenPressed = True
        Me.btnAggiungi.Image = CType(resources.GetObject("btnAggiungi.Image"), System.Drawing.Image)
        Me.btnAggiungi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAggiungi.LastPressed = False
        Me.btnAggiungi.Location = New System.Drawing.Point(219, 3)
        Me.btnAggiungi.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAggiungi.Name = "btnAggiungi"
        Me.btnAggiungi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAggiungi.Size = New System.Drawing.Size(110, 70)
        Me.btnAggiungi.TabIndex = 21
        Me.btnAggiungi.Text = "Aggiungi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "File"
        Me.btnAggiungi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipContenuti.SetToolTip(Me.btnAggiungi, "Seleziona uno o più files per aggiungere nuovi contenuti.")
        Me.btnAggiungi.TranslateObject = True
        Me.btnAggiungi.UseCompatibleTextRendering = True
        Me.btnAggiungi.UseVisualStyleBackColor = True
        Me.btnAggiungi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'btnElimina
        '
        Me.btnElimina.AlternateAngle = 90.0!
        Me.btnElimina.AlternateDesc = ""
        Me.btnElimina.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnElimina.AlternateWidth = 40.0!
        Me.btnElimina.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnElimina.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnElimina.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnElimina.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnElimina.BorderColor = System.Drawing.Color.DimGray
        Me.btnElimina.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnElimina.BorderRoundRect = 10.0!
        Me.btnElimina.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnElimina.Debug = False
        Me.btnElimina.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnElimina.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElimina.ForeColor = System.Drawing.Color.White
        Me.btnElimina.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnElimina.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnElimina.HotWhenPressed = True
        Me.btnElimina.Image = CType(resources.GetObject("btnElimina.Image"), System.Drawing.Image)
        Me.btnElimina.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnElimina.LastPressed = False
        Me.btnElimina.Location = New System.Drawing.Point(109, 3)
        Me.btnElimina.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnElimina.Size = New System.Drawing.Size(110, 70)
        Me.btnElimina.TabIndex = 22
        Me.btnElimina.Text = "Elimina"
        Me.btnElimina.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipContenuti.SetToolTip(Me.btnElimina, "Elimina l'elemento selezionato:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Categoria e/o Contenuto")
        Me.btnElimina.TranslateObject = True
        Me.btnElimina.UseCompatibleTextRendering = True
        Me.btnElimina.UseVisualStyleBackColor = True
        Me.btnElimina.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnEXIT.Debug = False
        Me.btnEXIT.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(3, 3)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(106, 70)
        Me.btnEXIT.TabIndex = 20
        Me.btnEXIT.Text = "CHIUDI"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'pnlCategorie
        '
        Me.pnlCategorie.AllowDrop = True
        Me.pnlCategorie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCategorie.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlCategorie.Location = New System.Drawing.Point(0, 0)
        Me.pnlCategorie.Name = "pnlCategorie"
        Me.pnlCategorie.Size = New System.Drawing.Size(579, 444)
        Me.pnlCategorie.TabIndex = 3
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.RestoreDirectory = True
        '
        'pnlNavigazione
        '
        Me.pnlNavigazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNavigazione.Controls.Add(Me.lblTitolo)
        Me.pnlNavigazione.Controls.Add(Me.btnEditNewCAT)
        Me.pnlNavigazione.Controls.Add(Me.btnEditNewTIP)
        Me.pnlNavigazione.Controls.Add(Me.btnBack)
        Me.pnlNavigazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNavigazione.Location = New System.Drawing.Point(0, 33)
        Me.pnlNavigazione.Name = "pnlNavigazione"
        Me.pnlNavigazione.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlNavigazione.Size = New System.Drawing.Size(673, 89)
        Me.pnlNavigazione.TabIndex = 4
        '
        'lblTitolo
        '
        Me.lblTitolo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitolo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblTitolo.ForeColor = System.Drawing.Color.Gold
        Me.lblTitolo.Location = New System.Drawing.Point(76, 3)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.ScaleFactor = New System.Drawing.SizeF(1.0!, 1.0!)
        Me.lblTitolo.Size = New System.Drawing.Size(296, 79)
        Me.lblTitolo.TabIndex = 22
        Me.lblTitolo.Text = "Contenuti"
        Me.lblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitolo.TranslateObject = False
        '
        'btnEditNewCAT
        '
        Me.btnEditNewCAT.AlternateAngle = 90.0!
        Me.btnEditNewCAT.AlternateDesc = ""
        Me.btnEditNewCAT.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnEditNewCAT.AlternateWidth = 40.0!
        Me.btnEditNewCAT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEditNewCAT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEditNewCAT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEditNewCAT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEditNewCAT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEditNewCAT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEditNewCAT.BorderRoundRect = 10.0!
        Me.btnEditNewCAT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnEditNewCAT.Debug = False
        Me.btnEditNewCAT.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEditNewCAT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditNewCAT.ForeColor = System.Drawing.Color.White
        Me.btnEditNewCAT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEditNewCAT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEditNewCAT.HotWhenPressed = True
        Me.btnEditNewCAT.Image = CType(resources.GetObject("btnEditNewCAT.Image"), System.Drawing.Image)
        Me.btnEditNewCAT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditNewCAT.LastPressed = False
        Me.btnEditNewCAT.Location = New System.Drawing.Point(372, 3)
        Me.btnEditNewCAT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditNewCAT.Name = "btnEditNewCAT"
        Me.btnEditNewCAT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditNewCAT.Size = New System.Drawing.Size(147, 79)
        Me.btnEditNewCAT.TabIndex = 23
        Me.btnEditNewCAT.Text = "Nuova Categoria"
        Me.btnEditNewCAT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTipContenuti.SetToolTip(Me.btnEditNewCAT, "Crea una nuova categoria")
        Me.btnEditNewCAT.TranslateObject = True
        Me.btnEditNewCAT.UseCompatibleTextRendering = True
        Me.btnEditNewCAT.UseVisualStyleBackColor = True
        Me.btnEditNewCAT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'btnEditNewTIP
        '
        Me.btnEditNewTIP.AlternateAngle = 90.0!
        Me.btnEditNewTIP.AlternateDesc = ""
        Me.btnEditNewTIP.AlternatePointText = New System.Drawing.Point(15, -175)
        Me.btnEditNewTIP.AlternateWidth = 40.0!
        Me.btnEditNewTIP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEditNewTIP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEditNewTIP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEditNewTIP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEditNewTIP.BorderColor = System.Drawing.Color.DimGray
        Me.btnEditNewTIP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEditNewTIP.BorderRoundRect = 10.0!
        Me.btnEditNewTIP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnEditNewTIP.Debug = False
        Me.btnEditNewTIP.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEditNewTIP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditNewTIP.ForeColor = System.Drawing.Color.White
        Me.btnEditNewTIP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEditNewTIP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEditNewTIP.HotWhenPressed = True
        Me.btnEditNewTIP.Image = CType(resources.GetObject("btnEditNewTIP.Image"), System.Drawing.Image)
        Me.btnEditNewTIP.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditNewTIP.LastPressed = False
        Me.btnEditNewTIP.Location = New System.Drawing.Point(519, 3)
        Me.btnEditNewTIP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditNewTIP.Name = "btnEditNewTIP"
        Me.btnEditNewTIP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditNewTIP.Size = New System.Drawing.Size(147, 79)
        Me.btnEditNewTIP.TabIndex = 21
        Me.btnEditNewTIP.Text = "Nuova Informazione"
        Me.btnEditNewTIP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTipContenuti.SetToolTip(Me.btnEditNewTIP, "Crea una nuova informazione a cui applicare successivamente i contenuti")
        Me.btnEditNewTIP.TranslateObject = True
        Me.btnEditNewTIP.UseCompatibleTextRendering = True
        Me.btnEditNewTIP.UseVisualStyleBackColor = True
        Me.btnEditNewTIP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'btnBack
        '
        Me.btnBack.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBack.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBack.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBack.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBack.BorderColor = System.Drawing.Color.DimGray
        Me.btnBack.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBack.BorderRoundRect = 10.0!
        Me.btnBack.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Hard
        Me.btnBack.Debug = False
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBack.Enabled = False
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBack.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBack.HotWhenPressed = True
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnBack.LastPressed = False
        Me.btnBack.Location = New System.Drawing.Point(3, 3)
        Me.btnBack.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Name = "btnBack"
        Me.btnBack.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Size = New System.Drawing.Size(73, 79)
        Me.btnBack.TabIndex = 20
        Me.btnBack.Text = "INDIETRO"
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTipContenuti.SetToolTip(Me.btnBack, "Ritorna alla lista delle categorie")
        Me.btnBack.TranslateObject = True
        Me.btnBack.UseCompatibleTextRendering = True
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorGradient
        '
        'ToolTipContenuti
        '
        Me.ToolTipContenuti.IsBalloon = True
        '
        'pnlMainCategorie
        '
        Me.pnlMainCategorie.Controls.Add(Me.SplitterFrameBrowser)
        Me.pnlMainCategorie.Controls.Add(Me.pnlCategorie)
        Me.pnlMainCategorie.Controls.Add(Me.pnlBrowser)
        Me.pnlMainCategorie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainCategorie.Location = New System.Drawing.Point(0, 122)
        Me.pnlMainCategorie.Name = "pnlMainCategorie"
        Me.pnlMainCategorie.Size = New System.Drawing.Size(673, 444)
        Me.pnlMainCategorie.TabIndex = 5
        '
        'SplitterFrameBrowser
        '
        Me.SplitterFrameBrowser.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterFrameBrowser.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.GradientH
        Me.SplitterFrameBrowser.Location = New System.Drawing.Point(565, 0)
        Me.SplitterFrameBrowser.Name = "SplitterFrameBrowser"
        Me.SplitterFrameBrowser.Size = New System.Drawing.Size(14, 444)
        Me.SplitterFrameBrowser.TabIndex = 4
        Me.SplitterFrameBrowser.TabStop = False
        Me.SplitterFrameBrowser.TextSplitter = ""
        '
        'pnlBrowser
        '
        Me.pnlBrowser.Controls.Add(Me.Browser)
        Me.pnlBrowser.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBrowser.Location = New System.Drawing.Point(579, 0)
        Me.pnlBrowser.Name = "pnlBrowser"
        Me.pnlBrowser.Size = New System.Drawing.Size(94, 444)
        Me.pnlBrowser.TabIndex = 5
        '
        'Browser
        '
        Me.Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Browser.Location = New System.Drawing.Point(0, 0)
        Me.Browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Browser.Name = "Browser"
        Me.Browser.Size = New System.Drawing.Size(94, 444)
        Me.Browser.TabIndex = 0
        '
        'frmAltriContenutiArticolo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(673, 646)
        Me.Controls.Add(Me.pnlMainCategorie)
        Me.Controls.Add(Me.pnlNavigazione)
        Me.Controls.Add(Me.pnlBotButtons)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAltriContenutiArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Altri Contenuti Articolo"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlBotButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlNavigazione, 0)
        Me.Controls.SetChildIndex(Me.pnlMainCategorie, 0)
        Me.pnlBotButtons.ResumeLayout(False)
        Me.pnlNavigazione.ResumeLayout(False)
        Me.pnlMainCategorie.ResumeLayout(False)
        Me.pnlBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBotButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSAVE As MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAggiungi As MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble
    Friend WithEvents btnElimina As MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble
    Friend WithEvents pnlCategorie As MelnoTia.frmAltriContenutiArticolo.clsFlowLayoutPanelContenuti
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlNavigazione As System.Windows.Forms.Panel
    Friend WithEvents lblTitolo As ClassiInterfaccia.clsLabel
    Friend WithEvents btnEditNewTIP As MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble
    Friend WithEvents btnBack As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEditNewCAT As MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble
    Friend WithEvents ToolTipContenuti As System.Windows.Forms.ToolTip
    Friend WithEvents btnAggiungiContenutoModificabile As MelnoTia.frmEditArticolo.clsButtonSaveArticoloDouble
    Friend WithEvents pnlMainCategorie As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrameBrowser As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlBrowser As System.Windows.Forms.Panel
    Friend WithEvents Browser As System.Windows.Forms.WebBrowser
End Class
