Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVariantiRigaVendita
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVariantiRigaVendita))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnUP = New ClassiInterfaccia.clsBoxButton()
        Me.btnDN = New ClassiInterfaccia.clsBoxButton()
        Me.pnlMenuVariantiMain = New EvBox.frmVariantiRigaVendita.clsPanelMainContainerVariantiProgress()
        Me.pnlMenuVarianti = New ClassiInterfaccia.clsPanelScroll()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblArticoloPrincipale = New System.Windows.Forms.Label()
        Me.btnCheckREMOVE = New ClassiInterfaccia.clsBoxButton()
        Me.ImageListPLUS_MINUS = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCheckADD = New ClassiInterfaccia.clsBoxButton()
        Me.pnlBottom.SuspendLayout()
        Me.pnlMenuVariantiMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnAbort)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnUP)
        Me.pnlBottom.Controls.Add(Me.btnDN)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 503)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(778, 75)
        Me.pnlBottom.TabIndex = 4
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDO_STONDATO
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(85, 0)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(299, 75)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BARRA_VERTICALE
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDO_SPESSO_STONDATO
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(384, 0)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(309, 75)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "CONFERMA"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BARRA_VERTICALE
        '
        'btnUP
        '
        Me.btnUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUP.BorderRoundRect = 10.0!
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDO_SPESSO_STONDATO
        Me.btnUP.Debug = False
        Me.btnUP.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(0, 0)
        Me.btnUP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(85, 75)
        Me.btnUP.TabIndex = 2
        Me.btnUP.TranslateObject = False
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BARRA_VERTICALE
        '
        'btnDN
        '
        Me.btnDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDN.BorderRoundRect = 10.0!
        Me.btnDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDO_SPESSO_STONDATO
        Me.btnDN.Debug = False
        Me.btnDN.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDN.ForeColor = System.Drawing.Color.White
        Me.btnDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDN.HotWhenPressed = True
        Me.btnDN.Image = CType(resources.GetObject("btnDN.Image"), System.Drawing.Image)
        Me.btnDN.LastPressed = False
        Me.btnDN.Location = New System.Drawing.Point(693, 0)
        Me.btnDN.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Name = "btnDN"
        Me.btnDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Size = New System.Drawing.Size(85, 75)
        Me.btnDN.TabIndex = 1
        Me.btnDN.TranslateObject = False
        Me.btnDN.UseCompatibleTextRendering = True
        Me.btnDN.UseVisualStyleBackColor = True
        Me.btnDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BARRA_VERTICALE
        '
        'pnlMenuVariantiMain
        '
        Me.pnlMenuVariantiMain.BackColor = System.Drawing.Color.DimGray
        Me.pnlMenuVariantiMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlMenuVariantiMain.Controls.Add(Me.pnlMenuVarianti)
        Me.pnlMenuVariantiMain.Count = 0
        Me.pnlMenuVariantiMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuVariantiMain.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlMenuVariantiMain.IsFlow = False
        Me.pnlMenuVariantiMain.IsMainPanel = True
        Me.pnlMenuVariantiMain.Loading = False
        Me.pnlMenuVariantiMain.Location = New System.Drawing.Point(0, 90)
        Me.pnlMenuVariantiMain.MaxCount = 0
        Me.pnlMenuVariantiMain.Name = "pnlMenuVariantiMain"
        Me.pnlMenuVariantiMain.Size = New System.Drawing.Size(778, 413)
        Me.pnlMenuVariantiMain.TabIndex = 0
        '
        'pnlMenuVarianti
        '
        Me.pnlMenuVarianti.BackColor = System.Drawing.Color.DimGray
        Me.pnlMenuVarianti.BackGroundText = ""
        Me.pnlMenuVarianti.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlMenuVarianti.ExtendControlInside = False
        Me.pnlMenuVarianti.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlMenuVarianti.IsComplexControlInside = False
        Me.pnlMenuVarianti.IsFlow = True
        Me.pnlMenuVarianti.IsMainPanel = False
        Me.pnlMenuVarianti.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenuVarianti.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlMenuVarianti.Name = "pnlMenuVarianti"
        Me.pnlMenuVarianti.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlMenuVarianti.Size = New System.Drawing.Size(50, 50)
        Me.pnlMenuVarianti.TabIndex = 0
        Me.pnlMenuVarianti.TouchScroll = True
        Me.pnlMenuVarianti.TouchTollerance = 10.0!
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblArticoloPrincipale)
        Me.Panel1.Controls.Add(Me.btnCheckREMOVE)
        Me.Panel1.Controls.Add(Me.btnCheckADD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 57)
        Me.Panel1.TabIndex = 5
        '
        'lblArticoloPrincipale
        '
        Me.lblArticoloPrincipale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticoloPrincipale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblArticoloPrincipale.Location = New System.Drawing.Point(85, 0)
        Me.lblArticoloPrincipale.Name = "lblArticoloPrincipale"
        Me.lblArticoloPrincipale.Size = New System.Drawing.Size(608, 57)
        Me.lblArticoloPrincipale.TabIndex = 3
        Me.lblArticoloPrincipale.Text = "..."
        Me.lblArticoloPrincipale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCheckREMOVE
        '
        Me.btnCheckREMOVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckREMOVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckREMOVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckREMOVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckREMOVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnCheckREMOVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckREMOVE.BorderRoundRect = 10.0!
        Me.btnCheckREMOVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDO_SOTTILE_STONDATO
        Me.btnCheckREMOVE.Debug = False
        Me.btnCheckREMOVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCheckREMOVE.ForeColor = System.Drawing.Color.White
        Me.btnCheckREMOVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckREMOVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckREMOVE.HotWhenPressed = True
        Me.btnCheckREMOVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCheckREMOVE.ImageIndex = 1
        Me.btnCheckREMOVE.ImageList = Me.ImageListPLUS_MINUS
        Me.btnCheckREMOVE.LastPressed = False
        Me.btnCheckREMOVE.Location = New System.Drawing.Point(693, 0)
        Me.btnCheckREMOVE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckREMOVE.Name = "btnCheckREMOVE"
        Me.btnCheckREMOVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckREMOVE.Size = New System.Drawing.Size(85, 57)
        Me.btnCheckREMOVE.TabIndex = 5
        Me.btnCheckREMOVE.Text = "in Rimozione"
        Me.btnCheckREMOVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCheckREMOVE.TranslateObject = False
        Me.btnCheckREMOVE.UseCompatibleTextRendering = True
        Me.btnCheckREMOVE.UseVisualStyleBackColor = True
        Me.btnCheckREMOVE.Visible = False
        Me.btnCheckREMOVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BARRA_VERTICALE
        '
        'ImageListPLUS_MINUS
        '
        Me.ImageListPLUS_MINUS.ImageStream = CType(resources.GetObject("ImageListPLUS_MINUS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPLUS_MINUS.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPLUS_MINUS.Images.SetKeyName(0, "plus.png")
        Me.ImageListPLUS_MINUS.Images.SetKeyName(1, "minus.png")
        '
        'btnCheckADD
        '
        Me.btnCheckADD.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckADD.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckADD.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckADD.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckADD.BorderColor = System.Drawing.Color.DimGray
        Me.btnCheckADD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckADD.BorderRoundRect = 10.0!
        Me.btnCheckADD.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDO_SOTTILE_STONDATO
        Me.btnCheckADD.Debug = False
        Me.btnCheckADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCheckADD.ForeColor = System.Drawing.Color.White
        Me.btnCheckADD.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckADD.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckADD.HotWhenPressed = True
        Me.btnCheckADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCheckADD.ImageIndex = 0
        Me.btnCheckADD.ImageList = Me.ImageListPLUS_MINUS
        Me.btnCheckADD.LastPressed = False
        Me.btnCheckADD.Location = New System.Drawing.Point(0, 0)
        Me.btnCheckADD.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Pressed
        Me.btnCheckADD.Name = "btnCheckADD"
        Me.btnCheckADD.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Pressed
        Me.btnCheckADD.Size = New System.Drawing.Size(85, 57)
        Me.btnCheckADD.TabIndex = 4
        Me.btnCheckADD.Text = "in Aggiunta"
        Me.btnCheckADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCheckADD.TranslateObject = False
        Me.btnCheckADD.UseCompatibleTextRendering = True
        Me.btnCheckADD.UseVisualStyleBackColor = True
        Me.btnCheckADD.Visible = False
        Me.btnCheckADD.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BARRA_VERTICALE
        '
        'frmVariantiRigaVendita
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(778, 578)
        Me.Controls.Add(Me.pnlMenuVariantiMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.MaximumSize = New System.Drawing.Size(800, 600)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmVariantiRigaVendita"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Varianti"
        Me.Controls.SetChildIndex(Me.pnlBottom, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlMenuVariantiMain, 0)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlMenuVariantiMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMenuVariantiMain As EvBox.frmVariantiRigaVendita.clsPanelMainContainerVariantiProgress
    Friend WithEvents pnlMenuVarianti As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents btnUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblArticoloPrincipale As System.Windows.Forms.Label
    Friend WithEvents btnCheckREMOVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListPLUS_MINUS As System.Windows.Forms.ImageList
    Friend WithEvents btnCheckADD As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
