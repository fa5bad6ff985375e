Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrRigaOrdine
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrRigaOrdine))
        Dim CustomScroll2 As ClassiInterfaccia.clsScroller = New ClassiInterfaccia.clsScroller()
        Me.pnlROW = New System.Windows.Forms.Panel()
        Me.btnUp = New ClassiInterfaccia.clsBoxButton()
        Me.pnlArticolo = New System.Windows.Forms.Panel()
        Me.pnlDescrArticolo = New System.Windows.Forms.Panel()
        Me.lblArticolo = New ClassiInterfaccia.clsLabel()
        Me.pnlImporto = New System.Windows.Forms.Panel()
        Me.lblImporto = New ClassiInterfaccia.clsLabel()
        Me.pctMinusQtaTop = New System.Windows.Forms.PictureBox()
        Me.pnlStato = New System.Windows.Forms.Panel()
        Me.btnStato = New ClassiInterfaccia.clsBoxButton()
        Me.pnlQta = New System.Windows.Forms.Panel()
        Me.lblQta = New ClassiInterfaccia.clsLabel()
        Me.pctPlusQta = New System.Windows.Forms.PictureBox()
        Me.pnlFunzioni = New System.Windows.Forms.Panel()
        Me.btnElimina = New ClassiInterfaccia.clsBoxButton()
        Me.btnRistampa = New ClassiInterfaccia.clsBoxButton()
        Me.ImageListRistampa = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDettaglio = New ClassiInterfaccia.clsBoxButton()
        Me.TimerClick = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMainItems = New ClassiInterfaccia.clsPanelMainContainer()
        Me.pnlItems = New ClassiInterfaccia.clsPanelScroll()
        Me.ClsEvoVScrollbarV = New ClassiInterfaccia.clsEvoVScrollbar()
        Me.TimerBlink = New System.Windows.Forms.Timer(Me.components)
        Me.pnlROW.SuspendLayout()
        Me.pnlArticolo.SuspendLayout()
        Me.pnlDescrArticolo.SuspendLayout()
        Me.pnlImporto.SuspendLayout()
        CType(Me.pctMinusQtaTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStato.SuspendLayout()
        Me.pnlQta.SuspendLayout()
        CType(Me.pctPlusQta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFunzioni.SuspendLayout()
        Me.pnlMainItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlROW
        '
        Me.pnlROW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlROW.Controls.Add(Me.btnUp)
        Me.pnlROW.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlROW.Location = New System.Drawing.Point(0, 50)
        Me.pnlROW.Name = "pnlROW"
        Me.pnlROW.Size = New System.Drawing.Size(100, 70)
        Me.pnlROW.TabIndex = 0
        '
        'btnUp
        '
        Me.btnUp.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUp.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUp.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUp.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUp.BorderColor = System.Drawing.Color.Gray
        Me.btnUp.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUp.BorderRoundRect = 10.0!
        Me.btnUp.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_2
        Me.btnUp.Debug = False
        Me.btnUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.ForeColor = System.Drawing.Color.White
        Me.btnUp.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUp.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUp.HotWhenPressed = True
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUp.LastPressed = True
        Me.btnUp.Location = New System.Drawing.Point(0, 0)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUp.Size = New System.Drawing.Size(98, 68)
        Me.btnUp.TabIndex = 6
        Me.btnUp.Text = "Chiudi Dettaglio"
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUp.TranslateObject = True
        Me.btnUp.UseCompatibleTextRendering = True
        Me.btnUp.UseVisualStyleBackColor = True
        Me.btnUp.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'pnlArticolo
        '
        Me.pnlArticolo.Controls.Add(Me.pnlDescrArticolo)
        Me.pnlArticolo.Controls.Add(Me.pnlImporto)
        Me.pnlArticolo.Controls.Add(Me.pctMinusQtaTop)
        Me.pnlArticolo.Controls.Add(Me.pnlStato)
        Me.pnlArticolo.Controls.Add(Me.pnlQta)
        Me.pnlArticolo.Controls.Add(Me.pnlFunzioni)
        Me.pnlArticolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlArticolo.Location = New System.Drawing.Point(0, 0)
        Me.pnlArticolo.MinimumSize = New System.Drawing.Size(0, 40)
        Me.pnlArticolo.Name = "pnlArticolo"
        Me.pnlArticolo.Size = New System.Drawing.Size(601, 50)
        Me.pnlArticolo.TabIndex = 2
        '
        'pnlDescrArticolo
        '
        Me.pnlDescrArticolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDescrArticolo.Controls.Add(Me.lblArticolo)
        Me.pnlDescrArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDescrArticolo.Location = New System.Drawing.Point(100, 0)
        Me.pnlDescrArticolo.Name = "pnlDescrArticolo"
        Me.pnlDescrArticolo.Size = New System.Drawing.Size(105, 50)
        Me.pnlDescrArticolo.TabIndex = 4
        '
        'lblArticolo
        '
        Me.lblArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticolo.ForeColor = System.Drawing.Color.Black
        Me.lblArticolo.Location = New System.Drawing.Point(0, 0)
        Me.lblArticolo.Name = "lblArticolo"
        Me.lblArticolo.Size = New System.Drawing.Size(103, 48)
        Me.lblArticolo.TabIndex = 1
        Me.lblArticolo.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        Me.lblArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblArticolo.TranslateObject = False
        '
        'pnlImporto
        '
        Me.pnlImporto.Controls.Add(Me.lblImporto)
        Me.pnlImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlImporto.Location = New System.Drawing.Point(205, 0)
        Me.pnlImporto.MinimumSize = New System.Drawing.Size(82, 0)
        Me.pnlImporto.Name = "pnlImporto"
        Me.pnlImporto.Size = New System.Drawing.Size(82, 50)
        Me.pnlImporto.TabIndex = 8
        '
        'lblImporto
        '
        Me.lblImporto.BackColor = System.Drawing.Color.Transparent
        Me.lblImporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblImporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblImporto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporto.ForeColor = System.Drawing.Color.Black
        Me.lblImporto.Location = New System.Drawing.Point(0, 0)
        Me.lblImporto.Name = "lblImporto"
        Me.lblImporto.Size = New System.Drawing.Size(82, 50)
        Me.lblImporto.TabIndex = 1
        Me.lblImporto.Text = "000.000,00"
        Me.lblImporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblImporto.TranslateObject = False
        '
        'pctMinusQtaTop
        '
        Me.pctMinusQtaTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctMinusQtaTop.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctMinusQtaTop.Image = CType(resources.GetObject("pctMinusQtaTop.Image"), System.Drawing.Image)
        Me.pctMinusQtaTop.Location = New System.Drawing.Point(287, 0)
        Me.pctMinusQtaTop.Name = "pctMinusQtaTop"
        Me.pctMinusQtaTop.Size = New System.Drawing.Size(50, 50)
        Me.pctMinusQtaTop.TabIndex = 7
        Me.pctMinusQtaTop.TabStop = False
        '
        'pnlStato
        '
        Me.pnlStato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStato.Controls.Add(Me.btnStato)
        Me.pnlStato.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlStato.Location = New System.Drawing.Point(337, 0)
        Me.pnlStato.Name = "pnlStato"
        Me.pnlStato.Size = New System.Drawing.Size(100, 50)
        Me.pnlStato.TabIndex = 5
        '
        'btnStato
        '
        Me.btnStato.BackColor = System.Drawing.Color.Transparent
        Me.btnStato.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStato.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStato.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStato.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStato.BorderColor = System.Drawing.Color.Gray
        Me.btnStato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStato.BorderRoundRect = 10.0!
        Me.btnStato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_2
        Me.btnStato.Debug = False
        Me.btnStato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStato.ForeColor = System.Drawing.Color.White
        Me.btnStato.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnStato.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnStato.HotWhenPressed = True
        Me.btnStato.LastPressed = False
        Me.btnStato.Location = New System.Drawing.Point(0, 0)
        Me.btnStato.Name = "btnStato"
        Me.btnStato.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStato.Size = New System.Drawing.Size(98, 48)
        Me.btnStato.TabIndex = 1
        Me.btnStato.Text = "STATO"
        Me.btnStato.TranslateObject = True
        Me.btnStato.UseCompatibleTextRendering = True
        Me.btnStato.UseVisualStyleBackColor = False
        Me.btnStato.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'pnlQta
        '
        Me.pnlQta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlQta.Controls.Add(Me.lblQta)
        Me.pnlQta.Controls.Add(Me.pctPlusQta)
        Me.pnlQta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQta.Location = New System.Drawing.Point(0, 0)
        Me.pnlQta.Name = "pnlQta"
        Me.pnlQta.Size = New System.Drawing.Size(100, 50)
        Me.pnlQta.TabIndex = 3
        '
        'lblQta
        '
        Me.lblQta.BackColor = System.Drawing.Color.Transparent
        Me.lblQta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQta.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQta.ForeColor = System.Drawing.Color.Black
        Me.lblQta.Location = New System.Drawing.Point(48, 0)
        Me.lblQta.Name = "lblQta"
        Me.lblQta.Size = New System.Drawing.Size(50, 48)
        Me.lblQta.TabIndex = 0
        Me.lblQta.Text = "000"
        Me.lblQta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQta.TranslateObject = False
        '
        'pctPlusQta
        '
        Me.pctPlusQta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctPlusQta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctPlusQta.Image = CType(resources.GetObject("pctPlusQta.Image"), System.Drawing.Image)
        Me.pctPlusQta.Location = New System.Drawing.Point(0, 0)
        Me.pctPlusQta.Name = "pctPlusQta"
        Me.pctPlusQta.Size = New System.Drawing.Size(48, 48)
        Me.pctPlusQta.TabIndex = 1
        Me.pctPlusQta.TabStop = False
        '
        'pnlFunzioni
        '
        Me.pnlFunzioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFunzioni.Controls.Add(Me.btnElimina)
        Me.pnlFunzioni.Controls.Add(Me.btnRistampa)
        Me.pnlFunzioni.Controls.Add(Me.btnDettaglio)
        Me.pnlFunzioni.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFunzioni.Location = New System.Drawing.Point(437, 0)
        Me.pnlFunzioni.MinimumSize = New System.Drawing.Size(100, 40)
        Me.pnlFunzioni.Name = "pnlFunzioni"
        Me.pnlFunzioni.Size = New System.Drawing.Size(164, 50)
        Me.pnlFunzioni.TabIndex = 6
        Me.pnlFunzioni.Visible = False
        '
        'btnElimina
        '
        Me.btnElimina.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnElimina.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnElimina.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnElimina.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnElimina.BorderColor = System.Drawing.Color.Gray
        Me.btnElimina.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnElimina.BorderRoundRect = 10.0!
        Me.btnElimina.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_2
        Me.btnElimina.Debug = False
        Me.btnElimina.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnElimina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElimina.ForeColor = System.Drawing.Color.White
        Me.btnElimina.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnElimina.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnElimina.HotWhenPressed = True
        Me.btnElimina.Image = CType(resources.GetObject("btnElimina.Image"), System.Drawing.Image)
        Me.btnElimina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnElimina.LastPressed = False
        Me.btnElimina.Location = New System.Drawing.Point(111, 0)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnElimina.Size = New System.Drawing.Size(51, 48)
        Me.btnElimina.TabIndex = 0
        Me.btnElimina.Text = "Elimina "
        Me.btnElimina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnElimina.TranslateObject = True
        Me.btnElimina.UseCompatibleTextRendering = True
        Me.btnElimina.UseVisualStyleBackColor = False
        Me.btnElimina.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'btnRistampa
        '
        Me.btnRistampa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRistampa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRistampa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRistampa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRistampa.BorderColor = System.Drawing.Color.Gray
        Me.btnRistampa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRistampa.BorderRoundRect = 10.0!
        Me.btnRistampa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_2
        Me.btnRistampa.Debug = False
        Me.btnRistampa.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRistampa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRistampa.ForeColor = System.Drawing.Color.White
        Me.btnRistampa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRistampa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRistampa.HotWhenPressed = True
        Me.btnRistampa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRistampa.ImageIndex = 0
        Me.btnRistampa.ImageList = Me.ImageListRistampa
        Me.btnRistampa.LastPressed = False
        Me.btnRistampa.Location = New System.Drawing.Point(59, 0)
        Me.btnRistampa.Name = "btnRistampa"
        Me.btnRistampa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRistampa.Size = New System.Drawing.Size(52, 48)
        Me.btnRistampa.TabIndex = 2
        Me.btnRistampa.Text = "stampa"
        Me.btnRistampa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRistampa.TranslateObject = True
        Me.btnRistampa.UseCompatibleTextRendering = True
        Me.btnRistampa.UseVisualStyleBackColor = True
        Me.btnRistampa.Visible = False
        Me.btnRistampa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'ImageListRistampa
        '
        Me.ImageListRistampa.ImageStream = CType(resources.GetObject("ImageListRistampa.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListRistampa.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListRistampa.Images.SetKeyName(0, "close_32.png")
        Me.ImageListRistampa.Images.SetKeyName(1, "ok_32.png")
        '
        'btnDettaglio
        '
        Me.btnDettaglio.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDettaglio.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDettaglio.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDettaglio.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDettaglio.BorderColor = System.Drawing.Color.Gray
        Me.btnDettaglio.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDettaglio.BorderRoundRect = 10.0!
        Me.btnDettaglio.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded_Rectangle_2
        Me.btnDettaglio.Debug = False
        Me.btnDettaglio.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDettaglio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDettaglio.ForeColor = System.Drawing.Color.White
        Me.btnDettaglio.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDettaglio.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDettaglio.HotWhenPressed = True
        Me.btnDettaglio.Image = CType(resources.GetObject("btnDettaglio.Image"), System.Drawing.Image)
        Me.btnDettaglio.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDettaglio.LastPressed = False
        Me.btnDettaglio.Location = New System.Drawing.Point(0, 0)
        Me.btnDettaglio.Name = "btnDettaglio"
        Me.btnDettaglio.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDettaglio.Size = New System.Drawing.Size(59, 48)
        Me.btnDettaglio.TabIndex = 1
        Me.btnDettaglio.Text = "dettaglio"
        Me.btnDettaglio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDettaglio.TranslateObject = True
        Me.btnDettaglio.UseCompatibleTextRendering = True
        Me.btnDettaglio.UseVisualStyleBackColor = True
        Me.btnDettaglio.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Standard
        '
        'TimerClick
        '
        Me.TimerClick.Interval = 4000
        '
        'pnlMainItems
        '
        Me.pnlMainItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMainItems.Controls.Add(Me.pnlItems)
        Me.pnlMainItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainItems.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlMainItems.IsFlow = False
        Me.pnlMainItems.IsMainPanel = True
        Me.pnlMainItems.Location = New System.Drawing.Point(100, 50)
        Me.pnlMainItems.MinimumSize = New System.Drawing.Size(0, 70)
        Me.pnlMainItems.Name = "pnlMainItems"
        Me.pnlMainItems.Size = New System.Drawing.Size(462, 70)
        Me.pnlMainItems.TabIndex = 1
        Me.pnlMainItems.Visible = False
        '
        'pnlItems
        '
        Me.pnlItems.BackColor = System.Drawing.Color.Transparent
        Me.pnlItems.BackGroundText = ""
        Me.pnlItems.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlItems.ExtendControlInside = True
        Me.pnlItems.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItems.IsComplexControlInside = False
        Me.pnlItems.IsFlow = True
        Me.pnlItems.IsMainPanel = False
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlItems.Name = "pnlItems"
        CustomScroll2.ContainerToScroll = Nothing
        CustomScroll2.CurrentPoint = New System.Drawing.Point(0, 0)
        CustomScroll2.DestinationPoint = New System.Drawing.Point(0, 0)
        CustomScroll2.IsComplexControlInside = False
        CustomScroll2.LastPoint = New System.Drawing.Point(0, 0)
        CustomScroll2.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        CustomScroll2.Tollerance = 10.0!
        Me.pnlItems.Scroller = CustomScroll2
        Me.pnlItems.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlItems.Size = New System.Drawing.Size(50, 50)
        Me.pnlItems.TabIndex = 0
        Me.pnlItems.TouchScroll = False
        Me.pnlItems.TouchTollerance = 10.0!
        '
        'ClsEvoVScrollbarV
        '
        Me.ClsEvoVScrollbarV.ActiveMoveControl = False
        Me.ClsEvoVScrollbarV.Contaniner = Me.pnlMainItems
        Me.ClsEvoVScrollbarV.Dock = System.Windows.Forms.DockStyle.Right
        Me.ClsEvoVScrollbarV.Location = New System.Drawing.Point(562, 50)
        Me.ClsEvoVScrollbarV.Manual = False
        Me.ClsEvoVScrollbarV.Name = "ClsEvoVScrollbarV"
        Me.ClsEvoVScrollbarV.Size = New System.Drawing.Size(39, 70)
        Me.ClsEvoVScrollbarV.SizeCtrl = 50.0!
        Me.ClsEvoVScrollbarV.SizeView = 68.0!
        Me.ClsEvoVScrollbarV.TabIndex = 3
        Me.ClsEvoVScrollbarV.Text = "ClsEvoVScrollbar1"
        Me.ClsEvoVScrollbarV.Value = 0.0!
        Me.ClsEvoVScrollbarV.Visible = False
        '
        'TimerBlink
        '
        Me.TimerBlink.Interval = 700
        '
        'usrRigaOrdine
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Orange
        Me.Controls.Add(Me.pnlMainItems)
        Me.Controls.Add(Me.pnlROW)
        Me.Controls.Add(Me.ClsEvoVScrollbarV)
        Me.Controls.Add(Me.pnlArticolo)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrRigaOrdine"
        Me.Size = New System.Drawing.Size(601, 120)
        Me.pnlROW.ResumeLayout(False)
        Me.pnlArticolo.ResumeLayout(False)
        Me.pnlDescrArticolo.ResumeLayout(False)
        Me.pnlImporto.ResumeLayout(False)
        CType(Me.pctMinusQtaTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStato.ResumeLayout(False)
        Me.pnlQta.ResumeLayout(False)
        CType(Me.pctPlusQta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFunzioni.ResumeLayout(False)
        Me.pnlMainItems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents pnlROW As System.Windows.Forms.Panel
    Private WithEvents pnlArticolo As System.Windows.Forms.Panel
    Private WithEvents pnlQta As System.Windows.Forms.Panel
    Private WithEvents lblQta As ClassiInterfaccia.clsLabel
    Private WithEvents pnlStato As System.Windows.Forms.Panel
    Private WithEvents pnlDescrArticolo As System.Windows.Forms.Panel
    Private WithEvents pnlFunzioni As System.Windows.Forms.Panel
    Private WithEvents pnlMainItems As ClassiInterfaccia.clsPanelMainContainer
    Private WithEvents pnlItems As ClassiInterfaccia.clsPanelScroll
    Private WithEvents lblArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents btnElimina As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDettaglio As ClassiInterfaccia.clsBoxButton
    Private WithEvents TimerClick As System.Windows.Forms.Timer
    Friend WithEvents btnStato As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pctPlusQta As System.Windows.Forms.PictureBox
    Friend WithEvents ClsEvoVScrollbarV As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pctMinusQtaTop As System.Windows.Forms.PictureBox
    Private WithEvents btnUp As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TimerBlink As System.Windows.Forms.Timer
    Friend WithEvents btnRistampa As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListRistampa As System.Windows.Forms.ImageList
    Friend WithEvents pnlImporto As System.Windows.Forms.Panel
    Private WithEvents lblImporto As ClassiInterfaccia.clsLabel

End Class
End Namespace
