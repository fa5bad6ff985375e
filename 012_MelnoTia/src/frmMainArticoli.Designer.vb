<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainArticoli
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainArticoli))
        Me.UsrListaArticoli = New ClassiArticolo.usrListaArticoli
        Me.pnlMenuEditArticoli = New System.Windows.Forms.Panel
        Me.btnListini = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuEditArticoli.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsrListaArticoli
        '
        Me.UsrListaArticoli.BackColor = System.Drawing.Color.Black
        Me.UsrListaArticoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrListaArticoli.Connection = Nothing
        Me.UsrListaArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrListaArticoli.EditingArticoli = True
        Me.UsrListaArticoli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrListaArticoli.IdArticoloSelected = CType(0, Long)
        Me.UsrListaArticoli.IdArticoloToCopy = CType(0, Long)
        Me.UsrListaArticoli.IdCategoriaSelected = CType(0, Long)
        Me.UsrListaArticoli.InterfaceEditVariantiCategoria = Nothing
        Me.UsrListaArticoli.Inventario = True
        Me.UsrListaArticoli.IventarioEnable = False
        Me.UsrListaArticoli.Loaded = False
        Me.UsrListaArticoli.Location = New System.Drawing.Point(0, 110)
        Me.UsrListaArticoli.Name = "UsrListaArticoli"
        Me.UsrListaArticoli.PictureBoxDragDrop = Nothing
        Me.UsrListaArticoli.PicturesListToDrag = CType(resources.GetObject("UsrListaArticoli.PicturesListToDrag"), System.Collections.SortedList)
        Me.UsrListaArticoli.Size = New System.Drawing.Size(639, 406)
        Me.UsrListaArticoli.TabIndex = 2
        Me.UsrListaArticoli.TypeOfViewArticolo = System.Windows.Forms.View.LargeIcon
        Me.UsrListaArticoli.TypeOfViewCategorie = System.Windows.Forms.View.LargeIcon
        Me.UsrListaArticoli.ViewCategorieTree = True
        '
        'pnlMenuEditArticoli
        '
        Me.pnlMenuEditArticoli.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuEditArticoli.Controls.Add(Me.btnListini)
        Me.pnlMenuEditArticoli.Controls.Add(Me.btnExit)
        Me.pnlMenuEditArticoli.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuEditArticoli.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuEditArticoli.Name = "pnlMenuEditArticoli"
        Me.pnlMenuEditArticoli.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenuEditArticoli.Size = New System.Drawing.Size(639, 77)
        Me.pnlMenuEditArticoli.TabIndex = 4
        Me.pnlMenuEditArticoli.Visible = False
        '
        'btnListini
        '
        Me.btnListini.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnListini.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnListini.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnListini.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnListini.BorderColor = System.Drawing.Color.DimGray
        Me.btnListini.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnListini.BorderRoundRect = 10.0!
        Me.btnListini.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnListini.Debug = False
        Me.btnListini.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnListini.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListini.ForeColor = System.Drawing.Color.White
        Me.btnListini.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnListini.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnListini.HotWhenPressed = True
        Me.btnListini.Image = CType(resources.GetObject("btnListini.Image"), System.Drawing.Image)
        Me.btnListini.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnListini.LastPressed = False
        Me.btnListini.Location = New System.Drawing.Point(125, 2)
        Me.btnListini.Name = "btnListini"
        Me.btnListini.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnListini.Size = New System.Drawing.Size(123, 73)
        Me.btnListini.TabIndex = 1
        Me.btnListini.Text = "Listini"
        Me.btnListini.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnListini.TranslateObject = False
        Me.btnListini.UseCompatibleTextRendering = True
        Me.btnListini.UseVisualStyleBackColor = True
        Me.btnListini.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoImage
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
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(123, 73)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoImage
        '
        'frmMainArticoli
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(639, 516)
        Me.Controls.Add(Me.UsrListaArticoli)
        Me.Controls.Add(Me.pnlMenuEditArticoli)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMainArticoli"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Articoli"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMenuEditArticoli, 0)
        Me.Controls.SetChildIndex(Me.UsrListaArticoli, 0)
        Me.pnlMenuEditArticoli.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrListaArticoli As ClassiArticolo.usrListaArticoli
    Friend WithEvents pnlMenuEditArticoli As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnListini As ClassiInterfaccia.clsBoxButton
End Class
