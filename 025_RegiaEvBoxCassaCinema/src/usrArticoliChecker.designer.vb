<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrArticoliChecker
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
        Me.components = New System.ComponentModel.Container()
        Me.chkList = New System.Windows.Forms.CheckedListBox()
        Me.chkTitle = New System.Windows.Forms.CheckBox()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.pnlGruppo = New System.Windows.Forms.Panel()
        Me.numGruppo = New System.Windows.Forms.NumericUpDown()
        Me.chkGruppo = New System.Windows.Forms.CheckBox()
        Me.cmdTipoBigl = New System.Windows.Forms.ComboBox()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.ToolTipHELP = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTop.SuspendLayout()
        Me.pnlGruppo.SuspendLayout()
        CType(Me.numGruppo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkList
        '
        Me.chkList.CheckOnClick = True
        Me.chkList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkList.FormattingEnabled = True
        Me.chkList.IntegralHeight = False
        Me.chkList.Location = New System.Drawing.Point(1, 107)
        Me.chkList.Name = "chkList"
        Me.chkList.Size = New System.Drawing.Size(274, 1)
        Me.chkList.TabIndex = 4
        Me.chkList.Visible = False
        '
        'chkTitle
        '
        Me.chkTitle.AutoSize = True
        Me.chkTitle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkTitle.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkTitle.Location = New System.Drawing.Point(0, 0)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(274, 31)
        Me.chkTitle.TabIndex = 5
        Me.chkTitle.Text = "Descrizione"
        Me.ToolTipHELP.SetToolTip(Me.chkTitle, "Selezionare per eliminare.")
        Me.chkTitle.UseVisualStyleBackColor = False
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.Controls.Add(Me.pnlGruppo)
        Me.pnlTop.Controls.Add(Me.cmdTipoBigl)
        Me.pnlTop.Controls.Add(Me.chkTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(1, 1)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(274, 81)
        Me.pnlTop.TabIndex = 6
        '
        'pnlGruppo
        '
        Me.pnlGruppo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlGruppo.Controls.Add(Me.numGruppo)
        Me.pnlGruppo.Controls.Add(Me.chkGruppo)
        Me.pnlGruppo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlGruppo.Location = New System.Drawing.Point(0, 53)
        Me.pnlGruppo.Name = "pnlGruppo"
        Me.pnlGruppo.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlGruppo.Size = New System.Drawing.Size(274, 28)
        Me.pnlGruppo.TabIndex = 7
        '
        'numGruppo
        '
        Me.numGruppo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numGruppo.Enabled = False
        Me.numGruppo.Location = New System.Drawing.Point(180, 3)
        Me.numGruppo.Maximum = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numGruppo.Name = "numGruppo"
        Me.numGruppo.Size = New System.Drawing.Size(91, 21)
        Me.numGruppo.TabIndex = 1
        Me.numGruppo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkGruppo
        '
        Me.chkGruppo.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkGruppo.Location = New System.Drawing.Point(3, 3)
        Me.chkGruppo.Name = "chkGruppo"
        Me.chkGruppo.Size = New System.Drawing.Size(177, 22)
        Me.chkGruppo.TabIndex = 0
        Me.chkGruppo.Text = "n.Gruppo"
        Me.chkGruppo.UseVisualStyleBackColor = True
        '
        'cmdTipoBigl
        '
        Me.cmdTipoBigl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdTipoBigl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmdTipoBigl.FormattingEnabled = True
        Me.cmdTipoBigl.Location = New System.Drawing.Point(0, 31)
        Me.cmdTipoBigl.Name = "cmdTipoBigl"
        Me.cmdTipoBigl.Size = New System.Drawing.Size(274, 21)
        Me.cmdTipoBigl.TabIndex = 6
        Me.ToolTipHELP.SetToolTip(Me.cmdTipoBigl, "Tipo biglietto associato: selezionare il tipo biglietto specifico se necessario.")
        '
        'btnExpand
        '
        Me.btnExpand.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnExpand.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExpand.Location = New System.Drawing.Point(1, 82)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(274, 25)
        Me.btnExpand.TabIndex = 7
        Me.btnExpand.Text = "+"
        Me.btnExpand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTipHELP.SetToolTip(Me.btnExpand, "Selezione dei prodotti da emettere nello scontrino")
        Me.btnExpand.UseVisualStyleBackColor = True
        '
        'ToolTipHELP
        '
        Me.ToolTipHELP.AutoPopDelay = 20000
        Me.ToolTipHELP.InitialDelay = 500
        Me.ToolTipHELP.IsBalloon = True
        Me.ToolTipHELP.ReshowDelay = 100
        Me.ToolTipHELP.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'usrArticoliChecker
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.chkList)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrArticoliChecker"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(276, 109)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlGruppo.ResumeLayout(False)
        CType(Me.numGruppo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkList As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkTitle As System.Windows.Forms.CheckBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cmdTipoBigl As System.Windows.Forms.ComboBox
    Friend WithEvents btnExpand As System.Windows.Forms.Button
    Friend WithEvents ToolTipHELP As System.Windows.Forms.ToolTip
    Friend WithEvents pnlGruppo As System.Windows.Forms.Panel
    Friend WithEvents chkGruppo As System.Windows.Forms.CheckBox
    Friend WithEvents numGruppo As System.Windows.Forms.NumericUpDown

End Class
