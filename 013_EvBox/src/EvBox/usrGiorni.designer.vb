Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrGiorni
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrGiorni))
        Me.pnlFix = New System.Windows.Forms.Panel()
        Me.btnAddDay = New ClassiInterfaccia.clsBoxButton()
        Me.btnToday = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGiorni = New System.Windows.Forms.Panel()
        Me.pnlInside = New System.Windows.Forms.Panel()
        Me.pnlClose = New System.Windows.Forms.Panel()
        Me.btnClose = New ClassiInterfaccia.clsBoxButton()
        Me.pnlCalendario = New System.Windows.Forms.Panel()
        Me.btnCalendario = New ClassiInterfaccia.clsBoxButton()
        Me.btnLEFT = New ClassiInterfaccia.clsBoxButton()
        Me.btnRIGHT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlFix.SuspendLayout()
        Me.pnlGiorni.SuspendLayout()
        Me.pnlClose.SuspendLayout()
        Me.pnlCalendario.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFix
        '
        Me.pnlFix.AutoSize = True
        Me.pnlFix.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFix.BackColor = System.Drawing.Color.Black
        Me.pnlFix.Controls.Add(Me.btnAddDay)
        Me.pnlFix.Controls.Add(Me.btnToday)
        Me.pnlFix.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFix.Location = New System.Drawing.Point(43, 2)
        Me.pnlFix.Name = "pnlFix"
        Me.pnlFix.Size = New System.Drawing.Size(136, 56)
        Me.pnlFix.TabIndex = 7
        '
        'btnAddDay
        '
        Me.btnAddDay.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAddDay.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAddDay.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAddDay.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAddDay.BorderColor = System.Drawing.Color.Gray
        Me.btnAddDay.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAddDay.BorderRoundRect = 10.0!
        Me.btnAddDay.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ActiveCorner
        Me.btnAddDay.Debug = False
        Me.btnAddDay.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAddDay.ForeColor = System.Drawing.Color.White
        Me.btnAddDay.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAddDay.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAddDay.HotWhenPressed = True
        Me.btnAddDay.Image = CType(resources.GetObject("btnAddDay.Image"), System.Drawing.Image)
        Me.btnAddDay.LastPressed = False
        Me.btnAddDay.Location = New System.Drawing.Point(92, 0)
        Me.btnAddDay.Name = "btnAddDay"
        Me.btnAddDay.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAddDay.Size = New System.Drawing.Size(44, 56)
        Me.btnAddDay.TabIndex = 5
        Me.btnAddDay.TranslateObject = False
        Me.btnAddDay.UseCompatibleTextRendering = True
        Me.btnAddDay.UseVisualStyleBackColor = True
        Me.btnAddDay.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DoubleColor
        '
        'btnToday
        '
        Me.btnToday.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnToday.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnToday.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnToday.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnToday.BorderColor = System.Drawing.Color.Gray
        Me.btnToday.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnToday.BorderRoundRect = 10.0!
        Me.btnToday.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ActiveCorner
        Me.btnToday.Debug = False
        Me.btnToday.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnToday.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToday.ForeColor = System.Drawing.Color.White
        Me.btnToday.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnToday.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnToday.HotWhenPressed = True
        Me.btnToday.LastPressed = False
        Me.btnToday.Location = New System.Drawing.Point(0, 0)
        Me.btnToday.Name = "btnToday"
        Me.btnToday.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnToday.Size = New System.Drawing.Size(92, 56)
        Me.btnToday.TabIndex = 6
        Me.btnToday.Text = " oggi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "00-00"
        Me.btnToday.TranslateObject = False
        Me.btnToday.UseCompatibleTextRendering = True
        Me.btnToday.UseVisualStyleBackColor = True
        Me.btnToday.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DoubleColor
        '
        'pnlGiorni
        '
        Me.pnlGiorni.Controls.Add(Me.pnlInside)
        Me.pnlGiorni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGiorni.Location = New System.Drawing.Point(265, 2)
        Me.pnlGiorni.Name = "pnlGiorni"
        Me.pnlGiorni.Size = New System.Drawing.Size(0, 56)
        Me.pnlGiorni.TabIndex = 8
        '
        'pnlInside
        '
        Me.pnlInside.AutoSize = True
        Me.pnlInside.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlInside.Location = New System.Drawing.Point(0, 0)
        Me.pnlInside.MaximumSize = New System.Drawing.Size(0, 40)
        Me.pnlInside.MinimumSize = New System.Drawing.Size(35, 35)
        Me.pnlInside.Name = "pnlInside"
        Me.pnlInside.Size = New System.Drawing.Size(35, 35)
        Me.pnlInside.TabIndex = 0
        '
        'pnlClose
        '
        Me.pnlClose.Controls.Add(Me.btnClose)
        Me.pnlClose.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlClose.Location = New System.Drawing.Point(179, 2)
        Me.pnlClose.Name = "pnlClose"
        Me.pnlClose.Size = New System.Drawing.Size(42, 56)
        Me.pnlClose.TabIndex = 9
        '
        'btnClose
        '
        Me.btnClose.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnClose.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnClose.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnClose.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnClose.BorderColor = System.Drawing.Color.Gray
        Me.btnClose.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnClose.BorderRoundRect = 10.0!
        Me.btnClose.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ActiveCorner
        Me.btnClose.Debug = False
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnClose.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnClose.HotWhenPressed = True
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.LastPressed = False
        Me.btnClose.Location = New System.Drawing.Point(0, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Padding = New System.Windows.Forms.Padding(2)
        Me.btnClose.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnClose.Size = New System.Drawing.Size(42, 56)
        Me.btnClose.TabIndex = 6
        Me.btnClose.TranslateObject = False
        Me.btnClose.UseCompatibleTextRendering = True
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DoubleColor
        '
        'pnlCalendario
        '
        Me.pnlCalendario.Controls.Add(Me.btnCalendario)
        Me.pnlCalendario.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCalendario.Location = New System.Drawing.Point(2, 2)
        Me.pnlCalendario.Name = "pnlCalendario"
        Me.pnlCalendario.Size = New System.Drawing.Size(41, 56)
        Me.pnlCalendario.TabIndex = 10
        '
        'btnCalendario
        '
        Me.btnCalendario.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCalendario.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCalendario.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCalendario.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCalendario.BorderColor = System.Drawing.Color.Gray
        Me.btnCalendario.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCalendario.BorderRoundRect = 10.0!
        Me.btnCalendario.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ActiveCorner
        Me.btnCalendario.Debug = False
        Me.btnCalendario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCalendario.ForeColor = System.Drawing.Color.White
        Me.btnCalendario.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCalendario.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCalendario.HotWhenPressed = True
        Me.btnCalendario.Image = CType(resources.GetObject("btnCalendario.Image"), System.Drawing.Image)
        Me.btnCalendario.LastPressed = False
        Me.btnCalendario.Location = New System.Drawing.Point(0, 0)
        Me.btnCalendario.Name = "btnCalendario"
        Me.btnCalendario.Padding = New System.Windows.Forms.Padding(2)
        Me.btnCalendario.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCalendario.Size = New System.Drawing.Size(41, 56)
        Me.btnCalendario.TabIndex = 6
        Me.btnCalendario.TranslateObject = False
        Me.btnCalendario.UseCompatibleTextRendering = True
        Me.btnCalendario.UseVisualStyleBackColor = True
        Me.btnCalendario.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DoubleColor
        '
        'btnLEFT
        '
        Me.btnLEFT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLEFT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLEFT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLEFT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLEFT.BorderColor = System.Drawing.Color.Gray
        Me.btnLEFT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLEFT.BorderRoundRect = 10.0!
        Me.btnLEFT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ActiveCorner
        Me.btnLEFT.Debug = False
        Me.btnLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLEFT.Enabled = False
        Me.btnLEFT.ForeColor = System.Drawing.Color.White
        Me.btnLEFT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLEFT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLEFT.HotWhenPressed = True
        Me.btnLEFT.Image = CType(resources.GetObject("btnLEFT.Image"), System.Drawing.Image)
        Me.btnLEFT.LastPressed = False
        Me.btnLEFT.Location = New System.Drawing.Point(221, 2)
        Me.btnLEFT.Name = "btnLEFT"
        Me.btnLEFT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLEFT.Size = New System.Drawing.Size(44, 56)
        Me.btnLEFT.TabIndex = 11
        Me.btnLEFT.TranslateObject = False
        Me.btnLEFT.UseCompatibleTextRendering = True
        Me.btnLEFT.UseVisualStyleBackColor = True
        Me.btnLEFT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DoubleColor
        '
        'btnRIGHT
        '
        Me.btnRIGHT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRIGHT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRIGHT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRIGHT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRIGHT.BorderColor = System.Drawing.Color.Gray
        Me.btnRIGHT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRIGHT.BorderRoundRect = 10.0!
        Me.btnRIGHT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ActiveCorner
        Me.btnRIGHT.Debug = False
        Me.btnRIGHT.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnRIGHT.Enabled = False
        Me.btnRIGHT.ForeColor = System.Drawing.Color.White
        Me.btnRIGHT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRIGHT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRIGHT.HotWhenPressed = True
        Me.btnRIGHT.Image = CType(resources.GetObject("btnRIGHT.Image"), System.Drawing.Image)
        Me.btnRIGHT.LastPressed = False
        Me.btnRIGHT.Location = New System.Drawing.Point(265, 2)
        Me.btnRIGHT.Name = "btnRIGHT"
        Me.btnRIGHT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRIGHT.Size = New System.Drawing.Size(44, 56)
        Me.btnRIGHT.TabIndex = 12
        Me.btnRIGHT.TranslateObject = False
        Me.btnRIGHT.UseCompatibleTextRendering = True
        Me.btnRIGHT.UseVisualStyleBackColor = True
        Me.btnRIGHT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DoubleColor
        '
        'usrGiorni
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pnlGiorni)
        Me.Controls.Add(Me.btnRIGHT)
        Me.Controls.Add(Me.btnLEFT)
        Me.Controls.Add(Me.pnlClose)
        Me.Controls.Add(Me.pnlFix)
        Me.Controls.Add(Me.pnlCalendario)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(311, 60)
        Me.Name = "usrGiorni"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(311, 60)
        Me.pnlFix.ResumeLayout(False)
        Me.pnlGiorni.ResumeLayout(False)
        Me.pnlGiorni.PerformLayout()
        Me.pnlClose.ResumeLayout(False)
        Me.pnlCalendario.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnToday As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAddDay As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFix As System.Windows.Forms.Panel
    Friend WithEvents pnlGiorni As System.Windows.Forms.Panel
    Friend WithEvents pnlClose As System.Windows.Forms.Panel
    Friend WithEvents btnClose As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlCalendario As System.Windows.Forms.Panel
    Friend WithEvents btnCalendario As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlInside As System.Windows.Forms.Panel
    Friend WithEvents btnLEFT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRIGHT As ClassiInterfaccia.clsBoxButton

End Class
End Namespace
