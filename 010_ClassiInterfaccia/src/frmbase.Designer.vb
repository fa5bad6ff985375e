<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBase
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTOP = New clsPanelTopForm
        Me.btnMin = New clsButtonControlBox
        Me.btnMax = New clsButtonControlBox
        Me.btnClose = New clsButtonControlBox
        Me.PanelTOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer
        '
        '
        'PanelTOP
        '
        Me.PanelTOP.BackColor = System.Drawing.Color.Black
        Me.PanelTOP.ClockAlign = clsPanelTopForm.DefClockAlign.None
        Me.PanelTOP.CloseButtonEnabled = True
        Me.PanelTOP.ControlBoxButtonEnabled = True
        Me.PanelTOP.Controls.Add(Me.btnMin)
        Me.PanelTOP.Controls.Add(Me.btnMax)
        Me.PanelTOP.Controls.Add(Me.btnClose)
        Me.PanelTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTOP.IconCaption = Nothing
        Me.PanelTOP.Location = New System.Drawing.Point(0, 0)
        Me.PanelTOP.MaxButtonEnabled = True
        Me.PanelTOP.MinButtonEnabled = True
        Me.PanelTOP.Name = "PanelTOP"
        Me.PanelTOP.Padding = New System.Windows.Forms.Padding(2, 4, 4, 2)
        Me.PanelTOP.Size = New System.Drawing.Size(397, 33)
        Me.PanelTOP.TabIndex = 1
        Me.PanelTOP.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.PanelTOP.TextCaption = ""
        '
        'btnMin
        '
        Me.btnMin.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMin.Location = New System.Drawing.Point(321, 4)
        Me.btnMin.MaximumSize = New System.Drawing.Size(24, 24)
        Me.btnMin.MinimumSize = New System.Drawing.Size(24, 24)
        Me.btnMin.Name = "btnMin"
        Me.btnMin.Size = New System.Drawing.Size(24, 24)
        Me.btnMin.StyleFunctionButton = clsButtonControlBox.StyleDef.MinButton
        Me.btnMin.TabIndex = 9
        Me.btnMin.UseVisualStyleBackColor = True
        '
        'btnMax
        '
        Me.btnMax.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMax.Location = New System.Drawing.Point(345, 4)
        Me.btnMax.MaximumSize = New System.Drawing.Size(24, 24)
        Me.btnMax.MinimumSize = New System.Drawing.Size(24, 24)
        Me.btnMax.Name = "btnMax"
        Me.btnMax.Size = New System.Drawing.Size(24, 24)
        Me.btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.NorButton
        Me.btnMax.TabIndex = 10
        Me.btnMax.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnClose.Location = New System.Drawing.Point(369, 4)
        Me.btnClose.MaximumSize = New System.Drawing.Size(24, 24)
        Me.btnClose.MinimumSize = New System.Drawing.Size(24, 24)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(24, 24)
        Me.btnClose.StyleFunctionButton = clsButtonControlBox.StyleDef.ExtButton
        Me.btnClose.TabIndex = 11
        Me.btnClose.UseCompatibleTextRendering = True
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmBase
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(397, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelTOP)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmBase"
        Me.PanelTOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMin As clsButtonControlBox
    Friend WithEvents btnMax As clsButtonControlBox
    Friend WithEvents btnClose As clsButtonControlBox
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents PanelTOP As clsPanelTopForm

End Class
