Imports ClassiInterfaccia
Imports mdlBaseClasses
Partial Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrListaArticoli))
        Me.pnlBodyArticoli = New System.Windows.Forms.Panel()
        Me.pnlMainArticoli = New System.Windows.Forms.Panel()
        Me.pnlListaArticoli = New System.Windows.Forms.Panel()
        Me.ListViewArticoli = New mdlBaseClasses.clsListViewNodes()
        Me.ImageListArticoli = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListArticoliSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBarLoadArticoli = New ClassiInterfaccia.clsPanelProgressBarLikeVistaText()
        Me.pnlTopArticoli = New System.Windows.Forms.Panel()
        Me.ToolStripMenuArticoli = New mdlBaseClasses.clsToolStripMenu()
        Me.btnListArticoli = New ClassiInterfaccia.clsToolStripButton()
        Me.btnIconArticoli = New ClassiInterfaccia.clsToolStripButton()
        Me.btnSmallIconArticoli = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonART_Add = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDragImages = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnContenutiWeb = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnListiniPerPeriodo = New ClassiInterfaccia.clsToolStripButton()
        Me.btnListino = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparatorLISTINO = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonART_Options = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparatorINVENTARIO = New System.Windows.Forms.ToolStripSeparator()
        Me.btnInventario = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New ClassiInterfaccia.clsToolStripLabel()
        Me.btnAllArticoli = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripLabelART_SEARCH = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.btnProprieta = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripDropDownButtonPrint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnPrintV_RICERCA_ARTICOLI = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnV_RICERCA_ARTICOLI_VENDITA = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrintV_ARTICOLI_LISTINI = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrintV_ARTICOLI_SCONTI = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAggiornaWeb = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.splitterImmagini = New ClassiInterfaccia.SplitterFrame()
        Me.pnlImages = New System.Windows.Forms.Panel()
        Me.pnlImageInternal = New System.Windows.Forms.Panel()
        Me.pnlImageResults = New System.Windows.Forms.Panel()
        Me.pnlSearchResultPATH = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanelResults = New System.Windows.Forms.FlowLayoutPanel()
        Me.SplitterFolderInternet = New ClassiInterfaccia.SplitterFrame()
        Me.pnlSearchResultWEB = New System.Windows.Forms.Panel()
        Me.WebBrowserIMAGE = New WebBrowserImageSearch()
        Me.pnlMenuSearch = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlSearchPath = New System.Windows.Forms.Panel()
        Me.txtSeachPATH = New System.Windows.Forms.TextBox()
        Me.btnSearchBrowseFolder = New ClassiInterfaccia.clsBoxButton()
        Me.txtSearchTEXT = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkSearchInternet = New ClassiInterfaccia.clsCheckBox()
        Me.btnSearch = New ClassiInterfaccia.clsBoxButton()
        Me.pnlLabelSearch = New System.Windows.Forms.Panel()
        Me.Label3 = New ClassiInterfaccia.clsLabel()
        Me.Label4 = New ClassiInterfaccia.clsLabel()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.splitterCategorie = New ClassiInterfaccia.SplitterFrame()
        Me.pnlMainCategorie = New System.Windows.Forms.Panel()
        Me.pnlListaCategorie = New System.Windows.Forms.Panel()
        Me.TreeViewCategorie = New mdlBaseClasses.clsTreeViewNodes()
        Me.ImageListCategorie = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewCategorie = New mdlBaseClasses.clsListViewNodes()
        Me.ImageListCategorieSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTopCategorie = New System.Windows.Forms.Panel()
        Me.ToolStripMenuCategorie = New mdlBaseClasses.clsToolStripMenu()
        Me.btnTreeCategorie = New ClassiInterfaccia.clsToolStripButton()
        Me.btnListCategorie = New ClassiInterfaccia.clsToolStripButton()
        Me.btnIconCategorie = New ClassiInterfaccia.clsToolStripButton()
        Me.btnIconCategorieSmall = New ClassiInterfaccia.clsToolStripButton()
        Me.btnExpandCategorie = New ClassiInterfaccia.clsToolStripButton()
        Me.btnReduceCategorie = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAllCategorie = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonCAT_Add = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripButtonCAT_Edit = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripButtonCAT_Delete = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripButtonCAT_Move = New ClassiInterfaccia.clsToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonIMPORT = New ClassiInterfaccia.clsToolStripButton()
        Me.lblTitleCategorie = New ClassiInterfaccia.clsLabel()
        Me.splitterContenuti = New ClassiInterfaccia.SplitterFrame()
        Me.pnlContentWEB = New System.Windows.Forms.Panel()
        Me.pnlContentWebInternal = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanelContentWeb = New System.Windows.Forms.FlowLayoutPanel()
        Me.splitterContenutiWeb = New ClassiInterfaccia.SplitterFrame()
        Me.WebBrowserContenutiWeb = New WebBrowserImageSearch()
        Me.pnlContenutiWebTOP = New System.Windows.Forms.Panel()
        Me.lblTitleContenutiWeb = New ClassiInterfaccia.clsLabel()
        Me.btnCOntenutiWebBACK = New ClassiInterfaccia.clsBoxButton()
        Me.pnlHeaderArticoli = New System.Windows.Forms.Panel()
        Me.lblHeaderArticoli = New ClassiInterfaccia.clsLabel()
        Me.ContextMenuStripARTICOLI = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemART_EDIT = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripMenuItemART_COPY = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripTextBox1 = New ClassiInterfaccia.clsToolStripTextBox()
        Me.ToolStripMenuItemART_ONLYNORMAL = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripMenuItemART_ONLYHIDE = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripMenuItemART_ALL = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemART_DELETE = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripMenuItemART_RESTORE = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemART_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemART_FORNITORI = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemART_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemART_PROPAGA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemART_CODICI_SCONTO = New System.Windows.Forms.ToolStripMenuItem()
        Me.PromozioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemART_FUNZIONI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemART_CORTESIA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemART_SETTORI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemART_CLOSE = New ClassiInterfaccia.clsToolStripMenuItem()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorkerSearchPATH = New System.ComponentModel.BackgroundWorker()
        Me.TimerLoadImages = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.BackgroundWorkerLoadArticoli = New System.ComponentModel.BackgroundWorker()
        Me.TimerRestartLoadArticoli = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipListaArticoli = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWorkerLoadImages = New System.ComponentModel.BackgroundWorker()
        Me.pnlBodyArticoli.SuspendLayout()
        Me.pnlMainArticoli.SuspendLayout()
        Me.pnlListaArticoli.SuspendLayout()
        Me.pnlTopArticoli.SuspendLayout()
        Me.ToolStripMenuArticoli.SuspendLayout()
        Me.pnlImages.SuspendLayout()
        Me.pnlImageInternal.SuspendLayout()
        Me.pnlImageResults.SuspendLayout()
        Me.pnlSearchResultPATH.SuspendLayout()
        Me.pnlSearchResultWEB.SuspendLayout()
        Me.pnlMenuSearch.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlSearchPath.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlLabelSearch.SuspendLayout()
        Me.pnlMainCategorie.SuspendLayout()
        Me.pnlListaCategorie.SuspendLayout()
        Me.pnlTopCategorie.SuspendLayout()
        Me.ToolStripMenuCategorie.SuspendLayout()
        Me.pnlContentWEB.SuspendLayout()
        Me.pnlContentWebInternal.SuspendLayout()
        Me.pnlContenutiWebTOP.SuspendLayout()
        Me.pnlHeaderArticoli.SuspendLayout()
        Me.ContextMenuStripARTICOLI.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBodyArticoli
        '
        Me.pnlBodyArticoli.Controls.Add(Me.pnlMainArticoli)
        Me.pnlBodyArticoli.Controls.Add(Me.splitterImmagini)
        Me.pnlBodyArticoli.Controls.Add(Me.pnlImages)
        Me.pnlBodyArticoli.Controls.Add(Me.splitterCategorie)
        Me.pnlBodyArticoli.Controls.Add(Me.pnlMainCategorie)
        Me.pnlBodyArticoli.Controls.Add(Me.splitterContenuti)
        Me.pnlBodyArticoli.Controls.Add(Me.pnlContentWEB)
        Me.pnlBodyArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBodyArticoli.Location = New System.Drawing.Point(0, 21)
        Me.pnlBodyArticoli.Name = "pnlBodyArticoli"
        Me.pnlBodyArticoli.Size = New System.Drawing.Size(1025, 411)
        Me.pnlBodyArticoli.TabIndex = 4
        '
        'pnlMainArticoli
        '
        Me.pnlMainArticoli.Controls.Add(Me.pnlListaArticoli)
        Me.pnlMainArticoli.Controls.Add(Me.pnlTopArticoli)
        Me.pnlMainArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainArticoli.Location = New System.Drawing.Point(540, 0)
        Me.pnlMainArticoli.Name = "pnlMainArticoli"
        Me.pnlMainArticoli.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlMainArticoli.Size = New System.Drawing.Size(69, 411)
        Me.pnlMainArticoli.TabIndex = 6
        '
        'pnlListaArticoli
        '
        Me.pnlListaArticoli.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlListaArticoli.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlListaArticoli.Controls.Add(Me.ListViewArticoli)
        Me.pnlListaArticoli.Controls.Add(Me.ProgressBarLoadArticoli)
        Me.pnlListaArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListaArticoli.Location = New System.Drawing.Point(1, 75)
        Me.pnlListaArticoli.Name = "pnlListaArticoli"
        Me.pnlListaArticoli.Size = New System.Drawing.Size(67, 335)
        Me.pnlListaArticoli.TabIndex = 2
        '
        'ListViewArticoli
        '
        Me.ListViewArticoli.AllowDrop = True
        Me.ListViewArticoli.BackColor = System.Drawing.Color.Black
        Me.ListViewArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewArticoli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewArticoli.FullRowSelect = True
        Me.ListViewArticoli.LargeImageList = Me.ImageListArticoli
        Me.ListViewArticoli.Location = New System.Drawing.Point(0, 0)
        Me.ListViewArticoli.Name = "ListViewArticoli"
        Me.ListViewArticoli.ShowItemToolTips = True
        Me.ListViewArticoli.Size = New System.Drawing.Size(63, 307)
        Me.ListViewArticoli.SmallImageList = Me.ImageListArticoliSmall
        Me.ListViewArticoli.TabIndex = 1
        Me.ListViewArticoli.UseCompatibleStateImageBehavior = False
        '
        'ImageListArticoli
        '
        Me.ImageListArticoli.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListArticoli.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImageListArticoli.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListArticoliSmall
        '
        Me.ImageListArticoliSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListArticoliSmall.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListArticoliSmall.TransparentColor = System.Drawing.Color.Transparent
        '
        'ProgressBarLoadArticoli
        '
        Me.ProgressBarLoadArticoli.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBarLoadArticoli.Location = New System.Drawing.Point(0, 307)
        Me.ProgressBarLoadArticoli.MaxValue = CType(0, Long)
        Me.ProgressBarLoadArticoli.Name = "ProgressBarLoadArticoli"
        Me.ProgressBarLoadArticoli.Size = New System.Drawing.Size(63, 24)
        Me.ProgressBarLoadArticoli.TabIndex = 2
        Me.ProgressBarLoadArticoli.TextBar = ""
        Me.ProgressBarLoadArticoli.Value = CType(0, Long)
        Me.ProgressBarLoadArticoli.Visible = False
        '
        'pnlTopArticoli
        '
        Me.pnlTopArticoli.Controls.Add(Me.ToolStripMenuArticoli)
        Me.pnlTopArticoli.Controls.Add(Me.Label1)
        Me.pnlTopArticoli.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopArticoli.Location = New System.Drawing.Point(1, 1)
        Me.pnlTopArticoli.Name = "pnlTopArticoli"
        Me.pnlTopArticoli.Size = New System.Drawing.Size(67, 74)
        Me.pnlTopArticoli.TabIndex = 1
        '
        'ToolStripMenuArticoli
        '
        Me.ToolStripMenuArticoli.AlphaListView = Nothing
        Me.ToolStripMenuArticoli.AlphaMenu = True
        Me.ToolStripMenuArticoli.AlphaVisible = False
        Me.ToolStripMenuArticoli.BackColor = System.Drawing.Color.Black
        Me.ToolStripMenuArticoli.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnListArticoli, Me.btnIconArticoli, Me.btnSmallIconArticoli, Me.ToolStripSeparator1, Me.ToolStripButtonART_Add, Me.ToolStripSeparator4, Me.btnDragImages, Me.ToolStripSeparator12, Me.btnContenutiWeb, Me.ToolStripSeparator5, Me.btnListiniPerPeriodo, Me.btnListino, Me.ToolStripSeparatorLISTINO, Me.ToolStripButtonART_Options, Me.ToolStripSeparatorINVENTARIO, Me.btnInventario, Me.ToolStripSeparator7, Me.ToolStripLabel1, Me.btnAllArticoli, Me.ToolStripLabelART_SEARCH, Me.btnProprieta, Me.ToolStripDropDownButtonPrint, Me.btnAggiornaWeb})
        Me.ToolStripMenuArticoli.Location = New System.Drawing.Point(0, 22)
        Me.ToolStripMenuArticoli.MinimumSize = New System.Drawing.Size(0, 50)
        Me.ToolStripMenuArticoli.Name = "ToolStripMenuArticoli"
        Me.ToolStripMenuArticoli.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripMenuArticoli.Size = New System.Drawing.Size(67, 50)
        Me.ToolStripMenuArticoli.TabIndex = 1
        Me.ToolStripMenuArticoli.TranslateObject = False
        '
        'btnListArticoli
        '
        Me.btnListArticoli.BackColor = System.Drawing.Color.Black
        Me.btnListArticoli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnListArticoli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListArticoli.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnListArticoli.Image = CType(resources.GetObject("btnListArticoli.Image"), System.Drawing.Image)
        Me.btnListArticoli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnListArticoli.Name = "btnListArticoli"
        Me.btnListArticoli.Size = New System.Drawing.Size(23, 20)
        Me.btnListArticoli.Text = "Visualizza articoli come lista"
        Me.btnListArticoli.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnListArticoli.TranslateObject = False
        '
        'btnIconArticoli
        '
        Me.btnIconArticoli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIconArticoli.Image = CType(resources.GetObject("btnIconArticoli.Image"), System.Drawing.Image)
        Me.btnIconArticoli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIconArticoli.Name = "btnIconArticoli"
        Me.btnIconArticoli.Size = New System.Drawing.Size(23, 20)
        Me.btnIconArticoli.Text = "Visualizza articoli come icone"
        Me.btnIconArticoli.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnIconArticoli.TranslateObject = False
        '
        'btnSmallIconArticoli
        '
        Me.btnSmallIconArticoli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSmallIconArticoli.Image = CType(resources.GetObject("btnSmallIconArticoli.Image"), System.Drawing.Image)
        Me.btnSmallIconArticoli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSmallIconArticoli.Name = "btnSmallIconArticoli"
        Me.btnSmallIconArticoli.Size = New System.Drawing.Size(23, 20)
        Me.btnSmallIconArticoli.Text = "Visualizza Articoli Icone piccole"
        Me.btnSmallIconArticoli.TranslateObject = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparator1.ForeColor = System.Drawing.Color.Red
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 50)
        '
        'ToolStripButtonART_Add
        '
        Me.ToolStripButtonART_Add.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButtonART_Add.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonART_Add.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonART_Add.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButtonART_Add.Image = CType(resources.GetObject("ToolStripButtonART_Add.Image"), System.Drawing.Image)
        Me.ToolStripButtonART_Add.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonART_Add.Name = "ToolStripButtonART_Add"
        Me.ToolStripButtonART_Add.Size = New System.Drawing.Size(46, 17)
        Me.ToolStripButtonART_Add.Text = "Nuovo"
        Me.ToolStripButtonART_Add.TranslateObject = True
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 50)
        '
        'btnDragImages
        '
        Me.btnDragImages.BackColor = System.Drawing.Color.Transparent
        Me.btnDragImages.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDragImages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDragImages.ForeColor = System.Drawing.Color.Black
        Me.btnDragImages.Image = CType(resources.GetObject("btnDragImages.Image"), System.Drawing.Image)
        Me.btnDragImages.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDragImages.Name = "btnDragImages"
        Me.btnDragImages.Size = New System.Drawing.Size(65, 17)
        Me.btnDragImages.Text = "Immagini"
        Me.btnDragImages.TranslateObject = True
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 6)
        '
        'btnContenutiWeb
        '
        Me.btnContenutiWeb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnContenutiWeb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContenutiWeb.Image = CType(resources.GetObject("btnContenutiWeb.Image"), System.Drawing.Image)
        Me.btnContenutiWeb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnContenutiWeb.Name = "btnContenutiWeb"
        Me.btnContenutiWeb.Size = New System.Drawing.Size(94, 17)
        Me.btnContenutiWeb.Text = "Contenuti Web"
        Me.btnContenutiWeb.TranslateObject = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 50)
        '
        'btnListiniPerPeriodo
        '
        Me.btnListiniPerPeriodo.BackColor = System.Drawing.Color.Transparent
        Me.btnListiniPerPeriodo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnListiniPerPeriodo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListiniPerPeriodo.ForeColor = System.Drawing.Color.Black
        Me.btnListiniPerPeriodo.Image = CType(resources.GetObject("btnListiniPerPeriodo.Image"), System.Drawing.Image)
        Me.btnListiniPerPeriodo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnListiniPerPeriodo.Name = "btnListiniPerPeriodo"
        Me.btnListiniPerPeriodo.Size = New System.Drawing.Size(112, 17)
        Me.btnListiniPerPeriodo.Text = "Listini Per Periodo"
        Me.btnListiniPerPeriodo.TranslateObject = True
        '
        'btnListino
        '
        Me.btnListino.BackColor = System.Drawing.Color.Transparent
        Me.btnListino.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnListino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListino.ForeColor = System.Drawing.Color.Black
        Me.btnListino.Image = CType(resources.GetObject("btnListino.Image"), System.Drawing.Image)
        Me.btnListino.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnListino.Name = "btnListino"
        Me.btnListino.Size = New System.Drawing.Size(44, 17)
        Me.btnListino.Text = "Listini"
        Me.btnListino.TranslateObject = True
        '
        'ToolStripSeparatorLISTINO
        '
        Me.ToolStripSeparatorLISTINO.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparatorLISTINO.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStripSeparatorLISTINO.Name = "ToolStripSeparatorLISTINO"
        Me.ToolStripSeparatorLISTINO.Size = New System.Drawing.Size(6, 50)
        '
        'ToolStripButtonART_Options
        '
        Me.ToolStripButtonART_Options.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButtonART_Options.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonART_Options.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonART_Options.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButtonART_Options.Image = CType(resources.GetObject("ToolStripButtonART_Options.Image"), System.Drawing.Image)
        Me.ToolStripButtonART_Options.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonART_Options.Name = "ToolStripButtonART_Options"
        Me.ToolStripButtonART_Options.Size = New System.Drawing.Size(74, 17)
        Me.ToolStripButtonART_Options.Text = "Avanzate..."
        Me.ToolStripButtonART_Options.TranslateObject = True
        '
        'ToolStripSeparatorINVENTARIO
        '
        Me.ToolStripSeparatorINVENTARIO.Name = "ToolStripSeparatorINVENTARIO"
        Me.ToolStripSeparatorINVENTARIO.Size = New System.Drawing.Size(6, 50)
        Me.ToolStripSeparatorINVENTARIO.Visible = False
        '
        'btnInventario
        '
        Me.btnInventario.BackColor = System.Drawing.Color.Transparent
        Me.btnInventario.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnInventario.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInventario.ForeColor = System.Drawing.Color.Black
        Me.btnInventario.Image = CType(resources.GetObject("btnInventario.Image"), System.Drawing.Image)
        Me.btnInventario.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInventario.Name = "btnInventario"
        Me.btnInventario.Size = New System.Drawing.Size(71, 17)
        Me.btnInventario.Text = "Inventario"
        Me.btnInventario.TranslateObject = True
        Me.btnInventario.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 50)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.ActiveLinkColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(35, 13)
        Me.ToolStripLabel1.Text = "Filtri:"
        Me.ToolStripLabel1.TranslateObject = True
        '
        'btnAllArticoli
        '
        Me.btnAllArticoli.BackColor = System.Drawing.Color.Transparent
        Me.btnAllArticoli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAllArticoli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAllArticoli.ForeColor = System.Drawing.Color.Black
        Me.btnAllArticoli.Image = CType(resources.GetObject("btnAllArticoli.Image"), System.Drawing.Image)
        Me.btnAllArticoli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAllArticoli.Name = "btnAllArticoli"
        Me.btnAllArticoli.Size = New System.Drawing.Size(81, 17)
        Me.btnAllArticoli.Text = "Nessun filtro"
        Me.btnAllArticoli.TranslateObject = True
        '
        'ToolStripLabelART_SEARCH
        '
        Me.ToolStripLabelART_SEARCH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabelART_SEARCH.Image = CType(resources.GetObject("ToolStripLabelART_SEARCH.Image"), System.Drawing.Image)
        Me.ToolStripLabelART_SEARCH.Name = "ToolStripLabelART_SEARCH"
        Me.ToolStripLabelART_SEARCH.Size = New System.Drawing.Size(77, 50)
        Me.ToolStripLabelART_SEARCH.Text = "Ricerca"
        Me.ToolStripLabelART_SEARCH.TranslateObject = False
        '
        'btnProprieta
        '
        Me.btnProprieta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnProprieta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProprieta.Image = CType(resources.GetObject("btnProprieta.Image"), System.Drawing.Image)
        Me.btnProprieta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProprieta.Name = "btnProprieta"
        Me.btnProprieta.Size = New System.Drawing.Size(64, 17)
        Me.btnProprieta.Text = "Proprietà"
        Me.btnProprieta.TranslateObject = False
        '
        'ToolStripDropDownButtonPrint
        '
        Me.ToolStripDropDownButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButtonPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrintV_RICERCA_ARTICOLI, Me.btnV_RICERCA_ARTICOLI_VENDITA, Me.btnPrintV_ARTICOLI_LISTINI, Me.btnPrintV_ARTICOLI_SCONTI})
        Me.ToolStripDropDownButtonPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripDropDownButtonPrint.Image = CType(resources.GetObject("ToolStripDropDownButtonPrint.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButtonPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonPrint.Name = "ToolStripDropDownButtonPrint"
        Me.ToolStripDropDownButtonPrint.Size = New System.Drawing.Size(64, 17)
        Me.ToolStripDropDownButtonPrint.Text = "Stampa"
        '
        'btnPrintV_RICERCA_ARTICOLI
        '
        Me.btnPrintV_RICERCA_ARTICOLI.Name = "btnPrintV_RICERCA_ARTICOLI"
        Me.btnPrintV_RICERCA_ARTICOLI.Size = New System.Drawing.Size(237, 22)
        Me.btnPrintV_RICERCA_ARTICOLI.Text = "Articoli e proprietà"
        '
        'btnV_RICERCA_ARTICOLI_VENDITA
        '
        Me.btnV_RICERCA_ARTICOLI_VENDITA.Name = "btnV_RICERCA_ARTICOLI_VENDITA"
        Me.btnV_RICERCA_ARTICOLI_VENDITA.Size = New System.Drawing.Size(237, 22)
        Me.btnV_RICERCA_ARTICOLI_VENDITA.Text = "Articoli in vendita e Giacenze"
        '
        'btnPrintV_ARTICOLI_LISTINI
        '
        Me.btnPrintV_ARTICOLI_LISTINI.Name = "btnPrintV_ARTICOLI_LISTINI"
        Me.btnPrintV_ARTICOLI_LISTINI.Size = New System.Drawing.Size(237, 22)
        Me.btnPrintV_ARTICOLI_LISTINI.Text = "Articoli e listini acq./ven."
        '
        'btnPrintV_ARTICOLI_SCONTI
        '
        Me.btnPrintV_ARTICOLI_SCONTI.Name = "btnPrintV_ARTICOLI_SCONTI"
        Me.btnPrintV_ARTICOLI_SCONTI.Size = New System.Drawing.Size(237, 22)
        Me.btnPrintV_ARTICOLI_SCONTI.Text = "Articoli e Sconti"
        '
        'btnAggiornaWeb
        '
        Me.btnAggiornaWeb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAggiornaWeb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAggiornaWeb.Image = My.Resources.Resources._11
        Me.btnAggiornaWeb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAggiornaWeb.Name = "btnAggiornaWeb"
        Me.btnAggiornaWeb.Size = New System.Drawing.Size(127, 17)
        Me.btnAggiornaWeb.Text = "Aggiornamento Web"
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label1.Size = New System.Drawing.Size(67, 22)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Articoli"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TranslateObject = True
        '
        'splitterImmagini
        '
        Me.splitterImmagini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitterImmagini.Dock = System.Windows.Forms.DockStyle.Right
        Me.splitterImmagini.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Others
        Me.splitterImmagini.Location = New System.Drawing.Point(609, 0)
        Me.splitterImmagini.Name = "splitterImmagini"
        Me.splitterImmagini.Size = New System.Drawing.Size(14, 411)
        Me.splitterImmagini.TabIndex = 7
        Me.splitterImmagini.TabStop = False
        Me.splitterImmagini.TextSplitter = ""
        Me.splitterImmagini.Visible = False
        '
        'pnlImages
        '
        Me.pnlImages.Controls.Add(Me.pnlImageInternal)
        Me.pnlImages.Controls.Add(Me.Label2)
        Me.pnlImages.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlImages.Location = New System.Drawing.Point(623, 0)
        Me.pnlImages.Name = "pnlImages"
        Me.pnlImages.Size = New System.Drawing.Size(174, 411)
        Me.pnlImages.TabIndex = 8
        Me.pnlImages.Visible = False
        '
        'pnlImageInternal
        '
        Me.pnlImageInternal.Controls.Add(Me.pnlImageResults)
        Me.pnlImageInternal.Controls.Add(Me.pnlMenuSearch)
        Me.pnlImageInternal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImageInternal.Location = New System.Drawing.Point(0, 22)
        Me.pnlImageInternal.Name = "pnlImageInternal"
        Me.pnlImageInternal.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.pnlImageInternal.Size = New System.Drawing.Size(174, 389)
        Me.pnlImageInternal.TabIndex = 5
        '
        'pnlImageResults
        '
        Me.pnlImageResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlImageResults.Controls.Add(Me.pnlSearchResultPATH)
        Me.pnlImageResults.Controls.Add(Me.SplitterFolderInternet)
        Me.pnlImageResults.Controls.Add(Me.pnlSearchResultWEB)
        Me.pnlImageResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImageResults.Location = New System.Drawing.Point(0, 53)
        Me.pnlImageResults.Name = "pnlImageResults"
        Me.pnlImageResults.Size = New System.Drawing.Size(174, 336)
        Me.pnlImageResults.TabIndex = 6
        '
        'pnlSearchResultPATH
        '
        Me.pnlSearchResultPATH.Controls.Add(Me.FlowLayoutPanelResults)
        Me.pnlSearchResultPATH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSearchResultPATH.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchResultPATH.Name = "pnlSearchResultPATH"
        Me.pnlSearchResultPATH.Size = New System.Drawing.Size(170, 260)
        Me.pnlSearchResultPATH.TabIndex = 0
        '
        'FlowLayoutPanelResults
        '
        Me.FlowLayoutPanelResults.AutoScroll = True
        Me.FlowLayoutPanelResults.BackColor = System.Drawing.Color.White
        Me.FlowLayoutPanelResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanelResults.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanelResults.Name = "FlowLayoutPanelResults"
        Me.FlowLayoutPanelResults.Size = New System.Drawing.Size(170, 260)
        Me.FlowLayoutPanelResults.TabIndex = 0
        '
        'SplitterFolderInternet
        '
        Me.SplitterFolderInternet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitterFolderInternet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterFolderInternet.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Others
        Me.SplitterFolderInternet.Location = New System.Drawing.Point(0, 260)
        Me.SplitterFolderInternet.Name = "SplitterFolderInternet"
        Me.SplitterFolderInternet.Size = New System.Drawing.Size(170, 14)
        Me.SplitterFolderInternet.TabIndex = 8
        Me.SplitterFolderInternet.TabStop = False
        Me.SplitterFolderInternet.TextSplitter = ""
        '
        'pnlSearchResultWEB
        '
        Me.pnlSearchResultWEB.Controls.Add(Me.WebBrowserIMAGE)
        Me.pnlSearchResultWEB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSearchResultWEB.Location = New System.Drawing.Point(0, 274)
        Me.pnlSearchResultWEB.Name = "pnlSearchResultWEB"
        Me.pnlSearchResultWEB.Size = New System.Drawing.Size(170, 58)
        Me.pnlSearchResultWEB.TabIndex = 9
        '
        'WebBrowserIMAGE
        '
        Me.WebBrowserIMAGE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserIMAGE.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowserIMAGE.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserIMAGE.Name = "WebBrowserIMAGE"
        Me.WebBrowserIMAGE.SearchDocumentCompleted = False
        Me.WebBrowserIMAGE.Size = New System.Drawing.Size(170, 58)
        Me.WebBrowserIMAGE.TabIndex = 0
        '
        'pnlMenuSearch
        '
        Me.pnlMenuSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenuSearch.Controls.Add(Me.Panel1)
        Me.pnlMenuSearch.Controls.Add(Me.Panel2)
        Me.pnlMenuSearch.Controls.Add(Me.pnlLabelSearch)
        Me.pnlMenuSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuSearch.Location = New System.Drawing.Point(0, 1)
        Me.pnlMenuSearch.Name = "pnlMenuSearch"
        Me.pnlMenuSearch.Size = New System.Drawing.Size(174, 52)
        Me.pnlMenuSearch.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlSearchPath)
        Me.Panel1.Controls.Add(Me.txtSearchTEXT)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(70, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Panel1.Size = New System.Drawing.Size(21, 48)
        Me.Panel1.TabIndex = 5
        '
        'pnlSearchPath
        '
        Me.pnlSearchPath.Controls.Add(Me.txtSeachPATH)
        Me.pnlSearchPath.Controls.Add(Me.btnSearchBrowseFolder)
        Me.pnlSearchPath.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSearchPath.Location = New System.Drawing.Point(4, 24)
        Me.pnlSearchPath.Name = "pnlSearchPath"
        Me.pnlSearchPath.Size = New System.Drawing.Size(13, 22)
        Me.pnlSearchPath.TabIndex = 3
        '
        'txtSeachPATH
        '
        Me.txtSeachPATH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSeachPATH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeachPATH.Location = New System.Drawing.Point(0, 0)
        Me.txtSeachPATH.Name = "txtSeachPATH"
        Me.txtSeachPATH.Size = New System.Drawing.Size(0, 21)
        Me.txtSeachPATH.TabIndex = 2
        '
        'btnSearchBrowseFolder
        '
        Me.btnSearchBrowseFolder.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSearchBrowseFolder.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearchBrowseFolder.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSearchBrowseFolder.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSearchBrowseFolder.BorderColor = System.Drawing.Color.DimGray
        Me.btnSearchBrowseFolder.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSearchBrowseFolder.BorderRoundRect = 10.0!
        Me.btnSearchBrowseFolder.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnSearchBrowseFolder.Debug = False
        Me.btnSearchBrowseFolder.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSearchBrowseFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchBrowseFolder.ForeColor = System.Drawing.Color.White
        Me.btnSearchBrowseFolder.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearchBrowseFolder.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearchBrowseFolder.HotWhenPressed = True
        Me.btnSearchBrowseFolder.LastPressed = False
        Me.btnSearchBrowseFolder.Location = New System.Drawing.Point(-13, 0)
        Me.btnSearchBrowseFolder.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchBrowseFolder.Name = "btnSearchBrowseFolder"
        Me.btnSearchBrowseFolder.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchBrowseFolder.Size = New System.Drawing.Size(26, 22)
        Me.btnSearchBrowseFolder.TabIndex = 3
        Me.btnSearchBrowseFolder.Text = "..."
        Me.btnSearchBrowseFolder.TranslateObject = False
        Me.btnSearchBrowseFolder.UseCompatibleTextRendering = True
        Me.btnSearchBrowseFolder.UseVisualStyleBackColor = True
        Me.btnSearchBrowseFolder.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bar
        '
        'txtSearchTEXT
        '
        Me.txtSearchTEXT.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSearchTEXT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchTEXT.Location = New System.Drawing.Point(4, 2)
        Me.txtSearchTEXT.Name = "txtSearchTEXT"
        Me.txtSearchTEXT.Size = New System.Drawing.Size(13, 21)
        Me.txtSearchTEXT.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkSearchInternet)
        Me.Panel2.Controls.Add(Me.btnSearch)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(91, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 1, 1, 2)
        Me.Panel2.Size = New System.Drawing.Size(79, 48)
        Me.Panel2.TabIndex = 6
        '
        'chkSearchInternet
        '
        Me.chkSearchInternet.AutoSize = True
        Me.chkSearchInternet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkSearchInternet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSearchInternet.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkSearchInternet.Location = New System.Drawing.Point(1, 29)
        Me.chkSearchInternet.Name = "chkSearchInternet"
        Me.chkSearchInternet.Size = New System.Drawing.Size(77, 17)
        Me.chkSearchInternet.TabIndex = 1
        Me.chkSearchInternet.Text = "Internet"
        Me.chkSearchInternet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSearchInternet.TranslateObject = True
        Me.chkSearchInternet.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSearch.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearch.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSearch.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSearch.BorderColor = System.Drawing.Color.DimGray
        Me.btnSearch.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSearch.BorderRoundRect = 10.0!
        Me.btnSearch.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Angle
        Me.btnSearch.Debug = False
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearch.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearch.HotWhenPressed = True
        Me.btnSearch.LastPressed = False
        Me.btnSearch.Location = New System.Drawing.Point(1, 1)
        Me.btnSearch.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearch.Size = New System.Drawing.Size(77, 24)
        Me.btnSearch.TabIndex = 0
        Me.btnSearch.Text = "Cerca"
        Me.btnSearch.TranslateObject = True
        Me.btnSearch.UseCompatibleTextRendering = True
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.btnSearch.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bar
        '
        'pnlLabelSearch
        '
        Me.pnlLabelSearch.Controls.Add(Me.Label3)
        Me.pnlLabelSearch.Controls.Add(Me.Label4)
        Me.pnlLabelSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLabelSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlLabelSearch.Name = "pnlLabelSearch"
        Me.pnlLabelSearch.Size = New System.Drawing.Size(70, 48)
        Me.pnlLabelSearch.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(4, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Ricerca"
        Me.Label3.TranslateObject = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(4, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Percorso"
        Me.Label4.TranslateObject = True
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label2.Size = New System.Drawing.Size(174, 22)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Immagini"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.TranslateObject = True
        '
        'splitterCategorie
        '
        Me.splitterCategorie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitterCategorie.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Others
        Me.splitterCategorie.Location = New System.Drawing.Point(526, 0)
        Me.splitterCategorie.Name = "splitterCategorie"
        Me.splitterCategorie.Size = New System.Drawing.Size(14, 411)
        Me.splitterCategorie.TabIndex = 5
        Me.splitterCategorie.TabStop = False
        Me.splitterCategorie.TextSplitter = ""
        '
        'pnlMainCategorie
        '
        Me.pnlMainCategorie.Controls.Add(Me.pnlListaCategorie)
        Me.pnlMainCategorie.Controls.Add(Me.pnlTopCategorie)
        Me.pnlMainCategorie.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMainCategorie.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainCategorie.Name = "pnlMainCategorie"
        Me.pnlMainCategorie.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlMainCategorie.Size = New System.Drawing.Size(526, 411)
        Me.pnlMainCategorie.TabIndex = 4
        '
        'pnlListaCategorie
        '
        Me.pnlListaCategorie.BackColor = System.Drawing.Color.Transparent
        Me.pnlListaCategorie.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlListaCategorie.Controls.Add(Me.TreeViewCategorie)
        Me.pnlListaCategorie.Controls.Add(Me.ListViewCategorie)
        Me.pnlListaCategorie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListaCategorie.Location = New System.Drawing.Point(1, 75)
        Me.pnlListaCategorie.Name = "pnlListaCategorie"
        Me.pnlListaCategorie.Size = New System.Drawing.Size(524, 335)
        Me.pnlListaCategorie.TabIndex = 1
        '
        'TreeViewCategorie
        '
        Me.TreeViewCategorie.AllowDrop = True
        Me.TreeViewCategorie.BackColor = System.Drawing.Color.Black
        Me.TreeViewCategorie.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewCategorie.ImageIndex = 0
        Me.TreeViewCategorie.ImageList = Me.ImageListCategorie
        Me.TreeViewCategorie.LabelEdit = True
        Me.TreeViewCategorie.Location = New System.Drawing.Point(24, 127)
        Me.TreeViewCategorie.Name = "TreeViewCategorie"
        Me.TreeViewCategorie.SelectedImageIndex = 0
        Me.TreeViewCategorie.ShowNodeToolTips = True
        Me.TreeViewCategorie.ShowRootLines = False
        Me.TreeViewCategorie.Size = New System.Drawing.Size(141, 94)
        Me.TreeViewCategorie.StateImageList = Me.ImageListCategorie
        Me.TreeViewCategorie.TabIndex = 2
        '
        'ImageListCategorie
        '
        Me.ImageListCategorie.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListCategorie.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImageListCategorie.TransparentColor = System.Drawing.Color.Transparent
        '
        'ListViewCategorie
        '
        Me.ListViewCategorie.AllowDrop = True
        Me.ListViewCategorie.BackColor = System.Drawing.Color.Black
        Me.ListViewCategorie.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewCategorie.FullRowSelect = True
        Me.ListViewCategorie.LabelEdit = True
        Me.ListViewCategorie.LargeImageList = Me.ImageListCategorie
        Me.ListViewCategorie.Location = New System.Drawing.Point(24, 27)
        Me.ListViewCategorie.MultiSelect = False
        Me.ListViewCategorie.Name = "ListViewCategorie"
        Me.ListViewCategorie.Size = New System.Drawing.Size(141, 94)
        Me.ListViewCategorie.SmallImageList = Me.ImageListCategorieSmall
        Me.ListViewCategorie.TabIndex = 0
        Me.ListViewCategorie.UseCompatibleStateImageBehavior = False
        '
        'ImageListCategorieSmall
        '
        Me.ImageListCategorieSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListCategorieSmall.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListCategorieSmall.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlTopCategorie
        '
        Me.pnlTopCategorie.Controls.Add(Me.ToolStripMenuCategorie)
        Me.pnlTopCategorie.Controls.Add(Me.lblTitleCategorie)
        Me.pnlTopCategorie.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopCategorie.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTopCategorie.Location = New System.Drawing.Point(1, 1)
        Me.pnlTopCategorie.Name = "pnlTopCategorie"
        Me.pnlTopCategorie.Size = New System.Drawing.Size(524, 74)
        Me.pnlTopCategorie.TabIndex = 0
        '
        'ToolStripMenuCategorie
        '
        Me.ToolStripMenuCategorie.AlphaListView = Nothing
        Me.ToolStripMenuCategorie.AlphaMenu = True
        Me.ToolStripMenuCategorie.AlphaVisible = False
        Me.ToolStripMenuCategorie.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTreeCategorie, Me.btnListCategorie, Me.btnIconCategorie, Me.btnIconCategorieSmall, Me.btnExpandCategorie, Me.btnReduceCategorie, Me.ToolStripSeparator2, Me.btnAllCategorie, Me.ToolStripSeparator3, Me.ToolStripButtonCAT_Add, Me.ToolStripButtonCAT_Edit, Me.ToolStripButtonCAT_Delete, Me.ToolStripButtonCAT_Move, Me.ToolStripSeparator11, Me.ToolStripButtonIMPORT})
        Me.ToolStripMenuCategorie.Location = New System.Drawing.Point(0, 22)
        Me.ToolStripMenuCategorie.MinimumSize = New System.Drawing.Size(0, 50)
        Me.ToolStripMenuCategorie.Name = "ToolStripMenuCategorie"
        Me.ToolStripMenuCategorie.Size = New System.Drawing.Size(524, 50)
        Me.ToolStripMenuCategorie.TabIndex = 0
        Me.ToolStripMenuCategorie.TranslateObject = False
        '
        'btnTreeCategorie
        '
        Me.btnTreeCategorie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTreeCategorie.Image = CType(resources.GetObject("btnTreeCategorie.Image"), System.Drawing.Image)
        Me.btnTreeCategorie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTreeCategorie.Name = "btnTreeCategorie"
        Me.btnTreeCategorie.Size = New System.Drawing.Size(23, 47)
        Me.btnTreeCategorie.Text = "Visualizza categorie come albero"
        Me.btnTreeCategorie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnTreeCategorie.TranslateObject = False
        '
        'btnListCategorie
        '
        Me.btnListCategorie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnListCategorie.Image = CType(resources.GetObject("btnListCategorie.Image"), System.Drawing.Image)
        Me.btnListCategorie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnListCategorie.Name = "btnListCategorie"
        Me.btnListCategorie.Size = New System.Drawing.Size(23, 47)
        Me.btnListCategorie.Text = "Visualizza categorie come lista"
        Me.btnListCategorie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnListCategorie.TranslateObject = False
        '
        'btnIconCategorie
        '
        Me.btnIconCategorie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIconCategorie.Image = CType(resources.GetObject("btnIconCategorie.Image"), System.Drawing.Image)
        Me.btnIconCategorie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIconCategorie.Name = "btnIconCategorie"
        Me.btnIconCategorie.Size = New System.Drawing.Size(23, 47)
        Me.btnIconCategorie.Text = "Visualizza categorie come icone"
        Me.btnIconCategorie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnIconCategorie.TranslateObject = False
        '
        'btnIconCategorieSmall
        '
        Me.btnIconCategorieSmall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIconCategorieSmall.Image = CType(resources.GetObject("btnIconCategorieSmall.Image"), System.Drawing.Image)
        Me.btnIconCategorieSmall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIconCategorieSmall.Name = "btnIconCategorieSmall"
        Me.btnIconCategorieSmall.Size = New System.Drawing.Size(23, 47)
        Me.btnIconCategorieSmall.Text = "ToolStripButton1"
        Me.btnIconCategorieSmall.TranslateObject = False
        '
        'btnExpandCategorie
        '
        Me.btnExpandCategorie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExpandCategorie.Image = CType(resources.GetObject("btnExpandCategorie.Image"), System.Drawing.Image)
        Me.btnExpandCategorie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpandCategorie.Name = "btnExpandCategorie"
        Me.btnExpandCategorie.Size = New System.Drawing.Size(23, 47)
        Me.btnExpandCategorie.Text = "Espandi tutte le categorie"
        Me.btnExpandCategorie.TranslateObject = False
        '
        'btnReduceCategorie
        '
        Me.btnReduceCategorie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReduceCategorie.Image = CType(resources.GetObject("btnReduceCategorie.Image"), System.Drawing.Image)
        Me.btnReduceCategorie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReduceCategorie.Name = "btnReduceCategorie"
        Me.btnReduceCategorie.Size = New System.Drawing.Size(23, 47)
        Me.btnReduceCategorie.Text = "Riduci tutte le categorie"
        Me.btnReduceCategorie.TranslateObject = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 50)
        '
        'btnAllCategorie
        '
        Me.btnAllCategorie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAllCategorie.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAllCategorie.Image = CType(resources.GetObject("btnAllCategorie.Image"), System.Drawing.Image)
        Me.btnAllCategorie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAllCategorie.Name = "btnAllCategorie"
        Me.btnAllCategorie.Size = New System.Drawing.Size(42, 47)
        Me.btnAllCategorie.Text = "Tutte"
        Me.btnAllCategorie.TranslateObject = True
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 50)
        '
        'ToolStripButtonCAT_Add
        '
        Me.ToolStripButtonCAT_Add.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonCAT_Add.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonCAT_Add.Image = CType(resources.GetObject("ToolStripButtonCAT_Add.Image"), System.Drawing.Image)
        Me.ToolStripButtonCAT_Add.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCAT_Add.Name = "ToolStripButtonCAT_Add"
        Me.ToolStripButtonCAT_Add.Size = New System.Drawing.Size(46, 47)
        Me.ToolStripButtonCAT_Add.Text = "Nuova"
        Me.ToolStripButtonCAT_Add.TranslateObject = True
        '
        'ToolStripButtonCAT_Edit
        '
        Me.ToolStripButtonCAT_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonCAT_Edit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonCAT_Edit.Image = CType(resources.GetObject("ToolStripButtonCAT_Edit.Image"), System.Drawing.Image)
        Me.ToolStripButtonCAT_Edit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCAT_Edit.Name = "ToolStripButtonCAT_Edit"
        Me.ToolStripButtonCAT_Edit.Size = New System.Drawing.Size(58, 47)
        Me.ToolStripButtonCAT_Edit.Text = "Modifica"
        Me.ToolStripButtonCAT_Edit.TranslateObject = True
        '
        'ToolStripButtonCAT_Delete
        '
        Me.ToolStripButtonCAT_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonCAT_Delete.Enabled = False
        Me.ToolStripButtonCAT_Delete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonCAT_Delete.Image = CType(resources.GetObject("ToolStripButtonCAT_Delete.Image"), System.Drawing.Image)
        Me.ToolStripButtonCAT_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCAT_Delete.Name = "ToolStripButtonCAT_Delete"
        Me.ToolStripButtonCAT_Delete.Size = New System.Drawing.Size(51, 47)
        Me.ToolStripButtonCAT_Delete.Text = "Elimina"
        Me.ToolStripButtonCAT_Delete.TranslateObject = True
        '
        'ToolStripButtonCAT_Move
        '
        Me.ToolStripButtonCAT_Move.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonCAT_Move.Enabled = False
        Me.ToolStripButtonCAT_Move.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonCAT_Move.Image = CType(resources.GetObject("ToolStripButtonCAT_Move.Image"), System.Drawing.Image)
        Me.ToolStripButtonCAT_Move.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCAT_Move.Name = "ToolStripButtonCAT_Move"
        Me.ToolStripButtonCAT_Move.Size = New System.Drawing.Size(50, 47)
        Me.ToolStripButtonCAT_Move.Text = "Sposta"
        Me.ToolStripButtonCAT_Move.TranslateObject = False
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 50)
        '
        'ToolStripButtonIMPORT
        '
        Me.ToolStripButtonIMPORT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonIMPORT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonIMPORT.Image = CType(resources.GetObject("ToolStripButtonIMPORT.Image"), System.Drawing.Image)
        Me.ToolStripButtonIMPORT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonIMPORT.Name = "ToolStripButtonIMPORT"
        Me.ToolStripButtonIMPORT.Size = New System.Drawing.Size(58, 47)
        Me.ToolStripButtonIMPORT.Text = "Importa"
        Me.ToolStripButtonIMPORT.TranslateObject = False
        '
        'lblTitleCategorie
        '
        Me.lblTitleCategorie.AutoEllipsis = True
        Me.lblTitleCategorie.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleCategorie.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleCategorie.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleCategorie.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleCategorie.Name = "lblTitleCategorie"
        Me.lblTitleCategorie.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblTitleCategorie.Size = New System.Drawing.Size(524, 22)
        Me.lblTitleCategorie.TabIndex = 1
        Me.lblTitleCategorie.Text = "Categorie"
        Me.lblTitleCategorie.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleCategorie.TranslateObject = True
        '
        'splitterContenuti
        '
        Me.splitterContenuti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitterContenuti.Dock = System.Windows.Forms.DockStyle.Right
        Me.splitterContenuti.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Others
        Me.splitterContenuti.Location = New System.Drawing.Point(797, 0)
        Me.splitterContenuti.Name = "splitterContenuti"
        Me.splitterContenuti.Size = New System.Drawing.Size(14, 411)
        Me.splitterContenuti.TabIndex = 9
        Me.splitterContenuti.TabStop = False
        Me.splitterContenuti.TextSplitter = ""
        Me.splitterContenuti.Visible = False
        '
        'pnlContentWEB
        '
        Me.pnlContentWEB.Controls.Add(Me.pnlContentWebInternal)
        Me.pnlContentWEB.Controls.Add(Me.pnlContenutiWebTOP)
        Me.pnlContentWEB.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlContentWEB.Location = New System.Drawing.Point(811, 0)
        Me.pnlContentWEB.Name = "pnlContentWEB"
        Me.pnlContentWEB.Size = New System.Drawing.Size(214, 411)
        Me.pnlContentWEB.TabIndex = 10
        Me.pnlContentWEB.Visible = False
        '
        'pnlContentWebInternal
        '
        Me.pnlContentWebInternal.BackColor = System.Drawing.Color.Black
        Me.pnlContentWebInternal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlContentWebInternal.Controls.Add(Me.FlowLayoutPanelContentWeb)
        Me.pnlContentWebInternal.Controls.Add(Me.splitterContenutiWeb)
        Me.pnlContentWebInternal.Controls.Add(Me.WebBrowserContenutiWeb)
        Me.pnlContentWebInternal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContentWebInternal.Location = New System.Drawing.Point(0, 23)
        Me.pnlContentWebInternal.Name = "pnlContentWebInternal"
        Me.pnlContentWebInternal.Size = New System.Drawing.Size(214, 388)
        Me.pnlContentWebInternal.TabIndex = 5
        '
        'FlowLayoutPanelContentWeb
        '
        Me.FlowLayoutPanelContentWeb.AutoScroll = True
        Me.FlowLayoutPanelContentWeb.BackColor = System.Drawing.Color.Black
        Me.FlowLayoutPanelContentWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanelContentWeb.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanelContentWeb.Name = "FlowLayoutPanelContentWeb"
        Me.FlowLayoutPanelContentWeb.Size = New System.Drawing.Size(210, 312)
        Me.FlowLayoutPanelContentWeb.TabIndex = 1
        '
        'splitterContenutiWeb
        '
        Me.splitterContenutiWeb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitterContenutiWeb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitterContenutiWeb.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Others
        Me.splitterContenutiWeb.Location = New System.Drawing.Point(0, 312)
        Me.splitterContenutiWeb.Name = "splitterContenutiWeb"
        Me.splitterContenutiWeb.Size = New System.Drawing.Size(210, 14)
        Me.splitterContenutiWeb.TabIndex = 9
        Me.splitterContenutiWeb.TabStop = False
        Me.splitterContenutiWeb.TextSplitter = ""
        '
        'WebBrowserContenutiWeb
        '
        Me.WebBrowserContenutiWeb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.WebBrowserContenutiWeb.Location = New System.Drawing.Point(0, 326)
        Me.WebBrowserContenutiWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserContenutiWeb.Name = "WebBrowserContenutiWeb"
        Me.WebBrowserContenutiWeb.SearchDocumentCompleted = False
        Me.WebBrowserContenutiWeb.Size = New System.Drawing.Size(210, 58)
        Me.WebBrowserContenutiWeb.TabIndex = 10
        '
        'pnlContenutiWebTOP
        '
        Me.pnlContenutiWebTOP.BackColor = System.Drawing.Color.DimGray
        Me.pnlContenutiWebTOP.Controls.Add(Me.lblTitleContenutiWeb)
        Me.pnlContenutiWebTOP.Controls.Add(Me.btnCOntenutiWebBACK)
        Me.pnlContenutiWebTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContenutiWebTOP.Location = New System.Drawing.Point(0, 0)
        Me.pnlContenutiWebTOP.Name = "pnlContenutiWebTOP"
        Me.pnlContenutiWebTOP.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.pnlContenutiWebTOP.Size = New System.Drawing.Size(214, 23)
        Me.pnlContenutiWebTOP.TabIndex = 6
        '
        'lblTitleContenutiWeb
        '
        Me.lblTitleContenutiWeb.AutoEllipsis = True
        Me.lblTitleContenutiWeb.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleContenutiWeb.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleContenutiWeb.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitleContenutiWeb.Location = New System.Drawing.Point(40, 0)
        Me.lblTitleContenutiWeb.Name = "lblTitleContenutiWeb"
        Me.lblTitleContenutiWeb.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblTitleContenutiWeb.Size = New System.Drawing.Size(171, 22)
        Me.lblTitleContenutiWeb.TabIndex = 7
        Me.lblTitleContenutiWeb.Text = "Contenuti Web"
        Me.lblTitleContenutiWeb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleContenutiWeb.TranslateObject = False
        '
        'btnCOntenutiWebBACK
        '
        Me.btnCOntenutiWebBACK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCOntenutiWebBACK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCOntenutiWebBACK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCOntenutiWebBACK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCOntenutiWebBACK.BorderColor = System.Drawing.Color.Gold
        Me.btnCOntenutiWebBACK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCOntenutiWebBACK.BorderRoundRect = 10.0!
        Me.btnCOntenutiWebBACK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnCOntenutiWebBACK.Debug = False
        Me.btnCOntenutiWebBACK.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCOntenutiWebBACK.ForeColor = System.Drawing.Color.White
        Me.btnCOntenutiWebBACK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCOntenutiWebBACK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCOntenutiWebBACK.HotWhenPressed = True
        Me.btnCOntenutiWebBACK.Image = My.Resources.Resources.arr_left1
        Me.btnCOntenutiWebBACK.LastPressed = False
        Me.btnCOntenutiWebBACK.Location = New System.Drawing.Point(3, 0)
        Me.btnCOntenutiWebBACK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCOntenutiWebBACK.Name = "btnCOntenutiWebBACK"
        Me.btnCOntenutiWebBACK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCOntenutiWebBACK.Size = New System.Drawing.Size(37, 23)
        Me.btnCOntenutiWebBACK.TabIndex = 6
        Me.btnCOntenutiWebBACK.TranslateObject = False
        Me.btnCOntenutiWebBACK.UseCompatibleTextRendering = True
        Me.btnCOntenutiWebBACK.UseVisualStyleBackColor = True
        Me.btnCOntenutiWebBACK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bar
        '
        'pnlHeaderArticoli
        '
        Me.pnlHeaderArticoli.Controls.Add(Me.lblHeaderArticoli)
        Me.pnlHeaderArticoli.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderArticoli.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaderArticoli.Name = "pnlHeaderArticoli"
        Me.pnlHeaderArticoli.Size = New System.Drawing.Size(1025, 21)
        Me.pnlHeaderArticoli.TabIndex = 5
        '
        'lblHeaderArticoli
        '
        Me.lblHeaderArticoli.BackColor = System.Drawing.Color.Transparent
        Me.lblHeaderArticoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeaderArticoli.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderArticoli.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeaderArticoli.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHeaderArticoli.Location = New System.Drawing.Point(0, 0)
        Me.lblHeaderArticoli.Name = "lblHeaderArticoli"
        Me.lblHeaderArticoli.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblHeaderArticoli.Size = New System.Drawing.Size(1025, 21)
        Me.lblHeaderArticoli.TabIndex = 1
        Me.lblHeaderArticoli.Text = "Elenco Articoli"
        Me.lblHeaderArticoli.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderArticoli.TranslateObject = True
        '
        'ContextMenuStripARTICOLI
        '
        Me.ContextMenuStripARTICOLI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemART_EDIT, Me.ToolStripMenuItemART_COPY, Me.ToolStripSeparator8, Me.ToolStripTextBox1, Me.ToolStripMenuItemART_ONLYNORMAL, Me.ToolStripMenuItemART_ONLYHIDE, Me.ToolStripMenuItemART_ALL, Me.ToolStripSeparator9, Me.ToolStripMenuItemART_DELETE, Me.ToolStripMenuItemART_RESTORE, Me.ToolStripSeparator6, Me.ToolStripMenuItemART_IMPORT, Me.ToolStripMenuItemART_FORNITORI, Me.ToolStripSeparator13, Me.ToolStripMenuItemART_EXPORT, Me.ToolStripMenuItemART_PROPAGA, Me.ToolStripMenuItemART_CODICI_SCONTO, Me.PromozioniToolStripMenuItem, Me.ToolStripMenuItemART_FUNZIONI, Me.ToolStripMenuItemART_CORTESIA, Me.ToolStripMenuItemART_SETTORI, Me.ToolStripSeparator10, Me.ToolStripMenuItemART_CLOSE})
        Me.ContextMenuStripARTICOLI.Name = "ContextMenuStripARTICOLI"
        Me.ContextMenuStripARTICOLI.Size = New System.Drawing.Size(194, 433)
        '
        'ToolStripMenuItemART_EDIT
        '
        Me.ToolStripMenuItemART_EDIT.Name = "ToolStripMenuItemART_EDIT"
        Me.ToolStripMenuItemART_EDIT.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_EDIT.Text = "Modifica Articolo"
        Me.ToolStripMenuItemART_EDIT.TranslateObject = True
        '
        'ToolStripMenuItemART_COPY
        '
        Me.ToolStripMenuItemART_COPY.Name = "ToolStripMenuItemART_COPY"
        Me.ToolStripMenuItemART_COPY.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_COPY.Text = "Duplica"
        Me.ToolStripMenuItemART_COPY.TranslateObject = True
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(190, 6)
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.ReadOnly = True
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox1.Text = "Filtri:"
        Me.ToolStripTextBox1.TranslateObject = True
        '
        'ToolStripMenuItemART_ONLYNORMAL
        '
        Me.ToolStripMenuItemART_ONLYNORMAL.Name = "ToolStripMenuItemART_ONLYNORMAL"
        Me.ToolStripMenuItemART_ONLYNORMAL.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_ONLYNORMAL.Text = "Solo articoli attivi"
        Me.ToolStripMenuItemART_ONLYNORMAL.TranslateObject = True
        '
        'ToolStripMenuItemART_ONLYHIDE
        '
        Me.ToolStripMenuItemART_ONLYHIDE.Name = "ToolStripMenuItemART_ONLYHIDE"
        Me.ToolStripMenuItemART_ONLYHIDE.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_ONLYHIDE.Text = "Solo articoli eliminati"
        Me.ToolStripMenuItemART_ONLYHIDE.TranslateObject = True
        '
        'ToolStripMenuItemART_ALL
        '
        Me.ToolStripMenuItemART_ALL.Name = "ToolStripMenuItemART_ALL"
        Me.ToolStripMenuItemART_ALL.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_ALL.Text = "Tutti gli articoli"
        Me.ToolStripMenuItemART_ALL.TranslateObject = False
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(190, 6)
        '
        'ToolStripMenuItemART_DELETE
        '
        Me.ToolStripMenuItemART_DELETE.Name = "ToolStripMenuItemART_DELETE"
        Me.ToolStripMenuItemART_DELETE.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_DELETE.Text = "Elimina Articolo"
        Me.ToolStripMenuItemART_DELETE.TranslateObject = True
        '
        'ToolStripMenuItemART_RESTORE
        '
        Me.ToolStripMenuItemART_RESTORE.Name = "ToolStripMenuItemART_RESTORE"
        Me.ToolStripMenuItemART_RESTORE.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_RESTORE.Text = "Ripristina Articolo"
        Me.ToolStripMenuItemART_RESTORE.TranslateObject = True
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(190, 6)
        '
        'ToolStripMenuItemART_IMPORT
        '
        Me.ToolStripMenuItemART_IMPORT.Name = "ToolStripMenuItemART_IMPORT"
        Me.ToolStripMenuItemART_IMPORT.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_IMPORT.Text = "Importazione"
        '
        'ToolStripMenuItemART_FORNITORI
        '
        Me.ToolStripMenuItemART_FORNITORI.Name = "ToolStripMenuItemART_FORNITORI"
        Me.ToolStripMenuItemART_FORNITORI.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_FORNITORI.Text = "Fornitori Abituali Filiali"
        Me.ToolStripMenuItemART_FORNITORI.TranslateObject = False
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(190, 6)
        '
        'ToolStripMenuItemART_EXPORT
        '
        Me.ToolStripMenuItemART_EXPORT.Name = "ToolStripMenuItemART_EXPORT"
        Me.ToolStripMenuItemART_EXPORT.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_EXPORT.Text = "Esportazione"
        '
        'ToolStripMenuItemART_PROPAGA
        '
        Me.ToolStripMenuItemART_PROPAGA.Name = "ToolStripMenuItemART_PROPAGA"
        Me.ToolStripMenuItemART_PROPAGA.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_PROPAGA.Text = "Propagazione"
        '
        'ToolStripMenuItemART_CODICI_SCONTO
        '
        Me.ToolStripMenuItemART_CODICI_SCONTO.Name = "ToolStripMenuItemART_CODICI_SCONTO"
        Me.ToolStripMenuItemART_CODICI_SCONTO.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_CODICI_SCONTO.Text = "Codici Sconto"
        '
        'PromozioniToolStripMenuItem
        '
        Me.PromozioniToolStripMenuItem.Name = "PromozioniToolStripMenuItem"
        Me.PromozioniToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.PromozioniToolStripMenuItem.Text = "Promozioni"
        '
        'ToolStripMenuItemART_FUNZIONI
        '
        Me.ToolStripMenuItemART_FUNZIONI.Name = "ToolStripMenuItemART_FUNZIONI"
        Me.ToolStripMenuItemART_FUNZIONI.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_FUNZIONI.Text = "Funzioni per articolo"
        '
        'ToolStripMenuItemART_CORTESIA
        '
        Me.ToolStripMenuItemART_CORTESIA.Name = "ToolStripMenuItemART_CORTESIA"
        Me.ToolStripMenuItemART_CORTESIA.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_CORTESIA.Text = "Scontrini di cortesia"
        '
        'ToolStripMenuItemART_SETTORI
        '
        Me.ToolStripMenuItemART_SETTORI.Name = "ToolStripMenuItemART_SETTORI"
        Me.ToolStripMenuItemART_SETTORI.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_SETTORI.Text = "Settori"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(190, 6)
        '
        'ToolStripMenuItemART_CLOSE
        '
        Me.ToolStripMenuItemART_CLOSE.Name = "ToolStripMenuItemART_CLOSE"
        Me.ToolStripMenuItemART_CLOSE.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItemART_CLOSE.Text = "Chiudi"
        Me.ToolStripMenuItemART_CLOSE.TranslateObject = True
        '
        'BackgroundWorkerSearchPATH
        '
        Me.BackgroundWorkerSearchPATH.WorkerReportsProgress = True
        Me.BackgroundWorkerSearchPATH.WorkerSupportsCancellation = True
        '
        'TimerLoadImages
        '
        Me.TimerLoadImages.Enabled = True
        '
        'BackgroundWorkerLoadArticoli
        '
        Me.BackgroundWorkerLoadArticoli.WorkerSupportsCancellation = True
        '
        'BackgroundWorkerLoadImages
        '
        Me.BackgroundWorkerLoadImages.WorkerReportsProgress = True
        Me.BackgroundWorkerLoadImages.WorkerSupportsCancellation = True
        '
        'usrListaArticoli
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlBodyArticoli)
        Me.Controls.Add(Me.pnlHeaderArticoli)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrListaArticoli"
        Me.Size = New System.Drawing.Size(1025, 432)
        Me.pnlBodyArticoli.ResumeLayout(False)
        Me.pnlMainArticoli.ResumeLayout(False)
        Me.pnlListaArticoli.ResumeLayout(False)
        Me.pnlTopArticoli.ResumeLayout(False)
        Me.pnlTopArticoli.PerformLayout()
        Me.ToolStripMenuArticoli.ResumeLayout(False)
        Me.ToolStripMenuArticoli.PerformLayout()
        Me.pnlImages.ResumeLayout(False)
        Me.pnlImageInternal.ResumeLayout(False)
        Me.pnlImageResults.ResumeLayout(False)
        Me.pnlSearchResultPATH.ResumeLayout(False)
        Me.pnlSearchResultWEB.ResumeLayout(False)
        Me.pnlMenuSearch.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlSearchPath.ResumeLayout(False)
        Me.pnlSearchPath.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlLabelSearch.ResumeLayout(False)
        Me.pnlLabelSearch.PerformLayout()
        Me.pnlMainCategorie.ResumeLayout(False)
        Me.pnlListaCategorie.ResumeLayout(False)
        Me.pnlTopCategorie.ResumeLayout(False)
        Me.pnlTopCategorie.PerformLayout()
        Me.ToolStripMenuCategorie.ResumeLayout(False)
        Me.ToolStripMenuCategorie.PerformLayout()
        Me.pnlContentWEB.ResumeLayout(False)
        Me.pnlContentWebInternal.ResumeLayout(False)
        Me.pnlContenutiWebTOP.ResumeLayout(False)
        Me.pnlHeaderArticoli.ResumeLayout(False)
        Me.ContextMenuStripARTICOLI.ResumeLayout(False)
        Me.ContextMenuStripARTICOLI.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
