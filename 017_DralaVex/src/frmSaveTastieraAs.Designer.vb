<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveTastieraAs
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaveTastieraAs))
        Me.btnSaveDEFAULT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlTopSave = New System.Windows.Forms.Panel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnOverwrite = New ClassiInterfaccia.clsBoxButton()
        Me.btnSaveAs = New ClassiInterfaccia.clsBoxButton()
        Me.pnlSaveData = New System.Windows.Forms.Panel()
        Me.pnlListaTastiere = New System.Windows.Forms.Panel()
        Me.ListViewT = New System.Windows.Forms.ListView()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlSaveDataTop = New System.Windows.Forms.Panel()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.Label1 = New ClassiInterfaccia.clsLabel()
        Me.txtSaveAs = New System.Windows.Forms.TextBox()
        Me.pnlTopSave.SuspendLayout()
        Me.pnlSaveData.SuspendLayout()
        Me.pnlListaTastiere.SuspendLayout()
        Me.pnlSaveDataTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveDEFAULT
        '
        Me.btnSaveDEFAULT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveDEFAULT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveDEFAULT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveDEFAULT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveDEFAULT.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveDEFAULT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveDEFAULT.BorderRoundRect = 10.0!
        Me.btnSaveDEFAULT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnSaveDEFAULT.Debug = False
        Me.btnSaveDEFAULT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveDEFAULT.ForeColor = System.Drawing.Color.White
        Me.btnSaveDEFAULT.HotWhenPressed = True
        Me.btnSaveDEFAULT.Image = CType(resources.GetObject("btnSaveDEFAULT.Image"), System.Drawing.Image)
        Me.btnSaveDEFAULT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveDEFAULT.LastPressed = False
        Me.btnSaveDEFAULT.Location = New System.Drawing.Point(5, 6)
        Me.btnSaveDEFAULT.Name = "btnSaveDEFAULT"
        Me.btnSaveDEFAULT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveDEFAULT.Size = New System.Drawing.Size(150, 80)
        Me.btnSaveDEFAULT.TabIndex = 2
        Me.btnSaveDEFAULT.Text = "Salva tastiera"
        Me.btnSaveDEFAULT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveDEFAULT.TranslateObject = True
        Me.btnSaveDEFAULT.UseCompatibleTextRendering = True
        Me.btnSaveDEFAULT.UseVisualStyleBackColor = True
        Me.btnSaveDEFAULT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoGradientTwoColor
        '
        'pnlTopSave
        '
        Me.pnlTopSave.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTopSave.Controls.Add(Me.btnExit)
        Me.pnlTopSave.Controls.Add(Me.btnOverwrite)
        Me.pnlTopSave.Controls.Add(Me.btnSaveAs)
        Me.pnlTopSave.Controls.Add(Me.btnSaveDEFAULT)
        Me.pnlTopSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTopSave.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopSave.Name = "pnlTopSave"
        Me.pnlTopSave.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlTopSave.Size = New System.Drawing.Size(164, 351)
        Me.pnlTopSave.TabIndex = 3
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(5, 260)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(150, 80)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoGradientTwoColor
        '
        'btnOverwrite
        '
        Me.btnOverwrite.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOverwrite.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOverwrite.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOverwrite.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOverwrite.BorderColor = System.Drawing.Color.DimGray
        Me.btnOverwrite.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOverwrite.BorderRoundRect = 10.0!
        Me.btnOverwrite.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnOverwrite.Debug = False
        Me.btnOverwrite.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOverwrite.ForeColor = System.Drawing.Color.White
        Me.btnOverwrite.HotWhenPressed = True
        Me.btnOverwrite.Image = CType(resources.GetObject("btnOverwrite.Image"), System.Drawing.Image)
        Me.btnOverwrite.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOverwrite.LastPressed = False
        Me.btnOverwrite.Location = New System.Drawing.Point(5, 174)
        Me.btnOverwrite.Name = "btnOverwrite"
        Me.btnOverwrite.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOverwrite.Size = New System.Drawing.Size(150, 80)
        Me.btnOverwrite.TabIndex = 5
        Me.btnOverwrite.Text = "Sovrascrivi tastiera "
        Me.btnOverwrite.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOverwrite.TranslateObject = True
        Me.btnOverwrite.UseCompatibleTextRendering = True
        Me.btnOverwrite.UseVisualStyleBackColor = True
        Me.btnOverwrite.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoGradientTwoColor
        '
        'btnSaveAs
        '
        Me.btnSaveAs.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaveAs.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaveAs.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaveAs.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaveAs.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveAs.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaveAs.BorderRoundRect = 10.0!
        Me.btnSaveAs.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnSaveAs.Debug = False
        Me.btnSaveAs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAs.ForeColor = System.Drawing.Color.White
        Me.btnSaveAs.HotWhenPressed = True
        Me.btnSaveAs.Image = CType(resources.GetObject("btnSaveAs.Image"), System.Drawing.Image)
        Me.btnSaveAs.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveAs.LastPressed = False
        Me.btnSaveAs.Location = New System.Drawing.Point(6, 90)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaveAs.Size = New System.Drawing.Size(150, 80)
        Me.btnSaveAs.TabIndex = 4
        Me.btnSaveAs.Text = "Salva con nome"
        Me.btnSaveAs.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveAs.TranslateObject = True
        Me.btnSaveAs.UseCompatibleTextRendering = True
        Me.btnSaveAs.UseVisualStyleBackColor = True
        Me.btnSaveAs.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoGradientTwoColor
        '
        'pnlSaveData
        '
        Me.pnlSaveData.Controls.Add(Me.pnlListaTastiere)
        Me.pnlSaveData.Controls.Add(Me.pnlSaveDataTop)
        Me.pnlSaveData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSaveData.Location = New System.Drawing.Point(164, 33)
        Me.pnlSaveData.Name = "pnlSaveData"
        Me.pnlSaveData.Size = New System.Drawing.Size(426, 351)
        Me.pnlSaveData.TabIndex = 4
        '
        'pnlListaTastiere
        '
        Me.pnlListaTastiere.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlListaTastiere.Controls.Add(Me.ListViewT)
        Me.pnlListaTastiere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListaTastiere.Location = New System.Drawing.Point(0, 89)
        Me.pnlListaTastiere.Name = "pnlListaTastiere"
        Me.pnlListaTastiere.Size = New System.Drawing.Size(426, 262)
        Me.pnlListaTastiere.TabIndex = 1
        '
        'ListViewT
        '
        Me.ListViewT.BackColor = System.Drawing.Color.Cornsilk
        Me.ListViewT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewT.Enabled = False
        Me.ListViewT.LargeImageList = Me.ImageList
        Me.ListViewT.Location = New System.Drawing.Point(0, 0)
        Me.ListViewT.Name = "ListViewT"
        Me.ListViewT.Size = New System.Drawing.Size(422, 258)
        Me.ListViewT.SmallImageList = Me.ImageList
        Me.ListViewT.TabIndex = 0
        Me.ListViewT.UseCompatibleStateImageBehavior = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "tastieraONE.png")
        Me.ImageList.Images.SetKeyName(1, "tastieraTWO.png")
        '
        'pnlSaveDataTop
        '
        Me.pnlSaveDataTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSaveDataTop.Controls.Add(Me.btnSAVE)
        Me.pnlSaveDataTop.Controls.Add(Me.Label1)
        Me.pnlSaveDataTop.Controls.Add(Me.txtSaveAs)
        Me.pnlSaveDataTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSaveDataTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSaveDataTop.Name = "pnlSaveDataTop"
        Me.pnlSaveDataTop.Size = New System.Drawing.Size(426, 89)
        Me.pnlSaveDataTop.TabIndex = 0
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Enabled = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(333, 6)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(86, 73)
        Me.btnSAVE.TabIndex = 3
        Me.btnSAVE.Text = "Salva"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoGradientTwoColor
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(323, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Salva con nome"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TranslateObject = True
        '
        'txtSaveAs
        '
        Me.txtSaveAs.Enabled = False
        Me.txtSaveAs.Location = New System.Drawing.Point(4, 30)
        Me.txtSaveAs.Name = "txtSaveAs"
        Me.txtSaveAs.Size = New System.Drawing.Size(323, 23)
        Me.txtSaveAs.TabIndex = 0
        '
        'frmSaveTastieraAs
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(590, 384)
        Me.Controls.Add(Me.pnlSaveData)
        Me.Controls.Add(Me.pnlTopSave)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSaveTastieraAs"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Salvataggio"
        Me.Controls.SetChildIndex(Me.pnlTopSave, 0)
        Me.Controls.SetChildIndex(Me.pnlSaveData, 0)
        Me.pnlTopSave.ResumeLayout(False)
        Me.pnlSaveData.ResumeLayout(False)
        Me.pnlListaTastiere.ResumeLayout(False)
        Me.pnlSaveDataTop.ResumeLayout(False)
        Me.pnlSaveDataTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSaveDEFAULT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlTopSave As System.Windows.Forms.Panel
    Friend WithEvents btnSaveAs As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOverwrite As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlSaveData As System.Windows.Forms.Panel
    Friend WithEvents pnlListaTastiere As System.Windows.Forms.Panel
    Friend WithEvents pnlSaveDataTop As System.Windows.Forms.Panel
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtSaveAs As System.Windows.Forms.TextBox
    Friend WithEvents ListViewT As System.Windows.Forms.ListView
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
End Class
