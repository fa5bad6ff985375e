<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditModelliXmlXsl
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditModelliXmlXsl))
        Me.pnlMainItems = New System.Windows.Forms.Panel
        Me.pnlPreview = New System.Windows.Forms.Panel
        Me.Browser = New System.Windows.Forms.WebBrowser
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame
        Me.pnlItems = New System.Windows.Forms.Panel
        Me.pnlTreeView = New System.Windows.Forms.Panel
        Me.TreeView = New System.Windows.Forms.TreeView
        Me.ImageListTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitterFrame2 = New ClassiInterfaccia.SplitterFrame
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.pnlButtonsMenu = New System.Windows.Forms.Panel
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.pnlMainItems.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlItems.SuspendLayout()
        Me.pnlTreeView.SuspendLayout()
        Me.pnlButtonsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMainItems
        '
        Me.pnlMainItems.Controls.Add(Me.pnlPreview)
        Me.pnlMainItems.Controls.Add(Me.SplitterFrame1)
        Me.pnlMainItems.Controls.Add(Me.pnlItems)
        Me.pnlMainItems.Controls.Add(Me.pnlButtonsMenu)
        Me.pnlMainItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainItems.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainItems.Name = "pnlMainItems"
        Me.pnlMainItems.Size = New System.Drawing.Size(935, 807)
        Me.pnlMainItems.TabIndex = 2
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.Browser)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(605, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(330, 731)
        Me.pnlPreview.TabIndex = 2
        '
        'Browser
        '
        Me.Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Browser.Location = New System.Drawing.Point(0, 0)
        Me.Browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Browser.Name = "Browser"
        Me.Browser.Size = New System.Drawing.Size(330, 731)
        Me.Browser.TabIndex = 0
        '
        'SplitterFrame1
        '
        Me.SplitterFrame1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Etch
        Me.SplitterFrame1.Location = New System.Drawing.Point(587, 0)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(18, 731)
        Me.SplitterFrame1.TabIndex = 1
        Me.SplitterFrame1.TabStop = False
        Me.SplitterFrame1.TextSplitter = ""
        '
        'pnlItems
        '
        Me.pnlItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlItems.Controls.Add(Me.pnlTreeView)
        Me.pnlItems.Controls.Add(Me.SplitterFrame2)
        Me.pnlItems.Controls.Add(Me.pnlEdit)
        Me.pnlItems.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Size = New System.Drawing.Size(587, 731)
        Me.pnlItems.TabIndex = 0
        '
        'pnlTreeView
        '
        Me.pnlTreeView.Controls.Add(Me.TreeView)
        Me.pnlTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTreeView.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeView.Name = "pnlTreeView"
        Me.pnlTreeView.Size = New System.Drawing.Size(583, 437)
        Me.pnlTreeView.TabIndex = 0
        '
        'TreeView
        '
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.ImageIndex = 0
        Me.TreeView.ImageList = Me.ImageListTreeView
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.SelectedImageIndex = 0
        Me.TreeView.ShowRootLines = False
        Me.TreeView.Size = New System.Drawing.Size(583, 437)
        Me.TreeView.TabIndex = 0
        '
        'ImageListTreeView
        '
        Me.ImageListTreeView.ImageStream = CType(resources.GetObject("ImageListTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView.Images.SetKeyName(0, "notes_48_hot.png")
        Me.ImageListTreeView.Images.SetKeyName(1, "book_48.png")
        Me.ImageListTreeView.Images.SetKeyName(2, "filed_48.png")
        Me.ImageListTreeView.Images.SetKeyName(3, "folder_48.png")
        '
        'SplitterFrame2
        '
        Me.SplitterFrame2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterFrame2.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Etch
        Me.SplitterFrame2.Location = New System.Drawing.Point(0, 437)
        Me.SplitterFrame2.Name = "SplitterFrame2"
        Me.SplitterFrame2.Size = New System.Drawing.Size(583, 20)
        Me.SplitterFrame2.TabIndex = 2
        Me.SplitterFrame2.TabStop = False
        Me.SplitterFrame2.TextSplitter = ""
        '
        'pnlEdit
        '
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlEdit.Location = New System.Drawing.Point(0, 457)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(583, 270)
        Me.pnlEdit.TabIndex = 1
        '
        'pnlButtonsMenu
        '
        Me.pnlButtonsMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtonsMenu.Controls.Add(Me.btnOK)
        Me.pnlButtonsMenu.Controls.Add(Me.btnAbort)
        Me.pnlButtonsMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtonsMenu.Location = New System.Drawing.Point(0, 731)
        Me.pnlButtonsMenu.Name = "pnlButtonsMenu"
        Me.pnlButtonsMenu.Size = New System.Drawing.Size(935, 76)
        Me.pnlButtonsMenu.TabIndex = 4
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = My.Resources.Resources.diskette_48_hot1
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(799, 0)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(132, 72)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Windows
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = My.Resources.Resources.close_481
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(0, 0)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(132, 72)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Windows
        '
        'frmEditModelliXmlXsl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(935, 840)
        Me.Controls.Add(Me.pnlMainItems)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditModelliXmlXsl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Editor Modello"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMainItems, 0)
        Me.pnlMainItems.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlItems.ResumeLayout(False)
        Me.pnlTreeView.ResumeLayout(False)
        Me.pnlButtonsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainItems As System.Windows.Forms.Panel
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrame1 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlTreeView As System.Windows.Forms.Panel
    Friend WithEvents SplitterFrame2 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents Browser As System.Windows.Forms.WebBrowser
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ImageListTreeView As System.Windows.Forms.ImageList
    Friend WithEvents pnlButtonsMenu As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
End Class
