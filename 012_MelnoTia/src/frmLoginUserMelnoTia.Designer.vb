<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoginUserMelnoTia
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoginUserMelnoTia))
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblHelp = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlLoginPassword = New System.Windows.Forms.Panel
        Me.pnlLoginPasswordData = New System.Windows.Forms.Panel
        Me.pnlLoginText = New System.Windows.Forms.Panel
        Me.txtLOGIN = New System.Windows.Forms.TextBox
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.txtPASSWORD = New System.Windows.Forms.TextBox
        Me.Label2 = New ClassiInterfaccia.clsLabel
        Me.lblOperatoreRichiesto = New ClassiInterfaccia.clsLabel
        Me.pnlLoginPasswordLeft = New System.Windows.Forms.Panel
        Me.pctUser = New System.Windows.Forms.PictureBox
        Me.pnlLoginPasswordRight = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlContainTastiera = New System.Windows.Forms.Panel
        Me.UsrKeyboardLogin = New ClassiInterfaccia.usrKeyboard
        Me.ImageListTipoAccesso = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlLoginPassword.SuspendLayout()
        Me.pnlLoginPasswordData.SuspendLayout()
        Me.pnlLoginText.SuspendLayout()
        Me.pnlLoginPasswordLeft.SuspendLayout()
        CType(Me.pctUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLoginPasswordRight.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContainTastiera.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(503, 2)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(170, 90)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Accedi  "
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FullScreen
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(3, 2)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(170, 90)
        Me.btnEXIT.TabIndex = 3
        Me.btnEXIT.Text = "Esci   "
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FullScreen
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblHelp)
        Me.Panel1.Controls.Add(Me.btnEXIT)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 312)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Size = New System.Drawing.Size(676, 94)
        Me.Panel1.TabIndex = 4
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelp.Location = New System.Drawing.Point(173, 2)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(330, 90)
        Me.lblHelp.TabIndex = 4
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pnlLoginPassword)
        Me.Panel2.Controls.Add(Me.pnlContainTastiera)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 33)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(676, 279)
        Me.Panel2.TabIndex = 5
        '
        'pnlLoginPassword
        '
        Me.pnlLoginPassword.Controls.Add(Me.pnlLoginPasswordData)
        Me.pnlLoginPassword.Controls.Add(Me.pnlLoginPasswordLeft)
        Me.pnlLoginPassword.Controls.Add(Me.pnlLoginPasswordRight)
        Me.pnlLoginPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLoginPassword.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoginPassword.Name = "pnlLoginPassword"
        Me.pnlLoginPassword.Size = New System.Drawing.Size(676, 89)
        Me.pnlLoginPassword.TabIndex = 8
        '
        'pnlLoginPasswordData
        '
        Me.pnlLoginPasswordData.Controls.Add(Me.pnlLoginText)
        Me.pnlLoginPasswordData.Controls.Add(Me.lblOperatoreRichiesto)
        Me.pnlLoginPasswordData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLoginPasswordData.Location = New System.Drawing.Point(115, 0)
        Me.pnlLoginPasswordData.Name = "pnlLoginPasswordData"
        Me.pnlLoginPasswordData.Size = New System.Drawing.Size(423, 89)
        Me.pnlLoginPasswordData.TabIndex = 9
        '
        'pnlLoginText
        '
        Me.pnlLoginText.Controls.Add(Me.txtLOGIN)
        Me.pnlLoginText.Controls.Add(Me.Label1)
        Me.pnlLoginText.Controls.Add(Me.txtPASSWORD)
        Me.pnlLoginText.Controls.Add(Me.Label2)
        Me.pnlLoginText.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLoginText.Location = New System.Drawing.Point(0, 23)
        Me.pnlLoginText.Name = "pnlLoginText"
        Me.pnlLoginText.Size = New System.Drawing.Size(423, 73)
        Me.pnlLoginText.TabIndex = 7
        '
        'txtLOGIN
        '
        Me.txtLOGIN.Location = New System.Drawing.Point(118, 4)
        Me.txtLOGIN.Name = "txtLOGIN"
        Me.txtLOGIN.Size = New System.Drawing.Size(220, 23)
        Me.txtLOGIN.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(48, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Login"
        Me.Label1.TranslateObject = True
        '
        'txtPASSWORD
        '
        Me.txtPASSWORD.Location = New System.Drawing.Point(118, 33)
        Me.txtPASSWORD.Name = "txtPASSWORD"
        Me.txtPASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPASSWORD.Size = New System.Drawing.Size(220, 23)
        Me.txtPASSWORD.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(48, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Password"
        Me.Label2.TranslateObject = True
        '
        'lblOperatoreRichiesto
        '
        Me.lblOperatoreRichiesto.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOperatoreRichiesto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblOperatoreRichiesto.ForeColor = System.Drawing.Color.LemonChiffon
        Me.lblOperatoreRichiesto.Location = New System.Drawing.Point(0, 0)
        Me.lblOperatoreRichiesto.Name = "lblOperatoreRichiesto"
        Me.lblOperatoreRichiesto.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblOperatoreRichiesto.Size = New System.Drawing.Size(423, 23)
        Me.lblOperatoreRichiesto.TabIndex = 6
        Me.lblOperatoreRichiesto.Text = "..."
        Me.lblOperatoreRichiesto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOperatoreRichiesto.TranslateObject = False
        '
        'pnlLoginPasswordLeft
        '
        Me.pnlLoginPasswordLeft.Controls.Add(Me.pctUser)
        Me.pnlLoginPasswordLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLoginPasswordLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoginPasswordLeft.Name = "pnlLoginPasswordLeft"
        Me.pnlLoginPasswordLeft.Size = New System.Drawing.Size(115, 89)
        Me.pnlLoginPasswordLeft.TabIndex = 8
        '
        'pctUser
        '
        Me.pctUser.Location = New System.Drawing.Point(6, 7)
        Me.pctUser.Name = "pctUser"
        Me.pctUser.Size = New System.Drawing.Size(100, 100)
        Me.pctUser.TabIndex = 5
        Me.pctUser.TabStop = False
        '
        'pnlLoginPasswordRight
        '
        Me.pnlLoginPasswordRight.Controls.Add(Me.PictureBox1)
        Me.pnlLoginPasswordRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlLoginPasswordRight.Location = New System.Drawing.Point(538, 0)
        Me.pnlLoginPasswordRight.Name = "pnlLoginPasswordRight"
        Me.pnlLoginPasswordRight.Size = New System.Drawing.Size(138, 89)
        Me.pnlLoginPasswordRight.TabIndex = 7
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'pnlContainTastiera
        '
        Me.pnlContainTastiera.Controls.Add(Me.UsrKeyboardLogin)
        Me.pnlContainTastiera.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlContainTastiera.Location = New System.Drawing.Point(0, 89)
        Me.pnlContainTastiera.Name = "pnlContainTastiera"
        Me.pnlContainTastiera.Size = New System.Drawing.Size(676, 190)
        Me.pnlContainTastiera.TabIndex = 7
        '
        'UsrKeyboardLogin
        '
        Me.UsrKeyboardLogin.BackColor = System.Drawing.Color.Black
        Me.UsrKeyboardLogin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardLogin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UsrKeyboardLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardLogin.Location = New System.Drawing.Point(0, 6)
        Me.UsrKeyboardLogin.Name = "UsrKeyboardLogin"
        Me.UsrKeyboardLogin.Size = New System.Drawing.Size(676, 184)
        Me.UsrKeyboardLogin.TabIndex = 4
        '
        'ImageListTipoAccesso
        '
        Me.ImageListTipoAccesso.ImageStream = CType(resources.GetObject("ImageListTipoAccesso.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTipoAccesso.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTipoAccesso.Images.SetKeyName(0, "hand_128_hot.png")
        Me.ImageListTipoAccesso.Images.SetKeyName(1, "barcode_128_hot_center.png")
        Me.ImageListTipoAccesso.Images.SetKeyName(2, "barcode_128_hot_center.png")
        Me.ImageListTipoAccesso.Images.SetKeyName(3, "authentication_128.png")
        Me.ImageListTipoAccesso.Images.SetKeyName(4, "eye.png")
        '
        'frmLoginUserMelnoTia
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(676, 406)
        Me.ClockAlign = ClassiInterfaccia.clsPanelTopForm.DefClockAlign.Right
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.HeaderVisible = True
        Me.MaximumSize = New System.Drawing.Size(692, 422)
        Me.MinimumSize = New System.Drawing.Size(692, 422)
        Me.Name = "frmLoginUserMelnoTia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Accesso"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlLoginPassword.ResumeLayout(False)
        Me.pnlLoginPasswordData.ResumeLayout(False)
        Me.pnlLoginText.ResumeLayout(False)
        Me.pnlLoginText.PerformLayout()
        Me.pnlLoginPasswordLeft.ResumeLayout(False)
        CType(Me.pctUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLoginPasswordRight.ResumeLayout(False)
        Me.pnlLoginPasswordRight.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContainTastiera.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtPASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtLOGIN As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents UsrKeyboardLogin As ClassiInterfaccia.usrKeyboard
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents pctUser As PictureBox
    Friend WithEvents lblOperatoreRichiesto As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlContainTastiera As Panel
    Friend WithEvents pnlLoginPassword As Panel
    Friend WithEvents pnlLoginPasswordData As Panel
    Friend WithEvents pnlLoginPasswordLeft As Panel
    Friend WithEvents pnlLoginPasswordRight As Panel
    Friend WithEvents ImageListTipoAccesso As ImageList
    Friend WithEvents pnlLoginText As Panel
    Friend WithEvents lblHelp As Label
End Class
