Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrArticoloRigaOrdine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrArticoloRigaOrdine))
        Me.pnlOrdine = New System.Windows.Forms.Panel()
        Me.lblOrdine = New ClassiInterfaccia.clsLabel()
        Me.pnlArticolo = New System.Windows.Forms.Panel()
        Me.pnlDescArticolo = New System.Windows.Forms.Panel()
        Me.lblArticolo = New ClassiInterfaccia.clsLabel()
        Me.lblVarianti = New ClassiInterfaccia.clsLabel()
        Me.pnlImporto = New System.Windows.Forms.Panel()
        Me.lblImporto = New System.Windows.Forms.Label()
        Me.pnlBtnVarianti = New System.Windows.Forms.Panel()
        Me.pnlVRemoveMain = New System.Windows.Forms.Panel()
        Me.pctLess = New System.Windows.Forms.PictureBox()
        Me.btnStato = New ClassiInterfaccia.clsBoxButton()
        Me.pnlOrdine.SuspendLayout()
        Me.pnlArticolo.SuspendLayout()
        Me.pnlDescArticolo.SuspendLayout()
        Me.pnlImporto.SuspendLayout()
        Me.pnlBtnVarianti.SuspendLayout()
        Me.pnlVRemoveMain.SuspendLayout()
        CType(Me.pctLess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlOrdine
        '
        Me.pnlOrdine.Controls.Add(Me.lblOrdine)
        Me.pnlOrdine.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlOrdine.Location = New System.Drawing.Point(0, 0)
        Me.pnlOrdine.Name = "pnlOrdine"
        Me.pnlOrdine.Size = New System.Drawing.Size(45, 70)
        Me.pnlOrdine.TabIndex = 0
        '
        'lblOrdine
        '
        Me.lblOrdine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOrdine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrdine.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdine.Location = New System.Drawing.Point(0, 0)
        Me.lblOrdine.Name = "lblOrdine"
        Me.lblOrdine.Size = New System.Drawing.Size(45, 70)
        Me.lblOrdine.TabIndex = 1
        Me.lblOrdine.Text = "00"
        Me.lblOrdine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOrdine.TranslateObject = False
        '
        'pnlArticolo
        '
        Me.pnlArticolo.Controls.Add(Me.pnlDescArticolo)
        Me.pnlArticolo.Controls.Add(Me.pnlImporto)
        Me.pnlArticolo.Controls.Add(Me.pnlBtnVarianti)
        Me.pnlArticolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlArticolo.Location = New System.Drawing.Point(45, 0)
        Me.pnlArticolo.MaximumSize = New System.Drawing.Size(0, 70)
        Me.pnlArticolo.MinimumSize = New System.Drawing.Size(100, 70)
        Me.pnlArticolo.Name = "pnlArticolo"
        Me.pnlArticolo.Size = New System.Drawing.Size(441, 70)
        Me.pnlArticolo.TabIndex = 1
        '
        'pnlDescArticolo
        '
        Me.pnlDescArticolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDescArticolo.Controls.Add(Me.lblArticolo)
        Me.pnlDescArticolo.Controls.Add(Me.lblVarianti)
        Me.pnlDescArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDescArticolo.Location = New System.Drawing.Point(0, 0)
        Me.pnlDescArticolo.Name = "pnlDescArticolo"
        Me.pnlDescArticolo.Size = New System.Drawing.Size(199, 70)
        Me.pnlDescArticolo.TabIndex = 5
        '
        'lblArticolo
        '
        Me.lblArticolo.AutoEllipsis = True
        Me.lblArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticolo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticolo.ForeColor = System.Drawing.Color.Black
        Me.lblArticolo.Location = New System.Drawing.Point(0, 0)
        Me.lblArticolo.Name = "lblArticolo"
        Me.lblArticolo.Size = New System.Drawing.Size(197, 44)
        Me.lblArticolo.TabIndex = 4
        Me.lblArticolo.Text = "Articolo"
        Me.lblArticolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblArticolo.TranslateObject = False
        '
        'lblVarianti
        '
        Me.lblVarianti.AutoEllipsis = True
        Me.lblVarianti.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblVarianti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVarianti.ForeColor = System.Drawing.Color.Black
        Me.lblVarianti.Location = New System.Drawing.Point(0, 44)
        Me.lblVarianti.Name = "lblVarianti"
        Me.lblVarianti.Size = New System.Drawing.Size(197, 24)
        Me.lblVarianti.TabIndex = 5
        Me.lblVarianti.Text = "Articolo"
        Me.lblVarianti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVarianti.TranslateObject = False
        Me.lblVarianti.Visible = False
        '
        'pnlImporto
        '
        Me.pnlImporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImporto.Controls.Add(Me.lblImporto)
        Me.pnlImporto.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlImporto.Location = New System.Drawing.Point(199, 0)
        Me.pnlImporto.MinimumSize = New System.Drawing.Size(82, 0)
        Me.pnlImporto.Name = "pnlImporto"
        Me.pnlImporto.Size = New System.Drawing.Size(82, 70)
        Me.pnlImporto.TabIndex = 10
        '
        'lblImporto
        '
        Me.lblImporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblImporto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporto.ForeColor = System.Drawing.Color.Black
        Me.lblImporto.Location = New System.Drawing.Point(0, 0)
        Me.lblImporto.Name = "lblImporto"
        Me.lblImporto.Size = New System.Drawing.Size(80, 68)
        Me.lblImporto.TabIndex = 0
        Me.lblImporto.Text = "000.000,00"
        Me.lblImporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlBtnVarianti
        '
        Me.pnlBtnVarianti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBtnVarianti.Controls.Add(Me.btnStato)
        Me.pnlBtnVarianti.Controls.Add(Me.pnlVRemoveMain)
        Me.pnlBtnVarianti.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBtnVarianti.Location = New System.Drawing.Point(281, 0)
        Me.pnlBtnVarianti.Name = "pnlBtnVarianti"
        Me.pnlBtnVarianti.Size = New System.Drawing.Size(160, 70)
        Me.pnlBtnVarianti.TabIndex = 3
        '
        'pnlVRemoveMain
        '
        Me.pnlVRemoveMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVRemoveMain.Controls.Add(Me.pctLess)
        Me.pnlVRemoveMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlVRemoveMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlVRemoveMain.Name = "pnlVRemoveMain"
        Me.pnlVRemoveMain.Size = New System.Drawing.Size(61, 68)
        Me.pnlVRemoveMain.TabIndex = 9
        '
        'pctLess
        '
        Me.pctLess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctLess.Image = CType(resources.GetObject("pctLess.Image"), System.Drawing.Image)
        Me.pctLess.Location = New System.Drawing.Point(0, 0)
        Me.pctLess.Name = "pctLess"
        Me.pctLess.Size = New System.Drawing.Size(59, 66)
        Me.pctLess.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pctLess.TabIndex = 4
        Me.pctLess.TabStop = False
        '
        'btnStato
        '
        Me.btnStato.BackColor = System.Drawing.Color.Transparent
        Me.btnStato.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStato.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStato.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStato.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStato.BorderColor = System.Drawing.Color.Gray
        Me.btnStato.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStato.BorderRoundRect = 10.0!
        Me.btnStato.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnStato.Debug = False
        Me.btnStato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStato.ForeColor = System.Drawing.Color.White
        Me.btnStato.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnStato.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnStato.HotWhenPressed = True
        Me.btnStato.LastPressed = False
        Me.btnStato.Location = New System.Drawing.Point(61, 0)
        Me.btnStato.Name = "btnStato"
        Me.btnStato.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStato.Size = New System.Drawing.Size(97, 68)
        Me.btnStato.TabIndex = 10
        Me.btnStato.Text = "STATO"
        Me.btnStato.TranslateObject = True
        Me.btnStato.UseCompatibleTextRendering = True
        Me.btnStato.UseVisualStyleBackColor = False
        Me.btnStato.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.GradientColorTwoByThree
        '
        'usrArticoloRigaOrdine
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlArticolo)
        Me.Controls.Add(Me.pnlOrdine)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(10000, 48)
        Me.MinimumSize = New System.Drawing.Size(146, 70)
        Me.Name = "usrArticoloRigaOrdine"
        Me.Size = New System.Drawing.Size(486, 70)
        Me.pnlOrdine.ResumeLayout(False)
        Me.pnlArticolo.ResumeLayout(False)
        Me.pnlDescArticolo.ResumeLayout(False)
        Me.pnlImporto.ResumeLayout(False)
        Me.pnlBtnVarianti.ResumeLayout(False)
        Me.pnlVRemoveMain.ResumeLayout(False)
        CType(Me.pctLess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents pnlOrdine As System.Windows.Forms.Panel
    Private WithEvents pnlArticolo As System.Windows.Forms.Panel
    Private WithEvents pnlBtnVarianti As System.Windows.Forms.Panel
    Friend WithEvents pctLess As System.Windows.Forms.PictureBox
    Friend WithEvents lblArticolo As ClassiInterfaccia.clsLabel
    Private WithEvents lblOrdine As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlDescArticolo As System.Windows.Forms.Panel
    Friend WithEvents lblVarianti As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlVRemoveMain As System.Windows.Forms.Panel
    Friend WithEvents pnlImporto As System.Windows.Forms.Panel
    Friend WithEvents lblImporto As System.Windows.Forms.Label
    Friend WithEvents btnStato As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
