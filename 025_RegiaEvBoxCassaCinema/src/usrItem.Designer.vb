<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrItem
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
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitleDesc = New System.Windows.Forms.Label()
        Me.lblTitleTipoBigl = New System.Windows.Forms.Label()
        Me.lblTitleCod = New System.Windows.Forms.Label()
        Me.pnlValue = New System.Windows.Forms.Panel()
        Me.txtDescrizione = New System.Windows.Forms.TextBox()
        Me.pnlDivValue = New System.Windows.Forms.Panel()
        Me.txtCodice = New System.Windows.Forms.TextBox()
        Me.pnlDivTipoBiglietto = New System.Windows.Forms.Panel()
        Me.cmbTipoBigl = New System.Windows.Forms.ComboBox()
        Me.pnlTitle.SuspendLayout()
        Me.pnlValue.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTitle.Controls.Add(Me.lblTitleDesc)
        Me.pnlTitle.Controls.Add(Me.lblTitleTipoBigl)
        Me.pnlTitle.Controls.Add(Me.lblTitleCod)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(572, 20)
        Me.pnlTitle.TabIndex = 0
        '
        'lblTitleDesc
        '
        Me.lblTitleDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitleDesc.Location = New System.Drawing.Point(107, 0)
        Me.lblTitleDesc.Name = "lblTitleDesc"
        Me.lblTitleDesc.Size = New System.Drawing.Size(207, 18)
        Me.lblTitleDesc.TabIndex = 1
        Me.lblTitleDesc.Text = "Descrizione"
        Me.lblTitleDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitleTipoBigl
        '
        Me.lblTitleTipoBigl.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTitleTipoBigl.Location = New System.Drawing.Point(314, 0)
        Me.lblTitleTipoBigl.Name = "lblTitleTipoBigl"
        Me.lblTitleTipoBigl.Size = New System.Drawing.Size(256, 18)
        Me.lblTitleTipoBigl.TabIndex = 6
        Me.lblTitleTipoBigl.Text = "Tipo Biglietto"
        Me.lblTitleTipoBigl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitleCod
        '
        Me.lblTitleCod.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitleCod.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleCod.Name = "lblTitleCod"
        Me.lblTitleCod.Size = New System.Drawing.Size(107, 18)
        Me.lblTitleCod.TabIndex = 0
        Me.lblTitleCod.Text = "Codice"
        Me.lblTitleCod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlValue
        '
        Me.pnlValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlValue.Controls.Add(Me.txtDescrizione)
        Me.pnlValue.Controls.Add(Me.pnlDivValue)
        Me.pnlValue.Controls.Add(Me.txtCodice)
        Me.pnlValue.Controls.Add(Me.pnlDivTipoBiglietto)
        Me.pnlValue.Controls.Add(Me.cmbTipoBigl)
        Me.pnlValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlValue.Location = New System.Drawing.Point(0, 20)
        Me.pnlValue.Name = "pnlValue"
        Me.pnlValue.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlValue.Size = New System.Drawing.Size(572, 32)
        Me.pnlValue.TabIndex = 2
        '
        'txtDescrizione
        '
        Me.txtDescrizione.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDescrizione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescrizione.Location = New System.Drawing.Point(109, 3)
        Me.txtDescrizione.Name = "txtDescrizione"
        Me.txtDescrizione.Size = New System.Drawing.Size(203, 23)
        Me.txtDescrizione.TabIndex = 3
        '
        'pnlDivValue
        '
        Me.pnlDivValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDivValue.Location = New System.Drawing.Point(106, 3)
        Me.pnlDivValue.Name = "pnlDivValue"
        Me.pnlDivValue.Size = New System.Drawing.Size(3, 22)
        Me.pnlDivValue.TabIndex = 4
        '
        'txtCodice
        '
        Me.txtCodice.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCodice.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtCodice.Location = New System.Drawing.Point(3, 3)
        Me.txtCodice.Name = "txtCodice"
        Me.txtCodice.ReadOnly = True
        Me.txtCodice.Size = New System.Drawing.Size(103, 23)
        Me.txtCodice.TabIndex = 2
        Me.txtCodice.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlDivTipoBiglietto
        '
        Me.pnlDivTipoBiglietto.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlDivTipoBiglietto.Location = New System.Drawing.Point(312, 3)
        Me.pnlDivTipoBiglietto.Name = "pnlDivTipoBiglietto"
        Me.pnlDivTipoBiglietto.Size = New System.Drawing.Size(3, 22)
        Me.pnlDivTipoBiglietto.TabIndex = 6
        '
        'cmbTipoBigl
        '
        Me.cmbTipoBigl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmbTipoBigl.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmbTipoBigl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoBigl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbTipoBigl.FormattingEnabled = True
        Me.cmbTipoBigl.Location = New System.Drawing.Point(315, 3)
        Me.cmbTipoBigl.Name = "cmbTipoBigl"
        Me.cmbTipoBigl.Size = New System.Drawing.Size(250, 24)
        Me.cmbTipoBigl.TabIndex = 5
        '
        'usrItem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlValue)
        Me.Controls.Add(Me.pnlTitle)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(2000, 200)
        Me.Name = "usrItem"
        Me.Size = New System.Drawing.Size(572, 52)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlValue.ResumeLayout(False)
        Me.pnlValue.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitleDesc As System.Windows.Forms.Label
    Friend WithEvents lblTitleCod As System.Windows.Forms.Label
    Friend WithEvents pnlValue As System.Windows.Forms.Panel
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents pnlDivValue As System.Windows.Forms.Panel
    Friend WithEvents txtCodice As System.Windows.Forms.TextBox
    Friend WithEvents cmbTipoBigl As System.Windows.Forms.ComboBox
    Friend WithEvents pnlDivTipoBiglietto As System.Windows.Forms.Panel
    Friend WithEvents lblTitleTipoBigl As System.Windows.Forms.Label

End Class
