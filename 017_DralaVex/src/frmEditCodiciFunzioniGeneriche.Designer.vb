<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditCodiciFunzioniGeneriche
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditCodiciFunzioniGeneriche))
        Me.pnlTopMenu = New System.Windows.Forms.Panel()
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnDEL = New ClassiInterfaccia.clsBoxButton()
        Me.btnADD = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.dgvDll = New System.Windows.Forms.DataGridView()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ImageListBase = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCFG = New ClassiInterfaccia.clsBoxButton()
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
        Me.pnlTopMenu.Controls.Add(Me.btnCFG)
        Me.pnlTopMenu.Controls.Add(Me.btnExit)
        Me.pnlTopMenu.Controls.Add(Me.btnDEL)
        Me.pnlTopMenu.Controls.Add(Me.btnADD)
        Me.pnlTopMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMenu.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopMenu.Name = "pnlTopMenu"
        Me.pnlTopMenu.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlTopMenu.Size = New System.Drawing.Size(643, 76)
        Me.pnlTopMenu.TabIndex = 2
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(302, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitle.Size = New System.Drawing.Size(239, 72)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Utilizzare il pulsante Aggiungi o trascinare il file nella griglia per aggiungere " & _
            "o modificare una funzione."
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.solid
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
        Me.btnExit.Size = New System.Drawing.Size(100, 72)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonWithTextNIbmage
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
        Me.btnDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.solid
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
        Me.btnDEL.Size = New System.Drawing.Size(100, 72)
        Me.btnDEL.TabIndex = 1
        Me.btnDEL.Text = "Elimina"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.TranslateObject = False
        Me.btnDEL.UseCompatibleTextRendering = True
        Me.btnDEL.UseVisualStyleBackColor = True
        Me.btnDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonWithTextNIbmage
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
        Me.btnADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.solid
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
        Me.btnADD.Size = New System.Drawing.Size(100, 72)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "Aggiungi"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.TranslateObject = False
        Me.btnADD.UseCompatibleTextRendering = True
        Me.btnADD.UseVisualStyleBackColor = True
        Me.btnADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonWithTextNIbmage
        '
        'pnlGrid
        '
        Me.pnlGrid.AllowDrop = True
        Me.pnlGrid.Controls.Add(Me.dgvDll)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 109)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlGrid.Size = New System.Drawing.Size(643, 355)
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
        Me.dgvDll.RowHeadersVisible = False
        Me.dgvDll.RowTemplate.Height = 50
        Me.dgvDll.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDll.Size = New System.Drawing.Size(641, 353)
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
        Me.ImageListBase.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListBase.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListBase.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCFG
        '
        Me.btnCFG.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCFG.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCFG.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCFG.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCFG.BorderColor = System.Drawing.Color.DimGray
        Me.btnCFG.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCFG.BorderRoundRect = 10.0!
        Me.btnCFG.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.solid
        Me.btnCFG.Debug = False
        Me.btnCFG.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCFG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCFG.ForeColor = System.Drawing.Color.White
        Me.btnCFG.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCFG.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCFG.HotWhenPressed = True
        Me.btnCFG.Image = CType(resources.GetObject("btnCFG.Image"), System.Drawing.Image)
        Me.btnCFG.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCFG.LastPressed = False
        Me.btnCFG.Location = New System.Drawing.Point(202, 2)
        Me.btnCFG.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCFG.Name = "btnCFG"
        Me.btnCFG.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCFG.Size = New System.Drawing.Size(100, 72)
        Me.btnCFG.TabIndex = 4
        Me.btnCFG.Text = "Configura"
        Me.btnCFG.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCFG.TranslateObject = False
        Me.btnCFG.UseCompatibleTextRendering = True
        Me.btnCFG.UseVisualStyleBackColor = True
        Me.btnCFG.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonWithTextNIbmage
        '
        'frmEditCodiciFunzioniGeneriche
        '
        Me.AllowDrop = True
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(643, 464)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlTopMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Name = "frmEditCodiciFunzioniGeneriche"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Funzioni Generiche"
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
    Friend WithEvents btnCFG As ClassiInterfaccia.clsBoxButton
End Class
