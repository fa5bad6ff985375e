Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodiceInterno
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodiceInterno))
        Me.lblHelp = New ClassiInterfaccia.clsLabel()
        Me.lblNumCoupon = New ClassiInterfaccia.clsLabel()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.UsrKeyboardNumeric = New EvBox.usrKeyboardNumeric()
        Me.SuspendLayout()
        '
        'lblHelp
        '
        Me.lblHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.Orange
        Me.lblHelp.Location = New System.Drawing.Point(9, 91)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHelp.Size = New System.Drawing.Size(300, 32)
        Me.lblHelp.TabIndex = 10
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.TranslateObject = True
        '
        'lblNumCoupon
        '
        Me.lblNumCoupon.BackColor = System.Drawing.Color.White
        Me.lblNumCoupon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumCoupon.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumCoupon.ForeColor = System.Drawing.Color.Black
        Me.lblNumCoupon.Location = New System.Drawing.Point(9, 40)
        Me.lblNumCoupon.Name = "lblNumCoupon"
        Me.lblNumCoupon.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNumCoupon.Size = New System.Drawing.Size(300, 45)
        Me.lblNumCoupon.TabIndex = 7
        Me.lblNumCoupon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumCoupon.TranslateObject = False
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = CType(10, Single)
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Vertical_Gradient
        Me.btnAbort.Debug = False
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(5, 126)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(104, 257)
        Me.btnAbort.TabIndex = 9
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Continuo
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(113, 126)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(196, 257)
        Me.UsrKeyboardNumeric.TabIndex = 8
        '
        'frmCodiceInterno
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(317, 390)
        Me.ControlBox = True
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.UsrKeyboardNumeric)
        Me.Controls.Add(Me.lblNumCoupon)
        Me.Controls.Add(Me.btnAbort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HeaderVisible = True
        Me.KeyPreview = True
        Me.Name = "frmCodiceInterno"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Codice"
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        Me.Controls.SetChildIndex(Me.lblNumCoupon, 0)
        Me.Controls.SetChildIndex(Me.UsrKeyboardNumeric, 0)
        Me.Controls.SetChildIndex(Me.lblHelp, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHelp As ClassiInterfaccia.clsLabel
    Friend WithEvents UsrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents lblNumCoupon As ClassiInterfaccia.clsLabel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
