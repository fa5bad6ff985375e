Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectNumFatturaManuale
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectNumFatturaManuale))
        Me.UsrKeyboardNumeric = New EvBox.usrKeyboardNumeric()
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton()
        Me.lblNumFattura = New System.Windows.Forms.Label()
        Me.pnlCommands = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.btnRESTORE = New ClassiInterfaccia.clsBoxButton()
        Me.pnlCommands.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Dock = System.Windows.Forms.DockStyle.Left
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(0, 3)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(196, 259)
        Me.UsrKeyboardNumeric.TabIndex = 2
        '
        'btnABORT
        '
        Me.btnABORT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnABORT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnABORT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnABORT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnABORT.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnABORT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnABORT.BorderRoundRect = 10.0!
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SMOOTH
        Me.btnABORT.Debug = False
        Me.btnABORT.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnABORT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnABORT.ForeColor = System.Drawing.Color.White
        Me.btnABORT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT.HotWhenPressed = True
        Me.btnABORT.Image = CType(resources.GetObject("btnABORT.Image"), System.Drawing.Image)
        Me.btnABORT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnABORT.LastPressed = False
        Me.btnABORT.Location = New System.Drawing.Point(3, 0)
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(206, 80)
        Me.btnABORT.TabIndex = 3
        Me.btnABORT.Text = "     Abbandona"
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VISUAL_STYLE_DARK
        '
        'lblNumFattura
        '
        Me.lblNumFattura.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumFattura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNumFattura.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumFattura.Location = New System.Drawing.Point(3, 36)
        Me.lblNumFattura.Name = "lblNumFattura"
        Me.lblNumFattura.Size = New System.Drawing.Size(405, 34)
        Me.lblNumFattura.TabIndex = 4
        Me.lblNumFattura.Text = "000000"
        Me.lblNumFattura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlCommands
        '
        Me.pnlCommands.Controls.Add(Me.pnlButtons)
        Me.pnlCommands.Controls.Add(Me.UsrKeyboardNumeric)
        Me.pnlCommands.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCommands.Location = New System.Drawing.Point(3, 70)
        Me.pnlCommands.Name = "pnlCommands"
        Me.pnlCommands.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlCommands.Size = New System.Drawing.Size(405, 262)
        Me.pnlCommands.TabIndex = 5
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnSAVE)
        Me.pnlButtons.Controls.Add(Me.btnRESTORE)
        Me.pnlButtons.Controls.Add(Me.btnABORT)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(196, 3)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.pnlButtons.Size = New System.Drawing.Size(209, 259)
        Me.pnlButtons.TabIndex = 4
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SMOOTH
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(3, 160)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(206, 99)
        Me.btnSAVE.TabIndex = 5
        Me.btnSAVE.Text = "      CONFERMA"
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VISUAL_STYLE_DARK
        '
        'btnRESTORE
        '
        Me.btnRESTORE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRESTORE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRESTORE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRESTORE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRESTORE.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnRESTORE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRESTORE.BorderRoundRect = 10.0!
        Me.btnRESTORE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SMOOTH
        Me.btnRESTORE.Debug = False
        Me.btnRESTORE.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnRESTORE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRESTORE.ForeColor = System.Drawing.Color.White
        Me.btnRESTORE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRESTORE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRESTORE.HotWhenPressed = True
        Me.btnRESTORE.Image = CType(resources.GetObject("btnRESTORE.Image"), System.Drawing.Image)
        Me.btnRESTORE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRESTORE.LastPressed = False
        Me.btnRESTORE.Location = New System.Drawing.Point(3, 80)
        Me.btnRESTORE.Name = "btnRESTORE"
        Me.btnRESTORE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRESTORE.Size = New System.Drawing.Size(206, 80)
        Me.btnRESTORE.TabIndex = 4
        Me.btnRESTORE.Text = "            Ripristina Numerazione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                      Automatica"
        Me.btnRESTORE.TranslateObject = False
        Me.btnRESTORE.UseCompatibleTextRendering = True
        Me.btnRESTORE.UseVisualStyleBackColor = True
        Me.btnRESTORE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VISUAL_STYLE_DARK
        '
        'frmSelectNumFatturaManuale
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(411, 335)
        Me.Controls.Add(Me.lblNumFattura)
        Me.Controls.Add(Me.pnlCommands)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectNumFatturaManuale"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Selezione Numero Fattura"
        Me.Controls.SetChildIndex(Me.pnlCommands, 0)
        Me.Controls.SetChildIndex(Me.lblNumFattura, 0)
        Me.pnlCommands.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblNumFattura As System.Windows.Forms.Label
    Friend WithEvents pnlCommands As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRESTORE As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
