<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblLogin = New System.Windows.Forms.Label
        Me.txtLOGIN = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPASSWORD = New System.Windows.Forms.TextBox
        Me.lblHelp = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnEXIT = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblLogin
        '
        Me.lblLogin.AutoSize = True
        Me.lblLogin.Location = New System.Drawing.Point(20, 23)
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.Text = "Login"
        '
        'txtLOGIN
        '
        Me.txtLOGIN.Location = New System.Drawing.Point(110, 20)
        Me.txtLOGIN.Name = "txtLOGIN"
        Me.txtLOGIN.Size = New System.Drawing.Size(200, 20)
        Me.txtLOGIN.TabIndex = 0
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(20, 53)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "Password"
        '
        'txtPASSWORD
        '
        Me.txtPASSWORD.Location = New System.Drawing.Point(110, 50)
        Me.txtPASSWORD.Name = "txtPASSWORD"
        Me.txtPASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPASSWORD.Size = New System.Drawing.Size(200, 20)
        Me.txtPASSWORD.TabIndex = 1
        '
        'lblHelp
        '
        Me.lblHelp.ForeColor = System.Drawing.Color.DarkRed
        Me.lblHelp.Location = New System.Drawing.Point(20, 80)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(290, 20)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(130, 110)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 30)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Accedi"
        '
        'btnEXIT
        '
        Me.btnEXIT.Location = New System.Drawing.Point(225, 110)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.Size = New System.Drawing.Size(85, 30)
        Me.btnEXIT.TabIndex = 3
        Me.btnEXIT.Text = "Esci"
        '
        'frmLogin
        '
        Me.ClientSize = New System.Drawing.Size(330, 155)
        Me.Controls.Add(Me.lblLogin)
        Me.Controls.Add(Me.txtLOGIN)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPASSWORD)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnEXIT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLogin As System.Windows.Forms.Label
    Friend WithEvents txtLOGIN As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnEXIT As System.Windows.Forms.Button
End Class
