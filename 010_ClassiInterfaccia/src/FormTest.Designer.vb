<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTest
    Inherits System.Windows.Forms.Form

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
        Me.ClsBoxButton1 = New clsBoxButton
        Me.SuspendLayout()
        '
        'ClsBoxButton1
        '
        Me.ClsBoxButton1.BorderColor = System.Drawing.SystemColors.MenuHighlight
        Me.ClsBoxButton1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClsBoxButton1.BorderRoundRect = 50.0!
        Me.ClsBoxButton1.BorderStyle = clsBoxButton.DefBorderStyle.Rectangle
        Me.ClsBoxButton1.Debug = False
        Me.ClsBoxButton1.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton1.HotWhenPressed = True
        Me.ClsBoxButton1.LastPressed = False
        Me.ClsBoxButton1.Location = New System.Drawing.Point(187, 74)
        Me.ClsBoxButton1.Name = "ClsBoxButton1"
        Me.ClsBoxButton1.Size = New System.Drawing.Size(74, 76)
        Me.ClsBoxButton1.TabIndex = 0
        Me.ClsBoxButton1.Text = "ClsBoxButton1"
        Me.ClsBoxButton1.UseCompatibleTextRendering = True
        Me.ClsBoxButton1.UseVisualStyleBackColor = True
        Me.ClsBoxButton1.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Raised
        '
        'FormTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(599, 443)
        Me.Controls.Add(Me.ClsBoxButton1)
        Me.Name = "FormTest"
        Me.Text = "FormTest"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ClsBoxButton1 As clsBoxButton
End Class
