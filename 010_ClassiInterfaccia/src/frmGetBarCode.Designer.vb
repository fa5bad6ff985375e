<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetBarCode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetBarCode))
        Me.pnlMainContainer = New System.Windows.Forms.Panel()
        Me.UsrKeyT9 = New ClassiInterfaccia.usrKeyT9()
        Me.pnlBarCode = New ClassiInterfaccia.clsPanelBarCode()
        Me.pnlMainContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMainContainer
        '
        Me.pnlMainContainer.Controls.Add(Me.pnlBarCode)
        Me.pnlMainContainer.Controls.Add(Me.UsrKeyT9)
        Me.pnlMainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainContainer.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainContainer.Name = "pnlMainContainer"
        Me.pnlMainContainer.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlMainContainer.Size = New System.Drawing.Size(458, 582)
        Me.pnlMainContainer.TabIndex = 2
        '
        'UsrKeyT9
        '
        Me.UsrKeyT9.BackColor = System.Drawing.Color.Black
        Me.UsrKeyT9.Location = New System.Drawing.Point(7, 6)
        Me.UsrKeyT9.MaximumSize = New System.Drawing.Size(447, 494)
        Me.UsrKeyT9.MinimumSize = New System.Drawing.Size(447, 494)
        Me.UsrKeyT9.Name = "UsrKeyT9"
        Me.UsrKeyT9.Size = New System.Drawing.Size(447, 494)
        Me.UsrKeyT9.TabIndex = 8
        Me.UsrKeyT9.Value = ""
        '
        'pnlBarCode
        '
        Me.pnlBarCode.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlBarCode.ControlLinked = Nothing
        Me.pnlBarCode.Location = New System.Drawing.Point(12, 506)
        Me.pnlBarCode.Name = "pnlBarCode"
        Me.pnlBarCode.Size = New System.Drawing.Size(431, 67)
        Me.pnlBarCode.TabIndex = 9
        '
        'frmGetBarCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(458, 615)
        Me.Controls.Add(Me.pnlMainContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGetBarCode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "BARCODE"
        Me.Controls.SetChildIndex(Me.pnlMainContainer, 0)
        Me.pnlMainContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlBarCode As clsPanelBarCode
    Friend WithEvents UsrKeyT9 As ClassiInterfaccia.usrKeyT9
End Class
