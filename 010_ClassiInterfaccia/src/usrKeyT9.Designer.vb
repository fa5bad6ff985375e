Imports System.Windows.Forms
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrKeyT9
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
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrKeyT9))
        Me.pnlT9 = New System.Windows.Forms.Panel
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.btnEXIT = New ClassiInterfaccia.clsT9OptionButton
        Me.btnOK = New ClassiInterfaccia.clsT9OptionButton
        Me.btnCANC = New ClassiInterfaccia.clsT9OptionButton
        Me.btnBACKSPACE = New ClassiInterfaccia.clsT9OptionButton
        Me.btnRIGHT = New ClassiInterfaccia.clsT9OptionButton
        Me.btnLOWER = New ClassiInterfaccia.clsT9OptionButton
        Me.btnNumber = New ClassiInterfaccia.clsT9OptionButton
        Me.btnLEFT = New ClassiInterfaccia.clsT9OptionButton
        Me.ClsT9Button17 = New ClassiInterfaccia.clsT9Button
        Me.btnUPPER = New ClassiInterfaccia.clsT9OptionButton
        Me.ClsT9Button16 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button15 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button14 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button13 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button10 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button11 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button12 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button7 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button8 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button9 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button5 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button6 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button4 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button3 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button2 = New ClassiInterfaccia.clsT9Button
        Me.ClsT9Button1 = New ClassiInterfaccia.clsT9Button
        Me.pnlT9.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlT9
        '
        Me.pnlT9.BackColor = System.Drawing.Color.Black
        Me.pnlT9.Controls.Add(Me.btnOK)
        Me.pnlT9.Controls.Add(Me.btnCANC)
        Me.pnlT9.Controls.Add(Me.btnBACKSPACE)
        Me.pnlT9.Controls.Add(Me.btnRIGHT)
        Me.pnlT9.Controls.Add(Me.btnLOWER)
        Me.pnlT9.Controls.Add(Me.btnNumber)
        Me.pnlT9.Controls.Add(Me.btnLEFT)
        Me.pnlT9.Controls.Add(Me.ClsT9Button17)
        Me.pnlT9.Controls.Add(Me.btnUPPER)
        Me.pnlT9.Controls.Add(Me.ClsT9Button16)
        Me.pnlT9.Controls.Add(Me.ClsT9Button15)
        Me.pnlT9.Controls.Add(Me.ClsT9Button14)
        Me.pnlT9.Controls.Add(Me.ClsT9Button13)
        Me.pnlT9.Controls.Add(Me.ClsT9Button10)
        Me.pnlT9.Controls.Add(Me.ClsT9Button11)
        Me.pnlT9.Controls.Add(Me.ClsT9Button12)
        Me.pnlT9.Controls.Add(Me.ClsT9Button7)
        Me.pnlT9.Controls.Add(Me.ClsT9Button8)
        Me.pnlT9.Controls.Add(Me.ClsT9Button9)
        Me.pnlT9.Controls.Add(Me.ClsT9Button5)
        Me.pnlT9.Controls.Add(Me.ClsT9Button6)
        Me.pnlT9.Controls.Add(Me.ClsT9Button4)
        Me.pnlT9.Controls.Add(Me.ClsT9Button3)
        Me.pnlT9.Controls.Add(Me.ClsT9Button2)
        Me.pnlT9.Controls.Add(Me.ClsT9Button1)
        Me.pnlT9.Location = New System.Drawing.Point(2, 86)
        Me.pnlT9.MaximumSize = New System.Drawing.Size(442, 404)
        Me.pnlT9.MinimumSize = New System.Drawing.Size(442, 404)
        Me.pnlT9.Name = "pnlT9"
        Me.pnlT9.Size = New System.Drawing.Size(442, 404)
        Me.pnlT9.TabIndex = 34
        '
        'txtValue
        '
        Me.txtValue.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValue.HideSelection = False
        Me.txtValue.Location = New System.Drawing.Point(93, 10)
        Me.txtValue.MaximumSize = New System.Drawing.Size(346, 70)
        Me.txtValue.MinimumSize = New System.Drawing.Size(346, 70)
        Me.txtValue.Multiline = True
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(346, 70)
        Me.txtValue.TabIndex = 34
        Me.txtValue.WordWrap = False
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColor = System.Drawing.Color.Black
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnEXIT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.Location = New System.Drawing.Point(5, 8)
        Me.btnEXIT.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnEXIT.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.Size = New System.Drawing.Size(82, 72)
        Me.btnEXIT.TabIndex = 37
        Me.btnEXIT.Tag = "EXIT"
        Me.btnEXIT.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.Black
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnOK.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.Location = New System.Drawing.Point(355, 331)
        Me.btnOK.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnOK.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 72)
        Me.btnOK.TabIndex = 41
        Me.btnOK.Tag = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCANC
        '
        Me.btnCANC.BackColor = System.Drawing.Color.Black
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnCANC.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnCANC.Location = New System.Drawing.Point(355, 3)
        Me.btnCANC.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnCANC.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnCANC.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.Size = New System.Drawing.Size(82, 72)
        Me.btnCANC.TabIndex = 40
        Me.btnCANC.Tag = "CANC"
        Me.btnCANC.Text = "canc"
        Me.btnCANC.UseVisualStyleBackColor = True
        '
        'btnBACKSPACE
        '
        Me.btnBACKSPACE.BackColor = System.Drawing.Color.Black
        Me.btnBACKSPACE.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnBACKSPACE.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnBACKSPACE.Image = CType(resources.GetObject("btnBACKSPACE.Image"), System.Drawing.Image)
        Me.btnBACKSPACE.Location = New System.Drawing.Point(267, 3)
        Me.btnBACKSPACE.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnBACKSPACE.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnBACKSPACE.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBACKSPACE.Name = "btnBACKSPACE"
        Me.btnBACKSPACE.Size = New System.Drawing.Size(82, 72)
        Me.btnBACKSPACE.TabIndex = 37
        Me.btnBACKSPACE.Tag = "BACKSPACE"
        Me.btnBACKSPACE.UseVisualStyleBackColor = True
        '
        'btnRIGHT
        '
        Me.btnRIGHT.BackColor = System.Drawing.Color.Black
        Me.btnRIGHT.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnRIGHT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnRIGHT.Image = CType(resources.GetObject("btnRIGHT.Image"), System.Drawing.Image)
        Me.btnRIGHT.Location = New System.Drawing.Point(179, 330)
        Me.btnRIGHT.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnRIGHT.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnRIGHT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRIGHT.Name = "btnRIGHT"
        Me.btnRIGHT.Size = New System.Drawing.Size(82, 72)
        Me.btnRIGHT.TabIndex = 38
        Me.btnRIGHT.Tag = "RIGHT"
        Me.btnRIGHT.UseVisualStyleBackColor = True
        '
        'btnLOWER
        '
        Me.btnLOWER.BackColor = System.Drawing.Color.Black
        Me.btnLOWER.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnLOWER.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnLOWER.Location = New System.Drawing.Point(179, 2)
        Me.btnLOWER.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnLOWER.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnLOWER.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLOWER.Name = "btnLOWER"
        Me.btnLOWER.Size = New System.Drawing.Size(82, 72)
        Me.btnLOWER.TabIndex = 35
        Me.btnLOWER.Tag = "abc"
        Me.btnLOWER.Text = "abc"
        Me.btnLOWER.UseVisualStyleBackColor = True
        '
        'btnNumber
        '
        Me.btnNumber.BackColor = System.Drawing.Color.Black
        Me.btnNumber.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnNumber.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnNumber.Location = New System.Drawing.Point(3, 2)
        Me.btnNumber.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnNumber.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnNumber.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNumber.Name = "btnNumber"
        Me.btnNumber.Size = New System.Drawing.Size(82, 72)
        Me.btnNumber.TabIndex = 36
        Me.btnNumber.Tag = "123"
        Me.btnNumber.Text = "123"
        Me.btnNumber.UseVisualStyleBackColor = True
        '
        'btnLEFT
        '
        Me.btnLEFT.BackColor = System.Drawing.Color.Black
        Me.btnLEFT.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnLEFT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnLEFT.Image = CType(resources.GetObject("btnLEFT.Image"), System.Drawing.Image)
        Me.btnLEFT.Location = New System.Drawing.Point(3, 330)
        Me.btnLEFT.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnLEFT.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnLEFT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLEFT.Name = "btnLEFT"
        Me.btnLEFT.Size = New System.Drawing.Size(82, 72)
        Me.btnLEFT.TabIndex = 39
        Me.btnLEFT.Tag = "LEFT"
        Me.btnLEFT.UseVisualStyleBackColor = True
        '
        'ClsT9Button17
        '
        Me.ClsT9Button17.Alternate = False
        Me.ClsT9Button17.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button17.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button17.Index = CType(1, Short)
        Me.ClsT9Button17.Key = "16"
        Me.ClsT9Button17.Location = New System.Drawing.Point(355, 256)
        Me.ClsT9Button17.Lower = CType(False, Object)
        Me.ClsT9Button17.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button17.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button17.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button17.Name = "ClsT9Button17"
        Me.ClsT9Button17.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button17.TabIndex = 16
        Me.ClsT9Button17.UseVisualStyleBackColor = True
        '
        'btnUPPER
        '
        Me.btnUPPER.BackColor = System.Drawing.Color.Black
        Me.btnUPPER.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnUPPER.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnUPPER.Location = New System.Drawing.Point(91, 2)
        Me.btnUPPER.MaximumSize = New System.Drawing.Size(82, 72)
        Me.btnUPPER.MinimumSize = New System.Drawing.Size(82, 72)
        Me.btnUPPER.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUPPER.Name = "btnUPPER"
        Me.btnUPPER.Size = New System.Drawing.Size(82, 72)
        Me.btnUPPER.TabIndex = 17
        Me.btnUPPER.Tag = "ABC"
        Me.btnUPPER.Text = "ABC"
        Me.btnUPPER.UseVisualStyleBackColor = True
        '
        'ClsT9Button16
        '
        Me.ClsT9Button16.Alternate = False
        Me.ClsT9Button16.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button16.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button16.Index = CType(1, Short)
        Me.ClsT9Button16.Key = "15"
        Me.ClsT9Button16.Location = New System.Drawing.Point(355, 178)
        Me.ClsT9Button16.Lower = CType(False, Object)
        Me.ClsT9Button16.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button16.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button16.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button16.Name = "ClsT9Button16"
        Me.ClsT9Button16.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button16.TabIndex = 15
        Me.ClsT9Button16.UseVisualStyleBackColor = True
        '
        'ClsT9Button15
        '
        Me.ClsT9Button15.Alternate = False
        Me.ClsT9Button15.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button15.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button15.Index = CType(1, Short)
        Me.ClsT9Button15.Key = "14"
        Me.ClsT9Button15.Location = New System.Drawing.Point(355, 100)
        Me.ClsT9Button15.Lower = CType(False, Object)
        Me.ClsT9Button15.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button15.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button15.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button15.Name = "ClsT9Button15"
        Me.ClsT9Button15.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button15.TabIndex = 14
        Me.ClsT9Button15.UseVisualStyleBackColor = True
        '
        'ClsT9Button14
        '
        Me.ClsT9Button14.Alternate = False
        Me.ClsT9Button14.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button14.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button14.Index = CType(1, Short)
        Me.ClsT9Button14.Key = "13"
        Me.ClsT9Button14.Location = New System.Drawing.Point(267, 331)
        Me.ClsT9Button14.Lower = CType(False, Object)
        Me.ClsT9Button14.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button14.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button14.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button14.Name = "ClsT9Button14"
        Me.ClsT9Button14.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button14.TabIndex = 13
        Me.ClsT9Button14.UseVisualStyleBackColor = True
        '
        'ClsT9Button13
        '
        Me.ClsT9Button13.Alternate = False
        Me.ClsT9Button13.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button13.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button13.Index = CType(1, Short)
        Me.ClsT9Button13.Key = "12"
        Me.ClsT9Button13.Location = New System.Drawing.Point(267, 256)
        Me.ClsT9Button13.Lower = CType(False, Object)
        Me.ClsT9Button13.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button13.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button13.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button13.Name = "ClsT9Button13"
        Me.ClsT9Button13.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button13.TabIndex = 12
        Me.ClsT9Button13.UseVisualStyleBackColor = True
        '
        'ClsT9Button10
        '
        Me.ClsT9Button10.Alternate = False
        Me.ClsT9Button10.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button10.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button10.Index = CType(1, Short)
        Me.ClsT9Button10.Key = "11"
        Me.ClsT9Button10.Location = New System.Drawing.Point(267, 178)
        Me.ClsT9Button10.Lower = CType(False, Object)
        Me.ClsT9Button10.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button10.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button10.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button10.Name = "ClsT9Button10"
        Me.ClsT9Button10.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button10.TabIndex = 11
        Me.ClsT9Button10.UseVisualStyleBackColor = True
        '
        'ClsT9Button11
        '
        Me.ClsT9Button11.Alternate = False
        Me.ClsT9Button11.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button11.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button11.Index = CType(1, Short)
        Me.ClsT9Button11.Key = "0"
        Me.ClsT9Button11.Location = New System.Drawing.Point(91, 330)
        Me.ClsT9Button11.Lower = CType(False, Object)
        Me.ClsT9Button11.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button11.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button11.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button11.Name = "ClsT9Button11"
        Me.ClsT9Button11.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button11.TabIndex = 10
        Me.ClsT9Button11.UseVisualStyleBackColor = True
        '
        'ClsT9Button12
        '
        Me.ClsT9Button12.Alternate = False
        Me.ClsT9Button12.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button12.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button12.Index = CType(1, Short)
        Me.ClsT9Button12.Key = "10"
        Me.ClsT9Button12.Location = New System.Drawing.Point(267, 100)
        Me.ClsT9Button12.Lower = CType(False, Object)
        Me.ClsT9Button12.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button12.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button12.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button12.Name = "ClsT9Button12"
        Me.ClsT9Button12.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button12.TabIndex = 9
        Me.ClsT9Button12.UseVisualStyleBackColor = True
        '
        'ClsT9Button7
        '
        Me.ClsT9Button7.Alternate = False
        Me.ClsT9Button7.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button7.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button7.Index = CType(1, Short)
        Me.ClsT9Button7.Key = "9"
        Me.ClsT9Button7.Location = New System.Drawing.Point(179, 255)
        Me.ClsT9Button7.Lower = CType(False, Object)
        Me.ClsT9Button7.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button7.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button7.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button7.Name = "ClsT9Button7"
        Me.ClsT9Button7.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button7.TabIndex = 8
        Me.ClsT9Button7.UseVisualStyleBackColor = True
        '
        'ClsT9Button8
        '
        Me.ClsT9Button8.Alternate = False
        Me.ClsT9Button8.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button8.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button8.Index = CType(1, Short)
        Me.ClsT9Button8.Key = "8"
        Me.ClsT9Button8.Location = New System.Drawing.Point(91, 255)
        Me.ClsT9Button8.Lower = CType(False, Object)
        Me.ClsT9Button8.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button8.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button8.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button8.Name = "ClsT9Button8"
        Me.ClsT9Button8.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button8.TabIndex = 7
        Me.ClsT9Button8.UseVisualStyleBackColor = True
        '
        'ClsT9Button9
        '
        Me.ClsT9Button9.Alternate = False
        Me.ClsT9Button9.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button9.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button9.Index = CType(1, Short)
        Me.ClsT9Button9.Key = "7"
        Me.ClsT9Button9.Location = New System.Drawing.Point(3, 255)
        Me.ClsT9Button9.Lower = CType(False, Object)
        Me.ClsT9Button9.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button9.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button9.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button9.Name = "ClsT9Button9"
        Me.ClsT9Button9.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button9.TabIndex = 6
        Me.ClsT9Button9.UseVisualStyleBackColor = True
        '
        'ClsT9Button5
        '
        Me.ClsT9Button5.Alternate = False
        Me.ClsT9Button5.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button5.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button5.Index = CType(1, Short)
        Me.ClsT9Button5.Key = "6"
        Me.ClsT9Button5.Location = New System.Drawing.Point(179, 177)
        Me.ClsT9Button5.Lower = CType(False, Object)
        Me.ClsT9Button5.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button5.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button5.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button5.Name = "ClsT9Button5"
        Me.ClsT9Button5.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button5.TabIndex = 5
        Me.ClsT9Button5.UseVisualStyleBackColor = True
        '
        'ClsT9Button6
        '
        Me.ClsT9Button6.Alternate = False
        Me.ClsT9Button6.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button6.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button6.Index = CType(1, Short)
        Me.ClsT9Button6.Key = "5"
        Me.ClsT9Button6.Location = New System.Drawing.Point(91, 177)
        Me.ClsT9Button6.Lower = CType(False, Object)
        Me.ClsT9Button6.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button6.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button6.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button6.Name = "ClsT9Button6"
        Me.ClsT9Button6.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button6.TabIndex = 4
        Me.ClsT9Button6.UseVisualStyleBackColor = True
        '
        'ClsT9Button4
        '
        Me.ClsT9Button4.Alternate = False
        Me.ClsT9Button4.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button4.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button4.Index = CType(1, Short)
        Me.ClsT9Button4.Key = "4"
        Me.ClsT9Button4.Location = New System.Drawing.Point(3, 177)
        Me.ClsT9Button4.Lower = CType(False, Object)
        Me.ClsT9Button4.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button4.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button4.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button4.Name = "ClsT9Button4"
        Me.ClsT9Button4.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button4.TabIndex = 3
        Me.ClsT9Button4.UseVisualStyleBackColor = True
        '
        'ClsT9Button3
        '
        Me.ClsT9Button3.Alternate = False
        Me.ClsT9Button3.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button3.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button3.Index = CType(1, Short)
        Me.ClsT9Button3.Key = "3"
        Me.ClsT9Button3.Location = New System.Drawing.Point(179, 99)
        Me.ClsT9Button3.Lower = CType(False, Object)
        Me.ClsT9Button3.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button3.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button3.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button3.Name = "ClsT9Button3"
        Me.ClsT9Button3.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button3.TabIndex = 2
        Me.ClsT9Button3.UseVisualStyleBackColor = True
        '
        'ClsT9Button2
        '
        Me.ClsT9Button2.Alternate = False
        Me.ClsT9Button2.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button2.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button2.Index = CType(1, Short)
        Me.ClsT9Button2.Key = "2"
        Me.ClsT9Button2.Location = New System.Drawing.Point(91, 99)
        Me.ClsT9Button2.Lower = CType(False, Object)
        Me.ClsT9Button2.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button2.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button2.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button2.Name = "ClsT9Button2"
        Me.ClsT9Button2.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button2.TabIndex = 1
        Me.ClsT9Button2.UseVisualStyleBackColor = True
        '
        'ClsT9Button1
        '
        Me.ClsT9Button1.Alternate = False
        Me.ClsT9Button1.BackColor = System.Drawing.Color.Black
        Me.ClsT9Button1.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ClsT9Button1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsT9Button1.Index = CType(1, Short)
        Me.ClsT9Button1.Key = "1"
        Me.ClsT9Button1.Location = New System.Drawing.Point(3, 99)
        Me.ClsT9Button1.Lower = CType(False, Object)
        Me.ClsT9Button1.MaximumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button1.MinimumSize = New System.Drawing.Size(82, 72)
        Me.ClsT9Button1.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.ClsT9Button1.Name = "ClsT9Button1"
        Me.ClsT9Button1.Size = New System.Drawing.Size(82, 72)
        Me.ClsT9Button1.TabIndex = 0
        Me.ClsT9Button1.UseVisualStyleBackColor = True
        '
        'usrKeyT9
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.btnEXIT)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.pnlT9)
        Me.MaximumSize = New System.Drawing.Size(447, 494)
        Me.MinimumSize = New System.Drawing.Size(447, 494)
        Me.Name = "usrKeyT9"
        Me.Size = New System.Drawing.Size(447, 494)
        Me.pnlT9.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlT9 As System.Windows.Forms.Panel
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents ClsT9Button1 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button10 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button11 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button12 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button7 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button8 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button9 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button5 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button6 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button4 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button3 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button2 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button15 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button14 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button13 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button16 As ClassiInterfaccia.clsT9Button
    Friend WithEvents ClsT9Button17 As ClassiInterfaccia.clsT9Button
    Friend WithEvents btnUPPER As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnLOWER As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnNumber As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnRIGHT As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnLEFT As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnBACKSPACE As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnCANC As ClassiInterfaccia.clsT9OptionButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsT9OptionButton

End Class
