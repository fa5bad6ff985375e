<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasswordPrelievo
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPasswordPrelievo))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpCurrentUser = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtOldPswSECONDARIA = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtOldPswNORMALE = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpNewUser = New System.Windows.Forms.GroupBox
        Me.btnNewUser = New System.Windows.Forms.Button
        Me.txtNewPswSECONDARIA = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtNewPswNORMALE = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnDelPassword = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCurrentUser.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpNewUser.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(57, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Impostazione password Prelievo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password"
        '
        'grpCurrentUser
        '
        Me.grpCurrentUser.Controls.Add(Me.btnDelPassword)
        Me.grpCurrentUser.Controls.Add(Me.Label4)
        Me.grpCurrentUser.Controls.Add(Me.txtOldPswSECONDARIA)
        Me.grpCurrentUser.Controls.Add(Me.Label3)
        Me.grpCurrentUser.Controls.Add(Me.txtOldPswNORMALE)
        Me.grpCurrentUser.Controls.Add(Me.Label2)
        Me.grpCurrentUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpCurrentUser.Location = New System.Drawing.Point(3, 58)
        Me.grpCurrentUser.Name = "grpCurrentUser"
        Me.grpCurrentUser.Size = New System.Drawing.Size(332, 145)
        Me.grpCurrentUser.TabIndex = 2
        Me.grpCurrentUser.TabStop = False
        Me.grpCurrentUser.Text = "Utente attualmente abilitato al prelievo"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(12, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(314, 33)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Inserire le credenziali dell'utente attualmente abilitato al prelievo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtOldPswSECONDARIA
        '
        Me.txtOldPswSECONDARIA.Location = New System.Drawing.Point(15, 116)
        Me.txtOldPswSECONDARIA.MaxLength = 20
        Me.txtOldPswSECONDARIA.Name = "txtOldPswSECONDARIA"
        Me.txtOldPswSECONDARIA.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldPswSECONDARIA.Size = New System.Drawing.Size(222, 23)
        Me.txtOldPswSECONDARIA.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(211, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Password secondaria per il prelievo"
        '
        'txtOldPswNORMALE
        '
        Me.txtOldPswNORMALE.Location = New System.Drawing.Point(15, 71)
        Me.txtOldPswNORMALE.MaxLength = 20
        Me.txtOldPswNORMALE.Name = "txtOldPswNORMALE"
        Me.txtOldPswNORMALE.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldPswNORMALE.Size = New System.Drawing.Size(222, 23)
        Me.txtOldPswNORMALE.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 55)
        Me.Panel1.TabIndex = 20
        '
        'grpNewUser
        '
        Me.grpNewUser.Controls.Add(Me.btnNewUser)
        Me.grpNewUser.Controls.Add(Me.txtNewPswSECONDARIA)
        Me.grpNewUser.Controls.Add(Me.Label6)
        Me.grpNewUser.Controls.Add(Me.txtNewPswNORMALE)
        Me.grpNewUser.Controls.Add(Me.Label7)
        Me.grpNewUser.Controls.Add(Me.Label5)
        Me.grpNewUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpNewUser.Location = New System.Drawing.Point(3, 203)
        Me.grpNewUser.Name = "grpNewUser"
        Me.grpNewUser.Size = New System.Drawing.Size(332, 147)
        Me.grpNewUser.TabIndex = 8
        Me.grpNewUser.TabStop = False
        Me.grpNewUser.Text = "Password principale e secondaria"
        '
        'btnNewUser
        '
        Me.btnNewUser.Enabled = False
        Me.btnNewUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewUser.Image = CType(resources.GetObject("btnNewUser.Image"), System.Drawing.Image)
        Me.btnNewUser.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewUser.Location = New System.Drawing.Point(243, 73)
        Me.btnNewUser.Name = "btnNewUser"
        Me.btnNewUser.Size = New System.Drawing.Size(83, 68)
        Me.btnNewUser.TabIndex = 14
        Me.btnNewUser.Text = "Conferma"
        Me.btnNewUser.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewUser.UseVisualStyleBackColor = True
        '
        'txtNewPswSECONDARIA
        '
        Me.txtNewPswSECONDARIA.Location = New System.Drawing.Point(15, 118)
        Me.txtNewPswSECONDARIA.MaxLength = 20
        Me.txtNewPswSECONDARIA.Name = "txtNewPswSECONDARIA"
        Me.txtNewPswSECONDARIA.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPswSECONDARIA.Size = New System.Drawing.Size(222, 23)
        Me.txtNewPswSECONDARIA.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(211, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Password secondaria per il prelievo"
        '
        'txtNewPswNORMALE
        '
        Me.txtNewPswNORMALE.Location = New System.Drawing.Point(15, 73)
        Me.txtNewPswNORMALE.MaxLength = 20
        Me.txtNewPswNORMALE.Name = "txtNewPswNORMALE"
        Me.txtNewPswNORMALE.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPswNORMALE.Size = New System.Drawing.Size(222, 23)
        Me.txtNewPswNORMALE.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 16)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Password"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(15, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(314, 33)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Inserire le credenziali del nuovo utente abilitato al prelievo"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDelPassword
        '
        Me.btnDelPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelPassword.Image = CType(resources.GetObject("btnDelPassword.Image"), System.Drawing.Image)
        Me.btnDelPassword.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelPassword.Location = New System.Drawing.Point(246, 52)
        Me.btnDelPassword.Name = "btnDelPassword"
        Me.btnDelPassword.Size = New System.Drawing.Size(80, 87)
        Me.btnDelPassword.TabIndex = 15
        Me.btnDelPassword.Text = "Elimina diritto di prelievo"
        Me.btnDelPassword.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelPassword.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(276, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(50, 44)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'frmPasswordPrelievo
        '
        Me.AcceptButton = Me.btnNewUser
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(338, 353)
        Me.Controls.Add(Me.grpNewUser)
        Me.Controls.Add(Me.grpCurrentUser)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPasswordPrelievo"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Impostazione password prelievo"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCurrentUser.ResumeLayout(False)
        Me.grpCurrentUser.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpNewUser.ResumeLayout(False)
        Me.grpNewUser.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpCurrentUser As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpNewUser As System.Windows.Forms.GroupBox
    Friend WithEvents txtOldPswSECONDARIA As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOldPswNORMALE As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnNewUser As System.Windows.Forms.Button
    Friend WithEvents txtNewPswSECONDARIA As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNewPswNORMALE As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnDelPassword As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button

End Class
