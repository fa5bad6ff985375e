Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRitiroVendite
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
    'Non modificarla mai nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRitiroVendite))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblStato = New ClassiInterfaccia.clsLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblCodId = New ClassiInterfaccia.clsLabel()
        Me.lblTitleRitiro = New ClassiInterfaccia.clsLabel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.dgvVendite = New System.Windows.Forms.DataGridView()
        Me.txtCodice = New System.Windows.Forms.TextBox()
        Me.ImageListFLAG = New System.Windows.Forms.ImageList(Me.components)
        Me.usrKeyboardNumeric = New EvBox.usrKeyboardNumeric()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.dgvVendite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.dgvVendite)
        Me.Panel1.Controls.Add(Me.txtCodice)
        Me.Panel1.Controls.Add(Me.usrKeyboardNumeric)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(794, 495)
        Me.Panel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightBlue
        Me.Panel3.Controls.Add(Me.lblStato)
        Me.Panel3.Location = New System.Drawing.Point(10, 356)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel3.Size = New System.Drawing.Size(772, 30)
        Me.Panel3.TabIndex = 15
        '
        'lblStato
        '
        Me.lblStato.BackColor = System.Drawing.Color.DimGray
        Me.lblStato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStato.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStato.ForeColor = System.Drawing.Color.Gold
        Me.lblStato.Location = New System.Drawing.Point(2, 2)
        Me.lblStato.Name = "lblStato"
        Me.lblStato.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblStato.Size = New System.Drawing.Size(768, 26)
        Me.lblStato.TabIndex = 13
        Me.lblStato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStato.TranslateObject = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightBlue
        Me.Panel2.Controls.Add(Me.lblCodId)
        Me.Panel2.Controls.Add(Me.lblTitleRitiro)
        Me.Panel2.Location = New System.Drawing.Point(10, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(772, 45)
        Me.Panel2.TabIndex = 14
        '
        'lblCodId
        '
        Me.lblCodId.BackColor = System.Drawing.Color.DimGray
        Me.lblCodId.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblCodId.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodId.ForeColor = System.Drawing.Color.Gold
        Me.lblCodId.Location = New System.Drawing.Point(2, 2)
        Me.lblCodId.Name = "lblCodId"
        Me.lblCodId.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblCodId.Size = New System.Drawing.Size(196, 41)
        Me.lblCodId.TabIndex = 14
        Me.lblCodId.Text = "Inserire" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Codice Identificativo"
        Me.lblCodId.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCodId.TranslateObject = False
        '
        'lblTitleRitiro
        '
        Me.lblTitleRitiro.BackColor = System.Drawing.Color.DimGray
        Me.lblTitleRitiro.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTitleRitiro.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleRitiro.ForeColor = System.Drawing.Color.Gold
        Me.lblTitleRitiro.Location = New System.Drawing.Point(200, 2)
        Me.lblTitleRitiro.Name = "lblTitleRitiro"
        Me.lblTitleRitiro.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitleRitiro.Size = New System.Drawing.Size(570, 41)
        Me.lblTitleRitiro.TabIndex = 13
        Me.lblTitleRitiro.Text = "Ritiro Vendite:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "selezionare le righe da " & _
            "ritirare"
        Me.lblTitleRitiro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleRitiro.TranslateObject = False
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloBordoPulsanteON
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(212, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(570, 91)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "Conferma passaggio da" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IN ORDINE" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "RITIR" & _
            "ATO"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.SoloBordoPulsanteON
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(10, 392)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(196, 91)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'dgvVendite
        '
        Me.dgvVendite.AllowUserToAddRows = False
        Me.dgvVendite.AllowUserToDeleteRows = False
        Me.dgvVendite.AllowUserToResizeColumns = False
        Me.dgvVendite.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvVendite.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvVendite.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvVendite.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVendite.Location = New System.Drawing.Point(212, 63)
        Me.dgvVendite.Name = "dgvVendite"
        Me.dgvVendite.ReadOnly = True
        Me.dgvVendite.RowHeadersVisible = False
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvVendite.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvVendite.RowTemplate.Height = 40
        Me.dgvVendite.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvVendite.Size = New System.Drawing.Size(570, 287)
        Me.dgvVendite.TabIndex = 9
        '
        'txtCodice
        '
        Me.txtCodice.BackColor = System.Drawing.Color.DimGray
        Me.txtCodice.Enabled = False
        Me.txtCodice.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodice.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.txtCodice.Location = New System.Drawing.Point(10, 63)
        Me.txtCodice.Name = "txtCodice"
        Me.txtCodice.Size = New System.Drawing.Size(196, 24)
        Me.txtCodice.TabIndex = 8
        '
        'ImageListFLAG
        '
        Me.ImageListFLAG.ImageStream = CType(resources.GetObject("ImageListFLAG.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFLAG.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListFLAG.Images.SetKeyName(0, "EMPTY32x32.png")
        Me.ImageListFLAG.Images.SetKeyName(1, "ok_32.png")
        '
        'usrKeyboardNumeric
        '
        Me.usrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.usrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.usrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrKeyboardNumeric.Location = New System.Drawing.Point(10, 93)
        Me.usrKeyboardNumeric.Name = "usrKeyboardNumeric"
        Me.usrKeyboardNumeric.Size = New System.Drawing.Size(196, 257)
        Me.usrKeyboardNumeric.TabIndex = 3
        '
        'frmRitiroVendite
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(794, 528)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRitiroVendite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ritiro Vendite"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.dgvVendite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents usrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents dgvVendite As System.Windows.Forms.DataGridView
    Friend WithEvents txtCodice As System.Windows.Forms.TextBox
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListFLAG As System.Windows.Forms.ImageList
    Friend WithEvents lblTitleRitiro As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblStato As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblCodId As ClassiInterfaccia.clsLabel
End Class
End Namespace
