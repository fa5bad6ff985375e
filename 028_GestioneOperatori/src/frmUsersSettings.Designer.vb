<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsersSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsersSettings))
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkCambioPassword = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.NumScadenza = New System.Windows.Forms.NumericUpDown
        Me.numAvviso = New System.Windows.Forms.NumericUpDown
        Me.btnSAVE = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.numPasswordStorica = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnGerarchia = New System.Windows.Forms.Button
        Me.chkGerarchia = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnREMOVE = New System.Windows.Forms.Button
        Me.btnADD = New System.Windows.Forms.Button
        Me.dgvOPERAZIONI = New System.Windows.Forms.DataGridView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.NumDimensione = New System.Windows.Forms.NumericUpDown
        CType(Me.NumScadenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAvviso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPasswordStorica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvOPERAZIONI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.NumDimensione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(847, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Impostazioni Generalli"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkCambioPassword
        '
        Me.chkCambioPassword.AutoSize = True
        Me.chkCambioPassword.Location = New System.Drawing.Point(8, 21)
        Me.chkCambioPassword.Name = "chkCambioPassword"
        Me.chkCambioPassword.Size = New System.Drawing.Size(240, 20)
        Me.chkCambioPassword.TabIndex = 0
        Me.chkCambioPassword.Text = "Policy Cambio password Abilitata"
        Me.chkCambioPassword.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(332, 25)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Ogni quanti giorni occorre cambiare la password:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(319, 36)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Quanti giorni prima della scadenza attivare la segnalazione del cambio Password:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumScadenza
        '
        Me.NumScadenza.Location = New System.Drawing.Point(343, 8)
        Me.NumScadenza.Name = "NumScadenza"
        Me.NumScadenza.Size = New System.Drawing.Size(81, 23)
        Me.NumScadenza.TabIndex = 1
        Me.NumScadenza.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAvviso
        '
        Me.numAvviso.Location = New System.Drawing.Point(343, 11)
        Me.numAvviso.Name = "numAvviso"
        Me.numAvviso.Size = New System.Drawing.Size(81, 23)
        Me.numAvviso.TabIndex = 1
        Me.numAvviso.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnSAVE
        '
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.Location = New System.Drawing.Point(716, 341)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.Size = New System.Drawing.Size(122, 76)
        Me.btnSAVE.TabIndex = 3
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSAVE.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(13, 340)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(122, 76)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'numPasswordStorica
        '
        Me.numPasswordStorica.Location = New System.Drawing.Point(342, 11)
        Me.numPasswordStorica.Name = "numPasswordStorica"
        Me.numPasswordStorica.Size = New System.Drawing.Size(81, 23)
        Me.numPasswordStorica.TabIndex = 1
        Me.numPasswordStorica.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(333, 36)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Dopo quanti cambi Password è possibile riutilizzare una vecchia password:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.btnGerarchia)
        Me.GroupBox1.Controls.Add(Me.chkGerarchia)
        Me.GroupBox1.Controls.Add(Me.chkCambioPassword)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(12, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(467, 308)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parametri di controllo Policy"
        '
        'btnGerarchia
        '
        Me.btnGerarchia.Location = New System.Drawing.Point(228, 44)
        Me.btnGerarchia.Name = "btnGerarchia"
        Me.btnGerarchia.Size = New System.Drawing.Size(104, 31)
        Me.btnGerarchia.TabIndex = 2
        Me.btnGerarchia.Text = "Imposta..."
        Me.btnGerarchia.UseVisualStyleBackColor = True
        '
        'chkGerarchia
        '
        Me.chkGerarchia.AutoSize = True
        Me.chkGerarchia.Location = New System.Drawing.Point(9, 50)
        Me.chkGerarchia.Name = "chkGerarchia"
        Me.chkGerarchia.Size = New System.Drawing.Size(214, 20)
        Me.chkGerarchia.TabIndex = 1
        Me.chkGerarchia.Text = "Gerarchia Operatori Abilitata"
        Me.chkGerarchia.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnREMOVE)
        Me.GroupBox2.Controls.Add(Me.btnADD)
        Me.GroupBox2.Controls.Add(Me.dgvOPERAZIONI)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(485, 26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(353, 308)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Operazioni possibili"
        '
        'btnREMOVE
        '
        Me.btnREMOVE.Image = CType(resources.GetObject("btnREMOVE.Image"), System.Drawing.Image)
        Me.btnREMOVE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnREMOVE.Location = New System.Drawing.Point(176, 21)
        Me.btnREMOVE.Name = "btnREMOVE"
        Me.btnREMOVE.Size = New System.Drawing.Size(170, 64)
        Me.btnREMOVE.TabIndex = 1
        Me.btnREMOVE.Text = "          Elimina"
        Me.btnREMOVE.UseVisualStyleBackColor = True
        '
        'btnADD
        '
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnADD.Location = New System.Drawing.Point(6, 21)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(170, 64)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "          Aggiungi"
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'dgvOPERAZIONI
        '
        Me.dgvOPERAZIONI.AllowUserToAddRows = False
        Me.dgvOPERAZIONI.AllowUserToDeleteRows = False
        Me.dgvOPERAZIONI.AllowUserToResizeColumns = False
        Me.dgvOPERAZIONI.AllowUserToResizeRows = False
        DataGridViewCellStyle35.BackColor = System.Drawing.Color.Silver
        Me.dgvOPERAZIONI.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle35
        Me.dgvOPERAZIONI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOPERAZIONI.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvOPERAZIONI.Location = New System.Drawing.Point(6, 88)
        Me.dgvOPERAZIONI.Name = "dgvOPERAZIONI"
        Me.dgvOPERAZIONI.RowHeadersVisible = False
        Me.dgvOPERAZIONI.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvOPERAZIONI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOPERAZIONI.Size = New System.Drawing.Size(340, 214)
        Me.dgvOPERAZIONI.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.NumScadenza)
        Me.Panel1.Location = New System.Drawing.Point(9, 138)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(434, 41)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.numAvviso)
        Me.Panel2.Location = New System.Drawing.Point(9, 185)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(434, 47)
        Me.Panel2.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.numPasswordStorica)
        Me.Panel3.Location = New System.Drawing.Point(9, 238)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(434, 47)
        Me.Panel3.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.NumDimensione)
        Me.Panel4.Location = New System.Drawing.Point(9, 91)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(434, 41)
        Me.Panel4.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(332, 25)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Lunghezza minima della password:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumDimensione
        '
        Me.NumDimensione.Location = New System.Drawing.Point(343, 8)
        Me.NumDimensione.Name = "NumDimensione"
        Me.NumDimensione.Size = New System.Drawing.Size(81, 23)
        Me.NumDimensione.TabIndex = 1
        Me.NumDimensione.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmUsersSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(847, 429)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSAVE)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmUsersSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Impostazioni"
        CType(Me.NumScadenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAvviso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPasswordStorica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvOPERAZIONI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.NumDimensione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkCambioPassword As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NumScadenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents numAvviso As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSAVE As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents numPasswordStorica As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnREMOVE As System.Windows.Forms.Button
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents dgvOPERAZIONI As System.Windows.Forms.DataGridView
    Friend WithEvents chkGerarchia As System.Windows.Forms.CheckBox
    Friend WithEvents btnGerarchia As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumDimensione As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
