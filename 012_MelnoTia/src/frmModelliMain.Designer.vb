<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModelliMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModelliMain))
        Me.pnlMenuListini = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnModelli = New ClassiInterfaccia.clsBoxButton
        Me.btnProprieta = New ClassiInterfaccia.clsBoxButton
        Me.btnTipoDato = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuListini.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenuListini
        '
        Me.pnlMenuListini.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuListini.Controls.Add(Me.btnExit)
        Me.pnlMenuListini.Controls.Add(Me.btnModelli)
        Me.pnlMenuListini.Controls.Add(Me.btnProprieta)
        Me.pnlMenuListini.Controls.Add(Me.btnTipoDato)
        Me.pnlMenuListini.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuListini.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuListini.Name = "pnlMenuListini"
        Me.pnlMenuListini.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenuListini.Size = New System.Drawing.Size(253, 273)
        Me.pnlMenuListini.TabIndex = 4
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
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(2, 203)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(249, 67)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StretchStyle
        '
        'btnModelli
        '
        Me.btnModelli.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnModelli.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnModelli.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnModelli.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnModelli.BorderColor = System.Drawing.Color.DimGray
        Me.btnModelli.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnModelli.BorderRoundRect = 10.0!
        Me.btnModelli.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnModelli.Debug = False
        Me.btnModelli.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnModelli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModelli.ForeColor = System.Drawing.Color.White
        Me.btnModelli.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnModelli.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnModelli.HotWhenPressed = True
        Me.btnModelli.Image = CType(resources.GetObject("btnModelli.Image"), System.Drawing.Image)
        Me.btnModelli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModelli.LastPressed = False
        Me.btnModelli.Location = New System.Drawing.Point(2, 136)
        Me.btnModelli.Name = "btnModelli"
        Me.btnModelli.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModelli.Size = New System.Drawing.Size(249, 67)
        Me.btnModelli.TabIndex = 4
        Me.btnModelli.Text = "Modelli Listini"
        Me.btnModelli.TranslateObject = False
        Me.btnModelli.UseCompatibleTextRendering = True
        Me.btnModelli.UseVisualStyleBackColor = True
        Me.btnModelli.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StretchStyle
        '
        'btnProprieta
        '
        Me.btnProprieta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnProprieta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnProprieta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnProprieta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnProprieta.BorderColor = System.Drawing.Color.DimGray
        Me.btnProprieta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnProprieta.BorderRoundRect = 10.0!
        Me.btnProprieta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnProprieta.Debug = False
        Me.btnProprieta.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnProprieta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProprieta.ForeColor = System.Drawing.Color.White
        Me.btnProprieta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnProprieta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnProprieta.HotWhenPressed = True
        Me.btnProprieta.Image = CType(resources.GetObject("btnProprieta.Image"), System.Drawing.Image)
        Me.btnProprieta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnProprieta.LastPressed = False
        Me.btnProprieta.Location = New System.Drawing.Point(2, 69)
        Me.btnProprieta.Name = "btnProprieta"
        Me.btnProprieta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProprieta.Size = New System.Drawing.Size(249, 67)
        Me.btnProprieta.TabIndex = 2
        Me.btnProprieta.Text = "Proprietà Listini"
        Me.btnProprieta.TranslateObject = False
        Me.btnProprieta.UseCompatibleTextRendering = True
        Me.btnProprieta.UseVisualStyleBackColor = True
        Me.btnProprieta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StretchStyle
        '
        'btnTipoDato
        '
        Me.btnTipoDato.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTipoDato.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTipoDato.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTipoDato.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTipoDato.BorderColor = System.Drawing.Color.DimGray
        Me.btnTipoDato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTipoDato.BorderRoundRect = 10.0!
        Me.btnTipoDato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnTipoDato.Debug = False
        Me.btnTipoDato.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTipoDato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTipoDato.ForeColor = System.Drawing.Color.White
        Me.btnTipoDato.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTipoDato.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTipoDato.HotWhenPressed = True
        Me.btnTipoDato.Image = CType(resources.GetObject("btnTipoDato.Image"), System.Drawing.Image)
        Me.btnTipoDato.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTipoDato.LastPressed = False
        Me.btnTipoDato.Location = New System.Drawing.Point(2, 2)
        Me.btnTipoDato.Name = "btnTipoDato"
        Me.btnTipoDato.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTipoDato.Size = New System.Drawing.Size(249, 67)
        Me.btnTipoDato.TabIndex = 3
        Me.btnTipoDato.Text = "Tipi di dato"
        Me.btnTipoDato.TranslateObject = False
        Me.btnTipoDato.UseCompatibleTextRendering = True
        Me.btnTipoDato.UseVisualStyleBackColor = True
        Me.btnTipoDato.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StretchStyle
        '
        'frmModelliListiniMain
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(253, 306)
        Me.Controls.Add(Me.pnlMenuListini)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmModelliListiniMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TextForm = "Menu Modelli Listini"
        Me.Controls.SetChildIndex(Me.pnlMenuListini, 0)
        Me.pnlMenuListini.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuListini As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnModelli As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnProprieta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTipoDato As ClassiInterfaccia.clsBoxButton
End Class
