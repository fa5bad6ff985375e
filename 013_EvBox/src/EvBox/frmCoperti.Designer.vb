Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCoperti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCoperti))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnAdd = New ClassiInterfaccia.clsBoxButton
        Me.btnRemove = New ClassiInterfaccia.clsBoxButton
        Me.UsrKeyboardNumeric = New EvBox.usrKeyboardNumeric
        Me.lblNumero = New ClassiInterfaccia.clsLabel
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(26, 36)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAdd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAdd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAdd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAdd.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnAdd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAdd.BorderRoundRect = 10.0!
        Me.btnAdd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SingleBorder
        Me.btnAdd.Debug = False
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.HotWhenPressed = True
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.LastPressed = False
        Me.btnAdd.Location = New System.Drawing.Point(7, 152)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAdd.Size = New System.Drawing.Size(55, 53)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.TranslateObject = False
        Me.btnAdd.UseCompatibleTextRendering = True
        Me.btnAdd.UseVisualStyleBackColor = True
        Me.btnAdd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass2
        '
        'btnRemove
        '
        Me.btnRemove.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRemove.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRemove.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRemove.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRemove.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.btnRemove.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRemove.BorderRoundRect = 10.0!
        Me.btnRemove.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SingleBorder
        Me.btnRemove.Debug = False
        Me.btnRemove.ForeColor = System.Drawing.Color.White
        Me.btnRemove.HotWhenPressed = True
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.LastPressed = False
        Me.btnRemove.Location = New System.Drawing.Point(125, 152)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRemove.Size = New System.Drawing.Size(55, 53)
        Me.btnRemove.TabIndex = 6
        Me.btnRemove.TranslateObject = False
        Me.btnRemove.UseCompatibleTextRendering = True
        Me.btnRemove.UseVisualStyleBackColor = True
        Me.btnRemove.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass2
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(186, 39)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(197, 257)
        Me.UsrKeyboardNumeric.TabIndex = 7
        '
        'lblNumero
        '
        Me.lblNumero.Font = New System.Drawing.Font("Tahoma", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumero.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumero.Location = New System.Drawing.Point(7, 208)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(173, 88)
        Me.lblNumero.TabIndex = 8
        Me.lblNumero.Text = "9999"
        Me.lblNumero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.NoBorder
        Me.btnAbort.Debug = False
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(7, 307)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(173, 73)
        Me.btnAbort.TabIndex = 9
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass2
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.NoBorder
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(186, 307)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(197, 73)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glass2
        '
        'frmCoperti
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(390, 389)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.lblNumero)
        Me.Controls.Add(Me.UsrKeyboardNumeric)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.PictureBox1)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCoperti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Coperti"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.Controls.SetChildIndex(Me.btnRemove, 0)
        Me.Controls.SetChildIndex(Me.UsrKeyboardNumeric, 0)
        Me.Controls.SetChildIndex(Me.lblNumero, 0)
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnAdd As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRemove As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrKeyboardNumeric As usrKeyboardNumeric
    Friend WithEvents lblNumero As ClassiInterfaccia.clsLabel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
