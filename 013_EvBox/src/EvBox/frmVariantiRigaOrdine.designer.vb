Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVariantiRigaOrdine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVariantiRigaOrdine))
        Me.pnlRigheChecked = New System.Windows.Forms.Panel
        Me.pnlRigheCheckedInside = New System.Windows.Forms.Panel
        Me.pnlTOP = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblVariantiREMOVE = New ClassiInterfaccia.clsLabel
        Me.lblVariantiADD = New ClassiInterfaccia.clsLabel
        Me.lblArticolo = New ClassiInterfaccia.clsLabel
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuAddRemove = New System.Windows.Forms.Panel
        Me.btnViewDEL = New ClassiInterfaccia.clsBoxButton
        Me.btnViewADD = New ClassiInterfaccia.clsBoxButton
        Me.pnlMainVarianti = New System.Windows.Forms.Panel
        Me.pnlDEL = New System.Windows.Forms.Panel
        Me.pnlDEL_TARGET_MAIN = New System.Windows.Forms.Panel
        Me.pnlDEL_TARGET = New System.Windows.Forms.FlowLayoutPanel
        Me.VScrollDEL_TARGET = New ClassiInterfaccia.clsEvoVScrollbar
        Me.VScrolDEL_SOURCE = New ClassiInterfaccia.clsEvoVScrollbar
        Me.pnlDEL_SOURCE_MAIN = New System.Windows.Forms.Panel
        Me.pnlDEL_SOURCE = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlADD = New System.Windows.Forms.Panel
        Me.pnlADD_TARGET_MAIN = New System.Windows.Forms.Panel
        Me.pnlADD_TARGET = New System.Windows.Forms.FlowLayoutPanel
        Me.VScrollADD_TARGET = New ClassiInterfaccia.clsEvoVScrollbar
        Me.VScrollADD_SOURCE = New ClassiInterfaccia.clsEvoVScrollbar
        Me.pnlADD_SOURCE_MAIN = New System.Windows.Forms.Panel
        Me.pnlADD_SOURCE = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlMainItems = New System.Windows.Forms.Panel
        Me.ClsEvoVScrollbarCheck = New ClassiInterfaccia.clsEvoVScrollbar
        Me.pnlRigheChecked.SuspendLayout()
        Me.pnlTOP.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlMenuAddRemove.SuspendLayout()
        Me.pnlMainVarianti.SuspendLayout()
        Me.pnlDEL.SuspendLayout()
        Me.pnlDEL_TARGET_MAIN.SuspendLayout()
        Me.pnlDEL_SOURCE_MAIN.SuspendLayout()
        Me.pnlADD.SuspendLayout()
        Me.pnlADD_TARGET_MAIN.SuspendLayout()
        Me.pnlADD_SOURCE_MAIN.SuspendLayout()
        Me.pnlMainItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRigheChecked
        '
        Me.pnlRigheChecked.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRigheChecked.Controls.Add(Me.pnlRigheCheckedInside)
        Me.pnlRigheChecked.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRigheChecked.Location = New System.Drawing.Point(0, 108)
        Me.pnlRigheChecked.Name = "pnlRigheChecked"
        Me.pnlRigheChecked.Size = New System.Drawing.Size(91, 367)
        Me.pnlRigheChecked.TabIndex = 2
        '
        'pnlRigheCheckedInside
        '
        Me.pnlRigheCheckedInside.AutoSize = True
        Me.pnlRigheCheckedInside.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlRigheCheckedInside.Location = New System.Drawing.Point(0, 0)
        Me.pnlRigheCheckedInside.MaximumSize = New System.Drawing.Size(85, 10000)
        Me.pnlRigheCheckedInside.MinimumSize = New System.Drawing.Size(85, 50)
        Me.pnlRigheCheckedInside.Name = "pnlRigheCheckedInside"
        Me.pnlRigheCheckedInside.Size = New System.Drawing.Size(85, 50)
        Me.pnlRigheCheckedInside.TabIndex = 0
        '
        'pnlTOP
        '
        Me.pnlTOP.BackColor = System.Drawing.Color.Transparent
        Me.pnlTOP.Controls.Add(Me.Panel1)
        Me.pnlTOP.Controls.Add(Me.btnSAVE)
        Me.pnlTOP.Controls.Add(Me.btnEXIT)
        Me.pnlTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTOP.Location = New System.Drawing.Point(0, 33)
        Me.pnlTOP.Name = "pnlTOP"
        Me.pnlTOP.Size = New System.Drawing.Size(807, 75)
        Me.pnlTOP.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblVariantiREMOVE)
        Me.Panel1.Controls.Add(Me.lblVariantiADD)
        Me.Panel1.Controls.Add(Me.lblArticolo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(91, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(625, 75)
        Me.Panel1.TabIndex = 7
        '
        'lblVariantiREMOVE
        '
        Me.lblVariantiREMOVE.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblVariantiREMOVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariantiREMOVE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVariantiREMOVE.Location = New System.Drawing.Point(0, 51)
        Me.lblVariantiREMOVE.Name = "lblVariantiREMOVE"
        Me.lblVariantiREMOVE.Size = New System.Drawing.Size(625, 20)
        Me.lblVariantiREMOVE.TabIndex = 6
        Me.lblVariantiREMOVE.Text = "Varianti in rimozione"
        Me.lblVariantiREMOVE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVariantiREMOVE.TranslateObject = False
        '
        'lblVariantiADD
        '
        Me.lblVariantiADD.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblVariantiADD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariantiADD.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVariantiADD.Location = New System.Drawing.Point(0, 31)
        Me.lblVariantiADD.Name = "lblVariantiADD"
        Me.lblVariantiADD.Size = New System.Drawing.Size(625, 20)
        Me.lblVariantiADD.TabIndex = 5
        Me.lblVariantiADD.Text = "Varianti in aggiunta"
        Me.lblVariantiADD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVariantiADD.TranslateObject = False
        '
        'lblArticolo
        '
        Me.lblArticolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblArticolo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticolo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblArticolo.Location = New System.Drawing.Point(0, 0)
        Me.lblArticolo.Name = "lblArticolo"
        Me.lblArticolo.Size = New System.Drawing.Size(625, 31)
        Me.lblArticolo.TabIndex = 4
        Me.lblArticolo.Text = "Articolo"
        Me.lblArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblArticolo.TranslateObject = False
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
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(716, 0)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(91, 75)
        Me.btnSAVE.TabIndex = 9
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRectShape
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(91, 75)
        Me.btnEXIT.TabIndex = 8
        Me.btnEXIT.Text = "Abbandona"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRectShape
        '
        'pnlMenuAddRemove
        '
        Me.pnlMenuAddRemove.Controls.Add(Me.btnViewDEL)
        Me.pnlMenuAddRemove.Controls.Add(Me.btnViewADD)
        Me.pnlMenuAddRemove.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuAddRemove.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenuAddRemove.Name = "pnlMenuAddRemove"
        Me.pnlMenuAddRemove.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenuAddRemove.Size = New System.Drawing.Size(655, 61)
        Me.pnlMenuAddRemove.TabIndex = 4
        '
        'btnViewDEL
        '
        Me.btnViewDEL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewDEL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewDEL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnViewDEL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnViewDEL.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnViewDEL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewDEL.BorderRoundRect = 10.0!
        Me.btnViewDEL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnViewDEL.Debug = False
        Me.btnViewDEL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnViewDEL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewDEL.ForeColor = System.Drawing.Color.White
        Me.btnViewDEL.HotWhenPressed = True
        Me.btnViewDEL.Image = CType(resources.GetObject("btnViewDEL.Image"), System.Drawing.Image)
        Me.btnViewDEL.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnViewDEL.LastPressed = False
        Me.btnViewDEL.Location = New System.Drawing.Point(251, 2)
        Me.btnViewDEL.Name = "btnViewDEL"
        Me.btnViewDEL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewDEL.Size = New System.Drawing.Size(402, 57)
        Me.btnViewDEL.TabIndex = 6
        Me.btnViewDEL.Text = "Varianti Rimozione"
        Me.btnViewDEL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewDEL.TranslateObject = True
        Me.btnViewDEL.UseCompatibleTextRendering = True
        Me.btnViewDEL.UseVisualStyleBackColor = True
        Me.btnViewDEL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRectShape
        '
        'btnViewADD
        '
        Me.btnViewADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnViewADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnViewADD.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnViewADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewADD.BorderRoundRect = 10.0!
        Me.btnViewADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Squared
        Me.btnViewADD.Debug = False
        Me.btnViewADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnViewADD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewADD.ForeColor = System.Drawing.Color.White
        Me.btnViewADD.HotWhenPressed = True
        Me.btnViewADD.Image = CType(resources.GetObject("btnViewADD.Image"), System.Drawing.Image)
        Me.btnViewADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnViewADD.LastPressed = False
        Me.btnViewADD.Location = New System.Drawing.Point(2, 2)
        Me.btnViewADD.Name = "btnViewADD"
        Me.btnViewADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewADD.Size = New System.Drawing.Size(249, 57)
        Me.btnViewADD.TabIndex = 5
        Me.btnViewADD.Text = "Varianti Aggiuntive"
        Me.btnViewADD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewADD.TranslateObject = True
        Me.btnViewADD.UseCompatibleTextRendering = True
        Me.btnViewADD.UseVisualStyleBackColor = True
        Me.btnViewADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRectShape
        '
        'pnlMainVarianti
        '
        Me.pnlMainVarianti.BackColor = System.Drawing.Color.DimGray
        Me.pnlMainVarianti.Controls.Add(Me.pnlDEL)
        Me.pnlMainVarianti.Controls.Add(Me.pnlADD)
        Me.pnlMainVarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainVarianti.Location = New System.Drawing.Point(0, 61)
        Me.pnlMainVarianti.Name = "pnlMainVarianti"
        Me.pnlMainVarianti.Size = New System.Drawing.Size(655, 302)
        Me.pnlMainVarianti.TabIndex = 5
        '
        'pnlDEL
        '
        Me.pnlDEL.BackColor = System.Drawing.Color.Transparent
        Me.pnlDEL.Controls.Add(Me.pnlDEL_TARGET_MAIN)
        Me.pnlDEL.Controls.Add(Me.VScrollDEL_TARGET)
        Me.pnlDEL.Controls.Add(Me.VScrolDEL_SOURCE)
        Me.pnlDEL.Controls.Add(Me.pnlDEL_SOURCE_MAIN)
        Me.pnlDEL.Location = New System.Drawing.Point(217, 26)
        Me.pnlDEL.Name = "pnlDEL"
        Me.pnlDEL.Size = New System.Drawing.Size(189, 156)
        Me.pnlDEL.TabIndex = 1
        '
        'pnlDEL_TARGET_MAIN
        '
        Me.pnlDEL_TARGET_MAIN.Controls.Add(Me.pnlDEL_TARGET)
        Me.pnlDEL_TARGET_MAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDEL_TARGET_MAIN.Location = New System.Drawing.Point(95, 0)
        Me.pnlDEL_TARGET_MAIN.Name = "pnlDEL_TARGET_MAIN"
        Me.pnlDEL_TARGET_MAIN.Size = New System.Drawing.Size(54, 156)
        Me.pnlDEL_TARGET_MAIN.TabIndex = 2
        '
        'pnlDEL_TARGET
        '
        Me.pnlDEL_TARGET.AutoSize = True
        Me.pnlDEL_TARGET.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlDEL_TARGET.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlDEL_TARGET.Location = New System.Drawing.Point(0, 0)
        Me.pnlDEL_TARGET.MinimumSize = New System.Drawing.Size(40, 40)
        Me.pnlDEL_TARGET.Name = "pnlDEL_TARGET"
        Me.pnlDEL_TARGET.Size = New System.Drawing.Size(40, 40)
        Me.pnlDEL_TARGET.TabIndex = 0
        '
        'VScrollDEL_TARGET
        '
        Me.VScrollDEL_TARGET.ActiveMoveControl = False
        Me.VScrollDEL_TARGET.Contaniner = Nothing
        Me.VScrollDEL_TARGET.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollDEL_TARGET.Location = New System.Drawing.Point(149, 0)
        Me.VScrollDEL_TARGET.Manual = False
        Me.VScrollDEL_TARGET.Name = "VScrollDEL_TARGET"
        Me.VScrollDEL_TARGET.Size = New System.Drawing.Size(40, 156)
        Me.VScrollDEL_TARGET.SizeCtrl = 0.0!
        Me.VScrollDEL_TARGET.SizeView = 0.0!
        Me.VScrollDEL_TARGET.TabIndex = 3
        Me.VScrollDEL_TARGET.Text = "ClsEvoVScrollbar2"
        Me.VScrollDEL_TARGET.Value = 0.0!
        '
        'VScrolDEL_SOURCE
        '
        Me.VScrolDEL_SOURCE.ActiveMoveControl = False
        Me.VScrolDEL_SOURCE.Contaniner = Nothing
        Me.VScrolDEL_SOURCE.Dock = System.Windows.Forms.DockStyle.Left
        Me.VScrolDEL_SOURCE.Location = New System.Drawing.Point(55, 0)
        Me.VScrolDEL_SOURCE.Manual = False
        Me.VScrolDEL_SOURCE.Name = "VScrolDEL_SOURCE"
        Me.VScrolDEL_SOURCE.Size = New System.Drawing.Size(40, 156)
        Me.VScrolDEL_SOURCE.SizeCtrl = 0.0!
        Me.VScrolDEL_SOURCE.SizeView = 0.0!
        Me.VScrolDEL_SOURCE.TabIndex = 1
        Me.VScrolDEL_SOURCE.Text = "ClsEvoVScrollbar1"
        Me.VScrolDEL_SOURCE.Value = 0.0!
        '
        'pnlDEL_SOURCE_MAIN
        '
        Me.pnlDEL_SOURCE_MAIN.Controls.Add(Me.pnlDEL_SOURCE)
        Me.pnlDEL_SOURCE_MAIN.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDEL_SOURCE_MAIN.Location = New System.Drawing.Point(0, 0)
        Me.pnlDEL_SOURCE_MAIN.Name = "pnlDEL_SOURCE_MAIN"
        Me.pnlDEL_SOURCE_MAIN.Size = New System.Drawing.Size(55, 156)
        Me.pnlDEL_SOURCE_MAIN.TabIndex = 0
        '
        'pnlDEL_SOURCE
        '
        Me.pnlDEL_SOURCE.AutoSize = True
        Me.pnlDEL_SOURCE.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlDEL_SOURCE.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlDEL_SOURCE.Location = New System.Drawing.Point(0, 0)
        Me.pnlDEL_SOURCE.MinimumSize = New System.Drawing.Size(40, 40)
        Me.pnlDEL_SOURCE.Name = "pnlDEL_SOURCE"
        Me.pnlDEL_SOURCE.Size = New System.Drawing.Size(40, 40)
        Me.pnlDEL_SOURCE.TabIndex = 1
        '
        'pnlADD
        '
        Me.pnlADD.BackColor = System.Drawing.Color.Transparent
        Me.pnlADD.Controls.Add(Me.pnlADD_TARGET_MAIN)
        Me.pnlADD.Controls.Add(Me.VScrollADD_TARGET)
        Me.pnlADD.Controls.Add(Me.VScrollADD_SOURCE)
        Me.pnlADD.Controls.Add(Me.pnlADD_SOURCE_MAIN)
        Me.pnlADD.Location = New System.Drawing.Point(17, 26)
        Me.pnlADD.Name = "pnlADD"
        Me.pnlADD.Size = New System.Drawing.Size(194, 156)
        Me.pnlADD.TabIndex = 0
        '
        'pnlADD_TARGET_MAIN
        '
        Me.pnlADD_TARGET_MAIN.Controls.Add(Me.pnlADD_TARGET)
        Me.pnlADD_TARGET_MAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlADD_TARGET_MAIN.Location = New System.Drawing.Point(95, 0)
        Me.pnlADD_TARGET_MAIN.Name = "pnlADD_TARGET_MAIN"
        Me.pnlADD_TARGET_MAIN.Size = New System.Drawing.Size(59, 156)
        Me.pnlADD_TARGET_MAIN.TabIndex = 2
        '
        'pnlADD_TARGET
        '
        Me.pnlADD_TARGET.AutoSize = True
        Me.pnlADD_TARGET.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlADD_TARGET.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlADD_TARGET.Location = New System.Drawing.Point(0, 0)
        Me.pnlADD_TARGET.MinimumSize = New System.Drawing.Size(40, 40)
        Me.pnlADD_TARGET.Name = "pnlADD_TARGET"
        Me.pnlADD_TARGET.Size = New System.Drawing.Size(40, 40)
        Me.pnlADD_TARGET.TabIndex = 0
        '
        'VScrollADD_TARGET
        '
        Me.VScrollADD_TARGET.ActiveMoveControl = False
        Me.VScrollADD_TARGET.Contaniner = Nothing
        Me.VScrollADD_TARGET.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollADD_TARGET.Location = New System.Drawing.Point(154, 0)
        Me.VScrollADD_TARGET.Manual = False
        Me.VScrollADD_TARGET.Name = "VScrollADD_TARGET"
        Me.VScrollADD_TARGET.Size = New System.Drawing.Size(40, 156)
        Me.VScrollADD_TARGET.SizeCtrl = 0.0!
        Me.VScrollADD_TARGET.SizeView = 0.0!
        Me.VScrollADD_TARGET.TabIndex = 3
        Me.VScrollADD_TARGET.Text = "ClsEvoVScrollbar2"
        Me.VScrollADD_TARGET.Value = 0.0!
        '
        'VScrollADD_SOURCE
        '
        Me.VScrollADD_SOURCE.ActiveMoveControl = False
        Me.VScrollADD_SOURCE.Contaniner = Nothing
        Me.VScrollADD_SOURCE.Dock = System.Windows.Forms.DockStyle.Left
        Me.VScrollADD_SOURCE.Location = New System.Drawing.Point(55, 0)
        Me.VScrollADD_SOURCE.Manual = False
        Me.VScrollADD_SOURCE.Name = "VScrollADD_SOURCE"
        Me.VScrollADD_SOURCE.Size = New System.Drawing.Size(40, 156)
        Me.VScrollADD_SOURCE.SizeCtrl = 0.0!
        Me.VScrollADD_SOURCE.SizeView = 0.0!
        Me.VScrollADD_SOURCE.TabIndex = 1
        Me.VScrollADD_SOURCE.Text = "ClsEvoVScrollbar1"
        Me.VScrollADD_SOURCE.Value = 0.0!
        '
        'pnlADD_SOURCE_MAIN
        '
        Me.pnlADD_SOURCE_MAIN.Controls.Add(Me.pnlADD_SOURCE)
        Me.pnlADD_SOURCE_MAIN.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlADD_SOURCE_MAIN.Location = New System.Drawing.Point(0, 0)
        Me.pnlADD_SOURCE_MAIN.Name = "pnlADD_SOURCE_MAIN"
        Me.pnlADD_SOURCE_MAIN.Size = New System.Drawing.Size(55, 156)
        Me.pnlADD_SOURCE_MAIN.TabIndex = 0
        '
        'pnlADD_SOURCE
        '
        Me.pnlADD_SOURCE.AutoSize = True
        Me.pnlADD_SOURCE.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlADD_SOURCE.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlADD_SOURCE.Location = New System.Drawing.Point(0, 0)
        Me.pnlADD_SOURCE.MinimumSize = New System.Drawing.Size(40, 40)
        Me.pnlADD_SOURCE.Name = "pnlADD_SOURCE"
        Me.pnlADD_SOURCE.Size = New System.Drawing.Size(40, 40)
        Me.pnlADD_SOURCE.TabIndex = 1
        '
        'pnlMainItems
        '
        Me.pnlMainItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMainItems.Controls.Add(Me.pnlMainVarianti)
        Me.pnlMainItems.Controls.Add(Me.pnlMenuAddRemove)
        Me.pnlMainItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainItems.Location = New System.Drawing.Point(148, 108)
        Me.pnlMainItems.Name = "pnlMainItems"
        Me.pnlMainItems.Size = New System.Drawing.Size(659, 367)
        Me.pnlMainItems.TabIndex = 6
        '
        'ClsEvoVScrollbarCheck
        '
        Me.ClsEvoVScrollbarCheck.ActiveMoveControl = True
        Me.ClsEvoVScrollbarCheck.Contaniner = Me.pnlRigheChecked
        Me.ClsEvoVScrollbarCheck.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsEvoVScrollbarCheck.Location = New System.Drawing.Point(91, 108)
        Me.ClsEvoVScrollbarCheck.Manual = False
        Me.ClsEvoVScrollbarCheck.Name = "ClsEvoVScrollbarCheck"
        Me.ClsEvoVScrollbarCheck.Size = New System.Drawing.Size(57, 367)
        Me.ClsEvoVScrollbarCheck.SizeCtrl = 50.0!
        Me.ClsEvoVScrollbarCheck.SizeView = 363.0!
        Me.ClsEvoVScrollbarCheck.TabIndex = 0
        Me.ClsEvoVScrollbarCheck.Text = "ClsEvoVScrollbar1"
        Me.ClsEvoVScrollbarCheck.Value = 0.0!
        '
        'frmVariantiRigaOrdine
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(807, 475)
        Me.Controls.Add(Me.pnlMainItems)
        Me.Controls.Add(Me.ClsEvoVScrollbarCheck)
        Me.Controls.Add(Me.pnlRigheChecked)
        Me.Controls.Add(Me.pnlTOP)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVariantiRigaOrdine"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Varianti"
        Me.Controls.SetChildIndex(Me.pnlTOP, 0)
        Me.Controls.SetChildIndex(Me.pnlRigheChecked, 0)
        Me.Controls.SetChildIndex(Me.ClsEvoVScrollbarCheck, 0)
        Me.Controls.SetChildIndex(Me.pnlMainItems, 0)
        Me.pnlRigheChecked.ResumeLayout(False)
        Me.pnlRigheChecked.PerformLayout()
        Me.pnlTOP.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlMenuAddRemove.ResumeLayout(False)
        Me.pnlMainVarianti.ResumeLayout(False)
        Me.pnlDEL.ResumeLayout(False)
        Me.pnlDEL_TARGET_MAIN.ResumeLayout(False)
        Me.pnlDEL_TARGET_MAIN.PerformLayout()
        Me.pnlDEL_SOURCE_MAIN.ResumeLayout(False)
        Me.pnlDEL_SOURCE_MAIN.PerformLayout()
        Me.pnlADD.ResumeLayout(False)
        Me.pnlADD_TARGET_MAIN.ResumeLayout(False)
        Me.pnlADD_TARGET_MAIN.PerformLayout()
        Me.pnlADD_SOURCE_MAIN.ResumeLayout(False)
        Me.pnlADD_SOURCE_MAIN.PerformLayout()
        Me.pnlMainItems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlRigheChecked As System.Windows.Forms.Panel
    Friend WithEvents pnlTOP As System.Windows.Forms.Panel
    Friend WithEvents lblArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents lblVariantiREMOVE As ClassiInterfaccia.clsLabel
    Friend WithEvents lblVariantiADD As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMenuAddRemove As System.Windows.Forms.Panel
    Friend WithEvents btnViewDEL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnViewADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMainVarianti As System.Windows.Forms.Panel
    Friend WithEvents pnlADD As System.Windows.Forms.Panel
    Friend WithEvents pnlADD_TARGET_MAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlADD_TARGET As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents VScrollADD_TARGET As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents VScrollADD_SOURCE As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlADD_SOURCE_MAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlADD_SOURCE As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlMainItems As System.Windows.Forms.Panel
    Friend WithEvents pnlDEL As System.Windows.Forms.Panel
    Friend WithEvents pnlDEL_TARGET_MAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlDEL_TARGET As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents VScrollDEL_TARGET As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents VScrolDEL_SOURCE As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlDEL_SOURCE_MAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlDEL_SOURCE As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsEvoVScrollbarCheck As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlRigheCheckedInside As System.Windows.Forms.Panel
End Class
End Namespace
