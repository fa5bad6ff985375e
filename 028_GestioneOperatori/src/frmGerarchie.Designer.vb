<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGerarchie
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGerarchie))
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnSAVE = New System.Windows.Forms.Button
        Me.dgvGruppi = New System.Windows.Forms.DataGridView
        Me.cmbGruppo = New System.Windows.Forms.ComboBox
        CType(Me.dgvGruppi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 331)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(122, 76)
        Me.btnExit.TabIndex = 9
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnSAVE
        '
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.Location = New System.Drawing.Point(602, 332)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.Size = New System.Drawing.Size(122, 76)
        Me.btnSAVE.TabIndex = 8
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSAVE.UseVisualStyleBackColor = True
        '
        'dgvGruppi
        '
        Me.dgvGruppi.AllowUserToAddRows = False
        Me.dgvGruppi.AllowUserToDeleteRows = False
        Me.dgvGruppi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGruppi.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvGruppi.Location = New System.Drawing.Point(12, 12)
        Me.dgvGruppi.Name = "dgvGruppi"
        Me.dgvGruppi.ReadOnly = True
        Me.dgvGruppi.RowHeadersVisible = False
        Me.dgvGruppi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGruppi.Size = New System.Drawing.Size(712, 313)
        Me.dgvGruppi.TabIndex = 10
        '
        'cmbGruppo
        '
        Me.cmbGruppo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGruppo.Enabled = False
        Me.cmbGruppo.FormattingEnabled = True
        Me.cmbGruppo.Location = New System.Drawing.Point(343, 88)
        Me.cmbGruppo.Name = "cmbGruppo"
        Me.cmbGruppo.Size = New System.Drawing.Size(121, 22)
        Me.cmbGruppo.TabIndex = 11
        Me.cmbGruppo.Visible = False
        '
        'frmGerarchie
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(737, 419)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbGruppo)
        Me.Controls.Add(Me.dgvGruppi)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSAVE)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmGerarchie"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gerarchie Gruppi"
        CType(Me.dgvGruppi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSAVE As System.Windows.Forms.Button
    Friend WithEvents dgvGruppi As System.Windows.Forms.DataGridView
    Friend WithEvents cmbGruppo As System.Windows.Forms.ComboBox

End Class
