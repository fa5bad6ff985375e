Imports ClassiArticolo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVariantiArticolo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVariantiArticolo))
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.pnlARTICOLI = New System.Windows.Forms.Panel
        Me.UsrListaArticoli = New ClassiArticolo.usrListaArticoli
        Me.SplitterFrameR = New ClassiInterfaccia.SplitterFrame
        Me.pnlMINUS = New System.Windows.Forms.Panel
        Me.lstMINUS = New MelnoTia.frmVariantiArticolo.lstViewItemsVarinati
        Me.ImageListArticoli = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlMINUSdelete = New System.Windows.Forms.Panel
        Me.btnMINUSdelete = New ClassiInterfaccia.clsBoxButton
        Me.pnlMINUStop = New System.Windows.Forms.Panel
        Me.lblMINUStop = New ClassiInterfaccia.clsLabel
        Me.pnlMENU = New System.Windows.Forms.Panel
        Me.btnModeVariantiVendita = New ClassiInterfaccia.clsBoxButton
        Me.chkArticolo = New ClassiInterfaccia.clsBoxCheckBox
        Me.chkCategoria = New ClassiInterfaccia.clsBoxCheckBox
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.pnlEdit.SuspendLayout()
        Me.pnlARTICOLI.SuspendLayout()
        Me.pnlMINUS.SuspendLayout()
        Me.pnlMINUSdelete.SuspendLayout()
        Me.pnlMINUStop.SuspendLayout()
        Me.pnlMENU.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.pnlARTICOLI)
        Me.pnlEdit.Controls.Add(Me.SplitterFrameR)
        Me.pnlEdit.Controls.Add(Me.pnlMINUS)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEdit.Location = New System.Drawing.Point(0, 83)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(625, 375)
        Me.pnlEdit.TabIndex = 7
        '
        'pnlARTICOLI
        '
        Me.pnlARTICOLI.Controls.Add(Me.UsrListaArticoli)
        Me.pnlARTICOLI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlARTICOLI.Location = New System.Drawing.Point(0, 0)
        Me.pnlARTICOLI.Name = "pnlARTICOLI"
        Me.pnlARTICOLI.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlARTICOLI.Size = New System.Drawing.Size(418, 375)
        Me.pnlARTICOLI.TabIndex = 8
        '
        'UsrListaArticoli
        '
        Me.UsrListaArticoli.BackColor = System.Drawing.Color.Black
        Me.UsrListaArticoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrListaArticoli.Connection = Nothing
        Me.UsrListaArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrListaArticoli.EditingArticoli = False
        Me.UsrListaArticoli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrListaArticoli.IdArticoloSelected = CType(0, Long)
        Me.UsrListaArticoli.IdArticoloToCopy = CType(0, Long)
        Me.UsrListaArticoli.IdCategoriaSelected = CType(0, Long)
        Me.UsrListaArticoli.InterfaceEditVariantiCategoria = Nothing
        Me.UsrListaArticoli.Inventario = False
        Me.UsrListaArticoli.IventarioEnable = False
        Me.UsrListaArticoli.Loaded = False
        Me.UsrListaArticoli.Location = New System.Drawing.Point(2, 2)
        Me.UsrListaArticoli.Name = "UsrListaArticoli"
        Me.UsrListaArticoli.PictureBoxDragDrop = Nothing
        Me.UsrListaArticoli.PicturesListToDrag = CType(resources.GetObject("UsrListaArticoli.PicturesListToDrag"), System.Collections.SortedList)
        Me.UsrListaArticoli.Size = New System.Drawing.Size(414, 371)
        Me.UsrListaArticoli.TabIndex = 2
        Me.UsrListaArticoli.TypeOfViewArticolo = System.Windows.Forms.View.LargeIcon
        Me.UsrListaArticoli.TypeOfViewCategorie = System.Windows.Forms.View.LargeIcon
        Me.UsrListaArticoli.ViewCategorieTree = True
        '
        'SplitterFrameR
        '
        Me.SplitterFrameR.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterFrameR.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.SimpleLine
        Me.SplitterFrameR.Location = New System.Drawing.Point(418, 0)
        Me.SplitterFrameR.Name = "SplitterFrameR"
        Me.SplitterFrameR.Size = New System.Drawing.Size(10, 375)
        Me.SplitterFrameR.TabIndex = 6
        Me.SplitterFrameR.TabStop = False
        Me.SplitterFrameR.TextSplitter = ""
        '
        'pnlMINUS
        '
        Me.pnlMINUS.Controls.Add(Me.lstMINUS)
        Me.pnlMINUS.Controls.Add(Me.pnlMINUSdelete)
        Me.pnlMINUS.Controls.Add(Me.pnlMINUStop)
        Me.pnlMINUS.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlMINUS.Location = New System.Drawing.Point(428, 0)
        Me.pnlMINUS.Name = "pnlMINUS"
        Me.pnlMINUS.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMINUS.Size = New System.Drawing.Size(197, 375)
        Me.pnlMINUS.TabIndex = 5
        '
        'lstMINUS
        '
        Me.lstMINUS.AllowDrop = True
        Me.lstMINUS.BackColor = System.Drawing.Color.Black
        Me.lstMINUS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstMINUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMINUS.FullRowSelect = True
        Me.lstMINUS.LargeImageList = Me.ImageListArticoli
        Me.lstMINUS.Location = New System.Drawing.Point(2, 59)
        Me.lstMINUS.Name = "lstMINUS"
        Me.lstMINUS.Size = New System.Drawing.Size(193, 278)
        Me.lstMINUS.SmallImageList = Me.ImageListArticoli
        Me.lstMINUS.TabIndex = 3
        Me.lstMINUS.UseCompatibleStateImageBehavior = False
        Me.lstMINUS.View = System.Windows.Forms.View.List
        '
        'ImageListArticoli
        '
        Me.ImageListArticoli.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListArticoli.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageListArticoli.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlMINUSdelete
        '
        Me.pnlMINUSdelete.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMINUSdelete.Controls.Add(Me.btnMINUSdelete)
        Me.pnlMINUSdelete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMINUSdelete.Location = New System.Drawing.Point(2, 337)
        Me.pnlMINUSdelete.Name = "pnlMINUSdelete"
        Me.pnlMINUSdelete.Size = New System.Drawing.Size(193, 36)
        Me.pnlMINUSdelete.TabIndex = 4
        '
        'btnMINUSdelete
        '
        Me.btnMINUSdelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMINUSdelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMINUSdelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMINUSdelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMINUSdelete.BorderColor = System.Drawing.Color.DimGray
        Me.btnMINUSdelete.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMINUSdelete.BorderRoundRect = 10!
        Me.btnMINUSdelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SimpleBorder
        Me.btnMINUSdelete.Debug = False
        Me.btnMINUSdelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMINUSdelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMINUSdelete.ForeColor = System.Drawing.Color.White
        Me.btnMINUSdelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMINUSdelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMINUSdelete.HotWhenPressed = True
        Me.btnMINUSdelete.LastPressed = False
        Me.btnMINUSdelete.Location = New System.Drawing.Point(0, 0)
        Me.btnMINUSdelete.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMINUSdelete.Name = "btnMINUSdelete"
        Me.btnMINUSdelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMINUSdelete.Size = New System.Drawing.Size(189, 32)
        Me.btnMINUSdelete.TabIndex = 1
        Me.btnMINUSdelete.Text = "Elimina"
        Me.btnMINUSdelete.TranslateObject = False
        Me.btnMINUSdelete.UseCompatibleTextRendering = True
        Me.btnMINUSdelete.UseVisualStyleBackColor = True
        Me.btnMINUSdelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonSoft
        '
        'pnlMINUStop
        '
        Me.pnlMINUStop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMINUStop.Controls.Add(Me.lblMINUStop)
        Me.pnlMINUStop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMINUStop.Location = New System.Drawing.Point(2, 2)
        Me.pnlMINUStop.Name = "pnlMINUStop"
        Me.pnlMINUStop.Size = New System.Drawing.Size(193, 57)
        Me.pnlMINUStop.TabIndex = 0
        '
        'lblMINUStop
        '
        Me.lblMINUStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMINUStop.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMINUStop.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMINUStop.Location = New System.Drawing.Point(0, 0)
        Me.lblMINUStop.Name = "lblMINUStop"
        Me.lblMINUStop.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblMINUStop.Size = New System.Drawing.Size(189, 53)
        Me.lblMINUStop.TabIndex = 1
        Me.lblMINUStop.Text = "Varianti in Aggiunta/Rimozione"
        Me.lblMINUStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMINUStop.TranslateObject = True
        '
        'pnlMENU
        '
        Me.pnlMENU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMENU.Controls.Add(Me.btnModeVariantiVendita)
        Me.pnlMENU.Controls.Add(Me.chkArticolo)
        Me.pnlMENU.Controls.Add(Me.chkCategoria)
        Me.pnlMENU.Controls.Add(Me.btnEXIT)
        Me.pnlMENU.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMENU.Location = New System.Drawing.Point(0, 33)
        Me.pnlMENU.Name = "pnlMENU"
        Me.pnlMENU.Size = New System.Drawing.Size(625, 50)
        Me.pnlMENU.TabIndex = 8
        '
        'btnModeVariantiVendita
        '
        Me.btnModeVariantiVendita.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnModeVariantiVendita.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnModeVariantiVendita.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnModeVariantiVendita.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnModeVariantiVendita.BorderColor = System.Drawing.Color.DimGray
        Me.btnModeVariantiVendita.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnModeVariantiVendita.BorderRoundRect = 10!
        Me.btnModeVariantiVendita.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SimpleBorder
        Me.btnModeVariantiVendita.Debug = False
        Me.btnModeVariantiVendita.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnModeVariantiVendita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModeVariantiVendita.ForeColor = System.Drawing.Color.White
        Me.btnModeVariantiVendita.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnModeVariantiVendita.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnModeVariantiVendita.HotWhenPressed = True
        Me.btnModeVariantiVendita.LastPressed = False
        Me.btnModeVariantiVendita.Location = New System.Drawing.Point(440, 0)
        Me.btnModeVariantiVendita.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModeVariantiVendita.Name = "btnModeVariantiVendita"
        Me.btnModeVariantiVendita.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModeVariantiVendita.Size = New System.Drawing.Size(181, 46)
        Me.btnModeVariantiVendita.TabIndex = 4
        Me.btnModeVariantiVendita.Text = "Modalità Varianti in Vendita"
        Me.btnModeVariantiVendita.TranslateObject = False
        Me.btnModeVariantiVendita.UseCompatibleTextRendering = True
        Me.btnModeVariantiVendita.UseVisualStyleBackColor = True
        Me.btnModeVariantiVendita.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonSoft
        '
        'chkArticolo
        '
        Me.chkArticolo.BorderColor = System.Drawing.Color.DimGray
        Me.chkArticolo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkArticolo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SimpleBorder
        Me.chkArticolo.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkArticolo.Checked = False
        Me.chkArticolo.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkArticolo.Location = New System.Drawing.Point(259, 0)
        Me.chkArticolo.Name = "chkArticolo"
        Me.chkArticolo.Size = New System.Drawing.Size(181, 46)
        Me.chkArticolo.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkArticolo.TabIndex = 3
        Me.chkArticolo.Text = "Per Articolo"
        Me.chkArticolo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkArticolo.UseVisualStyleBackColor = True
        '
        'chkCategoria
        '
        Me.chkCategoria.BorderColor = System.Drawing.Color.DimGray
        Me.chkCategoria.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkCategoria.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SimpleBorder
        Me.chkCategoria.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkCategoria.Checked = False
        Me.chkCategoria.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkCategoria.Location = New System.Drawing.Point(78, 0)
        Me.chkCategoria.Name = "chkCategoria"
        Me.chkCategoria.Size = New System.Drawing.Size(181, 46)
        Me.chkCategoria.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkCategoria.TabIndex = 2
        Me.chkCategoria.Text = "Per Categoria"
        Me.chkCategoria.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkCategoria.UseVisualStyleBackColor = True
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SimpleBorder
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(78, 46)
        Me.btnEXIT.TabIndex = 0
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonSoft
        '
        'frmVariantiArticolo
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(625, 458)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.pnlMENU)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVariantiArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Varianti"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMENU, 0)
        Me.Controls.SetChildIndex(Me.pnlEdit, 0)
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlARTICOLI.ResumeLayout(False)
        Me.pnlMINUS.ResumeLayout(False)
        Me.pnlMINUSdelete.ResumeLayout(False)
        Me.pnlMINUStop.ResumeLayout(False)
        Me.pnlMENU.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlARTICOLI As System.Windows.Forms.Panel
    Friend WithEvents UsrListaArticoli As ClassiArticolo.usrListaArticoli
    Friend WithEvents SplitterFrameR As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlMINUS As System.Windows.Forms.Panel
    Friend WithEvents pnlMINUStop As System.Windows.Forms.Panel
    Friend WithEvents lblMINUStop As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMENU As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkCategoria As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkArticolo As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents lstMINUS As MelnoTia.frmVariantiArticolo.lstViewItemsVarinati
    Friend WithEvents ImageListArticoli As System.Windows.Forms.ImageList
    Friend WithEvents pnlMINUSdelete As System.Windows.Forms.Panel
    Friend WithEvents btnMINUSdelete As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnModeVariantiVendita As ClassiInterfaccia.clsBoxButton
End Class
