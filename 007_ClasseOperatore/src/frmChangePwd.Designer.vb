<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePwd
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
        Me.lblNewPassword = New System.Windows.Forms.Label
        Me.txtNewPassword = New System.Windows.Forms.TextBox
        Me.lblCheckPassword = New System.Windows.Forms.Label
        Me.txtCheckPassword = New System.Windows.Forms.TextBox
        Me.lblError = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnEXIT = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblNewPassword
        '
        Me.lblNewPassword.AutoSize = True
        Me.lblNewPassword.Location = New System.Drawing.Point(20, 23)
        Me.lblNewPassword.Name = "lblNewPassword"
        Me.lblNewPassword.Text = "Nuova Password"
        '
        'txtNewPassword
        '
        Me.txtNewPassword.Location = New System.Drawing.Point(180, 20)
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtNewPassword.TabIndex = 0
        '
        'lblCheckPassword
        '
        Me.lblCheckPassword.AutoSize = True
        Me.lblCheckPassword.Location = New System.Drawing.Point(20, 53)
        Me.lblCheckPassword.Name = "lblCheckPassword"
        Me.lblCheckPassword.Text = "Conferma Nuova Password"
        '
        'txtCheckPassword
        '
        Me.txtCheckPassword.Location = New System.Drawing.Point(180, 50)
        Me.txtCheckPassword.Name = "txtCheckPassword"
        Me.txtCheckPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCheckPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtCheckPassword.TabIndex = 1
        '
        'lblError
        '
        Me.lblError.ForeColor = System.Drawing.Color.DarkRed
        Me.lblError.Location = New System.Drawing.Point(20, 80)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(360, 45)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(200, 130)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 30)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnEXIT
        '
        Me.btnEXIT.Location = New System.Drawing.Point(295, 130)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.Size = New System.Drawing.Size(85, 30)
        Me.btnEXIT.TabIndex = 3
        Me.btnEXIT.Text = "Esci"
        '
        'frmChangePwd
        '
        Me.ClientSize = New System.Drawing.Size(400, 175)
        Me.Controls.Add(Me.lblNewPassword)
        Me.Controls.Add(Me.txtNewPassword)
        Me.Controls.Add(Me.lblCheckPassword)
        Me.Controls.Add(Me.txtCheckPassword)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnEXIT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePwd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cambio Password"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNewPassword As System.Windows.Forms.Label
    Friend WithEvents txtNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblCheckPassword As System.Windows.Forms.Label
    Friend WithEvents txtCheckPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnEXIT As System.Windows.Forms.Button
End Class
