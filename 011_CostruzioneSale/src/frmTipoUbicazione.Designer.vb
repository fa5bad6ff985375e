<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoUbicazione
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoUbicazione))
        Me.PanelTipoUbicazione = New System.Windows.Forms.Panel()
        Me.PanelList = New System.Windows.Forms.Panel()
        Me.ListViewTipiUbicazione = New System.Windows.Forms.ListView()
        Me.ImageListTipoUbicazione = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelTopList = New System.Windows.Forms.Panel()
        Me.btnEdit = New ClassiInterfaccia.clsBoxButton()
        Me.btnDelete = New ClassiInterfaccia.clsBoxButton()
        Me.btnNew = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FontDialog = New System.Windows.Forms.FontDialog()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.btnARTICOLI = New ClassiInterfaccia.clsBoxButton()
        Me.PanelTipoUbicazione.SuspendLayout()
        Me.PanelList.SuspendLayout()
        Me.PanelTopList.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTipoUbicazione
        '
        Me.PanelTipoUbicazione.Controls.Add(Me.PanelList)
        Me.PanelTipoUbicazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTipoUbicazione.Location = New System.Drawing.Point(0, 33)
        Me.PanelTipoUbicazione.Name = "PanelTipoUbicazione"
        Me.PanelTipoUbicazione.Size = New System.Drawing.Size(612, 561)
        Me.PanelTipoUbicazione.TabIndex = 2
        '
        'PanelList
        '
        Me.PanelList.Controls.Add(Me.ListViewTipiUbicazione)
        Me.PanelList.Controls.Add(Me.PanelTopList)
        Me.PanelList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelList.Location = New System.Drawing.Point(0, 0)
        Me.PanelList.Name = "PanelList"
        Me.PanelList.Padding = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.PanelList.Size = New System.Drawing.Size(612, 561)
        Me.PanelList.TabIndex = 0
        '
        'ListViewTipiUbicazione
        '
        Me.ListViewTipiUbicazione.BackColor = System.Drawing.Color.Black
        Me.ListViewTipiUbicazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewTipiUbicazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewTipiUbicazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ListViewTipiUbicazione.FullRowSelect = True
        Me.ListViewTipiUbicazione.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewTipiUbicazione.LargeImageList = Me.ImageListTipoUbicazione
        Me.ListViewTipiUbicazione.Location = New System.Drawing.Point(2, 98)
        Me.ListViewTipiUbicazione.MultiSelect = False
        Me.ListViewTipiUbicazione.Name = "ListViewTipiUbicazione"
        Me.ListViewTipiUbicazione.ShowItemToolTips = True
        Me.ListViewTipiUbicazione.Size = New System.Drawing.Size(608, 461)
        Me.ListViewTipiUbicazione.SmallImageList = Me.ImageListTipoUbicazione
        Me.ListViewTipiUbicazione.TabIndex = 0
        Me.ListViewTipiUbicazione.UseCompatibleStateImageBehavior = False
        '
        'ImageListTipoUbicazione
        '
        Me.ImageListTipoUbicazione.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListTipoUbicazione.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageListTipoUbicazione.TransparentColor = System.Drawing.Color.Transparent
        '
        'PanelTopList
        '
        Me.PanelTopList.BackColor = System.Drawing.Color.DimGray
        Me.PanelTopList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelTopList.Controls.Add(Me.btnARTICOLI)
        Me.PanelTopList.Controls.Add(Me.btnEdit)
        Me.PanelTopList.Controls.Add(Me.btnDelete)
        Me.PanelTopList.Controls.Add(Me.btnNew)
        Me.PanelTopList.Controls.Add(Me.btnExit)
        Me.PanelTopList.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTopList.Location = New System.Drawing.Point(2, 1)
        Me.PanelTopList.Name = "PanelTopList"
        Me.PanelTopList.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelTopList.Size = New System.Drawing.Size(608, 97)
        Me.PanelTopList.TabIndex = 3
        '
        'btnEdit
        '
        Me.btnEdit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEdit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEdit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEdit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEdit.BorderColor = System.Drawing.Color.DimGray
        Me.btnEdit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEdit.BorderRoundRect = 10
        Me.btnEdit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnEdit.Debug = False
        Me.btnEdit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEdit.Enabled = False
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.ForeColor = System.Drawing.Color.White
        Me.btnEdit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEdit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEdit.HotWhenPressed = True
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEdit.LastPressed = False
        Me.btnEdit.Location = New System.Drawing.Point(354, 3)
        Me.btnEdit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEdit.Size = New System.Drawing.Size(111, 87)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "Modifica"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEdit.TranslateObject = False
        Me.btnEdit.UseCompatibleTextRendering = True
        Me.btnEdit.UseVisualStyleBackColor = True
        Me.btnEdit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSmoothedTwoColors
        '
        'btnDelete
        '
        Me.btnDelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDelete.BorderColor = System.Drawing.Color.DimGray
        Me.btnDelete.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDelete.BorderRoundRect = 10
        Me.btnDelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnDelete.Debug = False
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDelete.HotWhenPressed = True
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.LastPressed = False
        Me.btnDelete.Location = New System.Drawing.Point(243, 3)
        Me.btnDelete.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDelete.Size = New System.Drawing.Size(111, 87)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Elimina"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.TranslateObject = False
        Me.btnDelete.UseCompatibleTextRendering = True
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSmoothedTwoColors
        '
        'btnNew
        '
        Me.btnNew.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNew.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNew.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNew.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNew.BorderColor = System.Drawing.Color.DimGray
        Me.btnNew.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNew.BorderRoundRect = 10
        Me.btnNew.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnNew.Debug = False
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNew.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNew.HotWhenPressed = True
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.LastPressed = False
        Me.btnNew.Location = New System.Drawing.Point(132, 3)
        Me.btnNew.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Name = "btnNew"
        Me.btnNew.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNew.Size = New System.Drawing.Size(111, 87)
        Me.btnNew.TabIndex = 3
        Me.btnNew.Text = "Nuovo"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.TranslateObject = False
        Me.btnNew.UseCompatibleTextRendering = True
        Me.btnNew.UseVisualStyleBackColor = True
        Me.btnNew.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSmoothedTwoColors
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 3)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(129, 87)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Uscita"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSmoothedTwoColors
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "*.bmp;*.jpg;*.png;*.ico;*.gif"
        Me.OpenFileDialog.Title = "Immagine"
        '
        'FontDialog
        '
        Me.FontDialog.ShowColor = True
        '
        'btnARTICOLI
        '
        Me.btnARTICOLI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnARTICOLI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnARTICOLI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnARTICOLI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnARTICOLI.BorderColor = System.Drawing.Color.DimGray
        Me.btnARTICOLI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnARTICOLI.BorderRoundRect = 10
        Me.btnARTICOLI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRounded
        Me.btnARTICOLI.Debug = False
        Me.btnARTICOLI.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnARTICOLI.Enabled = False
        Me.btnARTICOLI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnARTICOLI.ForeColor = System.Drawing.Color.White
        Me.btnARTICOLI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnARTICOLI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnARTICOLI.HotWhenPressed = True
        Me.btnARTICOLI.Image = CType(resources.GetObject("btnARTICOLI.Image"), System.Drawing.Image)
        Me.btnARTICOLI.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnARTICOLI.LastPressed = False
        Me.btnARTICOLI.Location = New System.Drawing.Point(465, 3)
        Me.btnARTICOLI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnARTICOLI.Name = "btnARTICOLI"
        Me.btnARTICOLI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnARTICOLI.Size = New System.Drawing.Size(138, 87)
        Me.btnARTICOLI.TabIndex = 6
        Me.btnARTICOLI.Text = "Prodotti per Tipo"
        Me.btnARTICOLI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnARTICOLI.TranslateObject = False
        Me.btnARTICOLI.UseCompatibleTextRendering = True
        Me.btnARTICOLI.UseVisualStyleBackColor = True
        Me.btnARTICOLI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSmoothedTwoColors
        '
        'frmTipoUbicazione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(612, 594)
        Me.Controls.Add(Me.PanelTipoUbicazione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTipoUbicazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tipo Ubicazione"
        Me.Controls.SetChildIndex(Me.PanelTipoUbicazione, 0)
        Me.PanelTipoUbicazione.ResumeLayout(False)
        Me.PanelList.ResumeLayout(False)
        Me.PanelTopList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelTipoUbicazione As System.Windows.Forms.Panel
    Friend WithEvents PanelList As System.Windows.Forms.Panel
    Friend WithEvents ListViewTipiUbicazione As System.Windows.Forms.ListView
    Friend WithEvents ImageListTipoUbicazione As System.Windows.Forms.ImageList
    Friend WithEvents PanelTopList As System.Windows.Forms.Panel
    Friend WithEvents btnNew As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents btnDelete As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEdit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnARTICOLI As ClassiInterfaccia.clsBoxButton
End Class
