<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDDT
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDDT))
        Me.grpHeader = New System.Windows.Forms.GroupBox()
        Me.usrDESTINATARIO = New ClassiAnagrafica.usrSelectSingleAnagrafica()
        Me.usrMITTENTE = New ClassiAnagrafica.usrSelectSingleAnagrafica()
        Me.pnlMainDocumento = New System.Windows.Forms.Panel()
        Me.grpHeader.SuspendLayout()
        Me.pnlMainDocumento.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.usrDESTINATARIO)
        Me.grpHeader.Controls.Add(Me.usrMITTENTE)
        Me.grpHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpHeader.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpHeader.Location = New System.Drawing.Point(5, 1)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(836, 314)
        Me.grpHeader.TabIndex = 2
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "Intestazione"
        '
        'usrDESTINATARIO
        '
        Me.usrDESTINATARIO.BackColor = System.Drawing.Color.Black
        Me.usrDESTINATARIO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrDESTINATARIO.DescrizioneAnagrafica = "Destinatario"
        Me.usrDESTINATARIO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrDESTINATARIO.Location = New System.Drawing.Point(420, 22)
        Me.usrDESTINATARIO.MaximumSize = New System.Drawing.Size(408, 282)
        Me.usrDESTINATARIO.MinimumSize = New System.Drawing.Size(408, 282)
        Me.usrDESTINATARIO.Name = "usrDESTINATARIO"
        Me.usrDESTINATARIO.Size = New System.Drawing.Size(408, 282)
        Me.usrDESTINATARIO.TabIndex = 1
        '
        'usrMITTENTE
        '
        Me.usrMITTENTE.BackColor = System.Drawing.Color.Black
        Me.usrMITTENTE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrMITTENTE.DescrizioneAnagrafica = "Mittente"
        Me.usrMITTENTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrMITTENTE.Location = New System.Drawing.Point(6, 22)
        Me.usrMITTENTE.MaximumSize = New System.Drawing.Size(408, 282)
        Me.usrMITTENTE.MinimumSize = New System.Drawing.Size(408, 282)
        Me.usrMITTENTE.Name = "usrMITTENTE"
        Me.usrMITTENTE.Size = New System.Drawing.Size(408, 282)
        Me.usrMITTENTE.TabIndex = 0
        '
        'pnlMainDocumento
        '
        Me.pnlMainDocumento.Controls.Add(Me.grpHeader)
        Me.pnlMainDocumento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainDocumento.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMainDocumento.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainDocumento.Name = "pnlMainDocumento"
        Me.pnlMainDocumento.Padding = New System.Windows.Forms.Padding(5, 1, 5, 5)
        Me.pnlMainDocumento.Size = New System.Drawing.Size(846, 513)
        Me.pnlMainDocumento.TabIndex = 3
        '
        'frmDDT
        '
        Me.ClientSize = New System.Drawing.Size(846, 546)
        Me.Controls.Add(Me.pnlMainDocumento)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDDT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Documento"
        Me.Controls.SetChildIndex(Me.pnlMainDocumento, 0)
        Me.grpHeader.ResumeLayout(False)
        Me.pnlMainDocumento.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents usrMITTENTE As ClassiAnagrafica.usrSelectSingleAnagrafica
    Friend WithEvents pnlMainDocumento As System.Windows.Forms.Panel
    Friend WithEvents usrDESTINATARIO As ClassiAnagrafica.usrSelectSingleAnagrafica
End Class
