<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrEpsonF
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrEpsonF))
        Me.AxEpsonFPControl1 = New AxMelreRa.AxEpsonFPControl
        CType(Me.AxEpsonFPControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxEpsonFPControl1
        '
        Me.AxEpsonFPControl1.Enabled = True
        Me.AxEpsonFPControl1.Location = New System.Drawing.Point(4, 0)
        Me.AxEpsonFPControl1.Name = "AxEpsonFPControl1"
        Me.AxEpsonFPControl1.OcxState = CType(resources.GetObject("AxEpsonFPControl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxEpsonFPControl1.Size = New System.Drawing.Size(66, 33)
        Me.AxEpsonFPControl1.TabIndex = 0
        '
        'usrEpsonF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AxEpsonFPControl1)
        Me.Name = "usrEpsonF"
        Me.Size = New System.Drawing.Size(74, 40)
        CType(Me.AxEpsonFPControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxEpsonFPControl1 As AxMelreRa.AxEpsonFPControl

End Class
