Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrVariantiTastieraOrdine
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrVariantiTastieraOrdine))
        Me.pnlTOP = New System.Windows.Forms.Panel
        Me.pctVarianti = New System.Windows.Forms.PictureBox
        Me.btnTitleVarianti = New ClassiInterfaccia.clsBoxButton
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.pnlSearchText = New System.Windows.Forms.Panel
        Me.pnlButtonsSearch = New System.Windows.Forms.Panel
        Me.btnAvviaRicerca = New ClassiInterfaccia.clsBoxButton
        Me.btnResetSearch = New ClassiInterfaccia.clsBoxButton
        Me.usrTxtSearch = New ClassiInterfaccia.usrTxtSearch
        Me.pnlMainVarianti = New System.Windows.Forms.Panel
        Me.pnlContainervarianti = New System.Windows.Forms.Panel
        Me.dgvVarianti = New System.Windows.Forms.DataGridView
        Me.vScrollVarianti = New ClassiInterfaccia.clsEvoVScrollbar
        Me.ImageListVarianti = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTOP.SuspendLayout()
        CType(Me.pctVarianti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSearch.SuspendLayout()
        Me.pnlSearchText.SuspendLayout()
        Me.pnlButtonsSearch.SuspendLayout()
        Me.pnlMainVarianti.SuspendLayout()
        Me.pnlContainervarianti.SuspendLayout()
        CType(Me.dgvVarianti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTOP
        '
        Me.pnlTOP.Controls.Add(Me.pctVarianti)
        Me.pnlTOP.Controls.Add(Me.btnTitleVarianti)
        Me.pnlTOP.Controls.Add(Me.pnlSearch)
        Me.pnlTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTOP.Location = New System.Drawing.Point(0, 0)
        Me.pnlTOP.Name = "pnlTOP"
        Me.pnlTOP.Size = New System.Drawing.Size(376, 76)
        Me.pnlTOP.TabIndex = 0
        '
        'pctVarianti
        '
        Me.pctVarianti.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.pctVarianti.Image = My.Resources.Resources.DownArrMoveFull
        Me.pctVarianti.Location = New System.Drawing.Point(3, 4)
        Me.pctVarianti.Name = "pctVarianti"
        Me.pctVarianti.Size = New System.Drawing.Size(36, 28)
        Me.pctVarianti.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctVarianti.TabIndex = 1
        Me.pctVarianti.TabStop = False
        '
        'btnTitleVarianti
        '
        Me.btnTitleVarianti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTitleVarianti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTitleVarianti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnTitleVarianti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnTitleVarianti.BorderColor = System.Drawing.Color.Gainsboro
        Me.btnTitleVarianti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTitleVarianti.BorderRoundRect = 10.0!
        Me.btnTitleVarianti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rectangle
        Me.btnTitleVarianti.Debug = False
        Me.btnTitleVarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTitleVarianti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTitleVarianti.ForeColor = System.Drawing.Color.White
        Me.btnTitleVarianti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTitleVarianti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTitleVarianti.HotWhenPressed = True
        Me.btnTitleVarianti.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTitleVarianti.LastPressed = False
        Me.btnTitleVarianti.Location = New System.Drawing.Point(0, 0)
        Me.btnTitleVarianti.Name = "btnTitleVarianti"
        Me.btnTitleVarianti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTitleVarianti.Size = New System.Drawing.Size(166, 76)
        Me.btnTitleVarianti.TabIndex = 2
        Me.btnTitleVarianti.Text = "Varianti"
        Me.btnTitleVarianti.TranslateObject = True
        Me.btnTitleVarianti.UseCompatibleTextRendering = True
        Me.btnTitleVarianti.UseVisualStyleBackColor = True
        Me.btnTitleVarianti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BottomOnly
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.Color.Black
        Me.pnlSearch.Controls.Add(Me.pnlSearchText)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSearch.Location = New System.Drawing.Point(166, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSearch.Size = New System.Drawing.Size(210, 76)
        Me.pnlSearch.TabIndex = 10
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
        Me.btnAvviaRicerca.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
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
        Me.btnAvviaRicerca.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BottomOnly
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
        Me.btnResetSearch.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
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
        Me.btnResetSearch.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BottomOnly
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
        'pnlMainVarianti
        '
        Me.pnlMainVarianti.Controls.Add(Me.pnlContainervarianti)
        Me.pnlMainVarianti.Controls.Add(Me.vScrollVarianti)
        Me.pnlMainVarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainVarianti.Location = New System.Drawing.Point(0, 76)
        Me.pnlMainVarianti.Name = "pnlMainVarianti"
        Me.pnlMainVarianti.Size = New System.Drawing.Size(376, 228)
        Me.pnlMainVarianti.TabIndex = 1
        '
        'pnlContainervarianti
        '
        Me.pnlContainervarianti.Controls.Add(Me.dgvVarianti)
        Me.pnlContainervarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContainervarianti.Location = New System.Drawing.Point(0, 0)
        Me.pnlContainervarianti.Name = "pnlContainervarianti"
        Me.pnlContainervarianti.Size = New System.Drawing.Size(318, 228)
        Me.pnlContainervarianti.TabIndex = 1
        '
        'dgvVarianti
        '
        Me.dgvVarianti.AllowUserToAddRows = False
        Me.dgvVarianti.AllowUserToDeleteRows = False
        Me.dgvVarianti.AllowUserToResizeColumns = False
        Me.dgvVarianti.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvVarianti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvVarianti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvVarianti.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvVarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvVarianti.Location = New System.Drawing.Point(0, 0)
        Me.dgvVarianti.MultiSelect = False
        Me.dgvVarianti.Name = "dgvVarianti"
        Me.dgvVarianti.ReadOnly = True
        Me.dgvVarianti.RowHeadersVisible = False
        Me.dgvVarianti.RowTemplate.Height = 40
        Me.dgvVarianti.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvVarianti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvVarianti.Size = New System.Drawing.Size(318, 228)
        Me.dgvVarianti.TabIndex = 0
        '
        'vScrollVarianti
        '
        Me.vScrollVarianti.ActiveMoveControl = False
        Me.vScrollVarianti.Contaniner = Nothing
        Me.vScrollVarianti.Dock = System.Windows.Forms.DockStyle.Right
        Me.vScrollVarianti.Location = New System.Drawing.Point(318, 0)
        Me.vScrollVarianti.Manual = True
        Me.vScrollVarianti.Name = "vScrollVarianti"
        Me.vScrollVarianti.Size = New System.Drawing.Size(58, 228)
        Me.vScrollVarianti.SizeCtrl = 0.0!
        Me.vScrollVarianti.SizeView = 0.0!
        Me.vScrollVarianti.TabIndex = 0
        Me.vScrollVarianti.Text = "ClsEvoVScrollbar1"
        Me.vScrollVarianti.Value = 0.0!
        '
        'ImageListVarianti
        '
        Me.ImageListVarianti.ImageStream = CType(resources.GetObject("ImageListVarianti.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListVarianti.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListVarianti.Images.SetKeyName(0, "Trasparent48.png")
        Me.ImageListVarianti.Images.SetKeyName(1, "add_48.png")
        Me.ImageListVarianti.Images.SetKeyName(2, "remove_48.png")
        Me.ImageListVarianti.Images.SetKeyName(3, "ok_48.png")
        '
        'usrVariantiTastieraOrdine
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlMainVarianti)
        Me.Controls.Add(Me.pnlTOP)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrVariantiTastieraOrdine"
        Me.Size = New System.Drawing.Size(376, 304)
        Me.pnlTOP.ResumeLayout(False)
        CType(Me.pctVarianti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearchText.ResumeLayout(False)
        Me.pnlButtonsSearch.ResumeLayout(False)
        Me.pnlMainVarianti.ResumeLayout(False)
        Me.pnlContainervarianti.ResumeLayout(False)
        CType(Me.dgvVarianti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTOP As System.Windows.Forms.Panel
    Friend WithEvents pnlMainVarianti As System.Windows.Forms.Panel
    Friend WithEvents vScrollVarianti As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlContainervarianti As System.Windows.Forms.Panel
    Friend WithEvents dgvVarianti As System.Windows.Forms.DataGridView
    Friend WithEvents ImageListVarianti As System.Windows.Forms.ImageList
    Private WithEvents btnTitleVarianti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents pnlSearchText As System.Windows.Forms.Panel
    Friend WithEvents pnlButtonsSearch As System.Windows.Forms.Panel
    Friend WithEvents btnAvviaRicerca As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnResetSearch As ClassiInterfaccia.clsBoxButton
    Friend WithEvents usrTxtSearch As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents pctVarianti As System.Windows.Forms.PictureBox

End Class
End Namespace
