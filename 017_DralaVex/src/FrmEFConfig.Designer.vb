<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEFConfig
    Inherits ClassiInterfaccia.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEFConfig))
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnConfig = New ClassiInterfaccia.clsBoxButton()
        Me.btnIVA = New ClassiInterfaccia.clsBoxButton()
        Me.btnCONDPAG = New ClassiInterfaccia.clsBoxButton()
        Me.btnMODPAG = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGENERALI = New System.Windows.Forms.Panel()
        Me.pnlGRIDS = New System.Windows.Forms.Panel()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btnConfig)
        Me.pnlButtons.Controls.Add(Me.btnIVA)
        Me.pnlButtons.Controls.Add(Me.btnCONDPAG)
        Me.pnlButtons.Controls.Add(Me.btnMODPAG)
        Me.pnlButtons.Controls.Add(Me.btnEXIT)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 33)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlButtons.Size = New System.Drawing.Size(1136, 63)
        Me.pnlButtons.TabIndex = 2
        '
        'btnConfig
        '
        Me.btnConfig.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnConfig.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnConfig.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnConfig.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnConfig.BorderColor = System.Drawing.Color.DimGray
        Me.btnConfig.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnConfig.BorderRoundRect = 10.0!
        Me.btnConfig.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
        Me.btnConfig.Debug = False
        Me.btnConfig.ForeColor = System.Drawing.Color.White
        Me.btnConfig.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnConfig.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnConfig.HotWhenPressed = True
        Me.btnConfig.LastPressed = False
        Me.btnConfig.Location = New System.Drawing.Point(9, 9)
        Me.btnConfig.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfig.Size = New System.Drawing.Size(158, 42)
        Me.btnConfig.TabIndex = 0
        Me.btnConfig.Text = "Parametri Generali"
        Me.btnConfig.TranslateObject = False
        Me.btnConfig.UseCompatibleTextRendering = True
        Me.btnConfig.UseVisualStyleBackColor = True
        Me.btnConfig.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ROUND_RECT
        '
        'btnIVA
        '
        Me.btnIVA.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIVA.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIVA.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIVA.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIVA.BorderColor = System.Drawing.Color.DimGray
        Me.btnIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIVA.BorderRoundRect = 10.0!
        Me.btnIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
        Me.btnIVA.Debug = False
        Me.btnIVA.ForeColor = System.Drawing.Color.White
        Me.btnIVA.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIVA.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIVA.HotWhenPressed = True
        Me.btnIVA.LastPressed = False
        Me.btnIVA.Location = New System.Drawing.Point(173, 9)
        Me.btnIVA.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIVA.Name = "btnIVA"
        Me.btnIVA.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIVA.Size = New System.Drawing.Size(158, 42)
        Me.btnIVA.TabIndex = 1
        Me.btnIVA.Text = "IVA"
        Me.btnIVA.TranslateObject = False
        Me.btnIVA.UseCompatibleTextRendering = True
        Me.btnIVA.UseVisualStyleBackColor = True
        Me.btnIVA.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ROUND_RECT
        '
        'btnCONDPAG
        '
        Me.btnCONDPAG.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCONDPAG.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCONDPAG.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCONDPAG.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCONDPAG.BorderColor = System.Drawing.Color.DimGray
        Me.btnCONDPAG.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCONDPAG.BorderRoundRect = 10.0!
        Me.btnCONDPAG.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
        Me.btnCONDPAG.Debug = False
        Me.btnCONDPAG.ForeColor = System.Drawing.Color.White
        Me.btnCONDPAG.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCONDPAG.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCONDPAG.HotWhenPressed = True
        Me.btnCONDPAG.LastPressed = False
        Me.btnCONDPAG.Location = New System.Drawing.Point(337, 9)
        Me.btnCONDPAG.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCONDPAG.Name = "btnCONDPAG"
        Me.btnCONDPAG.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCONDPAG.Size = New System.Drawing.Size(158, 42)
        Me.btnCONDPAG.TabIndex = 2
        Me.btnCONDPAG.Text = "Condizioni di pagamento"
        Me.btnCONDPAG.TranslateObject = False
        Me.btnCONDPAG.UseCompatibleTextRendering = True
        Me.btnCONDPAG.UseVisualStyleBackColor = True
        Me.btnCONDPAG.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ROUND_RECT
        '
        'btnMODPAG
        '
        Me.btnMODPAG.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMODPAG.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMODPAG.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMODPAG.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMODPAG.BorderColor = System.Drawing.Color.DimGray
        Me.btnMODPAG.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMODPAG.BorderRoundRect = 10.0!
        Me.btnMODPAG.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ROUND_RECT
        Me.btnMODPAG.Debug = False
        Me.btnMODPAG.ForeColor = System.Drawing.Color.White
        Me.btnMODPAG.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMODPAG.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMODPAG.HotWhenPressed = True
        Me.btnMODPAG.LastPressed = False
        Me.btnMODPAG.Location = New System.Drawing.Point(501, 9)
        Me.btnMODPAG.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMODPAG.Name = "btnMODPAG"
        Me.btnMODPAG.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMODPAG.Size = New System.Drawing.Size(158, 42)
        Me.btnMODPAG.TabIndex = 3
        Me.btnMODPAG.Text = "Modalità di pagamento"
        Me.btnMODPAG.TranslateObject = False
        Me.btnMODPAG.UseCompatibleTextRendering = True
        Me.btnMODPAG.UseVisualStyleBackColor = True
        Me.btnMODPAG.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ROUND_RECT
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
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(665, 9)
        Me.btnEXIT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(76, 42)
        Me.btnEXIT.TabIndex = 4
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ROUND_RECT
        '
        'pnlGENERALI
        '
        Me.pnlGENERALI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGENERALI.Location = New System.Drawing.Point(38, 134)
        Me.pnlGENERALI.Name = "pnlGENERALI"
        Me.pnlGENERALI.Size = New System.Drawing.Size(131, 245)
        Me.pnlGENERALI.TabIndex = 3
        Me.pnlGENERALI.Visible = False
        '
        'pnlGRIDS
        '
        Me.pnlGRIDS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGRIDS.Location = New System.Drawing.Point(216, 134)
        Me.pnlGRIDS.Name = "pnlGRIDS"
        Me.pnlGRIDS.Size = New System.Drawing.Size(131, 245)
        Me.pnlGRIDS.TabIndex = 4
        Me.pnlGRIDS.Visible = False
        '
        'frmEFConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(1136, 448)
        Me.Controls.Add(Me.pnlGRIDS)
        Me.Controls.Add(Me.pnlGENERALI)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEFConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Configurazione Fatturazione Elettronica"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlGENERALI, 0)
        Me.Controls.SetChildIndex(Me.pnlGRIDS, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnConfig As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnIVA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCONDPAG As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMODPAG As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlGENERALI As System.Windows.Forms.Panel
    Friend WithEvents pnlGRIDS As System.Windows.Forms.Panel
End Class
