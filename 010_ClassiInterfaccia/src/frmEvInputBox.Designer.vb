<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvInputBox
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEvInputBox))
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btn = New ClassiInterfaccia.clsBoxButton()
        Me.lblPrompt = New ClassiInterfaccia.clsLabel()
        Me.pnlText = New System.Windows.Forms.Panel()
        Me.txtMultiLine = New System.Windows.Forms.TextBox()
        Me.cmbValue = New System.Windows.Forms.ComboBox()
        Me.pnlButtons.SuspendLayout()
        Me.pnlText.SuspendLayout()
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnAbort.Debug = False
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(3, 3)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(102, 56)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btn)
        Me.pnlButtons.Controls.Add(Me.btnAbort)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(3, 328)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlButtons.Size = New System.Drawing.Size(391, 66)
        Me.pnlButtons.TabIndex = 2
        '
        'btn
        '
        Me.btn.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btn.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btn.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btn.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btn.BorderColor = System.Drawing.Color.DimGray
        Me.btn.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn.BorderRoundRect = 10.0!
        Me.btn.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btn.Debug = False
        Me.btn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn.ForeColor = System.Drawing.Color.White
        Me.btn.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btn.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btn.HotWhenPressed = True
        Me.btn.LastPressed = False
        Me.btn.Location = New System.Drawing.Point(282, 3)
        Me.btn.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn.Name = "btn"
        Me.btn.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btn.Size = New System.Drawing.Size(102, 56)
        Me.btn.TabIndex = 1
        Me.btn.Text = "Conferma"
        Me.btn.TranslateObject = False
        Me.btn.UseCompatibleTextRendering = True
        Me.btn.UseVisualStyleBackColor = True
        Me.btn.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'lblPrompt
        '
        Me.lblPrompt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrompt.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrompt.Location = New System.Drawing.Point(3, 36)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.ScaleFactor = CType(New System.Drawing.SizeF(0!, 0!), Object)
        Me.lblPrompt.Size = New System.Drawing.Size(391, 36)
        Me.lblPrompt.TabIndex = 0
        Me.lblPrompt.Text = "..."
        Me.lblPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPrompt.TranslateObject = False
        '
        'pnlText
        '
        Me.pnlText.Controls.Add(Me.txtMultiLine)
        Me.pnlText.Controls.Add(Me.cmbValue)
        Me.pnlText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlText.Location = New System.Drawing.Point(3, 72)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Size = New System.Drawing.Size(391, 256)
        Me.pnlText.TabIndex = 4
        '
        'txtMultiLine
        '
        Me.txtMultiLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMultiLine.Location = New System.Drawing.Point(0, 24)
        Me.txtMultiLine.Multiline = True
        Me.txtMultiLine.Name = "txtMultiLine"
        Me.txtMultiLine.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMultiLine.Size = New System.Drawing.Size(391, 232)
        Me.txtMultiLine.TabIndex = 5
        Me.txtMultiLine.Visible = False
        '
        'cmbValue
        '
        Me.cmbValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbValue.FormattingEnabled = True
        Me.cmbValue.Location = New System.Drawing.Point(0, 0)
        Me.cmbValue.Name = "cmbValue"
        Me.cmbValue.Size = New System.Drawing.Size(391, 24)
        Me.cmbValue.TabIndex = 4
        '
        'frmEvInputBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(397, 397)
        Me.Controls.Add(Me.pnlText)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEvInputBox"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblPrompt, 0)
        Me.Controls.SetChildIndex(Me.pnlText, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAbort As clsBoxButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btn As clsBoxButton
    Friend WithEvents lblPrompt As clsLabel
    Friend WithEvents pnlText As System.Windows.Forms.Panel
    Friend WithEvents txtMultiLine As System.Windows.Forms.TextBox
    Friend WithEvents cmbValue As System.Windows.Forms.ComboBox
End Class
