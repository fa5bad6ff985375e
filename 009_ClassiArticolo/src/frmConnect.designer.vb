<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnect))
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.pnlConnect = New System.Windows.Forms.Panel
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.txtConnessioneManuale = New System.Windows.Forms.TextBox
        Me.pnlConnect.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectSimple
        Me.btnAbort.Debug = False
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(3, 4)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(102, 58)
        Me.btnAbort.TabIndex = 2
        Me.btnAbort.Text = "Chiudi"
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = CType(1, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle)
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectSimple
        Me.btnOK.Debug = False
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(292, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(102, 58)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Connetti"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = CType(1, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle)
        '
        'pnlConnect
        '
        Me.pnlConnect.AutoScroll = True
        Me.pnlConnect.BackColor = System.Drawing.Color.DimGray
        Me.pnlConnect.Controls.Add(Me.txtConnessioneManuale)
        Me.pnlConnect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlConnect.Location = New System.Drawing.Point(0, 33)
        Me.pnlConnect.Name = "pnlConnect"
        Me.pnlConnect.Size = New System.Drawing.Size(397, 194)
        Me.pnlConnect.TabIndex = 4
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnAbort)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 227)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(397, 65)
        Me.pnlButtons.TabIndex = 5
        '
        'txtConnessioneManuale
        '
        Me.txtConnessioneManuale.Location = New System.Drawing.Point(177, 71)
        Me.txtConnessioneManuale.Name = "txtConnessioneManuale"
        Me.txtConnessioneManuale.Size = New System.Drawing.Size(100, 23)
        Me.txtConnessioneManuale.TabIndex = 0
        Me.txtConnessioneManuale.Visible = False
        '
        'frmConnect
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 292)
        Me.Controls.Add(Me.pnlConnect)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Connessione"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlConnect, 0)
        Me.pnlConnect.ResumeLayout(False)
        Me.pnlConnect.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlConnect As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents txtConnessioneManuale As System.Windows.Forms.TextBox
End Class
