Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckOperazioni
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckOperazioni))
        Me.ImageListCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlMenuTop = New System.Windows.Forms.Panel()
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.pnlItems = New System.Windows.Forms.Panel()
        Me.pnlMenuTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListCheck
        '
        Me.ImageListCheck.ImageStream = CType(resources.GetObject("ImageListCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCheck.Images.SetKeyName(0, "check48.png")
        Me.ImageListCheck.Images.SetKeyName(1, "hijack_48.png")
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.BackColor = System.Drawing.Color.DimGray
        Me.pnlMenuTop.Controls.Add(Me.lblTitle)
        Me.pnlMenuTop.Controls.Add(Me.btnOK)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenuTop.Size = New System.Drawing.Size(397, 74)
        Me.pnlMenuTop.TabIndex = 2
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(3, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitle.Size = New System.Drawing.Size(308, 68)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "..."
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = CType(10, Single)
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Vertical_Gradient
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
        Me.btnOK.Location = New System.Drawing.Point(311, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(83, 68)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "Chiudi"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Continuo
        '
        'pnlItems
        '
        Me.pnlItems.BackColor = System.Drawing.Color.DimGray
        Me.pnlItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItems.Location = New System.Drawing.Point(0, 107)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlItems.Size = New System.Drawing.Size(397, 185)
        Me.pnlItems.TabIndex = 3
        '
        'frmCheckOperazioni
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 292)
        Me.Controls.Add(Me.pnlItems)
        Me.Controls.Add(Me.pnlMenuTop)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCheckOperazioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.SetChildIndex(Me.pnlMenuTop, 0)
        Me.Controls.SetChildIndex(Me.pnlItems, 0)
        Me.pnlMenuTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListCheck As System.Windows.Forms.ImageList
    Friend WithEvents pnlMenuTop As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
End Class
End Namespace
