<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrGruppo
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTOP = New System.Windows.Forms.Panel()
        Me.lblTitleGruppo = New System.Windows.Forms.Label()
        Me.pnlItems = New System.Windows.Forms.Panel()
        Me.numGruppo = New System.Windows.Forms.Label()
        Me.btnADD = New System.Windows.Forms.Button()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTOP
        '
        Me.pnlTOP.Controls.Add(Me.lblTitleGruppo)
        Me.pnlTOP.Controls.Add(Me.btnDel)
        Me.pnlTOP.Controls.Add(Me.Panel1)
        Me.pnlTOP.Controls.Add(Me.btnADD)
        Me.pnlTOP.Controls.Add(Me.numGruppo)
        Me.pnlTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTOP.Location = New System.Drawing.Point(0, 6)
        Me.pnlTOP.Name = "pnlTOP"
        Me.pnlTOP.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTOP.Size = New System.Drawing.Size(373, 36)
        Me.pnlTOP.TabIndex = 1
        '
        'lblTitleGruppo
        '
        Me.lblTitleGruppo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitleGruppo.Location = New System.Drawing.Point(126, 3)
        Me.lblTitleGruppo.Name = "lblTitleGruppo"
        Me.lblTitleGruppo.Size = New System.Drawing.Size(177, 30)
        Me.lblTitleGruppo.TabIndex = 1
        Me.lblTitleGruppo.Text = "Gruppo n."
        Me.lblTitleGruppo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlItems
        '
        Me.pnlItems.AutoSize = True
        Me.pnlItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItems.Location = New System.Drawing.Point(0, 42)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Size = New System.Drawing.Size(373, 69)
        Me.pnlItems.TabIndex = 2
        '
        'numGruppo
        '
        Me.numGruppo.Dock = System.Windows.Forms.DockStyle.Right
        Me.numGruppo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numGruppo.Location = New System.Drawing.Point(303, 3)
        Me.numGruppo.Name = "numGruppo"
        Me.numGruppo.Size = New System.Drawing.Size(67, 30)
        Me.numGruppo.TabIndex = 2
        Me.numGruppo.Text = "0"
        Me.numGruppo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnADD
        '
        Me.btnADD.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnADD.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnADD.Location = New System.Drawing.Point(3, 3)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(60, 30)
        Me.btnADD.TabIndex = 3
        Me.btnADD.Text = "Nuovo"
        Me.btnADD.UseVisualStyleBackColor = False
        '
        'btnDel
        '
        Me.btnDel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDel.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDel.Location = New System.Drawing.Point(66, 3)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(60, 30)
        Me.btnDel.TabIndex = 4
        Me.btnDel.Text = "Elimina"
        Me.btnDel.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(63, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(3, 30)
        Me.Panel1.TabIndex = 5
        '
        'usrGruppo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.pnlItems)
        Me.Controls.Add(Me.pnlTOP)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrGruppo"
        Me.Padding = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.Size = New System.Drawing.Size(373, 114)
        Me.pnlTOP.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTOP As System.Windows.Forms.Panel
    Friend WithEvents lblTitleGruppo As System.Windows.Forms.Label
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
    Friend WithEvents numGruppo As System.Windows.Forms.Label
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
