Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestObjects
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.Button2 = New System.Windows.Forms.Button()
        Me.UsrVariantiTastieraOrdine1 = New EvBox.usrVariantiTastieraOrdine()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(70, 11)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(82, 75)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "TCP"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'UsrVariantiTastieraOrdine1
        '
        Me.UsrVariantiTastieraOrdine1.Articolo = Nothing
        Me.UsrVariantiTastieraOrdine1.Connection = Nothing
        Me.UsrVariantiTastieraOrdine1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrVariantiTastieraOrdine1.Location = New System.Drawing.Point(124, 91)
        Me.UsrVariantiTastieraOrdine1.Name = "UsrVariantiTastieraOrdine1"
        Me.UsrVariantiTastieraOrdine1.Size = New System.Drawing.Size(440, 368)
        Me.UsrVariantiTastieraOrdine1.TabIndex = 2
        '
        'frmTestObjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 471)
        Me.Controls.Add(Me.UsrVariantiTastieraOrdine1)
        Me.Controls.Add(Me.Button2)
        Me.Name = "frmTestObjects"
        Me.Text = "frmTestObjects"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents UsrVariantiTastieraOrdine1 As EvBox.usrVariantiTastieraOrdine
End Class
End Namespace
