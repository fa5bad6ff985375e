Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrListaOrdiniDaFatturare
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
        Me.ListViewOrdini = New System.Windows.Forms.ListView()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTavoli = New ClassiInterfaccia.clsLabel()
        Me.lblTotale = New ClassiInterfaccia.clsLabel()
        Me.pnlEvaso = New System.Windows.Forms.Panel()
        Me.pnlEvasoFill = New System.Windows.Forms.Panel()
        Me.lblEvasoNonFatturato = New ClassiInterfaccia.clsLabel()
        Me.lblEvasoFatturato = New ClassiInterfaccia.clsLabel()
        Me.pnlEvasoTop = New System.Windows.Forms.Panel()
        Me.lblTopEvaso = New ClassiInterfaccia.clsLabel()
        Me.lblSaldo = New ClassiInterfaccia.clsLabel()
        Me.lblCoperti = New ClassiInterfaccia.clsLabel()
        Me.lblDataOra = New ClassiInterfaccia.clsLabel()
        Me.lblNumero = New ClassiInterfaccia.clsLabel()
        Me.lblInFatturazione = New ClassiInterfaccia.clsLabel()
        Me.lblDettaglio = New ClassiInterfaccia.clsLabel()
        Me.pnlOrdini = New System.Windows.Forms.Panel()
        Me.pnlTitle.SuspendLayout()
        Me.pnlEvaso.SuspendLayout()
        Me.pnlEvasoFill.SuspendLayout()
        Me.pnlEvasoTop.SuspendLayout()
        Me.pnlOrdini.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListViewOrdini
        '
        Me.ListViewOrdini.BackColor = System.Drawing.Color.DimGray
        Me.ListViewOrdini.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewOrdini.Location = New System.Drawing.Point(0, 0)
        Me.ListViewOrdini.Name = "ListViewOrdini"
        Me.ListViewOrdini.Size = New System.Drawing.Size(800, 300)
        Me.ListViewOrdini.TabIndex = 0
        Me.ListViewOrdini.UseCompatibleStateImageBehavior = False
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTavoli)
        Me.pnlTitle.Controls.Add(Me.lblTotale)
        Me.pnlTitle.Controls.Add(Me.pnlEvaso)
        Me.pnlTitle.Controls.Add(Me.lblSaldo)
        Me.pnlTitle.Controls.Add(Me.lblCoperti)
        Me.pnlTitle.Controls.Add(Me.lblDataOra)
        Me.pnlTitle.Controls.Add(Me.lblNumero)
        Me.pnlTitle.Controls.Add(Me.lblInFatturazione)
        Me.pnlTitle.Controls.Add(Me.lblDettaglio)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(800, 70)
        Me.pnlTitle.TabIndex = 1
        '
        'lblTavoli
        '
        Me.lblTavoli.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTavoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTavoli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTavoli.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTavoli.Location = New System.Drawing.Point(156, 0)
        Me.lblTavoli.Name = "lblTavoli"
        Me.lblTavoli.Size = New System.Drawing.Size(107, 70)
        Me.lblTavoli.TabIndex = 10
        Me.lblTavoli.Text = "Tavoli"
        Me.lblTavoli.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTavoli.TranslateObject = True
        '
        'lblTotale
        '
        Me.lblTotale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotale.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTotale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTotale.Location = New System.Drawing.Point(263, 0)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.Size = New System.Drawing.Size(95, 70)
        Me.lblTotale.TabIndex = 2
        Me.lblTotale.Text = "Totale"
        Me.lblTotale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTotale.TranslateObject = True
        '
        'pnlEvaso
        '
        Me.pnlEvaso.Controls.Add(Me.pnlEvasoFill)
        Me.pnlEvaso.Controls.Add(Me.pnlEvasoTop)
        Me.pnlEvaso.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlEvaso.Location = New System.Drawing.Point(358, 0)
        Me.pnlEvaso.Name = "pnlEvaso"
        Me.pnlEvaso.Size = New System.Drawing.Size(190, 70)
        Me.pnlEvaso.TabIndex = 8
        '
        'pnlEvasoFill
        '
        Me.pnlEvasoFill.Controls.Add(Me.lblEvasoNonFatturato)
        Me.pnlEvasoFill.Controls.Add(Me.lblEvasoFatturato)
        Me.pnlEvasoFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEvasoFill.Location = New System.Drawing.Point(0, 28)
        Me.pnlEvasoFill.Name = "pnlEvasoFill"
        Me.pnlEvasoFill.Size = New System.Drawing.Size(190, 42)
        Me.pnlEvasoFill.TabIndex = 1
        '
        'lblEvasoNonFatturato
        '
        Me.lblEvasoNonFatturato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEvasoNonFatturato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEvasoNonFatturato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvasoNonFatturato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblEvasoNonFatturato.Location = New System.Drawing.Point(95, 0)
        Me.lblEvasoNonFatturato.Name = "lblEvasoNonFatturato"
        Me.lblEvasoNonFatturato.Size = New System.Drawing.Size(95, 42)
        Me.lblEvasoNonFatturato.TabIndex = 4
        Me.lblEvasoNonFatturato.Text = "Totale"
        Me.lblEvasoNonFatturato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblEvasoNonFatturato.TranslateObject = True
        '
        'lblEvasoFatturato
        '
        Me.lblEvasoFatturato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEvasoFatturato.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblEvasoFatturato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvasoFatturato.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblEvasoFatturato.Location = New System.Drawing.Point(0, 0)
        Me.lblEvasoFatturato.Name = "lblEvasoFatturato"
        Me.lblEvasoFatturato.Size = New System.Drawing.Size(95, 42)
        Me.lblEvasoFatturato.TabIndex = 3
        Me.lblEvasoFatturato.Text = "Totale"
        Me.lblEvasoFatturato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblEvasoFatturato.TranslateObject = True
        '
        'pnlEvasoTop
        '
        Me.pnlEvasoTop.Controls.Add(Me.lblTopEvaso)
        Me.pnlEvasoTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEvasoTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlEvasoTop.Name = "pnlEvasoTop"
        Me.pnlEvasoTop.Size = New System.Drawing.Size(190, 28)
        Me.pnlEvasoTop.TabIndex = 0
        '
        'lblTopEvaso
        '
        Me.lblTopEvaso.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTopEvaso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTopEvaso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopEvaso.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTopEvaso.Location = New System.Drawing.Point(0, 0)
        Me.lblTopEvaso.Name = "lblTopEvaso"
        Me.lblTopEvaso.Size = New System.Drawing.Size(190, 28)
        Me.lblTopEvaso.TabIndex = 4
        Me.lblTopEvaso.Text = "Evaso"
        Me.lblTopEvaso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTopEvaso.TranslateObject = True
        '
        'lblSaldo
        '
        Me.lblSaldo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSaldo.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSaldo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSaldo.Location = New System.Drawing.Point(548, 0)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(95, 70)
        Me.lblSaldo.TabIndex = 5
        Me.lblSaldo.Text = "Saldo"
        Me.lblSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSaldo.TranslateObject = True
        '
        'lblCoperti
        '
        Me.lblCoperti.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCoperti.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblCoperti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoperti.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCoperti.Location = New System.Drawing.Point(105, 0)
        Me.lblCoperti.Name = "lblCoperti"
        Me.lblCoperti.Size = New System.Drawing.Size(51, 70)
        Me.lblCoperti.TabIndex = 9
        Me.lblCoperti.Text = "Coperti"
        Me.lblCoperti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCoperti.TranslateObject = True
        '
        'lblDataOra
        '
        Me.lblDataOra.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDataOra.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDataOra.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataOra.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDataOra.Location = New System.Drawing.Point(58, 0)
        Me.lblDataOra.Name = "lblDataOra"
        Me.lblDataOra.Size = New System.Drawing.Size(47, 70)
        Me.lblDataOra.TabIndex = 1
        Me.lblDataOra.Text = "Data Ora"
        Me.lblDataOra.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDataOra.TranslateObject = True
        '
        'lblNumero
        '
        Me.lblNumero.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumero.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNumero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumero.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNumero.Location = New System.Drawing.Point(0, 0)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(58, 70)
        Me.lblNumero.TabIndex = 0
        Me.lblNumero.Text = "N°"
        Me.lblNumero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNumero.TranslateObject = False
        '
        'lblInFatturazione
        '
        Me.lblInFatturazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInFatturazione.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblInFatturazione.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInFatturazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblInFatturazione.Location = New System.Drawing.Point(643, 0)
        Me.lblInFatturazione.Name = "lblInFatturazione"
        Me.lblInFatturazione.Size = New System.Drawing.Size(95, 70)
        Me.lblInFatturazione.TabIndex = 6
        Me.lblInFatturazione.Text = "In Fatturazione"
        Me.lblInFatturazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInFatturazione.TranslateObject = True
        '
        'lblDettaglio
        '
        Me.lblDettaglio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDettaglio.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblDettaglio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDettaglio.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDettaglio.Location = New System.Drawing.Point(738, 0)
        Me.lblDettaglio.Name = "lblDettaglio"
        Me.lblDettaglio.Size = New System.Drawing.Size(62, 70)
        Me.lblDettaglio.TabIndex = 7
        Me.lblDettaglio.Text = "Dettaglio"
        Me.lblDettaglio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDettaglio.TranslateObject = True
        '
        'pnlOrdini
        '
        Me.pnlOrdini.Controls.Add(Me.ListViewOrdini)
        Me.pnlOrdini.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOrdini.Location = New System.Drawing.Point(0, 70)
        Me.pnlOrdini.Name = "pnlOrdini"
        Me.pnlOrdini.Size = New System.Drawing.Size(800, 300)
        Me.pnlOrdini.TabIndex = 2
        '
        'usrListaOrdiniDaFatturare
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pnlOrdini)
        Me.Controls.Add(Me.pnlTitle)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrListaOrdiniDaFatturare"
        Me.Size = New System.Drawing.Size(800, 370)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlEvaso.ResumeLayout(False)
        Me.pnlEvasoFill.ResumeLayout(False)
        Me.pnlEvasoTop.ResumeLayout(False)
        Me.pnlOrdini.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewOrdini As System.Windows.Forms.ListView
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblNumero As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDettaglio As ClassiInterfaccia.clsLabel
    Friend WithEvents lblInFatturazione As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSaldo As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDataOra As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlEvaso As System.Windows.Forms.Panel
    Friend WithEvents pnlEvasoFill As System.Windows.Forms.Panel
    Friend WithEvents lblEvasoNonFatturato As ClassiInterfaccia.clsLabel
    Friend WithEvents lblEvasoFatturato As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlEvasoTop As System.Windows.Forms.Panel
    Friend WithEvents lblTopEvaso As ClassiInterfaccia.clsLabel
    Friend WithEvents lblCoperti As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTavoli As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlOrdini As System.Windows.Forms.Panel
End Class
End Namespace
