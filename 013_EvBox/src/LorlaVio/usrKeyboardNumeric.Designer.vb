Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrKeyboardNumeric
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UsrTasto_miniCANC = New ClassiInterfaccia.usrTasto
        Me.UsrTasto_miniENTER = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini0 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini7 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini8 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini9 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini4 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini3 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini5 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini2 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini6 = New ClassiInterfaccia.usrTasto
        Me.usrTasto_mini1 = New ClassiInterfaccia.usrTasto
        Me.SuspendLayout()
        '
        'UsrTasto_miniCANC
        '
        Me.UsrTasto_miniCANC.AllowCheck = False
        Me.UsrTasto_miniCANC.AllowUpperLower = False
        Me.UsrTasto_miniCANC.BackColor = System.Drawing.Color.Transparent
        Me.UsrTasto_miniCANC.Checked = False
        Me.UsrTasto_miniCANC.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTasto_miniCANC.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto_miniCANC.IsUpper = True
        Me.UsrTasto_miniCANC.Location = New System.Drawing.Point(0, 192)
        Me.UsrTasto_miniCANC.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTasto_miniCANC.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTasto_miniCANC.Name = "UsrTasto_miniCANC"
        Me.UsrTasto_miniCANC.Size = New System.Drawing.Size(64, 64)
        Me.UsrTasto_miniCANC.TabIndex = 135
        Me.UsrTasto_miniCANC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto_miniCANC.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTasto_miniCANC.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special
        Me.UsrTasto_miniCANC.UseBackgroundImage = False
        Me.UsrTasto_miniCANC.ValueChar = "DELETE"
        Me.UsrTasto_miniCANC.ValueImage = Nothing
        Me.UsrTasto_miniCANC.ValueText = "Canc"
        '
        'UsrTasto_miniENTER
        '
        Me.UsrTasto_miniENTER.AllowCheck = False
        Me.UsrTasto_miniENTER.AllowUpperLower = False
        Me.UsrTasto_miniENTER.BackColor = System.Drawing.Color.Transparent
        Me.UsrTasto_miniENTER.Checked = False
        Me.UsrTasto_miniENTER.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTasto_miniENTER.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto_miniENTER.IsUpper = True
        Me.UsrTasto_miniENTER.Location = New System.Drawing.Point(128, 192)
        Me.UsrTasto_miniENTER.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTasto_miniENTER.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTasto_miniENTER.Name = "UsrTasto_miniENTER"
        Me.UsrTasto_miniENTER.Size = New System.Drawing.Size(64, 64)
        Me.UsrTasto_miniENTER.TabIndex = 134
        Me.UsrTasto_miniENTER.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto_miniENTER.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTasto_miniENTER.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special
        Me.UsrTasto_miniENTER.UseBackgroundImage = False
        Me.UsrTasto_miniENTER.ValueChar = "ENTER"
        Me.UsrTasto_miniENTER.ValueImage = Nothing
        Me.UsrTasto_miniENTER.ValueText = "Invio"
        '
        'usrTasto_mini0
        '
        Me.usrTasto_mini0.AllowCheck = False
        Me.usrTasto_mini0.AllowUpperLower = False
        Me.usrTasto_mini0.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini0.Checked = False
        Me.usrTasto_mini0.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini0.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini0.IsUpper = True
        Me.usrTasto_mini0.Location = New System.Drawing.Point(64, 192)
        Me.usrTasto_mini0.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini0.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini0.Name = "usrTasto_mini0"
        Me.usrTasto_mini0.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini0.TabIndex = 124
        Me.usrTasto_mini0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini0.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini0.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini0.UseBackgroundImage = False
        Me.usrTasto_mini0.ValueChar = "0"
        Me.usrTasto_mini0.ValueImage = Nothing
        Me.usrTasto_mini0.ValueText = "0"
        '
        'usrTasto_mini7
        '
        Me.usrTasto_mini7.AllowCheck = False
        Me.usrTasto_mini7.AllowUpperLower = False
        Me.usrTasto_mini7.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini7.Checked = False
        Me.usrTasto_mini7.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini7.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini7.IsUpper = True
        Me.usrTasto_mini7.Location = New System.Drawing.Point(0, 0)
        Me.usrTasto_mini7.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini7.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini7.Name = "usrTasto_mini7"
        Me.usrTasto_mini7.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini7.TabIndex = 125
        Me.usrTasto_mini7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini7.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini7.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini7.UseBackgroundImage = False
        Me.usrTasto_mini7.ValueChar = "7"
        Me.usrTasto_mini7.ValueImage = Nothing
        Me.usrTasto_mini7.ValueText = "7"
        '
        'usrTasto_mini8
        '
        Me.usrTasto_mini8.AllowCheck = False
        Me.usrTasto_mini8.AllowUpperLower = False
        Me.usrTasto_mini8.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini8.Checked = False
        Me.usrTasto_mini8.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini8.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini8.IsUpper = True
        Me.usrTasto_mini8.Location = New System.Drawing.Point(64, 0)
        Me.usrTasto_mini8.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini8.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini8.Name = "usrTasto_mini8"
        Me.usrTasto_mini8.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini8.TabIndex = 126
        Me.usrTasto_mini8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini8.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini8.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini8.UseBackgroundImage = False
        Me.usrTasto_mini8.ValueChar = "8"
        Me.usrTasto_mini8.ValueImage = Nothing
        Me.usrTasto_mini8.ValueText = "8"
        '
        'usrTasto_mini9
        '
        Me.usrTasto_mini9.AllowCheck = False
        Me.usrTasto_mini9.AllowUpperLower = False
        Me.usrTasto_mini9.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini9.Checked = False
        Me.usrTasto_mini9.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini9.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini9.IsUpper = True
        Me.usrTasto_mini9.Location = New System.Drawing.Point(128, 0)
        Me.usrTasto_mini9.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini9.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini9.Name = "usrTasto_mini9"
        Me.usrTasto_mini9.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini9.TabIndex = 127
        Me.usrTasto_mini9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini9.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini9.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini9.UseBackgroundImage = False
        Me.usrTasto_mini9.ValueChar = "9"
        Me.usrTasto_mini9.ValueImage = Nothing
        Me.usrTasto_mini9.ValueText = "9"
        '
        'usrTasto_mini4
        '
        Me.usrTasto_mini4.AllowCheck = False
        Me.usrTasto_mini4.AllowUpperLower = False
        Me.usrTasto_mini4.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini4.Checked = False
        Me.usrTasto_mini4.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini4.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini4.IsUpper = True
        Me.usrTasto_mini4.Location = New System.Drawing.Point(0, 64)
        Me.usrTasto_mini4.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini4.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini4.Name = "usrTasto_mini4"
        Me.usrTasto_mini4.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini4.TabIndex = 128
        Me.usrTasto_mini4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini4.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini4.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini4.UseBackgroundImage = False
        Me.usrTasto_mini4.ValueChar = "4"
        Me.usrTasto_mini4.ValueImage = Nothing
        Me.usrTasto_mini4.ValueText = "4"
        '
        'usrTasto_mini3
        '
        Me.usrTasto_mini3.AllowCheck = False
        Me.usrTasto_mini3.AllowUpperLower = False
        Me.usrTasto_mini3.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini3.Checked = False
        Me.usrTasto_mini3.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini3.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini3.IsUpper = True
        Me.usrTasto_mini3.Location = New System.Drawing.Point(128, 128)
        Me.usrTasto_mini3.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini3.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini3.Name = "usrTasto_mini3"
        Me.usrTasto_mini3.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini3.TabIndex = 133
        Me.usrTasto_mini3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini3.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini3.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini3.UseBackgroundImage = False
        Me.usrTasto_mini3.ValueChar = "3"
        Me.usrTasto_mini3.ValueImage = Nothing
        Me.usrTasto_mini3.ValueText = "3"
        '
        'usrTasto_mini5
        '
        Me.usrTasto_mini5.AllowCheck = False
        Me.usrTasto_mini5.AllowUpperLower = False
        Me.usrTasto_mini5.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini5.Checked = False
        Me.usrTasto_mini5.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini5.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini5.IsUpper = True
        Me.usrTasto_mini5.Location = New System.Drawing.Point(64, 64)
        Me.usrTasto_mini5.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini5.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini5.Name = "usrTasto_mini5"
        Me.usrTasto_mini5.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini5.TabIndex = 129
        Me.usrTasto_mini5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini5.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini5.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini5.UseBackgroundImage = False
        Me.usrTasto_mini5.ValueChar = "5"
        Me.usrTasto_mini5.ValueImage = Nothing
        Me.usrTasto_mini5.ValueText = "5"
        '
        'usrTasto_mini2
        '
        Me.usrTasto_mini2.AllowCheck = False
        Me.usrTasto_mini2.AllowUpperLower = False
        Me.usrTasto_mini2.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini2.Checked = False
        Me.usrTasto_mini2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini2.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini2.IsUpper = True
        Me.usrTasto_mini2.Location = New System.Drawing.Point(64, 128)
        Me.usrTasto_mini2.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini2.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini2.Name = "usrTasto_mini2"
        Me.usrTasto_mini2.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini2.TabIndex = 132
        Me.usrTasto_mini2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini2.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini2.UseBackgroundImage = False
        Me.usrTasto_mini2.ValueChar = "2"
        Me.usrTasto_mini2.ValueImage = Nothing
        Me.usrTasto_mini2.ValueText = "2"
        '
        'usrTasto_mini6
        '
        Me.usrTasto_mini6.AllowCheck = False
        Me.usrTasto_mini6.AllowUpperLower = False
        Me.usrTasto_mini6.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini6.Checked = False
        Me.usrTasto_mini6.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini6.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini6.IsUpper = True
        Me.usrTasto_mini6.Location = New System.Drawing.Point(128, 64)
        Me.usrTasto_mini6.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini6.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini6.Name = "usrTasto_mini6"
        Me.usrTasto_mini6.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini6.TabIndex = 130
        Me.usrTasto_mini6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini6.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini6.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini6.UseBackgroundImage = False
        Me.usrTasto_mini6.ValueChar = "6"
        Me.usrTasto_mini6.ValueImage = Nothing
        Me.usrTasto_mini6.ValueText = "6"
        '
        'usrTasto_mini1
        '
        Me.usrTasto_mini1.AllowCheck = False
        Me.usrTasto_mini1.AllowUpperLower = False
        Me.usrTasto_mini1.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto_mini1.Checked = False
        Me.usrTasto_mini1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto_mini1.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini1.IsUpper = True
        Me.usrTasto_mini1.Location = New System.Drawing.Point(0, 128)
        Me.usrTasto_mini1.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto_mini1.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto_mini1.Name = "usrTasto_mini1"
        Me.usrTasto_mini1.Size = New System.Drawing.Size(64, 64)
        Me.usrTasto_mini1.TabIndex = 131
        Me.usrTasto_mini1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto_mini1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto_mini1.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto_mini1.UseBackgroundImage = False
        Me.usrTasto_mini1.ValueChar = "1"
        Me.usrTasto_mini1.ValueImage = Nothing
        Me.usrTasto_mini1.ValueText = "1"
        '
        'usrKeyboardNumeric
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Silver
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.UsrTasto_miniCANC)
        Me.Controls.Add(Me.UsrTasto_miniENTER)
        Me.Controls.Add(Me.usrTasto_mini0)
        Me.Controls.Add(Me.usrTasto_mini7)
        Me.Controls.Add(Me.usrTasto_mini8)
        Me.Controls.Add(Me.usrTasto_mini9)
        Me.Controls.Add(Me.usrTasto_mini4)
        Me.Controls.Add(Me.usrTasto_mini3)
        Me.Controls.Add(Me.usrTasto_mini5)
        Me.Controls.Add(Me.usrTasto_mini2)
        Me.Controls.Add(Me.usrTasto_mini6)
        Me.Controls.Add(Me.usrTasto_mini1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrKeyboardNumeric"
        Me.Size = New System.Drawing.Size(196, 257)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UsrTasto_miniCANC As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTasto_miniENTER As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini0 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini7 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini8 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini9 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini4 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini3 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini5 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini2 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini6 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto_mini1 As ClassiInterfaccia.usrTasto

End Class
End Namespace
