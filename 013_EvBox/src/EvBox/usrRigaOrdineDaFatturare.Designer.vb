Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrRigaOrdineDaFatturare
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
        Me.pnlRigaOrdine = New System.Windows.Forms.Panel
        Me.pnlArticolo = New System.Windows.Forms.Panel
        Me.lblArticolo = New ClassiInterfaccia.clsLabel
        Me.pnlImporto = New System.Windows.Forms.Panel
        Me.lblImporto = New ClassiInterfaccia.clsLabel
        Me.pnlQta = New System.Windows.Forms.Panel
        Me.lblQta = New ClassiInterfaccia.clsLabel
        Me.lblSconto = New ClassiInterfaccia.clsLabel
        Me.pnlRigaOrdine.SuspendLayout()
        Me.pnlArticolo.SuspendLayout()
        Me.pnlImporto.SuspendLayout()
        Me.pnlQta.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRigaOrdine
        '
        Me.pnlRigaOrdine.Controls.Add(Me.pnlArticolo)
        Me.pnlRigaOrdine.Controls.Add(Me.pnlImporto)
        Me.pnlRigaOrdine.Controls.Add(Me.pnlQta)
        Me.pnlRigaOrdine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRigaOrdine.Location = New System.Drawing.Point(0, 0)
        Me.pnlRigaOrdine.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRigaOrdine.Name = "pnlRigaOrdine"
        Me.pnlRigaOrdine.Size = New System.Drawing.Size(400, 47)
        Me.pnlRigaOrdine.TabIndex = 9
        '
        'pnlArticolo
        '
        Me.pnlArticolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlArticolo.Controls.Add(Me.lblArticolo)
        Me.pnlArticolo.Controls.Add(Me.lblSconto)
        Me.pnlArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlArticolo.Location = New System.Drawing.Point(58, 0)
        Me.pnlArticolo.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlArticolo.Name = "pnlArticolo"
        Me.pnlArticolo.Size = New System.Drawing.Size(271, 47)
        Me.pnlArticolo.TabIndex = 1
        '
        'lblArticolo
        '
        Me.lblArticolo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticolo.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticolo.ForeColor = System.Drawing.Color.Black
        Me.lblArticolo.Location = New System.Drawing.Point(0, 0)
        Me.lblArticolo.Name = "lblArticolo"
        Me.lblArticolo.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblArticolo.Size = New System.Drawing.Size(200, 45)
        Me.lblArticolo.TabIndex = 15
        Me.lblArticolo.Text = "articolo"
        Me.lblArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblArticolo.TranslateObject = False
        '
        'pnlImporto
        '
        Me.pnlImporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImporto.Controls.Add(Me.lblImporto)
        Me.pnlImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlImporto.Location = New System.Drawing.Point(329, 0)
        Me.pnlImporto.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlImporto.Name = "pnlImporto"
        Me.pnlImporto.Size = New System.Drawing.Size(71, 47)
        Me.pnlImporto.TabIndex = 7
        '
        'lblImporto
        '
        Me.lblImporto.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblImporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblImporto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporto.ForeColor = System.Drawing.Color.Black
        Me.lblImporto.Location = New System.Drawing.Point(0, 0)
        Me.lblImporto.Name = "lblImporto"
        Me.lblImporto.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblImporto.Size = New System.Drawing.Size(69, 45)
        Me.lblImporto.TabIndex = 14
        Me.lblImporto.Text = "999.999,99"
        Me.lblImporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblImporto.TranslateObject = False
        '
        'pnlQta
        '
        Me.pnlQta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlQta.Controls.Add(Me.lblQta)
        Me.pnlQta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQta.Location = New System.Drawing.Point(0, 0)
        Me.pnlQta.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlQta.Name = "pnlQta"
        Me.pnlQta.Size = New System.Drawing.Size(58, 47)
        Me.pnlQta.TabIndex = 0
        '
        'lblQta
        '
        Me.lblQta.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblQta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQta.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQta.ForeColor = System.Drawing.Color.Black
        Me.lblQta.Location = New System.Drawing.Point(0, 0)
        Me.lblQta.Name = "lblQta"
        Me.lblQta.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblQta.Size = New System.Drawing.Size(56, 45)
        Me.lblQta.TabIndex = 16
        Me.lblQta.Text = "999,99"
        Me.lblQta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQta.TranslateObject = False
        '
        'lblSconto
        '
        Me.lblSconto.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSconto.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSconto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSconto.ForeColor = System.Drawing.Color.Black
        Me.lblSconto.Location = New System.Drawing.Point(200, 0)
        Me.lblSconto.Name = "lblSconto"
        Me.lblSconto.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblSconto.Size = New System.Drawing.Size(69, 45)
        Me.lblSconto.TabIndex = 16
        Me.lblSconto.Text = "999.999,99"
        Me.lblSconto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSconto.TranslateObject = False
        Me.lblSconto.Visible = False
        '
        'usrRigaOrdineDaFatturare
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlRigaOrdine)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(400, 40)
        Me.Name = "usrRigaOrdineDaFatturare"
        Me.Size = New System.Drawing.Size(400, 47)
        Me.pnlRigaOrdine.ResumeLayout(False)
        Me.pnlArticolo.ResumeLayout(False)
        Me.pnlImporto.ResumeLayout(False)
        Me.pnlQta.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlRigaOrdine As System.Windows.Forms.Panel
    Friend WithEvents pnlArticolo As System.Windows.Forms.Panel
    Friend WithEvents lblArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlImporto As System.Windows.Forms.Panel
    Friend WithEvents lblImporto As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlQta As System.Windows.Forms.Panel
    Friend WithEvents lblQta As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSconto As ClassiInterfaccia.clsLabel


End Class
End Namespace
