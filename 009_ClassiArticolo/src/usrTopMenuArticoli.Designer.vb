<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrTopMenuArticoli
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.btnNuovo = New ClassiInterfaccia.clsBoxButton
        Me.ClsBoxButton1 = New ClassiInterfaccia.clsBoxButton
        Me.ClsBoxButton2 = New ClassiInterfaccia.clsBoxButton
        Me.ClsBoxButton3 = New ClassiInterfaccia.clsBoxButton
        Me.ClsBoxButton4 = New ClassiInterfaccia.clsBoxButton
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel
        Me.pnlFillRight = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'btnNuovo
        '
        Me.btnNuovo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNuovo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNuovo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNuovo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNuovo.BorderColor = System.Drawing.Color.DimGray
        Me.btnNuovo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNuovo.BorderRoundRect = 10.0!
        Me.btnNuovo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNuovo.Debug = False
        Me.btnNuovo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNuovo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNuovo.ForeColor = System.Drawing.Color.White
        Me.btnNuovo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNuovo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNuovo.HotWhenPressed = True
        Me.btnNuovo.LastPressed = False
        Me.btnNuovo.Location = New System.Drawing.Point(3, 3)
        Me.btnNuovo.Name = "btnNuovo"
        Me.btnNuovo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNuovo.Size = New System.Drawing.Size(75, 48)
        Me.btnNuovo.TabIndex = 0
        Me.btnNuovo.Text = "Nuovo"
        Me.btnNuovo.TranslateObject = False
        Me.btnNuovo.UseCompatibleTextRendering = True
        Me.btnNuovo.UseVisualStyleBackColor = True
        Me.btnNuovo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ShowStyleActive
        '
        'ClsBoxButton1
        '
        Me.ClsBoxButton1.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton1.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton1.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton1.BorderRoundRect = 10.0!
        Me.ClsBoxButton1.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton1.Debug = False
        Me.ClsBoxButton1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton1.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton1.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.ClsBoxButton1.ForeColorEnabled = System.Drawing.Color.Orange
        Me.ClsBoxButton1.HotWhenPressed = True
        Me.ClsBoxButton1.LastPressed = False
        Me.ClsBoxButton1.Location = New System.Drawing.Point(78, 3)
        Me.ClsBoxButton1.Name = "ClsBoxButton1"
        Me.ClsBoxButton1.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton1.Size = New System.Drawing.Size(75, 48)
        Me.ClsBoxButton1.TabIndex = 1
        Me.ClsBoxButton1.Text = "Immagini"
        Me.ClsBoxButton1.TranslateObject = False
        Me.ClsBoxButton1.UseCompatibleTextRendering = True
        Me.ClsBoxButton1.UseVisualStyleBackColor = True
        Me.ClsBoxButton1.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ShowStyleActive
        '
        'ClsBoxButton2
        '
        Me.ClsBoxButton2.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton2.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton2.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton2.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton2.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton2.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton2.BorderRoundRect = 10.0!
        Me.ClsBoxButton2.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton2.Debug = False
        Me.ClsBoxButton2.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton2.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton2.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.ClsBoxButton2.ForeColorEnabled = System.Drawing.Color.Orange
        Me.ClsBoxButton2.HotWhenPressed = True
        Me.ClsBoxButton2.LastPressed = False
        Me.ClsBoxButton2.Location = New System.Drawing.Point(153, 3)
        Me.ClsBoxButton2.Name = "ClsBoxButton2"
        Me.ClsBoxButton2.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton2.Size = New System.Drawing.Size(75, 48)
        Me.ClsBoxButton2.TabIndex = 2
        Me.ClsBoxButton2.Text = "Listini"
        Me.ClsBoxButton2.TranslateObject = False
        Me.ClsBoxButton2.UseCompatibleTextRendering = True
        Me.ClsBoxButton2.UseVisualStyleBackColor = True
        Me.ClsBoxButton2.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ShowStyleActive
        '
        'ClsBoxButton3
        '
        Me.ClsBoxButton3.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton3.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton3.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton3.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton3.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton3.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton3.BorderRoundRect = 10.0!
        Me.ClsBoxButton3.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton3.Debug = False
        Me.ClsBoxButton3.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton3.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton3.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.ClsBoxButton3.ForeColorEnabled = System.Drawing.Color.Orange
        Me.ClsBoxButton3.HotWhenPressed = True
        Me.ClsBoxButton3.LastPressed = False
        Me.ClsBoxButton3.Location = New System.Drawing.Point(228, 3)
        Me.ClsBoxButton3.Name = "ClsBoxButton3"
        Me.ClsBoxButton3.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton3.Size = New System.Drawing.Size(75, 48)
        Me.ClsBoxButton3.TabIndex = 3
        Me.ClsBoxButton3.Text = "Avanzate"
        Me.ClsBoxButton3.TranslateObject = False
        Me.ClsBoxButton3.UseCompatibleTextRendering = True
        Me.ClsBoxButton3.UseVisualStyleBackColor = True
        Me.ClsBoxButton3.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ShowStyleActive
        '
        'ClsBoxButton4
        '
        Me.ClsBoxButton4.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ClsBoxButton4.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClsBoxButton4.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.ClsBoxButton4.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.ClsBoxButton4.BorderColor = System.Drawing.Color.DimGray
        Me.ClsBoxButton4.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton4.BorderRoundRect = 10.0!
        Me.ClsBoxButton4.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.ClsBoxButton4.Debug = False
        Me.ClsBoxButton4.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsBoxButton4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsBoxButton4.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton4.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.ClsBoxButton4.ForeColorEnabled = System.Drawing.Color.Orange
        Me.ClsBoxButton4.HotWhenPressed = True
        Me.ClsBoxButton4.LastPressed = False
        Me.ClsBoxButton4.Location = New System.Drawing.Point(303, 3)
        Me.ClsBoxButton4.Name = "ClsBoxButton4"
        Me.ClsBoxButton4.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsBoxButton4.Size = New System.Drawing.Size(93, 48)
        Me.ClsBoxButton4.TabIndex = 4
        Me.ClsBoxButton4.Text = "Inventario"
        Me.ClsBoxButton4.TranslateObject = False
        Me.ClsBoxButton4.UseCompatibleTextRendering = True
        Me.ClsBoxButton4.UseVisualStyleBackColor = True
        Me.ClsBoxButton4.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ShowStyleActive
        '
        'ClsLabel1
        '
        Me.ClsLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ClsLabel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(420, 3)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.Size = New System.Drawing.Size(46, 48)
        Me.ClsLabel1.TabIndex = 5
        Me.ClsLabel1.Text = "Filtri:"
        Me.ClsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ClsLabel1.TranslateObject = False
        '
        'pnlFillRight
        '
        Me.pnlFillRight.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFillRight.Location = New System.Drawing.Point(396, 3)
        Me.pnlFillRight.Name = "pnlFillRight"
        Me.pnlFillRight.Size = New System.Drawing.Size(24, 48)
        Me.pnlFillRight.TabIndex = 6
        '
        'usrTopMenuArticoli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.ClsLabel1)
        Me.Controls.Add(Me.pnlFillRight)
        Me.Controls.Add(Me.ClsBoxButton4)
        Me.Controls.Add(Me.ClsBoxButton3)
        Me.Controls.Add(Me.ClsBoxButton2)
        Me.Controls.Add(Me.ClsBoxButton1)
        Me.Controls.Add(Me.btnNuovo)
        Me.Name = "usrTopMenuArticoli"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(807, 54)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNuovo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton1 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton2 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton3 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton4 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlFillRight As System.Windows.Forms.Panel

End Class
