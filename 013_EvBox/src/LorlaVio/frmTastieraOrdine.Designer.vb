Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTastieraOrdine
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTastieraOrdine))
        Me.TimerTextBasket = New System.Windows.Forms.Timer(Me.components)
        Me.UsrTastieraORDINE = New EvBox.usrTastieraORDINE()
        Me.SuspendLayout()
        '
        'TimerTextBasket
        '
        Me.TimerTextBasket.Interval = 200
        '
        'UsrTastieraORDINE
        '
        Me.UsrTastieraORDINE.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastieraORDINE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrTastieraORDINE.Connection = Nothing
        Me.UsrTastieraORDINE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrTastieraORDINE.DocumentoOrdine = Nothing
        Me.UsrTastieraORDINE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastieraORDINE.IdGruppo = CType(0, Long)
        Me.UsrTastieraORDINE.Location = New System.Drawing.Point(0, 0)
        Me.UsrTastieraORDINE.Name = "UsrTastieraORDINE"
        Me.UsrTastieraORDINE.Preferiti = CType(resources.GetObject("UsrTastieraORDINE.Preferiti"), System.Collections.SortedList)
        Me.UsrTastieraORDINE.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.UsrTastieraORDINE.Size = New System.Drawing.Size(992, 686)
        Me.UsrTastieraORDINE.TabIndex = 0
        Me.UsrTastieraORDINE.Tastiera = Nothing
        '
        'frmTastieraOrdine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(992, 686)
        Me.Controls.Add(Me.UsrTastieraORDINE)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmTastieraOrdine"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrTastieraORDINE As EvBox.usrTastieraORDINE
    Friend WithEvents TimerTextBasket As System.Windows.Forms.Timer
End Class
End Namespace
