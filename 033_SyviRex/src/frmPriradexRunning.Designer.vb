<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPriradexRunning
    Inherits System.Windows.Forms.Form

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPriradexRunning))
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.PanelProcessi = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnHide = New System.Windows.Forms.Button()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.ListViewProcess = New System.Windows.Forms.ListView()
        Me.ImageListApps = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListViewTNS = New System.Windows.Forms.ListView()
        Me.ImageListTNS = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnExitConfig = New System.Windows.Forms.Button()
        Me.btnEsecuzione = New System.Windows.Forms.Button()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.btnProprieta = New System.Windows.Forms.Button()
        Me.btnPianifica = New System.Windows.Forms.Button()
        Me.btnElimina = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TimerWaitToStart = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPianifica = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PanelMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.PanelProcessi)
        Me.SplitContainer.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer.Panel1.Padding = New System.Windows.Forms.Padding(3)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.ListViewProcess)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer.Panel2.Controls.Add(Me.ListViewTNS)
        Me.SplitContainer.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer.Panel2.Controls.Add(Me.PanelMenu)
        Me.SplitContainer.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.SplitContainer.Size = New System.Drawing.Size(382, 368)
        Me.SplitContainer.SplitterDistance = 109
        Me.SplitContainer.TabIndex = 1
        '
        'PanelProcessi
        '
        Me.PanelProcessi.AutoScroll = True
        Me.PanelProcessi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelProcessi.Location = New System.Drawing.Point(3, 3)
        Me.PanelProcessi.Name = "PanelProcessi"
        Me.PanelProcessi.Size = New System.Drawing.Size(103, 298)
        Me.PanelProcessi.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.btnHide)
        Me.Panel1.Controls.Add(Me.btnConfig)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 301)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(103, 64)
        Me.Panel1.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(0, 64)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnHide
        '
        Me.btnHide.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnHide.Image = CType(resources.GetObject("btnHide.Image"), System.Drawing.Image)
        Me.btnHide.Location = New System.Drawing.Point(-97, 0)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(97, 64)
        Me.btnHide.TabIndex = 4
        Me.btnHide.Text = "Nascondi"
        Me.btnHide.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHide.UseVisualStyleBackColor = True
        '
        'btnConfig
        '
        Me.btnConfig.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnConfig.Image = CType(resources.GetObject("btnConfig.Image"), System.Drawing.Image)
        Me.btnConfig.Location = New System.Drawing.Point(0, 0)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(103, 64)
        Me.btnConfig.TabIndex = 3
        Me.btnConfig.Text = "Configura"
        Me.btnConfig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'ListViewProcess
        '
        Me.ListViewProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewProcess.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewProcess.FullRowSelect = True
        Me.ListViewProcess.GridLines = True
        Me.ListViewProcess.LargeImageList = Me.ImageListApps
        Me.ListViewProcess.Location = New System.Drawing.Point(3, 80)
        Me.ListViewProcess.MultiSelect = False
        Me.ListViewProcess.Name = "ListViewProcess"
        Me.ListViewProcess.Size = New System.Drawing.Size(263, 137)
        Me.ListViewProcess.SmallImageList = Me.ImageListApps
        Me.ListViewProcess.TabIndex = 8
        Me.ListViewProcess.UseCompatibleStateImageBehavior = False
        '
        'ImageListApps
        '
        Me.ImageListApps.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListApps.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageListApps.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 217)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(263, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Connessioni necessarie"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListViewTNS
        '
        Me.ListViewTNS.CheckBoxes = True
        Me.ListViewTNS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListViewTNS.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewTNS.Location = New System.Drawing.Point(3, 234)
        Me.ListViewTNS.Name = "ListViewTNS"
        Me.ListViewTNS.Size = New System.Drawing.Size(263, 65)
        Me.ListViewTNS.SmallImageList = Me.ImageListTNS
        Me.ListViewTNS.TabIndex = 11
        Me.ListViewTNS.UseCompatibleStateImageBehavior = False
        Me.ListViewTNS.View = System.Windows.Forms.View.List
        '
        'ImageListTNS
        '
        Me.ImageListTNS.ImageStream = CType(resources.GetObject("ImageListTNS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTNS.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTNS.Images.SetKeyName(0, "data_down.ico")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnExitConfig)
        Me.Panel2.Controls.Add(Me.btnEsecuzione)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 299)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(263, 66)
        Me.Panel2.TabIndex = 10
        '
        'btnExitConfig
        '
        Me.btnExitConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExitConfig.Image = CType(resources.GetObject("btnExitConfig.Image"), System.Drawing.Image)
        Me.btnExitConfig.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExitConfig.Location = New System.Drawing.Point(131, 0)
        Me.btnExitConfig.Name = "btnExitConfig"
        Me.btnExitConfig.Size = New System.Drawing.Size(132, 66)
        Me.btnExitConfig.TabIndex = 6
        Me.btnExitConfig.Text = "Chiudi"
        Me.btnExitConfig.UseVisualStyleBackColor = True
        '
        'btnEsecuzione
        '
        Me.btnEsecuzione.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEsecuzione.Image = CType(resources.GetObject("btnEsecuzione.Image"), System.Drawing.Image)
        Me.btnEsecuzione.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEsecuzione.Location = New System.Drawing.Point(0, 0)
        Me.btnEsecuzione.Name = "btnEsecuzione"
        Me.btnEsecuzione.Padding = New System.Windows.Forms.Padding(4)
        Me.btnEsecuzione.Size = New System.Drawing.Size(131, 66)
        Me.btnEsecuzione.TabIndex = 5
        Me.btnEsecuzione.Text = "Esecuzione"
        Me.btnEsecuzione.UseVisualStyleBackColor = True
        '
        'PanelMenu
        '
        Me.PanelMenu.Controls.Add(Me.btnProprieta)
        Me.PanelMenu.Controls.Add(Me.btnPianifica)
        Me.PanelMenu.Controls.Add(Me.btnElimina)
        Me.PanelMenu.Controls.Add(Me.btnNew)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenu.Location = New System.Drawing.Point(3, 3)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelMenu.Size = New System.Drawing.Size(263, 77)
        Me.PanelMenu.TabIndex = 7
        '
        'btnProprieta
        '
        Me.btnProprieta.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnProprieta.Image = CType(resources.GetObject("btnProprieta.Image"), System.Drawing.Image)
        Me.btnProprieta.Location = New System.Drawing.Point(180, 3)
        Me.btnProprieta.Name = "btnProprieta"
        Me.btnProprieta.Size = New System.Drawing.Size(59, 71)
        Me.btnProprieta.TabIndex = 8
        Me.btnProprieta.Text = "Proprietà"
        Me.btnProprieta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProprieta.UseVisualStyleBackColor = True
        '
        'btnPianifica
        '
        Me.btnPianifica.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPianifica.Image = CType(resources.GetObject("btnPianifica.Image"), System.Drawing.Image)
        Me.btnPianifica.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPianifica.Location = New System.Drawing.Point(121, 3)
        Me.btnPianifica.Name = "btnPianifica"
        Me.btnPianifica.Size = New System.Drawing.Size(59, 71)
        Me.btnPianifica.TabIndex = 7
        Me.btnPianifica.Text = "Pianifica"
        Me.btnPianifica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPianifica.UseVisualStyleBackColor = True
        '
        'btnElimina
        '
        Me.btnElimina.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnElimina.Enabled = False
        Me.btnElimina.Image = CType(resources.GetObject("btnElimina.Image"), System.Drawing.Image)
        Me.btnElimina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnElimina.Location = New System.Drawing.Point(62, 3)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(59, 71)
        Me.btnElimina.TabIndex = 6
        Me.btnElimina.Text = "Elimina"
        Me.btnElimina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnElimina.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(3, 3)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(59, 71)
        Me.btnNew.TabIndex = 5
        Me.btnNew.Text = "Nuovo"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'TimerPianifica
        '
        Me.TimerPianifica.Interval = 3000
        '
        'frmPriradexRunning
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(382, 368)
        Me.Controls.Add(Me.SplitContainer)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPriradexRunning"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Priradex Run Server Applications"
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PanelMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelProcessi As System.Windows.Forms.Panel
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnElimina As System.Windows.Forms.Button
    Friend WithEvents ListViewProcess As System.Windows.Forms.ListView
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnExitConfig As System.Windows.Forms.Button
    Friend WithEvents btnEsecuzione As System.Windows.Forms.Button
    Friend WithEvents TimerWaitToStart As System.Windows.Forms.Timer
    Friend WithEvents ImageListApps As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListViewTNS As System.Windows.Forms.ListView
    Friend WithEvents ImageListTNS As System.Windows.Forms.ImageList
    Friend WithEvents btnPianifica As System.Windows.Forms.Button
    Friend WithEvents TimerPianifica As System.Windows.Forms.Timer
    Friend WithEvents btnProprieta As System.Windows.Forms.Button
End Class
