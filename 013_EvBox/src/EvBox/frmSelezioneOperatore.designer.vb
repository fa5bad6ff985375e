Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelezioneOperatore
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelezioneOperatore))
        Me.pnlItemOperatori = New System.Windows.Forms.Panel
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.pnlScrollOperatori = New System.Windows.Forms.Panel
        Me.pnlBarScrollOperatori = New System.Windows.Forms.Panel
        Me.btnMoveUP = New ClassiInterfaccia.clsBoxButton
        Me.btnMoveDN = New ClassiInterfaccia.clsBoxButton
        Me.pnlItemOperatori.SuspendLayout()
        Me.pnlBarScrollOperatori.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlItemOperatori
        '
        Me.pnlItemOperatori.Controls.Add(Me.pnlScrollOperatori)
        Me.pnlItemOperatori.Controls.Add(Me.pnlBarScrollOperatori)
        Me.pnlItemOperatori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItemOperatori.Location = New System.Drawing.Point(0, 33)
        Me.pnlItemOperatori.Name = "pnlItemOperatori"
        Me.pnlItemOperatori.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlItemOperatori.Size = New System.Drawing.Size(397, 338)
        Me.pnlItemOperatori.TabIndex = 2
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(0, 371)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(397, 71)
        Me.btnAbort.TabIndex = 3
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Default
        '
        'pnlScrollOperatori
        '
        Me.pnlScrollOperatori.AutoScroll = True
        Me.pnlScrollOperatori.AutoSize = True
        Me.pnlScrollOperatori.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlScrollOperatori.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlScrollOperatori.Location = New System.Drawing.Point(3, 3)
        Me.pnlScrollOperatori.MinimumSize = New System.Drawing.Size(320, 100)
        Me.pnlScrollOperatori.Name = "pnlScrollOperatori"
        Me.pnlScrollOperatori.Size = New System.Drawing.Size(320, 100)
        Me.pnlScrollOperatori.TabIndex = 0
        '
        'pnlBarScrollOperatori
        '
        Me.pnlBarScrollOperatori.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBarScrollOperatori.Controls.Add(Me.btnMoveDN)
        Me.pnlBarScrollOperatori.Controls.Add(Me.btnMoveUP)
        Me.pnlBarScrollOperatori.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBarScrollOperatori.Location = New System.Drawing.Point(326, 3)
        Me.pnlBarScrollOperatori.Name = "pnlBarScrollOperatori"
        Me.pnlBarScrollOperatori.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlBarScrollOperatori.Size = New System.Drawing.Size(68, 332)
        Me.pnlBarScrollOperatori.TabIndex = 1
        '
        'btnMoveUP
        '
        Me.btnMoveUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMoveUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMoveUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMoveUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMoveUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnMoveUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMoveUP.BorderRoundRect = 10.0!
        Me.btnMoveUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMoveUP.Debug = False
        Me.btnMoveUP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnMoveUP.ForeColor = System.Drawing.Color.White
        Me.btnMoveUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMoveUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMoveUP.HotWhenPressed = True
        Me.btnMoveUP.Image = CType(resources.GetObject("btnMoveUP.Image"), System.Drawing.Image)
        Me.btnMoveUP.LastPressed = False
        Me.btnMoveUP.Location = New System.Drawing.Point(1, 1)
        Me.btnMoveUP.Name = "btnMoveUP"
        Me.btnMoveUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMoveUP.Size = New System.Drawing.Size(62, 80)
        Me.btnMoveUP.TabIndex = 2
        Me.btnMoveUP.TranslateObject = False
        Me.btnMoveUP.UseCompatibleTextRendering = True
        Me.btnMoveUP.UseVisualStyleBackColor = True
        Me.btnMoveUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Default
        '
        'btnMoveDN
        '
        Me.btnMoveDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMoveDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMoveDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMoveDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMoveDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnMoveDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMoveDN.BorderRoundRect = 10.0!
        Me.btnMoveDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMoveDN.Debug = False
        Me.btnMoveDN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnMoveDN.ForeColor = System.Drawing.Color.White
        Me.btnMoveDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMoveDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMoveDN.HotWhenPressed = True
        Me.btnMoveDN.Image = CType(resources.GetObject("btnMoveDN.Image"), System.Drawing.Image)
        Me.btnMoveDN.LastPressed = False
        Me.btnMoveDN.Location = New System.Drawing.Point(1, 247)
        Me.btnMoveDN.Name = "btnMoveDN"
        Me.btnMoveDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMoveDN.Size = New System.Drawing.Size(62, 80)
        Me.btnMoveDN.TabIndex = 3
        Me.btnMoveDN.TranslateObject = False
        Me.btnMoveDN.UseCompatibleTextRendering = True
        Me.btnMoveDN.UseVisualStyleBackColor = True
        Me.btnMoveDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Default
        '
        'frmSelezioneOperatore
        '
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 445)
        Me.Controls.Add(Me.pnlItemOperatori)
        Me.Controls.Add(Me.btnAbort)
        Me.HeaderVisible = True
        Me.Name = "frmSelezioneOperatore"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Selezione Operatore"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        Me.Controls.SetChildIndex(Me.pnlItemOperatori, 0)
        Me.pnlItemOperatori.ResumeLayout(False)
        Me.pnlItemOperatori.PerformLayout()
        Me.pnlBarScrollOperatori.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlItemOperatori As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlScrollOperatori As System.Windows.Forms.Panel
    Friend WithEvents pnlBarScrollOperatori As System.Windows.Forms.Panel
    Friend WithEvents btnMoveDN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMoveUP As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
