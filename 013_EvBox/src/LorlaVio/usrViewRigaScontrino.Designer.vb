Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrViewRigaScontrino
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
        Me.lblQta = New ClassiInterfaccia.clsLabel
        Me.lblDescr = New ClassiInterfaccia.clsLabel
        Me.lblValore = New usrViewRigaScontrino.clsLabelImportoRiga
        Me.lblNumRiga = New usrViewRigaScontrino.clsLabelOrd
        Me.pnlVarianti = New System.Windows.Forms.Panel
        Me.lblvarianti = New ClassiInterfaccia.clsLabel
        Me.lblIndent = New ClassiInterfaccia.clsLabel
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.pnlSconto = New System.Windows.Forms.Panel
        Me.lblDescSconto = New usrViewRigaScontrino.clsLabelDescSconto
        Me.lblSconto = New ClassiInterfaccia.clsLabel
        Me.pnlVarianti.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.pnlSconto.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblQta
        '
        Me.lblQta.AutoEllipsis = True
        Me.lblQta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQta.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblQta.Location = New System.Drawing.Point(21, 0)
        Me.lblQta.Name = "lblQta"
        Me.lblQta.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblQta.Size = New System.Drawing.Size(44, 28)
        Me.lblQta.TabIndex = 0
        Me.lblQta.Text = "999,99"
        Me.lblQta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQta.TranslateObject = False
        '
        'lblDescr
        '
        Me.lblDescr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDescr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDescr.Location = New System.Drawing.Point(65, 0)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescr.Size = New System.Drawing.Size(68, 28)
        Me.lblDescr.TabIndex = 1
        Me.lblDescr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescr.TranslateObject = False
        '
        'lblValore
        '
        Me.lblValore.AutoEllipsis = True
        Me.lblValore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblValore.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblValore.Location = New System.Drawing.Point(133, 0)
        Me.lblValore.Name = "lblValore"
        Me.lblValore.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblValore.Size = New System.Drawing.Size(87, 28)
        Me.lblValore.TabIndex = 2
        Me.lblValore.Text = "999.999.999,99"
        Me.lblValore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValore.TranslateObject = False
        '
        'lblNumRiga
        '
        Me.lblNumRiga.AutoEllipsis = True
        Me.lblNumRiga.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumRiga.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNumRiga.Location = New System.Drawing.Point(0, 0)
        Me.lblNumRiga.MaximumSize = New System.Drawing.Size(21, 28)
        Me.lblNumRiga.MinimumSize = New System.Drawing.Size(21, 28)
        Me.lblNumRiga.Name = "lblNumRiga"
        Me.lblNumRiga.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblNumRiga.Size = New System.Drawing.Size(21, 28)
        Me.lblNumRiga.TabIndex = 3
        Me.lblNumRiga.Text = "99"
        Me.lblNumRiga.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNumRiga.TranslateObject = False
        '
        'pnlVarianti
        '
        Me.pnlVarianti.Controls.Add(Me.lblvarianti)
        Me.pnlVarianti.Controls.Add(Me.lblIndent)
        Me.pnlVarianti.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlVarianti.Location = New System.Drawing.Point(0, 64)
        Me.pnlVarianti.Name = "pnlVarianti"
        Me.pnlVarianti.Size = New System.Drawing.Size(220, 20)
        Me.pnlVarianti.TabIndex = 4
        '
        'lblvarianti
        '
        Me.lblvarianti.AutoEllipsis = True
        Me.lblvarianti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblvarianti.Location = New System.Drawing.Point(64, 0)
        Me.lblvarianti.Name = "lblvarianti"
        Me.lblvarianti.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblvarianti.Size = New System.Drawing.Size(156, 20)
        Me.lblvarianti.TabIndex = 0
        Me.lblvarianti.TranslateObject = False
        '
        'lblIndent
        '
        Me.lblIndent.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblIndent.Location = New System.Drawing.Point(0, 0)
        Me.lblIndent.Name = "lblIndent"
        Me.lblIndent.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblIndent.Size = New System.Drawing.Size(64, 20)
        Me.lblIndent.TabIndex = 1
        Me.lblIndent.TranslateObject = False
        '
        'pnlBase
        '
        Me.pnlBase.Controls.Add(Me.lblDescr)
        Me.pnlBase.Controls.Add(Me.lblQta)
        Me.pnlBase.Controls.Add(Me.lblValore)
        Me.pnlBase.Controls.Add(Me.lblNumRiga)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(220, 28)
        Me.pnlBase.TabIndex = 5
        '
        'pnlSconto
        '
        Me.pnlSconto.Controls.Add(Me.lblDescSconto)
        Me.pnlSconto.Controls.Add(Me.lblSconto)
        Me.pnlSconto.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSconto.Location = New System.Drawing.Point(0, 44)
        Me.pnlSconto.Name = "pnlSconto"
        Me.pnlSconto.Size = New System.Drawing.Size(220, 20)
        Me.pnlSconto.TabIndex = 6
        '
        'lblDescSconto
        '
        Me.lblDescSconto.AutoEllipsis = True
        Me.lblDescSconto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDescSconto.Location = New System.Drawing.Point(0, 0)
        Me.lblDescSconto.Name = "lblDescSconto"
        Me.lblDescSconto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescSconto.Size = New System.Drawing.Size(134, 20)
        Me.lblDescSconto.TabIndex = 2
        Me.lblDescSconto.Text = "Sconto"
        Me.lblDescSconto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescSconto.TranslateObject = True
        '
        'lblSconto
        '
        Me.lblSconto.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSconto.Location = New System.Drawing.Point(134, 0)
        Me.lblSconto.Name = "lblSconto"
        Me.lblSconto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSconto.Size = New System.Drawing.Size(86, 20)
        Me.lblSconto.TabIndex = 1
        Me.lblSconto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSconto.TranslateObject = False
        '
        'usrViewRigaScontrino
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlSconto)
        Me.Controls.Add(Me.pnlBase)
        Me.Controls.Add(Me.pnlVarianti)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrViewRigaScontrino"
        Me.Size = New System.Drawing.Size(220, 84)
        Me.pnlVarianti.ResumeLayout(False)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlSconto.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblQta As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescr As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValore As usrViewRigaScontrino.clsLabelImportoRiga
    Friend WithEvents lblNumRiga As usrViewRigaScontrino.clsLabelOrd
    Friend WithEvents pnlVarianti As System.Windows.Forms.Panel
    Friend WithEvents lblvarianti As ClassiInterfaccia.clsLabel
    Private WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents lblIndent As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlSconto As System.Windows.Forms.Panel
    Friend WithEvents lblSconto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescSconto As usrViewRigaScontrino.clsLabelDescSconto

End Class
End Namespace
