Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNumeroIntero
    Inherits ClassiInterfaccia.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNumeroIntero))
        Me.lblNumCoupon = New ClassiInterfaccia.clsLabel
        Me.UsrKeyboardNumeric = New EvBox.usrKeyboardNumeric
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.lblHelp = New ClassiInterfaccia.clsLabel
        Me.SuspendLayout()
        '
        'lblNumCoupon
        '
        Me.lblNumCoupon.BackColor = System.Drawing.Color.White
        Me.lblNumCoupon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumCoupon.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumCoupon.ForeColor = System.Drawing.Color.Black
        Me.lblNumCoupon.Location = New System.Drawing.Point(9, 37)
        Me.lblNumCoupon.Name = "lblNumCoupon"
        Me.lblNumCoupon.Size = New System.Drawing.Size(300, 45)
        Me.lblNumCoupon.TabIndex = 2
        Me.lblNumCoupon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumCoupon.TranslateObject = False
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(113, 123)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(196, 257)
        Me.UsrKeyboardNumeric.TabIndex = 3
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectBorder
        Me.btnAbort.Debug = False
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(5, 123)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(104, 257)
        Me.btnAbort.TabIndex = 4
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Color
        '
        'lblHelp
        '
        Me.lblHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.Orange
        Me.lblHelp.Location = New System.Drawing.Point(9, 88)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(300, 32)
        Me.lblHelp.TabIndex = 6
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.TranslateObject = True
        '
        'frmNumeroIntero
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(315, 385)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.UsrKeyboardNumeric)
        Me.Controls.Add(Me.lblNumCoupon)
        Me.Controls.Add(Me.btnAbort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmNumeroIntero"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Inserire il numero"
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        Me.Controls.SetChildIndex(Me.lblNumCoupon, 0)
        Me.Controls.SetChildIndex(Me.UsrKeyboardNumeric, 0)
        Me.Controls.SetChildIndex(Me.lblHelp, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNumCoupon As ClassiInterfaccia.clsLabel
    Friend WithEvents UsrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblHelp As ClassiInterfaccia.clsLabel
End Class
End Namespace
