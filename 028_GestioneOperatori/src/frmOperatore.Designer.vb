<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOperatore
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOperatore))
        Me.PanelGRUPPI = New System.Windows.Forms.Panel
        Me.GroupBoxGRUPPI = New GroupBoxOperatori
        Me.PanelGruppiBottom = New System.Windows.Forms.Panel
        Me.ListBoxOperazioni = New System.Windows.Forms.ListBox
        Me.btnGruppiFunzioni = New System.Windows.Forms.Button
        Me.ImageListUpDn = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelGruppiTOP = New System.Windows.Forms.Panel
        Me.lstGruppi = New System.Windows.Forms.ListBox
        Me.PanelMenuGruppi = New System.Windows.Forms.Panel
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.PanelLEFT = New System.Windows.Forms.Panel
        Me.PanelButton = New System.Windows.Forms.Panel
        Me.btnHideRestore = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.GroupBoxConcession = New GroupBoxOperatori
        Me.txtPasswordCONCESSION = New System.Windows.Forms.TextBox
        Me.txtCodiceCONCESSION = New System.Windows.Forms.TextBox
        Me.txtLoginCONCESSION = New System.Windows.Forms.TextBox
        Me.lblLoginCONCESSION = New System.Windows.Forms.Label
        Me.lblPasswordCONCESSION = New System.Windows.Forms.Label
        Me.lblCodiceCONCESSION = New System.Windows.Forms.Label
        Me.GroupBoxCINEMA = New GroupBoxOperatori
        Me.btnDisableOperatore = New System.Windows.Forms.Button
        Me.txtPIN = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnCodici = New System.Windows.Forms.Button
        Me.btnAbilitaPrelievo = New System.Windows.Forms.Button
        Me.btnMostraPassword = New System.Windows.Forms.Button
        Me.txtNOME = New System.Windows.Forms.TextBox
        Me.txtEMAIL = New System.Windows.Forms.TextBox
        Me.lblLogin = New System.Windows.Forms.Label
        Me.txtTELEFONO = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCOGNOME = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPASSWORD = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLOGIN = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.PanelGRUPPI.SuspendLayout()
        Me.GroupBoxGRUPPI.SuspendLayout()
        Me.PanelGruppiBottom.SuspendLayout()
        Me.PanelGruppiTOP.SuspendLayout()
        Me.PanelMenuGruppi.SuspendLayout()
        Me.PanelLEFT.SuspendLayout()
        Me.PanelButton.SuspendLayout()
        Me.GroupBoxConcession.SuspendLayout()
        Me.GroupBoxCINEMA.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelGRUPPI
        '
        Me.PanelGRUPPI.Controls.Add(Me.GroupBoxGRUPPI)
        Me.PanelGRUPPI.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelGRUPPI.Location = New System.Drawing.Point(417, 0)
        Me.PanelGRUPPI.Name = "PanelGRUPPI"
        Me.PanelGRUPPI.Size = New System.Drawing.Size(274, 418)
        Me.PanelGRUPPI.TabIndex = 23
        '
        'GroupBoxGRUPPI
        '
        Me.GroupBoxGRUPPI.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxGRUPPI.Controls.Add(Me.PanelGruppiBottom)
        Me.GroupBoxGRUPPI.Controls.Add(Me.btnGruppiFunzioni)
        Me.GroupBoxGRUPPI.Controls.Add(Me.PanelGruppiTOP)
        Me.GroupBoxGRUPPI.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBoxGRUPPI.Location = New System.Drawing.Point(5, 0)
        Me.GroupBoxGRUPPI.Name = "GroupBoxGRUPPI"
        Me.GroupBoxGRUPPI.RoundRect = 0
        Me.GroupBoxGRUPPI.Size = New System.Drawing.Size(269, 418)
        Me.GroupBoxGRUPPI.TabIndex = 23
        Me.GroupBoxGRUPPI.TabStop = False
        Me.GroupBoxGRUPPI.Text = "Questo operatore è membro di:"
        '
        'PanelGruppiBottom
        '
        Me.PanelGruppiBottom.Controls.Add(Me.ListBoxOperazioni)
        Me.PanelGruppiBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelGruppiBottom.Location = New System.Drawing.Point(3, 238)
        Me.PanelGruppiBottom.Name = "PanelGruppiBottom"
        Me.PanelGruppiBottom.Size = New System.Drawing.Size(263, 177)
        Me.PanelGruppiBottom.TabIndex = 26
        '
        'ListBoxOperazioni
        '
        Me.ListBoxOperazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxOperazioni.FormattingEnabled = True
        Me.ListBoxOperazioni.HorizontalScrollbar = True
        Me.ListBoxOperazioni.IntegralHeight = False
        Me.ListBoxOperazioni.ItemHeight = 16
        Me.ListBoxOperazioni.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxOperazioni.Name = "ListBoxOperazioni"
        Me.ListBoxOperazioni.Size = New System.Drawing.Size(263, 177)
        Me.ListBoxOperazioni.TabIndex = 23
        '
        'btnGruppiFunzioni
        '
        Me.btnGruppiFunzioni.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnGruppiFunzioni.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGruppiFunzioni.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGruppiFunzioni.ImageIndex = 1
        Me.btnGruppiFunzioni.ImageList = Me.ImageListUpDn
        Me.btnGruppiFunzioni.Location = New System.Drawing.Point(3, 212)
        Me.btnGruppiFunzioni.Name = "btnGruppiFunzioni"
        Me.btnGruppiFunzioni.Size = New System.Drawing.Size(263, 26)
        Me.btnGruppiFunzioni.TabIndex = 27
        Me.btnGruppiFunzioni.TabStop = False
        Me.btnGruppiFunzioni.Text = "Funzioni abilitate"
        Me.btnGruppiFunzioni.UseVisualStyleBackColor = True
        '
        'ImageListUpDn
        '
        Me.ImageListUpDn.ImageStream = CType(resources.GetObject("ImageListUpDn.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListUpDn.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListUpDn.Images.SetKeyName(0, "arrowUp.png")
        Me.ImageListUpDn.Images.SetKeyName(1, "arrowDn.png")
        '
        'PanelGruppiTOP
        '
        Me.PanelGruppiTOP.Controls.Add(Me.lstGruppi)
        Me.PanelGruppiTOP.Controls.Add(Me.PanelMenuGruppi)
        Me.PanelGruppiTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelGruppiTOP.Location = New System.Drawing.Point(3, 19)
        Me.PanelGruppiTOP.Name = "PanelGruppiTOP"
        Me.PanelGruppiTOP.Size = New System.Drawing.Size(263, 193)
        Me.PanelGruppiTOP.TabIndex = 25
        '
        'lstGruppi
        '
        Me.lstGruppi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstGruppi.FormattingEnabled = True
        Me.lstGruppi.HorizontalScrollbar = True
        Me.lstGruppi.IntegralHeight = False
        Me.lstGruppi.ItemHeight = 16
        Me.lstGruppi.Location = New System.Drawing.Point(0, 51)
        Me.lstGruppi.Name = "lstGruppi"
        Me.lstGruppi.Size = New System.Drawing.Size(263, 142)
        Me.lstGruppi.TabIndex = 22
        '
        'PanelMenuGruppi
        '
        Me.PanelMenuGruppi.Controls.Add(Me.btnRemove)
        Me.PanelMenuGruppi.Controls.Add(Me.btnAdd)
        Me.PanelMenuGruppi.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenuGruppi.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenuGruppi.Name = "PanelMenuGruppi"
        Me.PanelMenuGruppi.Size = New System.Drawing.Size(263, 51)
        Me.PanelMenuGruppi.TabIndex = 23
        '
        'btnRemove
        '
        Me.btnRemove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.Location = New System.Drawing.Point(120, 0)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(143, 51)
        Me.btnRemove.TabIndex = 1
        Me.btnRemove.TabStop = False
        Me.btnRemove.Text = "Rimuovi"
        Me.btnRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(0, 0)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(120, 51)
        Me.btnAdd.TabIndex = 10
        Me.btnAdd.Text = "Aggiungi"
        Me.btnAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'PanelLEFT
        '
        Me.PanelLEFT.Controls.Add(Me.PanelButton)
        Me.PanelLEFT.Controls.Add(Me.GroupBoxConcession)
        Me.PanelLEFT.Controls.Add(Me.GroupBoxCINEMA)
        Me.PanelLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLEFT.Location = New System.Drawing.Point(3, 0)
        Me.PanelLEFT.Name = "PanelLEFT"
        Me.PanelLEFT.Size = New System.Drawing.Size(412, 418)
        Me.PanelLEFT.TabIndex = 24
        '
        'PanelButton
        '
        Me.PanelButton.Controls.Add(Me.btnHideRestore)
        Me.PanelButton.Controls.Add(Me.btnSave)
        Me.PanelButton.Controls.Add(Me.btnExit)
        Me.PanelButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButton.Location = New System.Drawing.Point(0, 330)
        Me.PanelButton.Name = "PanelButton"
        Me.PanelButton.Padding = New System.Windows.Forms.Padding(0, 3, 5, 0)
        Me.PanelButton.Size = New System.Drawing.Size(412, 88)
        Me.PanelButton.TabIndex = 21
        '
        'btnHideRestore
        '
        Me.btnHideRestore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideRestore.Image = CType(resources.GetObject("btnHideRestore.Image"), System.Drawing.Image)
        Me.btnHideRestore.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnHideRestore.Location = New System.Drawing.Point(126, 3)
        Me.btnHideRestore.Name = "btnHideRestore"
        Me.btnHideRestore.Padding = New System.Windows.Forms.Padding(5)
        Me.btnHideRestore.Size = New System.Drawing.Size(155, 85)
        Me.btnHideRestore.TabIndex = 100
        Me.btnHideRestore.Text = "Nascondi operatore"
        Me.btnHideRestore.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnHideRestore.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSave.Enabled = False
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.Location = New System.Drawing.Point(287, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(5)
        Me.btnSave.Size = New System.Drawing.Size(120, 85)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "Conferma"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.Location = New System.Drawing.Point(0, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Padding = New System.Windows.Forms.Padding(5)
        Me.btnExit.Size = New System.Drawing.Size(120, 85)
        Me.btnExit.TabIndex = 99
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'GroupBoxConcession
        '
        Me.GroupBoxConcession.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxConcession.Controls.Add(Me.txtPasswordCONCESSION)
        Me.GroupBoxConcession.Controls.Add(Me.txtCodiceCONCESSION)
        Me.GroupBoxConcession.Controls.Add(Me.txtLoginCONCESSION)
        Me.GroupBoxConcession.Controls.Add(Me.lblLoginCONCESSION)
        Me.GroupBoxConcession.Controls.Add(Me.lblPasswordCONCESSION)
        Me.GroupBoxConcession.Controls.Add(Me.lblCodiceCONCESSION)
        Me.GroupBoxConcession.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxConcession.Location = New System.Drawing.Point(0, 221)
        Me.GroupBoxConcession.Name = "GroupBoxConcession"
        Me.GroupBoxConcession.RoundRect = 0
        Me.GroupBoxConcession.Size = New System.Drawing.Size(412, 109)
        Me.GroupBoxConcession.TabIndex = 7
        Me.GroupBoxConcession.TabStop = False
        Me.GroupBoxConcession.Text = "Concession"
        '
        'txtPasswordCONCESSION
        '
        Me.txtPasswordCONCESSION.Location = New System.Drawing.Point(115, 49)
        Me.txtPasswordCONCESSION.MaxLength = 3
        Me.txtPasswordCONCESSION.Name = "txtPasswordCONCESSION"
        Me.txtPasswordCONCESSION.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordCONCESSION.Size = New System.Drawing.Size(42, 23)
        Me.txtPasswordCONCESSION.TabIndex = 9
        '
        'txtCodiceCONCESSION
        '
        Me.txtCodiceCONCESSION.Location = New System.Drawing.Point(115, 22)
        Me.txtCodiceCONCESSION.MaxLength = 2
        Me.txtCodiceCONCESSION.Name = "txtCodiceCONCESSION"
        Me.txtCodiceCONCESSION.Size = New System.Drawing.Size(42, 23)
        Me.txtCodiceCONCESSION.TabIndex = 8
        '
        'txtLoginCONCESSION
        '
        Me.txtLoginCONCESSION.Location = New System.Drawing.Point(115, 76)
        Me.txtLoginCONCESSION.MaxLength = 20
        Me.txtLoginCONCESSION.Name = "txtLoginCONCESSION"
        Me.txtLoginCONCESSION.Size = New System.Drawing.Size(210, 23)
        Me.txtLoginCONCESSION.TabIndex = 10
        '
        'lblLoginCONCESSION
        '
        Me.lblLoginCONCESSION.AutoSize = True
        Me.lblLoginCONCESSION.Location = New System.Drawing.Point(1, 79)
        Me.lblLoginCONCESSION.Name = "lblLoginCONCESSION"
        Me.lblLoginCONCESSION.Size = New System.Drawing.Size(110, 16)
        Me.lblLoginCONCESSION.TabIndex = 6
        Me.lblLoginCONCESSION.Text = "Nome visualizzato"
        '
        'lblPasswordCONCESSION
        '
        Me.lblPasswordCONCESSION.AutoSize = True
        Me.lblPasswordCONCESSION.Location = New System.Drawing.Point(2, 52)
        Me.lblPasswordCONCESSION.Name = "lblPasswordCONCESSION"
        Me.lblPasswordCONCESSION.Size = New System.Drawing.Size(63, 16)
        Me.lblPasswordCONCESSION.TabIndex = 7
        Me.lblPasswordCONCESSION.Text = "Password"
        '
        'lblCodiceCONCESSION
        '
        Me.lblCodiceCONCESSION.AutoSize = True
        Me.lblCodiceCONCESSION.Location = New System.Drawing.Point(2, 25)
        Me.lblCodiceCONCESSION.Name = "lblCodiceCONCESSION"
        Me.lblCodiceCONCESSION.Size = New System.Drawing.Size(46, 16)
        Me.lblCodiceCONCESSION.TabIndex = 8
        Me.lblCodiceCONCESSION.Text = "Codice"
        '
        'GroupBoxCINEMA
        '
        Me.GroupBoxCINEMA.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxCINEMA.Controls.Add(Me.btnDisableOperatore)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtPIN)
        Me.GroupBoxCINEMA.Controls.Add(Me.Label6)
        Me.GroupBoxCINEMA.Controls.Add(Me.btnCodici)
        Me.GroupBoxCINEMA.Controls.Add(Me.btnAbilitaPrelievo)
        Me.GroupBoxCINEMA.Controls.Add(Me.btnMostraPassword)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtNOME)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtEMAIL)
        Me.GroupBoxCINEMA.Controls.Add(Me.lblLogin)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtTELEFONO)
        Me.GroupBoxCINEMA.Controls.Add(Me.Label1)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtCOGNOME)
        Me.GroupBoxCINEMA.Controls.Add(Me.Label2)
        Me.GroupBoxCINEMA.Controls.Add(Me.Label3)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtPASSWORD)
        Me.GroupBoxCINEMA.Controls.Add(Me.Label4)
        Me.GroupBoxCINEMA.Controls.Add(Me.txtLOGIN)
        Me.GroupBoxCINEMA.Controls.Add(Me.Label5)
        Me.GroupBoxCINEMA.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxCINEMA.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxCINEMA.Name = "GroupBoxCINEMA"
        Me.GroupBoxCINEMA.RoundRect = 0
        Me.GroupBoxCINEMA.Size = New System.Drawing.Size(412, 221)
        Me.GroupBoxCINEMA.TabIndex = 20
        Me.GroupBoxCINEMA.TabStop = False
        Me.GroupBoxCINEMA.Text = "Cinema"
        '
        'btnDisableOperatore
        '
        Me.btnDisableOperatore.Enabled = False
        Me.btnDisableOperatore.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDisableOperatore.Location = New System.Drawing.Point(221, 191)
        Me.btnDisableOperatore.Name = "btnDisableOperatore"
        Me.btnDisableOperatore.Size = New System.Drawing.Size(184, 25)
        Me.btnDisableOperatore.TabIndex = 23
        Me.btnDisableOperatore.Text = "Disabilita Operatore"
        Me.btnDisableOperatore.UseVisualStyleBackColor = True
        '
        'txtPIN
        '
        Me.txtPIN.Location = New System.Drawing.Point(80, 192)
        Me.txtPIN.MaxLength = 40
        Me.txtPIN.Name = "txtPIN"
        Me.txtPIN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPIN.Size = New System.Drawing.Size(120, 23)
        Me.txtPIN.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 196)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 16)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "PIN"
        '
        'btnCodici
        '
        Me.btnCodici.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCodici.Image = CType(resources.GetObject("btnCodici.Image"), System.Drawing.Image)
        Me.btnCodici.Location = New System.Drawing.Point(344, 105)
        Me.btnCodici.Name = "btnCodici"
        Me.btnCodici.Size = New System.Drawing.Size(61, 82)
        Me.btnCodici.TabIndex = 20
        Me.btnCodici.Text = "Codici"
        Me.btnCodici.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCodici.UseVisualStyleBackColor = True
        '
        'btnAbilitaPrelievo
        '
        Me.btnAbilitaPrelievo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbilitaPrelievo.Location = New System.Drawing.Point(290, 18)
        Me.btnAbilitaPrelievo.Name = "btnAbilitaPrelievo"
        Me.btnAbilitaPrelievo.Size = New System.Drawing.Size(116, 23)
        Me.btnAbilitaPrelievo.TabIndex = 19
        Me.btnAbilitaPrelievo.Text = "Abilita Prelievo"
        Me.btnAbilitaPrelievo.UseVisualStyleBackColor = True
        '
        'btnMostraPassword
        '
        Me.btnMostraPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMostraPassword.Location = New System.Drawing.Point(290, 47)
        Me.btnMostraPassword.Name = "btnMostraPassword"
        Me.btnMostraPassword.Size = New System.Drawing.Size(116, 23)
        Me.btnMostraPassword.TabIndex = 18
        Me.btnMostraPassword.TabStop = False
        Me.btnMostraPassword.Text = "Mostra password"
        Me.btnMostraPassword.UseVisualStyleBackColor = True
        '
        'txtNOME
        '
        Me.txtNOME.Location = New System.Drawing.Point(80, 76)
        Me.txtNOME.MaxLength = 25
        Me.txtNOME.Name = "txtNOME"
        Me.txtNOME.Size = New System.Drawing.Size(258, 23)
        Me.txtNOME.TabIndex = 3
        '
        'txtEMAIL
        '
        Me.txtEMAIL.Location = New System.Drawing.Point(80, 163)
        Me.txtEMAIL.MaxLength = 40
        Me.txtEMAIL.Name = "txtEMAIL"
        Me.txtEMAIL.Size = New System.Drawing.Size(258, 23)
        Me.txtEMAIL.TabIndex = 6
        '
        'lblLogin
        '
        Me.lblLogin.AutoSize = True
        Me.lblLogin.Location = New System.Drawing.Point(3, 20)
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.Size = New System.Drawing.Size(38, 16)
        Me.lblLogin.TabIndex = 0
        Me.lblLogin.Text = "Login"
        '
        'txtTELEFONO
        '
        Me.txtTELEFONO.Location = New System.Drawing.Point(80, 134)
        Me.txtTELEFONO.MaxLength = 20
        Me.txtTELEFONO.Name = "txtTELEFONO"
        Me.txtTELEFONO.Size = New System.Drawing.Size(258, 23)
        Me.txtTELEFONO.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Password"
        '
        'txtCOGNOME
        '
        Me.txtCOGNOME.Location = New System.Drawing.Point(80, 105)
        Me.txtCOGNOME.MaxLength = 25
        Me.txtCOGNOME.Name = "txtCOGNOME"
        Me.txtCOGNOME.Size = New System.Drawing.Size(258, 23)
        Me.txtCOGNOME.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Nome"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Cognome"
        '
        'txtPASSWORD
        '
        Me.txtPASSWORD.Location = New System.Drawing.Point(80, 47)
        Me.txtPASSWORD.MaxLength = 20
        Me.txtPASSWORD.Name = "txtPASSWORD"
        Me.txtPASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPASSWORD.Size = New System.Drawing.Size(209, 23)
        Me.txtPASSWORD.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Telefono"
        '
        'txtLOGIN
        '
        Me.txtLOGIN.Location = New System.Drawing.Point(80, 18)
        Me.txtLOGIN.MaxLength = 20
        Me.txtLOGIN.Name = "txtLOGIN"
        Me.txtLOGIN.Size = New System.Drawing.Size(209, 23)
        Me.txtLOGIN.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Email"
        '
        'frmOperatore
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(694, 421)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelGRUPPI)
        Me.Controls.Add(Me.PanelLEFT)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(710, 460)
        Me.MinimumSize = New System.Drawing.Size(710, 353)
        Me.Name = "frmOperatore"
        Me.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Operatore"
        Me.PanelGRUPPI.ResumeLayout(False)
        Me.GroupBoxGRUPPI.ResumeLayout(False)
        Me.PanelGruppiBottom.ResumeLayout(False)
        Me.PanelGruppiTOP.ResumeLayout(False)
        Me.PanelMenuGruppi.ResumeLayout(False)
        Me.PanelLEFT.ResumeLayout(False)
        Me.PanelButton.ResumeLayout(False)
        Me.GroupBoxConcession.ResumeLayout(False)
        Me.GroupBoxConcession.PerformLayout()
        Me.GroupBoxCINEMA.ResumeLayout(False)
        Me.GroupBoxCINEMA.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents PanelGRUPPI As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxGRUPPI As GroupBoxOperatori
    Friend WithEvents PanelLEFT As System.Windows.Forms.Panel
    Friend WithEvents PanelButton As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxConcession As GroupBoxOperatori
    Friend WithEvents txtPasswordCONCESSION As System.Windows.Forms.TextBox
    Friend WithEvents txtCodiceCONCESSION As System.Windows.Forms.TextBox
    Friend WithEvents txtLoginCONCESSION As System.Windows.Forms.TextBox
    Friend WithEvents lblLoginCONCESSION As System.Windows.Forms.Label
    Friend WithEvents lblPasswordCONCESSION As System.Windows.Forms.Label
    Friend WithEvents lblCodiceCONCESSION As System.Windows.Forms.Label
    Friend WithEvents GroupBoxCINEMA As GroupBoxOperatori
    Friend WithEvents btnMostraPassword As System.Windows.Forms.Button
    Friend WithEvents txtNOME As System.Windows.Forms.TextBox
    Friend WithEvents txtEMAIL As System.Windows.Forms.TextBox
    Friend WithEvents lblLogin As System.Windows.Forms.Label
    Friend WithEvents txtTELEFONO As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCOGNOME As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLOGIN As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelGruppiBottom As System.Windows.Forms.Panel
    Friend WithEvents PanelGruppiTOP As System.Windows.Forms.Panel
    Friend WithEvents lstGruppi As System.Windows.Forms.ListBox
    Friend WithEvents PanelMenuGruppi As System.Windows.Forms.Panel
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnGruppiFunzioni As System.Windows.Forms.Button
    Friend WithEvents ImageListUpDn As System.Windows.Forms.ImageList
    Friend WithEvents ListBoxOperazioni As System.Windows.Forms.ListBox
    Friend WithEvents btnAbilitaPrelievo As System.Windows.Forms.Button
    Friend WithEvents btnHideRestore As System.Windows.Forms.Button
    Friend WithEvents btnCodici As System.Windows.Forms.Button
    Friend WithEvents txtPIN As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnDisableOperatore As System.Windows.Forms.Button
End Class
