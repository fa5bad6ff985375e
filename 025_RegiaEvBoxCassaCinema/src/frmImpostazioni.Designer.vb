<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImpostazioni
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
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlMain3d = New System.Windows.Forms.Panel
        Me.pnl3d = New System.Windows.Forms.Panel
        Me.btnTitle3D = New System.Windows.Forms.Button
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pnlMainNo3d = New System.Windows.Forms.Panel
        Me.pnlNo3d = New System.Windows.Forms.Panel
        Me.btnTitleNo3D = New System.Windows.Forms.Button
        Me.pnlArticoli = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlMain.SuspendLayout()
        Me.pnlMain3d.SuspendLayout()
        Me.pnlMainNo3d.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMain.Controls.Add(Me.pnlMain3d)
        Me.pnlMain.Controls.Add(Me.btnTitle3D)
        Me.pnlMain.Controls.Add(Me.Splitter2)
        Me.pnlMain.Controls.Add(Me.pnlMainNo3d)
        Me.pnlMain.Controls.Add(Me.btnTitleNo3D)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(765, 734)
        Me.pnlMain.TabIndex = 0
        '
        'pnlMain3d
        '
        Me.pnlMain3d.AutoScroll = True
        Me.pnlMain3d.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain3d.Controls.Add(Me.pnl3d)
        Me.pnlMain3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain3d.Location = New System.Drawing.Point(0, 379)
        Me.pnlMain3d.Name = "pnlMain3d"
        Me.pnlMain3d.Size = New System.Drawing.Size(761, 351)
        Me.pnlMain3d.TabIndex = 4
        '
        'pnl3d
        '
        Me.pnl3d.AutoSize = True
        Me.pnl3d.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl3d.Location = New System.Drawing.Point(0, 0)
        Me.pnl3d.Name = "pnl3d"
        Me.pnl3d.Size = New System.Drawing.Size(759, 0)
        Me.pnl3d.TabIndex = 2
        '
        'btnTitle3D
        '
        Me.btnTitle3D.BackColor = System.Drawing.Color.Gold
        Me.btnTitle3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTitle3D.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.btnTitle3D.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTitle3D.Location = New System.Drawing.Point(0, 351)
        Me.btnTitle3D.Name = "btnTitle3D"
        Me.btnTitle3D.Size = New System.Drawing.Size(761, 28)
        Me.btnTitle3D.TabIndex = 3
        Me.btnTitle3D.Text = "Biglietti a fronte di film 3D"
        Me.btnTitle3D.UseVisualStyleBackColor = False
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 341)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(761, 10)
        Me.Splitter2.TabIndex = 6
        Me.Splitter2.TabStop = False
        '
        'pnlMainNo3d
        '
        Me.pnlMainNo3d.AutoScroll = True
        Me.pnlMainNo3d.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMainNo3d.Controls.Add(Me.pnlNo3d)
        Me.pnlMainNo3d.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainNo3d.Location = New System.Drawing.Point(0, 28)
        Me.pnlMainNo3d.Name = "pnlMainNo3d"
        Me.pnlMainNo3d.Size = New System.Drawing.Size(761, 313)
        Me.pnlMainNo3d.TabIndex = 5
        '
        'pnlNo3d
        '
        Me.pnlNo3d.AutoSize = True
        Me.pnlNo3d.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNo3d.Location = New System.Drawing.Point(0, 0)
        Me.pnlNo3d.Name = "pnlNo3d"
        Me.pnlNo3d.Size = New System.Drawing.Size(759, 0)
        Me.pnlNo3d.TabIndex = 0
        '
        'btnTitleNo3D
        '
        Me.btnTitleNo3D.BackColor = System.Drawing.Color.Gold
        Me.btnTitleNo3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTitleNo3D.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.btnTitleNo3D.FlatAppearance.BorderSize = 2
        Me.btnTitleNo3D.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTitleNo3D.Location = New System.Drawing.Point(0, 0)
        Me.btnTitleNo3D.Name = "btnTitleNo3D"
        Me.btnTitleNo3D.Size = New System.Drawing.Size(761, 28)
        Me.btnTitleNo3D.TabIndex = 1
        Me.btnTitleNo3D.Text = "Biglietti a fronte di film NON 3D"
        Me.btnTitleNo3D.UseVisualStyleBackColor = False
        '
        'pnlArticoli
        '
        Me.pnlArticoli.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlArticoli.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlArticoli.Location = New System.Drawing.Point(775, 0)
        Me.pnlArticoli.Name = "pnlArticoli"
        Me.pnlArticoli.Size = New System.Drawing.Size(241, 734)
        Me.pnlArticoli.TabIndex = 1
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.DimGray
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(765, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(10, 734)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'frmImpostazioni
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlArticoli)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmImpostazioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmImpostazioni"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain3d.ResumeLayout(False)
        Me.pnlMain3d.PerformLayout()
        Me.pnlMainNo3d.ResumeLayout(False)
        Me.pnlMainNo3d.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlArticoli As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnl3d As System.Windows.Forms.Panel
    Friend WithEvents btnTitle3D As System.Windows.Forms.Button
    Friend WithEvents pnlNo3d As System.Windows.Forms.Panel
    Friend WithEvents btnTitleNo3D As System.Windows.Forms.Button
    Friend WithEvents pnlMain3d As System.Windows.Forms.Panel
    Friend WithEvents pnlMainNo3d As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
End Class
