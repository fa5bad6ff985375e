Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMiniLoginUser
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
        Me.txtPASSWORD = New System.Windows.Forms.TextBox
        Me.Label2 = New ClassiInterfaccia.clsLabel
        Me.txtLOGIN = New System.Windows.Forms.TextBox
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.UsrKeyboardNumeric = New EvBox.usrKeyboardNumeric
        Me.PanelKeyboard = New System.Windows.Forms.Panel
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.pnlTextBoxLogin = New System.Windows.Forms.Panel
        Me.pnlTextBoxPassword = New System.Windows.Forms.Panel
        Me.PanelKeyboard.SuspendLayout()
        Me.pnlTextBoxLogin.SuspendLayout()
        Me.pnlTextBoxPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPASSWORD
        '
        Me.txtPASSWORD.Location = New System.Drawing.Point(72, 3)
        Me.txtPASSWORD.Name = "txtPASSWORD"
        Me.txtPASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPASSWORD.Size = New System.Drawing.Size(223, 23)
        Me.txtPASSWORD.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Password"
        Me.Label2.TranslateObject = False
        '
        'txtLOGIN
        '
        Me.txtLOGIN.Location = New System.Drawing.Point(72, 3)
        Me.txtLOGIN.Name = "txtLOGIN"
        Me.txtLOGIN.Size = New System.Drawing.Size(223, 23)
        Me.txtLOGIN.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Login"
        Me.Label1.TranslateObject = False
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(3, 3)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(194, 257)
        Me.UsrKeyboardNumeric.TabIndex = 8
        '
        'PanelKeyboard
        '
        Me.PanelKeyboard.Controls.Add(Me.btnEXIT)
        Me.PanelKeyboard.Controls.Add(Me.btnOK)
        Me.PanelKeyboard.Controls.Add(Me.UsrKeyboardNumeric)
        Me.PanelKeyboard.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelKeyboard.Location = New System.Drawing.Point(0, 93)
        Me.PanelKeyboard.MaximumSize = New System.Drawing.Size(306, 265)
        Me.PanelKeyboard.MinimumSize = New System.Drawing.Size(306, 265)
        Me.PanelKeyboard.Name = "PanelKeyboard"
        Me.PanelKeyboard.Size = New System.Drawing.Size(306, 265)
        Me.PanelKeyboard.TabIndex = 9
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FullRounded
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(203, 3)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(92, 101)
        Me.btnEXIT.TabIndex = 10
        Me.btnEXIT.Text = "Abbandona"
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColorHtml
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FullRounded
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(203, 166)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(92, 94)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BackColorHtml
        '
        'pnlTextBoxLogin
        '
        Me.pnlTextBoxLogin.Controls.Add(Me.txtLOGIN)
        Me.pnlTextBoxLogin.Controls.Add(Me.Label1)
        Me.pnlTextBoxLogin.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTextBoxLogin.Location = New System.Drawing.Point(0, 33)
        Me.pnlTextBoxLogin.MaximumSize = New System.Drawing.Size(303, 30)
        Me.pnlTextBoxLogin.MinimumSize = New System.Drawing.Size(303, 30)
        Me.pnlTextBoxLogin.Name = "pnlTextBoxLogin"
        Me.pnlTextBoxLogin.Size = New System.Drawing.Size(303, 30)
        Me.pnlTextBoxLogin.TabIndex = 10
        '
        'pnlTextBoxPassword
        '
        Me.pnlTextBoxPassword.Controls.Add(Me.txtPASSWORD)
        Me.pnlTextBoxPassword.Controls.Add(Me.Label2)
        Me.pnlTextBoxPassword.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTextBoxPassword.Location = New System.Drawing.Point(0, 63)
        Me.pnlTextBoxPassword.MaximumSize = New System.Drawing.Size(303, 30)
        Me.pnlTextBoxPassword.MinimumSize = New System.Drawing.Size(303, 30)
        Me.pnlTextBoxPassword.Name = "pnlTextBoxPassword"
        Me.pnlTextBoxPassword.Size = New System.Drawing.Size(303, 30)
        Me.pnlTextBoxPassword.TabIndex = 11
        '
        'frmMiniLoginUser
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(300, 355)
        Me.Controls.Add(Me.PanelKeyboard)
        Me.Controls.Add(Me.pnlTextBoxPassword)
        Me.Controls.Add(Me.pnlTextBoxLogin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Name = "frmMiniLoginUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Accesso"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlTextBoxLogin, 0)
        Me.Controls.SetChildIndex(Me.pnlTextBoxPassword, 0)
        Me.Controls.SetChildIndex(Me.PanelKeyboard, 0)
        Me.PanelKeyboard.ResumeLayout(False)
        Me.pnlTextBoxLogin.ResumeLayout(False)
        Me.pnlTextBoxLogin.PerformLayout()
        Me.pnlTextBoxPassword.ResumeLayout(False)
        Me.pnlTextBoxPassword.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtPASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtLOGIN As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents UsrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents PanelKeyboard As System.Windows.Forms.Panel
    Friend WithEvents pnlTextBoxLogin As System.Windows.Forms.Panel
    Friend WithEvents pnlTextBoxPassword As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
