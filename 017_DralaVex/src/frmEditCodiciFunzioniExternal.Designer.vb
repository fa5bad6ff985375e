<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditCodiciFunzioniExternal
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditCodiciFunzioniExternal))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlTopMenu = New System.Windows.Forms.Panel
        Me.lblTitle = New ClassiInterfaccia.clsLabel
        Me.btnConfig = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnDEL = New ClassiInterfaccia.clsBoxButton
        Me.btnADD = New ClassiInterfaccia.clsBoxButton
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.dgvDll = New System.Windows.Forms.DataGridView
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.ImageListBase = New System.Windows.Forms.ImageList(Me.components)
        Me.cmbSconti = New System.Windows.Forms.ComboBox
        Me.pnlTopMenu.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgvDll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTopMenu
        '
        Me.pnlTopMenu.AllowDrop = True
        Me.pnlTopMenu.BackColor = System.Drawing.Color.DimGray
        Me.pnlTopMenu.Controls.Add(Me.lblTitle)
        Me.pnlTopMenu.Controls.Add(Me.btnConfig)
        Me.pnlTopMenu.Controls.Add(Me.btnExit)
        Me.pnlTopMenu.Controls.Add(Me.btnDEL)
        Me.pnlTopMenu.Controls.Add(Me.btnADD)
        Me.pnlTopMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopMenu.Name = "pnlTopMenu"
        Me.pnlTopMenu.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlTopMenu.Size = New System.Drawing.Size(643, 93)
        Me.pnlTopMenu.TabIndex = 2
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(302, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = CType(New System.Drawing.SizeF(0.0!, 0.0!), System.Drawing.SizeF)
        Me.lblTitle.Size = New System.Drawing.Size(239, 89)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Utilizzare il pulsante Aggiungi o trascinare il file nella griglia per aggiungere " & _
            "o modificare una funzione."
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
        '
        'btnConfig
        '
        Me.btnConfig.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnConfig.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnConfig.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnConfig.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnConfig.BorderColor = System.Drawing.Color.DimGray
        Me.btnConfig.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnConfig.BorderRoundRect = 10.0!
        Me.btnConfig.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnConfig.Debug = False
        Me.btnConfig.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnConfig.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfig.ForeColor = System.Drawing.Color.White
        Me.btnConfig.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnConfig.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnConfig.HotWhenPressed = True
        Me.btnConfig.Image = CType(resources.GetObject("btnConfig.Image"), System.Drawing.Image)
        Me.btnConfig.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnConfig.LastPressed = False
        Me.btnConfig.Location = New System.Drawing.Point(202, 2)
        Me.btnConfig.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfig.Size = New System.Drawing.Size(100, 89)
        Me.btnConfig.TabIndex = 4
        Me.btnConfig.Text = "Configura"
        Me.btnConfig.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnConfig.TranslateObject = False
        Me.btnConfig.UseCompatibleTextRendering = True
        Me.btnConfig.UseVisualStyleBackColor = True
        Me.btnConfig.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Liquid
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(541, 2)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(100, 89)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Liquid
        '
        'btnDEL
        '
        Me.btnDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDEL.BorderColor = System.Drawing.Color.DimGray
        Me.btnDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDEL.BorderRoundRect = 10.0!
        Me.btnDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnDEL.Debug = False
        Me.btnDEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDEL.ForeColor = System.Drawing.Color.White
        Me.btnDEL.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDEL.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDEL.HotWhenPressed = True
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDEL.LastPressed = False
        Me.btnDEL.Location = New System.Drawing.Point(102, 2)
        Me.btnDEL.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDEL.Size = New System.Drawing.Size(100, 89)
        Me.btnDEL.TabIndex = 1
        Me.btnDEL.Text = "Elimina"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.TranslateObject = False
        Me.btnDEL.UseCompatibleTextRendering = True
        Me.btnDEL.UseVisualStyleBackColor = True
        Me.btnDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Liquid
        '
        'btnADD
        '
        Me.btnADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADD.BorderRoundRect = 10.0!
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rounded
        Me.btnADD.Debug = False
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.ForeColor = System.Drawing.Color.White
        Me.btnADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnADD.HotWhenPressed = True
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADD.LastPressed = False
        Me.btnADD.Location = New System.Drawing.Point(2, 2)
        Me.btnADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Name = "btnADD"
        Me.btnADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADD.Size = New System.Drawing.Size(100, 89)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "Aggiungi"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Liquid
        '
        'pnlGrid
        '
        Me.pnlGrid.AllowDrop = True
        Me.pnlGrid.Controls.Add(Me.cmbSconti)
        Me.pnlGrid.Controls.Add(Me.dgvDll)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 126)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlGrid.Size = New System.Drawing.Size(643, 338)
        Me.pnlGrid.TabIndex = 3
        '
        'dgvDll
        '
        Me.dgvDll.AllowDrop = True
        Me.dgvDll.AllowUserToAddRows = False
        Me.dgvDll.AllowUserToDeleteRows = False
        Me.dgvDll.AllowUserToResizeColumns = False
        Me.dgvDll.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.dgvDll.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDll.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDll.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDll.Location = New System.Drawing.Point(1, 1)
        Me.dgvDll.Name = "dgvDll"
        Me.dgvDll.ReadOnly = True
        Me.dgvDll.RowTemplate.Height = 50
        Me.dgvDll.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDll.Size = New System.Drawing.Size(641, 336)
        Me.dgvDll.TabIndex = 0
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Libreria (*.dll)|*.dll"
        Me.OpenFileDialog.RestoreDirectory = True
        Me.OpenFileDialog.Title = "Selezionare la Dll relativa alla funzione da installare"
        '
        'ImageListBase
        '
        Me.ImageListBase.ImageStream = CType(resources.GetObject("ImageListBase.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBase.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBase.Images.SetKeyName(0, "send_box_48_hot.png")
        '
        'cmbSconti
        '
        Me.cmbSconti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSconti.Enabled = False
        Me.cmbSconti.FormattingEnabled = True
        Me.cmbSconti.Location = New System.Drawing.Point(244, 88)
        Me.cmbSconti.Name = "cmbSconti"
        Me.cmbSconti.Size = New System.Drawing.Size(122, 24)
        Me.cmbSconti.TabIndex = 1
        Me.cmbSconti.Visible = False
        '
        'frmEditCodiciFunzioniExternal
        '
        Me.AllowDrop = True
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(643, 464)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlTopMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditCodiciFunzioniExternal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Codici funzioni per tastiera"
        Me.Controls.SetChildIndex(Me.pnlTopMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlTopMenu.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgvDll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopMenu As System.Windows.Forms.Panel
    Friend WithEvents btnADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvDll As System.Windows.Forms.DataGridView
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageListBase As System.Windows.Forms.ImageList
    Friend WithEvents btnConfig As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbSconti As System.Windows.Forms.ComboBox
End Class
