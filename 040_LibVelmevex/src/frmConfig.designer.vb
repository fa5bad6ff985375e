<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.grpFrequency = New System.Windows.Forms.GroupBox()
        Me.numFreq = New System.Windows.Forms.NumericUpDown()
        Me.lblFreq = New System.Windows.Forms.Label()
        Me.grpCalendario = New System.Windows.Forms.GroupBox()
        Me.pnlCalendCustomINI = New System.Windows.Forms.Panel()
        Me.chkCalendarioCustomINI = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.numCalendINI_GG = New System.Windows.Forms.NumericUpDown()
        Me.lblGGIni = New System.Windows.Forms.Label()
        Me.lblHHIni = New System.Windows.Forms.Label()
        Me.numCalendINI_HH = New System.Windows.Forms.NumericUpDown()
        Me.lblMIIni = New System.Windows.Forms.Label()
        Me.numCalendINI_MI = New System.Windows.Forms.NumericUpDown()
        Me.pnlCalendCustomFIN = New System.Windows.Forms.Panel()
        Me.lblFinMI = New System.Windows.Forms.Label()
        Me.numCalendFIN_MI = New System.Windows.Forms.NumericUpDown()
        Me.lblHHFin = New System.Windows.Forms.Label()
        Me.numCalendFIN_HH = New System.Windows.Forms.NumericUpDown()
        Me.lblGGFin = New System.Windows.Forms.Label()
        Me.numCalendFIN_GG = New System.Windows.Forms.NumericUpDown()
        Me.chkCalendarioCustomFIN = New System.Windows.Forms.CheckBox()
        Me.lblEsempioINI = New System.Windows.Forms.Label()
        Me.lblEsempioFIN = New System.Windows.Forms.Label()
        Me.grpFrequency.SuspendLayout()
        CType(Me.numFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCalendario.SuspendLayout()
        Me.pnlCalendCustomINI.SuspendLayout()
        CType(Me.numCalendINI_GG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCalendINI_HH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCalendINI_MI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCalendCustomFIN.SuspendLayout()
        CType(Me.numCalendFIN_MI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCalendFIN_HH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCalendFIN_GG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpFrequency
        '
        Me.grpFrequency.Controls.Add(Me.numFreq)
        Me.grpFrequency.Controls.Add(Me.lblFreq)
        Me.grpFrequency.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFrequency.ForeColor = System.Drawing.Color.Black
        Me.grpFrequency.Location = New System.Drawing.Point(3, 3)
        Me.grpFrequency.Name = "grpFrequency"
        Me.grpFrequency.Size = New System.Drawing.Size(423, 60)
        Me.grpFrequency.TabIndex = 0
        Me.grpFrequency.TabStop = False
        Me.grpFrequency.Text = "Frequenza"
        '
        'numFreq
        '
        Me.numFreq.Location = New System.Drawing.Point(280, 24)
        Me.numFreq.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.numFreq.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFreq.Name = "numFreq"
        Me.numFreq.Size = New System.Drawing.Size(83, 23)
        Me.numFreq.TabIndex = 1
        Me.numFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numFreq.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFreq
        '
        Me.lblFreq.AutoSize = True
        Me.lblFreq.Location = New System.Drawing.Point(60, 26)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.Size = New System.Drawing.Size(214, 16)
        Me.lblFreq.TabIndex = 0
        Me.lblFreq.Text = "Freqeunza di controllo in minuti:"
        '
        'grpCalendario
        '
        Me.grpCalendario.Controls.Add(Me.pnlCalendCustomFIN)
        Me.grpCalendario.Controls.Add(Me.chkCalendarioCustomFIN)
        Me.grpCalendario.Controls.Add(Me.pnlCalendCustomINI)
        Me.grpCalendario.Controls.Add(Me.chkCalendarioCustomINI)
        Me.grpCalendario.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpCalendario.ForeColor = System.Drawing.Color.Black
        Me.grpCalendario.Location = New System.Drawing.Point(3, 63)
        Me.grpCalendario.Name = "grpCalendario"
        Me.grpCalendario.Padding = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.grpCalendario.Size = New System.Drawing.Size(423, 292)
        Me.grpCalendario.TabIndex = 1
        Me.grpCalendario.TabStop = False
        Me.grpCalendario.Text = "Periodo Eventi"
        '
        'pnlCalendCustomINI
        '
        Me.pnlCalendCustomINI.Controls.Add(Me.lblEsempioINI)
        Me.pnlCalendCustomINI.Controls.Add(Me.lblMIIni)
        Me.pnlCalendCustomINI.Controls.Add(Me.numCalendINI_MI)
        Me.pnlCalendCustomINI.Controls.Add(Me.lblHHIni)
        Me.pnlCalendCustomINI.Controls.Add(Me.numCalendINI_HH)
        Me.pnlCalendCustomINI.Controls.Add(Me.lblGGIni)
        Me.pnlCalendCustomINI.Controls.Add(Me.numCalendINI_GG)
        Me.pnlCalendCustomINI.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCalendCustomINI.Enabled = False
        Me.pnlCalendCustomINI.Location = New System.Drawing.Point(6, 39)
        Me.pnlCalendCustomINI.Name = "pnlCalendCustomINI"
        Me.pnlCalendCustomINI.Size = New System.Drawing.Size(414, 113)
        Me.pnlCalendCustomINI.TabIndex = 1
        '
        'chkCalendarioCustomINI
        '
        Me.chkCalendarioCustomINI.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkCalendarioCustomINI.Location = New System.Drawing.Point(6, 19)
        Me.chkCalendarioCustomINI.Name = "chkCalendarioCustomINI"
        Me.chkCalendarioCustomINI.Size = New System.Drawing.Size(414, 20)
        Me.chkCalendarioCustomINI.TabIndex = 0
        Me.chkCalendarioCustomINI.Text = "Tutti glie eventi Iniziati/Passati da:"
        Me.chkCalendarioCustomINI.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.Location = New System.Drawing.Point(351, 361)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 74)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Conferma"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.Location = New System.Drawing.Point(3, 361)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(75, 74)
        Me.btnAbort.TabIndex = 3
        Me.btnAbort.Text = "Chiudi"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'numCalendINI_GG
        '
        Me.numCalendINI_GG.Location = New System.Drawing.Point(6, 6)
        Me.numCalendINI_GG.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numCalendINI_GG.Name = "numCalendINI_GG"
        Me.numCalendINI_GG.Size = New System.Drawing.Size(55, 23)
        Me.numCalendINI_GG.TabIndex = 1
        Me.numCalendINI_GG.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGGIni
        '
        Me.lblGGIni.AutoSize = True
        Me.lblGGIni.Location = New System.Drawing.Point(67, 8)
        Me.lblGGIni.Name = "lblGGIni"
        Me.lblGGIni.Size = New System.Drawing.Size(44, 16)
        Me.lblGGIni.TabIndex = 2
        Me.lblGGIni.Text = "Giorni"
        '
        'lblHHIni
        '
        Me.lblHHIni.AutoSize = True
        Me.lblHHIni.Location = New System.Drawing.Point(178, 8)
        Me.lblHHIni.Name = "lblHHIni"
        Me.lblHHIni.Size = New System.Drawing.Size(31, 16)
        Me.lblHHIni.TabIndex = 4
        Me.lblHHIni.Text = "Ore"
        '
        'numCalendINI_HH
        '
        Me.numCalendINI_HH.Location = New System.Drawing.Point(117, 6)
        Me.numCalendINI_HH.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numCalendINI_HH.Name = "numCalendINI_HH"
        Me.numCalendINI_HH.Size = New System.Drawing.Size(55, 23)
        Me.numCalendINI_HH.TabIndex = 3
        Me.numCalendINI_HH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMIIni
        '
        Me.lblMIIni.AutoSize = True
        Me.lblMIIni.Location = New System.Drawing.Point(276, 8)
        Me.lblMIIni.Name = "lblMIIni"
        Me.lblMIIni.Size = New System.Drawing.Size(47, 16)
        Me.lblMIIni.TabIndex = 6
        Me.lblMIIni.Text = "Minuti"
        '
        'numCalendINI_MI
        '
        Me.numCalendINI_MI.Location = New System.Drawing.Point(215, 6)
        Me.numCalendINI_MI.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numCalendINI_MI.Name = "numCalendINI_MI"
        Me.numCalendINI_MI.Size = New System.Drawing.Size(55, 23)
        Me.numCalendINI_MI.TabIndex = 5
        Me.numCalendINI_MI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlCalendCustomFIN
        '
        Me.pnlCalendCustomFIN.Controls.Add(Me.lblEsempioFIN)
        Me.pnlCalendCustomFIN.Controls.Add(Me.lblFinMI)
        Me.pnlCalendCustomFIN.Controls.Add(Me.numCalendFIN_MI)
        Me.pnlCalendCustomFIN.Controls.Add(Me.lblHHFin)
        Me.pnlCalendCustomFIN.Controls.Add(Me.numCalendFIN_HH)
        Me.pnlCalendCustomFIN.Controls.Add(Me.lblGGFin)
        Me.pnlCalendCustomFIN.Controls.Add(Me.numCalendFIN_GG)
        Me.pnlCalendCustomFIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCalendCustomFIN.Enabled = False
        Me.pnlCalendCustomFIN.Location = New System.Drawing.Point(6, 172)
        Me.pnlCalendCustomFIN.Name = "pnlCalendCustomFIN"
        Me.pnlCalendCustomFIN.Size = New System.Drawing.Size(414, 113)
        Me.pnlCalendCustomFIN.TabIndex = 3
        '
        'lblFinMI
        '
        Me.lblFinMI.AutoSize = True
        Me.lblFinMI.Location = New System.Drawing.Point(276, 8)
        Me.lblFinMI.Name = "lblFinMI"
        Me.lblFinMI.Size = New System.Drawing.Size(47, 16)
        Me.lblFinMI.TabIndex = 6
        Me.lblFinMI.Text = "Minuti"
        '
        'numCalendFIN_MI
        '
        Me.numCalendFIN_MI.Location = New System.Drawing.Point(215, 6)
        Me.numCalendFIN_MI.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numCalendFIN_MI.Name = "numCalendFIN_MI"
        Me.numCalendFIN_MI.Size = New System.Drawing.Size(55, 23)
        Me.numCalendFIN_MI.TabIndex = 5
        Me.numCalendFIN_MI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblHHFin
        '
        Me.lblHHFin.AutoSize = True
        Me.lblHHFin.Location = New System.Drawing.Point(178, 8)
        Me.lblHHFin.Name = "lblHHFin"
        Me.lblHHFin.Size = New System.Drawing.Size(31, 16)
        Me.lblHHFin.TabIndex = 4
        Me.lblHHFin.Text = "Ore"
        '
        'numCalendFIN_HH
        '
        Me.numCalendFIN_HH.Location = New System.Drawing.Point(117, 6)
        Me.numCalendFIN_HH.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numCalendFIN_HH.Name = "numCalendFIN_HH"
        Me.numCalendFIN_HH.Size = New System.Drawing.Size(55, 23)
        Me.numCalendFIN_HH.TabIndex = 3
        Me.numCalendFIN_HH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGGFin
        '
        Me.lblGGFin.AutoSize = True
        Me.lblGGFin.Location = New System.Drawing.Point(67, 8)
        Me.lblGGFin.Name = "lblGGFin"
        Me.lblGGFin.Size = New System.Drawing.Size(44, 16)
        Me.lblGGFin.TabIndex = 2
        Me.lblGGFin.Text = "Giorni"
        '
        'numCalendFIN_GG
        '
        Me.numCalendFIN_GG.Location = New System.Drawing.Point(6, 6)
        Me.numCalendFIN_GG.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numCalendFIN_GG.Name = "numCalendFIN_GG"
        Me.numCalendFIN_GG.Size = New System.Drawing.Size(55, 23)
        Me.numCalendFIN_GG.TabIndex = 1
        Me.numCalendFIN_GG.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCalendarioCustomFIN
        '
        Me.chkCalendarioCustomFIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkCalendarioCustomFIN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarioCustomFIN.Location = New System.Drawing.Point(6, 152)
        Me.chkCalendarioCustomFIN.Name = "chkCalendarioCustomFIN"
        Me.chkCalendarioCustomFIN.Size = New System.Drawing.Size(414, 20)
        Me.chkCalendarioCustomFIN.TabIndex = 2
        Me.chkCalendarioCustomFIN.Text = "Tutti glie eventi che inizieranno non oltre:"
        Me.chkCalendarioCustomFIN.UseVisualStyleBackColor = True
        '
        'lblEsempioINI
        '
        Me.lblEsempioINI.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblEsempioINI.Location = New System.Drawing.Point(0, 32)
        Me.lblEsempioINI.Name = "lblEsempioINI"
        Me.lblEsempioINI.Size = New System.Drawing.Size(414, 81)
        Me.lblEsempioINI.TabIndex = 7
        Me.lblEsempioINI.Text = "Esempio: ..."
        '
        'lblEsempioFIN
        '
        Me.lblEsempioFIN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblEsempioFIN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEsempioFIN.Location = New System.Drawing.Point(0, 45)
        Me.lblEsempioFIN.Name = "lblEsempioFIN"
        Me.lblEsempioFIN.Size = New System.Drawing.Size(414, 68)
        Me.lblEsempioFIN.TabIndex = 8
        Me.lblEsempioFIN.Text = "Esempio: TUTTI GLI EVENTI FUTURI"
        '
        'frmConfig
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(429, 439)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grpCalendario)
        Me.Controls.Add(Me.grpFrequency)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfig"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurazione"
        Me.grpFrequency.ResumeLayout(False)
        Me.grpFrequency.PerformLayout()
        CType(Me.numFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCalendario.ResumeLayout(False)
        Me.pnlCalendCustomINI.ResumeLayout(False)
        Me.pnlCalendCustomINI.PerformLayout()
        CType(Me.numCalendINI_GG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCalendINI_HH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCalendINI_MI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCalendCustomFIN.ResumeLayout(False)
        Me.pnlCalendCustomFIN.PerformLayout()
        CType(Me.numCalendFIN_MI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCalendFIN_HH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCalendFIN_GG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpFrequency As System.Windows.Forms.GroupBox
    Friend WithEvents grpCalendario As System.Windows.Forms.GroupBox
    Friend WithEvents numFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFreq As System.Windows.Forms.Label
    Friend WithEvents chkCalendarioCustomINI As System.Windows.Forms.CheckBox
    Friend WithEvents pnlCalendCustomINI As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents lblMIIni As System.Windows.Forms.Label
    Friend WithEvents numCalendINI_MI As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHHIni As System.Windows.Forms.Label
    Friend WithEvents numCalendINI_HH As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGGIni As System.Windows.Forms.Label
    Friend WithEvents numCalendINI_GG As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlCalendCustomFIN As System.Windows.Forms.Panel
    Friend WithEvents lblEsempioFIN As System.Windows.Forms.Label
    Friend WithEvents lblFinMI As System.Windows.Forms.Label
    Friend WithEvents numCalendFIN_MI As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHHFin As System.Windows.Forms.Label
    Friend WithEvents numCalendFIN_HH As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGGFin As System.Windows.Forms.Label
    Friend WithEvents numCalendFIN_GG As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCalendarioCustomFIN As System.Windows.Forms.CheckBox
    Friend WithEvents lblEsempioINI As System.Windows.Forms.Label
End Class
