Namespace LorlaVio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoginUserChangePsw
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoginUserChangePsw))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlComplex = New System.Windows.Forms.Panel
        Me.lblCntOK = New System.Windows.Forms.Label
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCnt1 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCnt4 = New System.Windows.Forms.Label
        Me.lblCnt2 = New System.Windows.Forms.Label
        Me.lblCnt3 = New System.Windows.Forms.Label
        Me.lblHelp = New System.Windows.Forms.Label
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.pnlChangePsw = New System.Windows.Forms.Panel
        Me.txtCheckPassword = New System.Windows.Forms.TextBox
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel
        Me.txtNewPassword = New System.Windows.Forms.TextBox
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel
        Me.lblError = New System.Windows.Forms.Label
        Me.UsrKeyboardLogin = New ClassiInterfaccia.usrKeyboard
        Me.Panel1.SuspendLayout()
        Me.pnlComplex.SuspendLayout()
        Me.pnlChangePsw.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblError)
        Me.Panel1.Controls.Add(Me.pnlComplex)
        Me.Panel1.Controls.Add(Me.lblHelp)
        Me.Panel1.Controls.Add(Me.btnEXIT)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 284)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Size = New System.Drawing.Size(631, 122)
        Me.Panel1.TabIndex = 2
        '
        'pnlComplex
        '
        Me.pnlComplex.Controls.Add(Me.lblCntOK)
        Me.pnlComplex.Controls.Add(Me.lblCnt1)
        Me.pnlComplex.Controls.Add(Me.lblCnt4)
        Me.pnlComplex.Controls.Add(Me.lblCnt2)
        Me.pnlComplex.Controls.Add(Me.lblCnt3)
        Me.pnlComplex.Location = New System.Drawing.Point(235, 5)
        Me.pnlComplex.Name = "pnlComplex"
        Me.pnlComplex.Size = New System.Drawing.Size(160, 35)
        Me.pnlComplex.TabIndex = 12
        '
        'lblCntOK
        '
        Me.lblCntOK.ImageIndex = 0
        Me.lblCntOK.ImageList = Me.ImageList2
        Me.lblCntOK.Location = New System.Drawing.Point(124, 1)
        Me.lblCntOK.Name = "lblCntOK"
        Me.lblCntOK.Size = New System.Drawing.Size(32, 32)
        Me.lblCntOK.TabIndex = 10
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Circle_Red.png")
        Me.ImageList2.Images.SetKeyName(1, "Circle_Green.png")
        '
        'lblCnt1
        '
        Me.lblCnt1.ImageIndex = 0
        Me.lblCnt1.ImageList = Me.ImageList1
        Me.lblCnt1.Location = New System.Drawing.Point(4, 9)
        Me.lblCnt1.Name = "lblCnt1"
        Me.lblCnt1.Size = New System.Drawing.Size(16, 16)
        Me.lblCnt1.TabIndex = 6
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Circle_Grey.png")
        Me.ImageList1.Images.SetKeyName(1, "Circle_Green.png")
        '
        'lblCnt4
        '
        Me.lblCnt4.ImageIndex = 0
        Me.lblCnt4.ImageList = Me.ImageList1
        Me.lblCnt4.Location = New System.Drawing.Point(94, 9)
        Me.lblCnt4.Name = "lblCnt4"
        Me.lblCnt4.Size = New System.Drawing.Size(16, 16)
        Me.lblCnt4.TabIndex = 9
        '
        'lblCnt2
        '
        Me.lblCnt2.ImageIndex = 0
        Me.lblCnt2.ImageList = Me.ImageList1
        Me.lblCnt2.Location = New System.Drawing.Point(34, 9)
        Me.lblCnt2.Name = "lblCnt2"
        Me.lblCnt2.Size = New System.Drawing.Size(16, 16)
        Me.lblCnt2.TabIndex = 7
        '
        'lblCnt3
        '
        Me.lblCnt3.ImageIndex = 0
        Me.lblCnt3.ImageList = Me.ImageList1
        Me.lblCnt3.Location = New System.Drawing.Point(64, 9)
        Me.lblCnt3.Name = "lblCnt3"
        Me.lblCnt3.Size = New System.Drawing.Size(16, 16)
        Me.lblCnt3.TabIndex = 8
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelp.Location = New System.Drawing.Point(173, 2)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(285, 118)
        Me.lblHelp.TabIndex = 2
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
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
        Me.btnEXIT.Size = New System.Drawing.Size(170, 118)
        Me.btnEXIT.TabIndex = 1
        Me.btnEXIT.Text = "Esci   "
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DOUBLE_COLOR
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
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
        Me.btnOK.Location = New System.Drawing.Point(458, 2)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(170, 118)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK "
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DOUBLE_COLOR
        '
        'pnlChangePsw
        '
        Me.pnlChangePsw.Controls.Add(Me.txtCheckPassword)
        Me.pnlChangePsw.Controls.Add(Me.ClsLabel2)
        Me.pnlChangePsw.Controls.Add(Me.txtNewPassword)
        Me.pnlChangePsw.Controls.Add(Me.ClsLabel1)
        Me.pnlChangePsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChangePsw.Location = New System.Drawing.Point(0, 33)
        Me.pnlChangePsw.Name = "pnlChangePsw"
        Me.pnlChangePsw.Size = New System.Drawing.Size(631, 72)
        Me.pnlChangePsw.TabIndex = 0
        '
        'txtCheckPassword
        '
        Me.txtCheckPassword.Location = New System.Drawing.Point(271, 39)
        Me.txtCheckPassword.Name = "txtCheckPassword"
        Me.txtCheckPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCheckPassword.Size = New System.Drawing.Size(266, 23)
        Me.txtCheckPassword.TabIndex = 3
        '
        'ClsLabel2
        '
        Me.ClsLabel2.AutoSize = True
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(94, 43)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.ScaleFactor = New System.Drawing.SizeF(1.0!, 1.0!)
        Me.ClsLabel2.Size = New System.Drawing.Size(171, 14)
        Me.ClsLabel2.TabIndex = 2
        Me.ClsLabel2.Text = "Conferma Nuova Password"
        Me.ClsLabel2.TranslateObject = False
        '
        'txtNewPassword
        '
        Me.txtNewPassword.Location = New System.Drawing.Point(271, 10)
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword.Size = New System.Drawing.Size(266, 23)
        Me.txtNewPassword.TabIndex = 1
        '
        'ClsLabel1
        '
        Me.ClsLabel1.AutoSize = True
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(157, 14)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(1.0!, 1.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(108, 14)
        Me.ClsLabel1.TabIndex = 0
        Me.ClsLabel1.Text = "Nuova Password"
        Me.ClsLabel1.TranslateObject = False
        '
        'lblError
        '
        Me.lblError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblError.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblError.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblError.Location = New System.Drawing.Point(173, 43)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(285, 77)
        Me.lblError.TabIndex = 13
        Me.lblError.Text = "..."
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UsrKeyboardLogin
        '
        Me.UsrKeyboardLogin.BackColor = System.Drawing.Color.Black
        Me.UsrKeyboardLogin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardLogin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UsrKeyboardLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardLogin.Location = New System.Drawing.Point(0, 105)
        Me.UsrKeyboardLogin.Name = "UsrKeyboardLogin"
        Me.UsrKeyboardLogin.Size = New System.Drawing.Size(631, 179)
        Me.UsrKeyboardLogin.TabIndex = 1
        '
        'frmLoginUserChangePsw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(631, 406)
        Me.Controls.Add(Me.pnlChangePsw)
        Me.Controls.Add(Me.UsrKeyboardLogin)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLoginUserChangePsw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Cambio Password"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.UsrKeyboardLogin, 0)
        Me.Controls.SetChildIndex(Me.pnlChangePsw, 0)
        Me.Panel1.ResumeLayout(False)
        Me.pnlComplex.ResumeLayout(False)
        Me.pnlChangePsw.ResumeLayout(False)
        Me.pnlChangePsw.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrKeyboardLogin As ClassiInterfaccia.usrKeyboard
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlChangePsw As System.Windows.Forms.Panel
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtCheckPassword As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents pnlComplex As System.Windows.Forms.Panel
    Friend WithEvents lblCntOK As System.Windows.Forms.Label
    Friend WithEvents lblCnt1 As System.Windows.Forms.Label
    Friend WithEvents lblCnt4 As System.Windows.Forms.Label
    Friend WithEvents lblCnt2 As System.Windows.Forms.Label
    Friend WithEvents lblCnt3 As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label

End Class
End Namespace
