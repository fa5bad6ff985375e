<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuListini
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuListini))
        Me.btnTipoListino = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuListini = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnListino = New ClassiInterfaccia.clsBoxButton
        Me.btnModelloListino = New ClassiInterfaccia.clsBoxButton
        Me.pnlMenuListini.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTipoListino
        '
        Me.btnTipoListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTipoListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTipoListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTipoListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTipoListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnTipoListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTipoListino.BorderRoundRect = 10.0!
        Me.btnTipoListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRectangle
        Me.btnTipoListino.Debug = False
        Me.btnTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTipoListino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTipoListino.ForeColor = System.Drawing.Color.White
        Me.btnTipoListino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTipoListino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTipoListino.HotWhenPressed = True
        Me.btnTipoListino.Image = CType(resources.GetObject("btnTipoListino.Image"), System.Drawing.Image)
        Me.btnTipoListino.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTipoListino.LastPressed = False
        Me.btnTipoListino.Location = New System.Drawing.Point(2, 69)
        Me.btnTipoListino.Name = "btnTipoListino"
        Me.btnTipoListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTipoListino.Size = New System.Drawing.Size(249, 67)
        Me.btnTipoListino.TabIndex = 2
        Me.btnTipoListino.Text = "Tipi Listino"
        Me.btnTipoListino.TranslateObject = False
        Me.btnTipoListino.UseCompatibleTextRendering = True
        Me.btnTipoListino.UseVisualStyleBackColor = True
        Me.btnTipoListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.LikeOutlook
        '
        'pnlMenuListini
        '
        Me.pnlMenuListini.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuListini.Controls.Add(Me.btnExit)
        Me.pnlMenuListini.Controls.Add(Me.btnListino)
        Me.pnlMenuListini.Controls.Add(Me.btnTipoListino)
        Me.pnlMenuListini.Controls.Add(Me.btnModelloListino)
        Me.pnlMenuListini.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuListini.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuListini.Name = "pnlMenuListini"
        Me.pnlMenuListini.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenuListini.Size = New System.Drawing.Size(253, 273)
        Me.pnlMenuListini.TabIndex = 3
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRectangle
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
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.LikeOutlook
        '
        'btnListino
        '
        Me.btnListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnListino.BorderRoundRect = 10.0!
        Me.btnListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRectangle
        Me.btnListino.Debug = False
        Me.btnListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnListino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListino.ForeColor = System.Drawing.Color.White
        Me.btnListino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnListino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnListino.HotWhenPressed = True
        Me.btnListino.Image = CType(resources.GetObject("btnListino.Image"), System.Drawing.Image)
        Me.btnListino.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnListino.LastPressed = False
        Me.btnListino.Location = New System.Drawing.Point(2, 136)
        Me.btnListino.Name = "btnListino"
        Me.btnListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnListino.Size = New System.Drawing.Size(249, 67)
        Me.btnListino.TabIndex = 4
        Me.btnListino.Text = "Modifica Listini"
        Me.btnListino.TranslateObject = False
        Me.btnListino.UseCompatibleTextRendering = True
        Me.btnListino.UseVisualStyleBackColor = True
        Me.btnListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.LikeOutlook
        '
        'btnModelloListino
        '
        Me.btnModelloListino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnModelloListino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnModelloListino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnModelloListino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnModelloListino.BorderColor = System.Drawing.Color.DimGray
        Me.btnModelloListino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnModelloListino.BorderRoundRect = 10.0!
        Me.btnModelloListino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderRoundRectangle
        Me.btnModelloListino.Debug = False
        Me.btnModelloListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnModelloListino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModelloListino.ForeColor = System.Drawing.Color.White
        Me.btnModelloListino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnModelloListino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnModelloListino.HotWhenPressed = True
        Me.btnModelloListino.Image = CType(resources.GetObject("btnModelloListino.Image"), System.Drawing.Image)
        Me.btnModelloListino.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModelloListino.LastPressed = False
        Me.btnModelloListino.Location = New System.Drawing.Point(2, 2)
        Me.btnModelloListino.Name = "btnModelloListino"
        Me.btnModelloListino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnModelloListino.Size = New System.Drawing.Size(249, 67)
        Me.btnModelloListino.TabIndex = 3
        Me.btnModelloListino.Text = "Modelli Listini"
        Me.btnModelloListino.TranslateObject = False
        Me.btnModelloListino.UseCompatibleTextRendering = True
        Me.btnModelloListino.UseVisualStyleBackColor = True
        Me.btnModelloListino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.LikeOutlook
        '
        'frmMenuListini
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(253, 306)
        Me.Controls.Add(Me.pnlMenuListini)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenuListini"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Menu Listini"
        Me.Controls.SetChildIndex(Me.pnlMenuListini, 0)
        Me.pnlMenuListini.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTipoListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMenuListini As System.Windows.Forms.Panel
    Friend WithEvents btnListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnModelloListino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton

End Class
