<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectCategoria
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
        Me.TreeViewCategorie = New mdlBaseClasses.clsTreeViewNodes()
        Me.ImageListCategorie = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.btnCancel = New ClassiInterfaccia.clsBoxButton()
        Me.PanelRoot = New System.Windows.Forms.Panel()
        Me.chkRoot = New ClassiInterfaccia.clsCheckBox()
        Me.PanelBottom.SuspendLayout()
        Me.PanelRoot.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewCategorie
        '
        Me.TreeViewCategorie.BackColor = System.Drawing.Color.DimGray
        Me.TreeViewCategorie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewCategorie.LabelEdit = True
        Me.TreeViewCategorie.Location = New System.Drawing.Point(0, 61)
        Me.TreeViewCategorie.Name = "TreeViewCategorie"
        Me.TreeViewCategorie.Size = New System.Drawing.Size(397, 168)
        Me.TreeViewCategorie.TabIndex = 3
        '
        'ImageListCategorie
        '
        Me.ImageListCategorie.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListCategorie.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageListCategorie.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.AllRounded
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(330, 2)
        Me.btnOK.MaximumSize = New System.Drawing.Size(65, 58)
        Me.btnOK.MinimumSize = New System.Drawing.Size(65, 58)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(65, 58)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'PanelBottom
        '
        Me.PanelBottom.Controls.Add(Me.btnCancel)
        Me.PanelBottom.Controls.Add(Me.btnOK)
        Me.PanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottom.Location = New System.Drawing.Point(0, 229)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelBottom.Size = New System.Drawing.Size(397, 63)
        Me.PanelBottom.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCancel.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCancel.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCancel.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.DimGray
        Me.btnCancel.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCancel.BorderRoundRect = 10!
        Me.btnCancel.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.AllRounded
        Me.btnCancel.Debug = False
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCancel.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCancel.HotWhenPressed = True
        Me.btnCancel.LastPressed = False
        Me.btnCancel.Location = New System.Drawing.Point(2, 2)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(65, 58)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(65, 58)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCancel.Size = New System.Drawing.Size(65, 58)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Annulla"
        Me.btnCancel.TranslateObject = True
        Me.btnCancel.UseCompatibleTextRendering = True
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'PanelRoot
        '
        Me.PanelRoot.Controls.Add(Me.chkRoot)
        Me.PanelRoot.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelRoot.Location = New System.Drawing.Point(0, 33)
        Me.PanelRoot.Name = "PanelRoot"
        Me.PanelRoot.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelRoot.Size = New System.Drawing.Size(397, 28)
        Me.PanelRoot.TabIndex = 6
        '
        'chkRoot
        '
        Me.chkRoot.AutoSize = True
        Me.chkRoot.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkRoot.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkRoot.Location = New System.Drawing.Point(2, 2)
        Me.chkRoot.Name = "chkRoot"
        Me.chkRoot.Size = New System.Drawing.Size(190, 24)
        Me.chkRoot.TabIndex = 0
        Me.chkRoot.Text = "Nessuna categoria superiore"
        Me.chkRoot.TranslateObject = True
        Me.chkRoot.UseVisualStyleBackColor = True
        '
        'frmSelectCategoria
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 292)
        Me.Controls.Add(Me.TreeViewCategorie)
        Me.Controls.Add(Me.PanelRoot)
        Me.Controls.Add(Me.PanelBottom)
        Me.HeaderVisible = True
        Me.Name = "frmSelectCategoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Categorie"
        Me.Controls.SetChildIndex(Me.PanelBottom, 0)
        Me.Controls.SetChildIndex(Me.PanelRoot, 0)
        Me.Controls.SetChildIndex(Me.TreeViewCategorie, 0)
        Me.PanelBottom.ResumeLayout(False)
        Me.PanelRoot.ResumeLayout(False)
        Me.PanelRoot.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewCategorie As mdlBaseClasses.clsTreeViewNodes
    Friend WithEvents ImageListCategorie As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PanelRoot As System.Windows.Forms.Panel
    Friend WithEvents chkRoot As ClassiInterfaccia.clsCheckBox
End Class
