<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGiacenze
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGiacenze))
        Me.lblDescArticolo = New ClassiInterfaccia.clsLabel
        Me.pnlTopGiacenza = New System.Windows.Forms.Panel
        Me.pnlMenuTop = New System.Windows.Forms.Panel
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.ClsBoxButton3 = New ClassiInterfaccia.clsBoxButton
        Me.ClsBoxButton2 = New ClassiInterfaccia.clsBoxButton
        Me.ClsBoxButton1 = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.lblTit = New ClassiInterfaccia.clsLabel
        Me.pnlImageGiacenza = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lstViewGiacenze = New System.Windows.Forms.ListView
        Me.colRIGA = New System.Windows.Forms.ColumnHeader
        Me.colDATA = New System.Windows.Forms.ColumnHeader
        Me.colTIPO = New System.Windows.Forms.ColumnHeader
        Me.colQTA = New System.Windows.Forms.ColumnHeader
        Me.colUDM = New System.Windows.Forms.ColumnHeader
        Me.pnlTopGiacenza.SuspendLayout()
        Me.pnlMenuTop.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlImageGiacenza.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDescArticolo
        '
        Me.lblDescArticolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescArticolo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescArticolo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescArticolo.Location = New System.Drawing.Point(0, 32)
        Me.lblDescArticolo.Name = "lblDescArticolo"
        Me.lblDescArticolo.Size = New System.Drawing.Size(409, 28)
        Me.lblDescArticolo.TabIndex = 2
        Me.lblDescArticolo.Text = "Descrizione articolo"
        Me.lblDescArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescArticolo.TranslateObject = True
        '
        'pnlTopGiacenza
        '
        Me.pnlTopGiacenza.Controls.Add(Me.pnlMenuTop)
        Me.pnlTopGiacenza.Controls.Add(Me.pnlImageGiacenza)
        Me.pnlTopGiacenza.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopGiacenza.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopGiacenza.Name = "pnlTopGiacenza"
        Me.pnlTopGiacenza.Size = New System.Drawing.Size(550, 139)
        Me.pnlTopGiacenza.TabIndex = 3
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.Controls.Add(Me.pnlMenu)
        Me.pnlMenuTop.Controls.Add(Me.lblDescArticolo)
        Me.pnlMenuTop.Controls.Add(Me.lblTit)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuTop.Location = New System.Drawing.Point(141, 0)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Size = New System.Drawing.Size(409, 139)
        Me.pnlMenuTop.TabIndex = 7
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.ClsBoxButton3)
        Me.pnlMenu.Controls.Add(Me.ClsBoxButton2)
        Me.pnlMenu.Controls.Add(Me.ClsBoxButton1)
        Me.pnlMenu.Controls.Add(Me.btnExit)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenu.Location = New System.Drawing.Point(0, 60)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenu.Size = New System.Drawing.Size(409, 79)
        Me.pnlMenu.TabIndex = 3
        '
        'ClsBoxButton3
        '
        Me.ClsBoxButton3.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton3.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton3.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton3.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton3.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton3.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton3.BorderRoundRect = 10.0!
        Me.ClsBoxButton3.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton3.Debug = False
        Me.ClsBoxButton3.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton3.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton3.HotWhenPressed = True
        Me.ClsBoxButton3.Image = CType(resources.GetObject("ClsBoxButton3.Image"), System.Drawing.Image)
        Me.ClsBoxButton3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ClsBoxButton3.LastPressed = False
        Me.ClsBoxButton3.Location = New System.Drawing.Point(254, 2)
        Me.ClsBoxButton3.Name = "ClsBoxButton3"
        Me.ClsBoxButton3.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton3.Size = New System.Drawing.Size(153, 75)
        Me.ClsBoxButton3.TabIndex = 8
        Me.ClsBoxButton3.Text = "Movimenti e Giacenze"
        Me.ClsBoxButton3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ClsBoxButton3.TranslateObject = True
        Me.ClsBoxButton3.UseCompatibleTextRendering = True
        Me.ClsBoxButton3.UseVisualStyleBackColor = True
        Me.ClsBoxButton3.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.MouseOver
        '
        'ClsBoxButton2
        '
        Me.ClsBoxButton2.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton2.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton2.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton2.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton2.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton2.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton2.BorderRoundRect = 10.0!
        Me.ClsBoxButton2.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton2.Debug = False
        Me.ClsBoxButton2.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton2.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton2.HotWhenPressed = True
        Me.ClsBoxButton2.Image = CType(resources.GetObject("ClsBoxButton2.Image"), System.Drawing.Image)
        Me.ClsBoxButton2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ClsBoxButton2.LastPressed = False
        Me.ClsBoxButton2.Location = New System.Drawing.Point(170, 2)
        Me.ClsBoxButton2.Name = "ClsBoxButton2"
        Me.ClsBoxButton2.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton2.Size = New System.Drawing.Size(84, 75)
        Me.ClsBoxButton2.TabIndex = 7
        Me.ClsBoxButton2.Text = "Movimenti"
        Me.ClsBoxButton2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ClsBoxButton2.TranslateObject = True
        Me.ClsBoxButton2.UseCompatibleTextRendering = True
        Me.ClsBoxButton2.UseVisualStyleBackColor = True
        Me.ClsBoxButton2.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.MouseOver
        '
        'ClsBoxButton1
        '
        Me.ClsBoxButton1.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton1.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton1.BorderRoundRect = 10.0!
        Me.ClsBoxButton1.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton1.Debug = False
        Me.ClsBoxButton1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton1.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton1.HotWhenPressed = True
        Me.ClsBoxButton1.Image = CType(resources.GetObject("ClsBoxButton1.Image"), System.Drawing.Image)
        Me.ClsBoxButton1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ClsBoxButton1.LastPressed = False
        Me.ClsBoxButton1.Location = New System.Drawing.Point(86, 2)
        Me.ClsBoxButton1.Name = "ClsBoxButton1"
        Me.ClsBoxButton1.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton1.Size = New System.Drawing.Size(84, 75)
        Me.ClsBoxButton1.TabIndex = 6
        Me.ClsBoxButton1.Text = "Giacenze"
        Me.ClsBoxButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ClsBoxButton1.TranslateObject = True
        Me.ClsBoxButton1.UseCompatibleTextRendering = True
        Me.ClsBoxButton1.UseVisualStyleBackColor = True
        Me.ClsBoxButton1.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.MouseOver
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(84, 75)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.MouseOver
        '
        'lblTit
        '
        Me.lblTit.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTit.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTit.Location = New System.Drawing.Point(0, 0)
        Me.lblTit.Name = "lblTit"
        Me.lblTit.Size = New System.Drawing.Size(409, 32)
        Me.lblTit.TabIndex = 4
        Me.lblTit.Text = "Giacenze/Movimenti per periodo"
        Me.lblTit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTit.TranslateObject = True
        '
        'pnlImageGiacenza
        '
        Me.pnlImageGiacenza.Controls.Add(Me.PictureBox1)
        Me.pnlImageGiacenza.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlImageGiacenza.Location = New System.Drawing.Point(0, 0)
        Me.pnlImageGiacenza.Name = "pnlImageGiacenza"
        Me.pnlImageGiacenza.Size = New System.Drawing.Size(141, 139)
        Me.pnlImageGiacenza.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'lstViewGiacenze
        '
        Me.lstViewGiacenze.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colRIGA, Me.colDATA, Me.colTIPO, Me.colQTA, Me.colUDM})
        Me.lstViewGiacenze.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewGiacenze.Location = New System.Drawing.Point(0, 172)
        Me.lstViewGiacenze.Name = "lstViewGiacenze"
        Me.lstViewGiacenze.Size = New System.Drawing.Size(550, 273)
        Me.lstViewGiacenze.TabIndex = 4
        Me.lstViewGiacenze.UseCompatibleStateImageBehavior = False
        Me.lstViewGiacenze.View = System.Windows.Forms.View.Details
        '
        'colRIGA
        '
        Me.colRIGA.Text = ""
        Me.colRIGA.Width = 0
        '
        'colDATA
        '
        Me.colDATA.Text = "Data"
        Me.colDATA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colDATA.Width = 150
        '
        'colTIPO
        '
        Me.colTIPO.Text = "Tipo"
        Me.colTIPO.Width = 176
        '
        'colQTA
        '
        Me.colQTA.Text = "Quantità"
        Me.colQTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colQTA.Width = 135
        '
        'colUDM
        '
        Me.colUDM.Text = "U.M."
        Me.colUDM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmGiacenze
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(550, 445)
        Me.Controls.Add(Me.lstViewGiacenze)
        Me.Controls.Add(Me.pnlTopGiacenza)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGiacenze"
        Me.TextForm = "Giacenza"
        Me.Controls.SetChildIndex(Me.pnlTopGiacenza, 0)
        Me.Controls.SetChildIndex(Me.lstViewGiacenze, 0)
        Me.pnlTopGiacenza.ResumeLayout(False)
        Me.pnlMenuTop.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlImageGiacenza.ResumeLayout(False)
        Me.pnlImageGiacenza.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDescArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTopGiacenza As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMenuTop As System.Windows.Forms.Panel
    Friend WithEvents pnlImageGiacenza As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents ClsBoxButton3 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton2 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton1 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTit As ClassiInterfaccia.clsLabel
    Friend WithEvents lstViewGiacenze As System.Windows.Forms.ListView
    Private WithEvents colRIGA As System.Windows.Forms.ColumnHeader
    Private WithEvents colDATA As System.Windows.Forms.ColumnHeader
    Private WithEvents colTIPO As System.Windows.Forms.ColumnHeader
    Private WithEvents colQTA As System.Windows.Forms.ColumnHeader
    Private WithEvents colUDM As System.Windows.Forms.ColumnHeader
End Class
