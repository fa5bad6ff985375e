Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Serializable()> _
Partial Class usrTastieraORDINE

    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrTastieraORDINE))
        Me.ImageListArrows = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTastieraContainer = New System.Windows.Forms.Panel
        Me.UsrTastieraBox = New usrTastieraBox
        Me.pnlTopTastiera = New System.Windows.Forms.Panel
        Me.pnlScrollTastiera = New System.Windows.Forms.Panel
        Me.btnRight = New ClassiInterfaccia.clsBoxButton
        Me.btnLeft = New ClassiInterfaccia.clsBoxButton
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.pnlSearchText = New System.Windows.Forms.Panel
        Me.pnlButtonsSearch = New System.Windows.Forms.Panel
        Me.btnAvviaRicerca = New ClassiInterfaccia.clsBoxButton
        Me.btnResetSearch = New ClassiInterfaccia.clsBoxButton
        Me.usrTxtSearch = New ClassiInterfaccia.usrTxtSearch
        Me.btnBarCode = New ClassiInterfaccia.clsBoxButton
        Me.btnPreferiti = New ClassiInterfaccia.clsBoxButton
        Me.btnBack = New ClassiInterfaccia.clsBoxButton
        Me.pnltastieraMain = New System.Windows.Forms.Panel
        Me.pnlTastieraRight = New System.Windows.Forms.Panel
        Me.pnlBasket = New System.Windows.Forms.Panel
        Me.UsrViewScontrino = New usrViewScontrino
        Me.pnlVarianti = New System.Windows.Forms.Panel
        Me.usrVarianti = New usrVariantiTastieraOrdine
        Me.pnlOK = New System.Windows.Forms.Panel
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnEliminaRigaOrdine = New ClassiInterfaccia.clsBoxButton
        Me.pnlBarCode = New System.Windows.Forms.Panel
        Me.clsPanelBarCodeARTICOLI = New ClassiInterfaccia.clsPanelBarCode
        Me.txtBarCode = New System.Windows.Forms.TextBox
        Me.lblBarCode = New ClassiInterfaccia.clsLabel
        Me.btnCloseBarCode = New ClassiInterfaccia.clsBoxButton
        Me.pctBarCodeFound = New System.Windows.Forms.PictureBox
        Me.ImageListBarCodeSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTastieraContainer.SuspendLayout()
        Me.pnlTopTastiera.SuspendLayout()
        Me.pnlScrollTastiera.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.pnlSearchText.SuspendLayout()
        Me.pnlButtonsSearch.SuspendLayout()
        Me.pnltastieraMain.SuspendLayout()
        Me.pnlTastieraRight.SuspendLayout()
        Me.pnlBasket.SuspendLayout()
        Me.pnlVarianti.SuspendLayout()
        Me.pnlOK.SuspendLayout()
        Me.pnlBarCode.SuspendLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListArrows
        '
        Me.ImageListArrows.ImageStream = CType(resources.GetObject("ImageListArrows.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListArrows.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListArrows.Images.SetKeyName(0, "arr_bottom.png")
        Me.ImageListArrows.Images.SetKeyName(1, "arr_left.png")
        Me.ImageListArrows.Images.SetKeyName(2, "arr_right.png")
        Me.ImageListArrows.Images.SetKeyName(3, "arr_top.png")
        Me.ImageListArrows.Images.SetKeyName(4, "arr_top_top.png")
        '
        'pnlTastieraContainer
        '
        Me.pnlTastieraContainer.Controls.Add(Me.UsrTastieraBox)
        Me.pnlTastieraContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTastieraContainer.Location = New System.Drawing.Point(0, 76)
        Me.pnlTastieraContainer.Name = "pnlTastieraContainer"
        Me.pnlTastieraContainer.Size = New System.Drawing.Size(614, 396)
        Me.pnlTastieraContainer.TabIndex = 3
        '
        'UsrTastieraBox
        '
        Me.UsrTastieraBox.ArrowMove = True
        Me.UsrTastieraBox.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastieraBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrTastieraBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrTastieraBox.EffettoMovimento = True
        Me.UsrTastieraBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastieraBox.Location = New System.Drawing.Point(0, 0)
        Me.UsrTastieraBox.Name = "UsrTastieraBox"
        Me.UsrTastieraBox.NodeParent = Nothing
        Me.UsrTastieraBox.SelectedButton = Nothing
        Me.UsrTastieraBox.Size = New System.Drawing.Size(614, 396)
        Me.UsrTastieraBox.TabIndex = 0
        Me.UsrTastieraBox.Tastiera = Nothing
        Me.UsrTastieraBox.TextFilter = ""
        Me.UsrTastieraBox.TouchMove = False
        Me.UsrTastieraBox.TouchTollerance = 10.0!
        Me.UsrTastieraBox.VelocitaEffettoMovimento = 50.0!
        '
        'pnlTopTastiera
        '
        Me.pnlTopTastiera.Controls.Add(Me.pnlScrollTastiera)
        Me.pnlTopTastiera.Controls.Add(Me.pnlSearch)
        Me.pnlTopTastiera.Controls.Add(Me.btnBarCode)
        Me.pnlTopTastiera.Controls.Add(Me.btnPreferiti)
        Me.pnlTopTastiera.Controls.Add(Me.btnBack)
        Me.pnlTopTastiera.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopTastiera.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopTastiera.Name = "pnlTopTastiera"
        Me.pnlTopTastiera.Size = New System.Drawing.Size(614, 76)
        Me.pnlTopTastiera.TabIndex = 4
        '
        'pnlScrollTastiera
        '
        Me.pnlScrollTastiera.Controls.Add(Me.btnRight)
        Me.pnlScrollTastiera.Controls.Add(Me.btnLeft)
        Me.pnlScrollTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollTastiera.Location = New System.Drawing.Point(460, 0)
        Me.pnlScrollTastiera.Name = "pnlScrollTastiera"
        Me.pnlScrollTastiera.Size = New System.Drawing.Size(154, 76)
        Me.pnlScrollTastiera.TabIndex = 5
        '
        'btnRight
        '
        Me.btnRight.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRight.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRight.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRight.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRight.BorderColor = System.Drawing.Color.DimGray
        Me.btnRight.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRight.BorderRoundRect = 10.0!
        Me.btnRight.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnRight.Debug = False
        Me.btnRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRight.ForeColor = System.Drawing.Color.White
        Me.btnRight.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRight.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRight.HotWhenPressed = True
        Me.btnRight.Image = CType(resources.GetObject("btnRight.Image"), System.Drawing.Image)
        Me.btnRight.LastPressed = False
        Me.btnRight.Location = New System.Drawing.Point(51, 0)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRight.Size = New System.Drawing.Size(103, 76)
        Me.btnRight.TabIndex = 7
        Me.btnRight.TranslateObject = False
        Me.btnRight.UseCompatibleTextRendering = True
        Me.btnRight.UseVisualStyleBackColor = True
        Me.btnRight.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'btnLeft
        '
        Me.btnLeft.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLeft.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLeft.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLeft.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLeft.BorderColor = System.Drawing.Color.DimGray
        Me.btnLeft.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLeft.BorderRoundRect = 10.0!
        Me.btnLeft.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnLeft.Debug = False
        Me.btnLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLeft.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLeft.ForeColor = System.Drawing.Color.White
        Me.btnLeft.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLeft.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLeft.HotWhenPressed = True
        Me.btnLeft.Image = CType(resources.GetObject("btnLeft.Image"), System.Drawing.Image)
        Me.btnLeft.LastPressed = False
        Me.btnLeft.Location = New System.Drawing.Point(0, 0)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLeft.Size = New System.Drawing.Size(51, 76)
        Me.btnLeft.TabIndex = 6
        Me.btnLeft.TranslateObject = False
        Me.btnLeft.UseCompatibleTextRendering = True
        Me.btnLeft.UseVisualStyleBackColor = True
        Me.btnLeft.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.Color.Black
        Me.pnlSearch.Controls.Add(Me.pnlSearchText)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSearch.Location = New System.Drawing.Point(250, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSearch.Size = New System.Drawing.Size(210, 76)
        Me.pnlSearch.TabIndex = 9
        '
        'pnlSearchText
        '
        Me.pnlSearchText.Controls.Add(Me.pnlButtonsSearch)
        Me.pnlSearchText.Controls.Add(Me.usrTxtSearch)
        Me.pnlSearchText.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchText.Location = New System.Drawing.Point(2, 2)
        Me.pnlSearchText.Name = "pnlSearchText"
        Me.pnlSearchText.Padding = New System.Windows.Forms.Padding(5, 2, 1, 0)
        Me.pnlSearchText.Size = New System.Drawing.Size(206, 68)
        Me.pnlSearchText.TabIndex = 0
        '
        'pnlButtonsSearch
        '
        Me.pnlButtonsSearch.Controls.Add(Me.btnAvviaRicerca)
        Me.pnlButtonsSearch.Controls.Add(Me.btnResetSearch)
        Me.pnlButtonsSearch.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtonsSearch.Location = New System.Drawing.Point(5, 36)
        Me.pnlButtonsSearch.Name = "pnlButtonsSearch"
        Me.pnlButtonsSearch.Size = New System.Drawing.Size(200, 32)
        Me.pnlButtonsSearch.TabIndex = 2
        '
        'btnAvviaRicerca
        '
        Me.btnAvviaRicerca.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAvviaRicerca.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAvviaRicerca.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAvviaRicerca.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAvviaRicerca.BorderColor = System.Drawing.Color.DimGray
        Me.btnAvviaRicerca.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAvviaRicerca.BorderRoundRect = 10.0!
        Me.btnAvviaRicerca.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnAvviaRicerca.Debug = False
        Me.btnAvviaRicerca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAvviaRicerca.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAvviaRicerca.ForeColor = System.Drawing.Color.White
        Me.btnAvviaRicerca.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAvviaRicerca.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAvviaRicerca.HotWhenPressed = True
        Me.btnAvviaRicerca.LastPressed = False
        Me.btnAvviaRicerca.Location = New System.Drawing.Point(100, 0)
        Me.btnAvviaRicerca.Name = "btnAvviaRicerca"
        Me.btnAvviaRicerca.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAvviaRicerca.Size = New System.Drawing.Size(100, 32)
        Me.btnAvviaRicerca.TabIndex = 1
        Me.btnAvviaRicerca.Text = "Ricerca"
        Me.btnAvviaRicerca.TranslateObject = False
        Me.btnAvviaRicerca.UseCompatibleTextRendering = True
        Me.btnAvviaRicerca.UseVisualStyleBackColor = True
        Me.btnAvviaRicerca.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'btnResetSearch
        '
        Me.btnResetSearch.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnResetSearch.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnResetSearch.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnResetSearch.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnResetSearch.BorderColor = System.Drawing.Color.DimGray
        Me.btnResetSearch.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnResetSearch.BorderRoundRect = 10.0!
        Me.btnResetSearch.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnResetSearch.Debug = False
        Me.btnResetSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnResetSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetSearch.ForeColor = System.Drawing.Color.White
        Me.btnResetSearch.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnResetSearch.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnResetSearch.HotWhenPressed = True
        Me.btnResetSearch.LastPressed = False
        Me.btnResetSearch.Location = New System.Drawing.Point(0, 0)
        Me.btnResetSearch.Name = "btnResetSearch"
        Me.btnResetSearch.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnResetSearch.Size = New System.Drawing.Size(100, 32)
        Me.btnResetSearch.TabIndex = 2
        Me.btnResetSearch.Text = "Azzera Ricerca"
        Me.btnResetSearch.TranslateObject = False
        Me.btnResetSearch.UseCompatibleTextRendering = True
        Me.btnResetSearch.UseVisualStyleBackColor = True
        Me.btnResetSearch.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'usrTxtSearch
        '
        Me.usrTxtSearch.BackColor = System.Drawing.Color.Transparent
        Me.usrTxtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrTxtSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTxtSearch.Location = New System.Drawing.Point(5, 2)
        Me.usrTxtSearch.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.usrTxtSearch.MinimumSize = New System.Drawing.Size(50, 28)
        Me.usrTxtSearch.Name = "usrTxtSearch"
        Me.usrTxtSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.usrTxtSearch.SearchDescription = "Ricerca per Descrizione..."
        Me.usrTxtSearch.SearchValue = ""
        Me.usrTxtSearch.Size = New System.Drawing.Size(200, 28)
        Me.usrTxtSearch.TabIndex = 0
        '
        'btnBarCode
        '
        Me.btnBarCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBarCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBarCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBarCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBarCode.BorderColor = System.Drawing.Color.DimGray
        Me.btnBarCode.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBarCode.BorderRoundRect = 10.0!
        Me.btnBarCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnBarCode.Debug = False
        Me.btnBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBarCode.ForeColor = System.Drawing.Color.White
        Me.btnBarCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBarCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBarCode.HotWhenPressed = True
        Me.btnBarCode.Image = CType(resources.GetObject("btnBarCode.Image"), System.Drawing.Image)
        Me.btnBarCode.LastPressed = False
        Me.btnBarCode.Location = New System.Drawing.Point(173, 0)
        Me.btnBarCode.Name = "btnBarCode"
        Me.btnBarCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBarCode.Size = New System.Drawing.Size(77, 76)
        Me.btnBarCode.TabIndex = 6
        Me.btnBarCode.TranslateObject = False
        Me.btnBarCode.UseCompatibleTextRendering = True
        Me.btnBarCode.UseVisualStyleBackColor = True
        Me.btnBarCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'btnPreferiti
        '
        Me.btnPreferiti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPreferiti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPreferiti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPreferiti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPreferiti.BorderColor = System.Drawing.Color.DimGray
        Me.btnPreferiti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPreferiti.BorderRoundRect = 10.0!
        Me.btnPreferiti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnPreferiti.Debug = False
        Me.btnPreferiti.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPreferiti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreferiti.ForeColor = System.Drawing.Color.White
        Me.btnPreferiti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPreferiti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPreferiti.HotWhenPressed = True
        Me.btnPreferiti.Image = CType(resources.GetObject("btnPreferiti.Image"), System.Drawing.Image)
        Me.btnPreferiti.LastPressed = False
        Me.btnPreferiti.Location = New System.Drawing.Point(96, 0)
        Me.btnPreferiti.Name = "btnPreferiti"
        Me.btnPreferiti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPreferiti.Size = New System.Drawing.Size(77, 76)
        Me.btnPreferiti.TabIndex = 10
        Me.btnPreferiti.TranslateObject = False
        Me.btnPreferiti.UseCompatibleTextRendering = True
        Me.btnPreferiti.UseVisualStyleBackColor = True
        Me.btnPreferiti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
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
        Me.btnBack.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnBack.Debug = False
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBack.Enabled = False
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBack.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBack.HotWhenPressed = True
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnBack.LastPressed = False
        Me.btnBack.Location = New System.Drawing.Point(0, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Size = New System.Drawing.Size(96, 76)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "tavolo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "portata 1"
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBack.TranslateObject = False
        Me.btnBack.UseCompatibleTextRendering = True
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'pnltastieraMain
        '
        Me.pnltastieraMain.Controls.Add(Me.pnlTastieraContainer)
        Me.pnltastieraMain.Controls.Add(Me.pnlTopTastiera)
        Me.pnltastieraMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnltastieraMain.Location = New System.Drawing.Point(0, 0)
        Me.pnltastieraMain.Name = "pnltastieraMain"
        Me.pnltastieraMain.Size = New System.Drawing.Size(614, 472)
        Me.pnltastieraMain.TabIndex = 5
        '
        'pnlTastieraRight
        '
        Me.pnlTastieraRight.Controls.Add(Me.pnlBasket)
        Me.pnlTastieraRight.Controls.Add(Me.pnlVarianti)
        Me.pnlTastieraRight.Controls.Add(Me.pnlOK)
        Me.pnlTastieraRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlTastieraRight.Location = New System.Drawing.Point(614, 0)
        Me.pnlTastieraRight.Name = "pnlTastieraRight"
        Me.pnlTastieraRight.Size = New System.Drawing.Size(298, 472)
        Me.pnlTastieraRight.TabIndex = 6
        '
        'pnlBasket
        '
        Me.pnlBasket.BackColor = System.Drawing.Color.Cornsilk
        Me.pnlBasket.Controls.Add(Me.UsrViewScontrino)
        Me.pnlBasket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBasket.Location = New System.Drawing.Point(0, 193)
        Me.pnlBasket.Name = "pnlBasket"
        Me.pnlBasket.Size = New System.Drawing.Size(298, 201)
        Me.pnlBasket.TabIndex = 8
        '
        'UsrViewScontrino
        '
        Me.UsrViewScontrino.BackColor = System.Drawing.Color.Transparent
        Me.UsrViewScontrino.BackGroundMessage = ""
        Me.UsrViewScontrino.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrViewScontrino.CanViewRigaScontrino = False
        Me.UsrViewScontrino.ColorTessera = System.Drawing.Color.Black
        Me.UsrViewScontrino.DescTessera = ""
        Me.UsrViewScontrino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrViewScontrino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrViewScontrino.Location = New System.Drawing.Point(0, 0)
        Me.UsrViewScontrino.Name = "UsrViewScontrino"
        Me.UsrViewScontrino.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.UsrViewScontrino.Scontrino = Nothing
        Me.UsrViewScontrino.Size = New System.Drawing.Size(298, 201)
        Me.UsrViewScontrino.TabIndex = 0
        '
        'pnlVarianti
        '
        Me.pnlVarianti.Controls.Add(Me.usrVarianti)
        Me.pnlVarianti.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVarianti.Location = New System.Drawing.Point(0, 0)
        Me.pnlVarianti.Name = "pnlVarianti"
        Me.pnlVarianti.Size = New System.Drawing.Size(298, 193)
        Me.pnlVarianti.TabIndex = 7
        '
        'usrVarianti
        '
        Me.usrVarianti.Articolo = Nothing
        Me.usrVarianti.Connection = Nothing
        Me.usrVarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrVarianti.Expanded = False
        Me.usrVarianti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrVarianti.IdGruppo = CType(0, Long)
        Me.usrVarianti.Location = New System.Drawing.Point(0, 0)
        Me.usrVarianti.Name = "usrVarianti"
        Me.usrVarianti.NumRiga = CType(0, Long)
        Me.usrVarianti.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.usrVarianti.Size = New System.Drawing.Size(298, 193)
        Me.usrVarianti.TabIndex = 0
        '
        'pnlOK
        '
        Me.pnlOK.Controls.Add(Me.btnOK)
        Me.pnlOK.Controls.Add(Me.btnEliminaRigaOrdine)
        Me.pnlOK.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOK.Location = New System.Drawing.Point(0, 394)
        Me.pnlOK.Name = "pnlOK"
        Me.pnlOK.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlOK.Size = New System.Drawing.Size(298, 78)
        Me.pnlOK.TabIndex = 9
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(107, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(189, 74)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Chiudi e ritorna all'Ordine"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'btnEliminaRigaOrdine
        '
        Me.btnEliminaRigaOrdine.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaRigaOrdine.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaRigaOrdine.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaRigaOrdine.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaRigaOrdine.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaRigaOrdine.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaRigaOrdine.BorderRoundRect = 10.0!
        Me.btnEliminaRigaOrdine.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.All
        Me.btnEliminaRigaOrdine.Debug = False
        Me.btnEliminaRigaOrdine.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEliminaRigaOrdine.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminaRigaOrdine.ForeColor = System.Drawing.Color.White
        Me.btnEliminaRigaOrdine.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaRigaOrdine.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaRigaOrdine.HotWhenPressed = True
        Me.btnEliminaRigaOrdine.Image = CType(resources.GetObject("btnEliminaRigaOrdine.Image"), System.Drawing.Image)
        Me.btnEliminaRigaOrdine.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEliminaRigaOrdine.LastPressed = False
        Me.btnEliminaRigaOrdine.Location = New System.Drawing.Point(2, 2)
        Me.btnEliminaRigaOrdine.Name = "btnEliminaRigaOrdine"
        Me.btnEliminaRigaOrdine.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaRigaOrdine.Size = New System.Drawing.Size(105, 74)
        Me.btnEliminaRigaOrdine.TabIndex = 5
        Me.btnEliminaRigaOrdine.Text = "Elimina Riga"
        Me.btnEliminaRigaOrdine.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEliminaRigaOrdine.TranslateObject = True
        Me.btnEliminaRigaOrdine.UseCompatibleTextRendering = True
        Me.btnEliminaRigaOrdine.UseVisualStyleBackColor = True
        Me.btnEliminaRigaOrdine.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'pnlBarCode
        '
        Me.pnlBarCode.BackColor = System.Drawing.Color.Black
        Me.pnlBarCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBarCode.Controls.Add(Me.clsPanelBarCodeARTICOLI)
        Me.pnlBarCode.Controls.Add(Me.txtBarCode)
        Me.pnlBarCode.Controls.Add(Me.lblBarCode)
        Me.pnlBarCode.Controls.Add(Me.btnCloseBarCode)
        Me.pnlBarCode.Controls.Add(Me.pctBarCodeFound)
        Me.pnlBarCode.Enabled = False
        Me.pnlBarCode.Location = New System.Drawing.Point(38, 175)
        Me.pnlBarCode.Name = "pnlBarCode"
        Me.pnlBarCode.Size = New System.Drawing.Size(570, 123)
        Me.pnlBarCode.TabIndex = 21
        Me.pnlBarCode.Visible = False
        '
        'clsPanelBarCodeARTICOLI
        '
        Me.clsPanelBarCodeARTICOLI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.clsPanelBarCodeARTICOLI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.clsPanelBarCodeARTICOLI.ControlLinked = Nothing
        Me.clsPanelBarCodeARTICOLI.Location = New System.Drawing.Point(134, 64)
        Me.clsPanelBarCodeARTICOLI.Name = "clsPanelBarCodeARTICOLI"
        Me.clsPanelBarCodeARTICOLI.Size = New System.Drawing.Size(310, 50)
        Me.clsPanelBarCodeARTICOLI.TabIndex = 6
        '
        'txtBarCode
        '
        Me.txtBarCode.AcceptsReturn = True
        Me.txtBarCode.Location = New System.Drawing.Point(134, 37)
        Me.txtBarCode.Multiline = True
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(310, 21)
        Me.txtBarCode.TabIndex = 4
        '
        'lblBarCode
        '
        Me.lblBarCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBarCode.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblBarCode.Location = New System.Drawing.Point(128, 0)
        Me.lblBarCode.Name = "lblBarCode"
        Me.lblBarCode.Size = New System.Drawing.Size(322, 37)
        Me.lblBarCode.TabIndex = 5
        Me.lblBarCode.Text = "Selezione Articoli con Codici a Barre"
        Me.lblBarCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBarCode.TranslateObject = False
        '
        'btnCloseBarCode
        '
        Me.btnCloseBarCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseBarCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseBarCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseBarCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseBarCode.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseBarCode.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseBarCode.BorderRoundRect = 10.0!
        Me.btnCloseBarCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnCloseBarCode.Debug = False
        Me.btnCloseBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCloseBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseBarCode.ForeColor = System.Drawing.Color.White
        Me.btnCloseBarCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseBarCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseBarCode.HotWhenPressed = True
        Me.btnCloseBarCode.Image = CType(resources.GetObject("btnCloseBarCode.Image"), System.Drawing.Image)
        Me.btnCloseBarCode.LastPressed = False
        Me.btnCloseBarCode.Location = New System.Drawing.Point(0, 0)
        Me.btnCloseBarCode.Name = "btnCloseBarCode"
        Me.btnCloseBarCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseBarCode.Size = New System.Drawing.Size(128, 119)
        Me.btnCloseBarCode.TabIndex = 7
        Me.btnCloseBarCode.Text = "Chiudi"
        Me.btnCloseBarCode.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnCloseBarCode.TranslateObject = False
        Me.btnCloseBarCode.UseCompatibleTextRendering = True
        Me.btnCloseBarCode.UseVisualStyleBackColor = True
        Me.btnCloseBarCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.All
        '
        'pctBarCodeFound
        '
        Me.pctBarCodeFound.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctBarCodeFound.Image = CType(resources.GetObject("pctBarCodeFound.Image"), System.Drawing.Image)
        Me.pctBarCodeFound.Location = New System.Drawing.Point(450, 0)
        Me.pctBarCodeFound.Name = "pctBarCodeFound"
        Me.pctBarCodeFound.Size = New System.Drawing.Size(116, 119)
        Me.pctBarCodeFound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctBarCodeFound.TabIndex = 8
        Me.pctBarCodeFound.TabStop = False
        '
        'ImageListBarCodeSearch
        '
        Me.ImageListBarCodeSearch.ImageStream = CType(resources.GetObject("ImageListBarCodeSearch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBarCodeSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBarCodeSearch.Images.SetKeyName(0, "question.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(1, "ok_128.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(2, "exclamation.png")
        '
        'usrTastieraORDINE
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.pnlBarCode)
        Me.Controls.Add(Me.pnltastieraMain)
        Me.Controls.Add(Me.pnlTastieraRight)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrTastieraORDINE"
        Me.Size = New System.Drawing.Size(912, 472)
        Me.pnlTastieraContainer.ResumeLayout(False)
        Me.pnlTopTastiera.ResumeLayout(False)
        Me.pnlScrollTastiera.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearchText.ResumeLayout(False)
        Me.pnlButtonsSearch.ResumeLayout(False)
        Me.pnltastieraMain.ResumeLayout(False)
        Me.pnlTastieraRight.ResumeLayout(False)
        Me.pnlBasket.ResumeLayout(False)
        Me.pnlVarianti.ResumeLayout(False)
        Me.pnlOK.ResumeLayout(False)
        Me.pnlBarCode.ResumeLayout(False)
        Me.pnlBarCode.PerformLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListArrows As System.Windows.Forms.ImageList
    Friend WithEvents pnlTastieraContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlTopTastiera As System.Windows.Forms.Panel
    Friend WithEvents btnBack As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlScrollTastiera As System.Windows.Forms.Panel
    Friend WithEvents btnRight As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnLeft As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnltastieraMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTastieraRight As System.Windows.Forms.Panel
    Friend WithEvents pnlOK As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBasket As System.Windows.Forms.Panel
    Friend WithEvents pnlVarianti As System.Windows.Forms.Panel
    Friend WithEvents usrVarianti As EvBox.usrVariantiTastieraOrdine
    Private WithEvents UsrTastieraBox As EvBox.usrTastieraBox
    Friend WithEvents UsrViewScontrino As usrViewScontrino
    Friend WithEvents btnBarCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBarCode As System.Windows.Forms.Panel
    Friend WithEvents clsPanelBarCodeARTICOLI As ClassiInterfaccia.clsPanelBarCode
    Friend WithEvents txtBarCode As System.Windows.Forms.TextBox
    Friend WithEvents lblBarCode As ClassiInterfaccia.clsLabel
    Friend WithEvents btnCloseBarCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pctBarCodeFound As System.Windows.Forms.PictureBox
    Private WithEvents ImageListBarCodeSearch As System.Windows.Forms.ImageList
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents pnlSearchText As System.Windows.Forms.Panel
    Friend WithEvents usrTxtSearch As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents btnAvviaRicerca As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlButtonsSearch As System.Windows.Forms.Panel
    Friend WithEvents btnResetSearch As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEliminaRigaOrdine As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPreferiti As ClassiInterfaccia.clsBoxButton

End Class
End Namespace
