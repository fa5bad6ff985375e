<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrEditFlagMacroArticolo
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlDERIVATO = New System.Windows.Forms.Panel()
        Me.pnlMACRO = New System.Windows.Forms.Panel()
        Me.chkFlagMacro = New ClassiInterfaccia.clsCheckBox()
        Me.btnViewDerivati = New ClassiInterfaccia.clsBoxButton()
        Me.lblDerivatoParent = New ClassiInterfaccia.clsLabel()
        Me.btnUnlink = New ClassiInterfaccia.clsBoxButton()
        Me.pnlDERIVATO.SuspendLayout()
        Me.pnlMACRO.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDERIVATO
        '
        Me.pnlDERIVATO.Controls.Add(Me.btnUnlink)
        Me.pnlDERIVATO.Controls.Add(Me.lblDerivatoParent)
        Me.pnlDERIVATO.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDERIVATO.Location = New System.Drawing.Point(0, 23)
        Me.pnlDERIVATO.Name = "pnlDERIVATO"
        Me.pnlDERIVATO.Size = New System.Drawing.Size(130, 23)
        Me.pnlDERIVATO.TabIndex = 1
        '
        'pnlMACRO
        '
        Me.pnlMACRO.Controls.Add(Me.chkFlagMacro)
        Me.pnlMACRO.Controls.Add(Me.btnViewDerivati)
        Me.pnlMACRO.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMACRO.Location = New System.Drawing.Point(0, 0)
        Me.pnlMACRO.Name = "pnlMACRO"
        Me.pnlMACRO.Size = New System.Drawing.Size(130, 23)
        Me.pnlMACRO.TabIndex = 2
        '
        'chkFlagMacro
        '
        Me.chkFlagMacro.AutoSize = True
        Me.chkFlagMacro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFlagMacro.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.chkFlagMacro.Location = New System.Drawing.Point(0, 0)
        Me.chkFlagMacro.Name = "chkFlagMacro"
        Me.chkFlagMacro.Size = New System.Drawing.Size(104, 23)
        Me.chkFlagMacro.TabIndex = 1
        Me.chkFlagMacro.Text = "Macro Art."
        Me.chkFlagMacro.TranslateObject = False
        Me.chkFlagMacro.UseVisualStyleBackColor = True
        '
        'btnViewDerivati
        '
        Me.btnViewDerivati.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewDerivati.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewDerivati.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnViewDerivati.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnViewDerivati.BorderColor = System.Drawing.Color.DimGray
        Me.btnViewDerivati.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewDerivati.BorderRoundRect = 10.0!
        Me.btnViewDerivati.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnViewDerivati.Debug = False
        Me.btnViewDerivati.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnViewDerivati.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewDerivati.ForeColor = System.Drawing.Color.White
        Me.btnViewDerivati.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnViewDerivati.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnViewDerivati.HotWhenPressed = True
        Me.btnViewDerivati.LastPressed = False
        Me.btnViewDerivati.Location = New System.Drawing.Point(104, 0)
        Me.btnViewDerivati.Name = "btnViewDerivati"
        Me.btnViewDerivati.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewDerivati.Size = New System.Drawing.Size(26, 23)
        Me.btnViewDerivati.TabIndex = 6
        Me.btnViewDerivati.Text = "..."
        Me.btnViewDerivati.TranslateObject = False
        Me.btnViewDerivati.UseCompatibleTextRendering = True
        Me.btnViewDerivati.UseVisualStyleBackColor = True
        Me.btnViewDerivati.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ClickProtected
        '
        'lblDerivatoParent
        '
        Me.lblDerivatoParent.AutoEllipsis = True
        Me.lblDerivatoParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDerivatoParent.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.lblDerivatoParent.Location = New System.Drawing.Point(0, 0)
        Me.lblDerivatoParent.Name = "lblDerivatoParent"
        Me.lblDerivatoParent.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDerivatoParent.Size = New System.Drawing.Size(130, 23)
        Me.lblDerivatoParent.TabIndex = 6
        Me.lblDerivatoParent.Text = "..."
        Me.lblDerivatoParent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDerivatoParent.TranslateObject = False
        '
        'btnUnlink
        '
        Me.btnUnlink.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUnlink.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUnlink.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUnlink.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUnlink.BorderColor = System.Drawing.Color.DimGray
        Me.btnUnlink.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUnlink.BorderRoundRect = 10.0!
        Me.btnUnlink.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnUnlink.Debug = False
        Me.btnUnlink.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnUnlink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnlink.ForeColor = System.Drawing.Color.White
        Me.btnUnlink.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUnlink.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUnlink.HotWhenPressed = True
        Me.btnUnlink.LastPressed = False
        Me.btnUnlink.Location = New System.Drawing.Point(104, 0)
        Me.btnUnlink.Name = "btnUnlink"
        Me.btnUnlink.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUnlink.Size = New System.Drawing.Size(26, 23)
        Me.btnUnlink.TabIndex = 7
        Me.btnUnlink.Text = "..."
        Me.btnUnlink.TranslateObject = False
        Me.btnUnlink.UseCompatibleTextRendering = True
        Me.btnUnlink.UseVisualStyleBackColor = True
        Me.btnUnlink.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ClickProtected
        '
        'usrEditFlagMacroArticolo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pnlDERIVATO)
        Me.Controls.Add(Me.pnlMACRO)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Name = "usrEditFlagMacroArticolo"
        Me.Size = New System.Drawing.Size(130, 23)
        Me.pnlDERIVATO.ResumeLayout(False)
        Me.pnlMACRO.ResumeLayout(False)
        Me.pnlMACRO.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDERIVATO As System.Windows.Forms.Panel
    Friend WithEvents pnlMACRO As System.Windows.Forms.Panel
    Friend WithEvents chkFlagMacro As ClassiInterfaccia.clsCheckBox
    Friend WithEvents btnViewDerivati As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUnlink As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblDerivatoParent As ClassiInterfaccia.clsLabel

End Class
