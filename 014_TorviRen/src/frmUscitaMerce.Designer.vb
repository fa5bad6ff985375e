<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUscitaMerce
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUscitaMerce))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.txtQta = New ClassiInterfaccia.clsTextBoxNumber
        Me.dgvUscita = New System.Windows.Forms.DataGridView
        Me.pnlBarCode = New System.Windows.Forms.Panel
        Me.clsPanelBarCodeARTICOLI = New ClassiInterfaccia.clsPanelBarCode
        Me.txtBarCode = New System.Windows.Forms.TextBox
        Me.lblBarCode = New ClassiInterfaccia.clsLabel
        Me.pctBarCodeFound = New System.Windows.Forms.PictureBox
        Me.pctViewBarCode = New System.Windows.Forms.PictureBox
        Me.ImageListBarCodeSearch = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.dgvUscita, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBarCode.SuspendLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctViewBarCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.btnOK.BorderStyle = CType(2, ClassiInterfaccia.clsBoxButton.DefBorderStyle)
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(597, 438)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(105, 69)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = CType(1, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle)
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
        Me.btnExit.BorderStyle = CType(2, ClassiInterfaccia.clsBoxButton.DefBorderStyle)
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(12, 438)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(105, 69)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = CType(1, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle)
        '
        'txtQta
        '
        Me.txtQta.Enabled = False
        Me.txtQta.Location = New System.Drawing.Point(394, 103)
        Me.txtQta.Mask = "#.##0,00"
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Number = CType(0, Decimal)
        Me.txtQta.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtQta.Size = New System.Drawing.Size(120, 23)
        Me.txtQta.TabIndex = 5
        Me.txtQta.Text = " 00000"
        Me.txtQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQta.Visible = False
        '
        'dgvUscita
        '
        Me.dgvUscita.AllowUserToAddRows = False
        Me.dgvUscita.AllowUserToDeleteRows = False
        Me.dgvUscita.AllowUserToResizeColumns = False
        Me.dgvUscita.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvUscita.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvUscita.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUscita.Location = New System.Drawing.Point(12, 35)
        Me.dgvUscita.Name = "dgvUscita"
        Me.dgvUscita.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvUscita.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUscita.Size = New System.Drawing.Size(690, 400)
        Me.dgvUscita.TabIndex = 6
        '
        'pnlBarCode
        '
        Me.pnlBarCode.BackColor = System.Drawing.Color.Black
        Me.pnlBarCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBarCode.Controls.Add(Me.clsPanelBarCodeARTICOLI)
        Me.pnlBarCode.Controls.Add(Me.txtBarCode)
        Me.pnlBarCode.Controls.Add(Me.lblBarCode)
        Me.pnlBarCode.Controls.Add(Me.pctBarCodeFound)
        Me.pnlBarCode.Controls.Add(Me.pctViewBarCode)
        Me.pnlBarCode.Location = New System.Drawing.Point(132, 438)
        Me.pnlBarCode.Name = "pnlBarCode"
        Me.pnlBarCode.Size = New System.Drawing.Size(459, 69)
        Me.pnlBarCode.TabIndex = 21
        '
        'clsPanelBarCodeARTICOLI
        '
        Me.clsPanelBarCodeARTICOLI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.clsPanelBarCodeARTICOLI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.clsPanelBarCodeARTICOLI.ControlLinked = Nothing
        Me.clsPanelBarCodeARTICOLI.Location = New System.Drawing.Point(3, 64)
        Me.clsPanelBarCodeARTICOLI.Name = "clsPanelBarCodeARTICOLI"
        Me.clsPanelBarCodeARTICOLI.Size = New System.Drawing.Size(212, 50)
        Me.clsPanelBarCodeARTICOLI.TabIndex = 6
        '
        'txtBarCode
        '
        Me.txtBarCode.AcceptsReturn = True
        Me.txtBarCode.Location = New System.Drawing.Point(99, 31)
        Me.txtBarCode.Multiline = True
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(256, 21)
        Me.txtBarCode.TabIndex = 4
        '
        'lblBarCode
        '
        Me.lblBarCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBarCode.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblBarCode.Location = New System.Drawing.Point(75, 0)
        Me.lblBarCode.Name = "lblBarCode"
        Me.lblBarCode.Size = New System.Drawing.Size(305, 28)
        Me.lblBarCode.TabIndex = 5
        Me.lblBarCode.Text = "Selezione Articoli con Codici a Barre"
        Me.lblBarCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBarCode.TranslateObject = False
        '
        'pctBarCodeFound
        '
        Me.pctBarCodeFound.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctBarCodeFound.Image = CType(resources.GetObject("pctBarCodeFound.Image"), System.Drawing.Image)
        Me.pctBarCodeFound.Location = New System.Drawing.Point(380, 0)
        Me.pctBarCodeFound.Name = "pctBarCodeFound"
        Me.pctBarCodeFound.Size = New System.Drawing.Size(75, 65)
        Me.pctBarCodeFound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctBarCodeFound.TabIndex = 8
        Me.pctBarCodeFound.TabStop = False
        '
        'pctViewBarCode
        '
        Me.pctViewBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctViewBarCode.Image = CType(resources.GetObject("pctViewBarCode.Image"), System.Drawing.Image)
        Me.pctViewBarCode.Location = New System.Drawing.Point(0, 0)
        Me.pctViewBarCode.Name = "pctViewBarCode"
        Me.pctViewBarCode.Size = New System.Drawing.Size(75, 65)
        Me.pctViewBarCode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctViewBarCode.TabIndex = 9
        Me.pctViewBarCode.TabStop = False
        '
        'ImageListBarCodeSearch
        '
        Me.ImageListBarCodeSearch.ImageStream = CType(resources.GetObject("ImageListBarCodeSearch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBarCodeSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBarCodeSearch.Images.SetKeyName(0, "question.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(1, "ok_128.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(2, "exclamation.png")
        '
        'frmUscitaMerce
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(714, 519)
        Me.Controls.Add(Me.pnlBarCode)
        Me.Controls.Add(Me.txtQta)
        Me.Controls.Add(Me.dgvUscita)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUscitaMerce"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Uscita Merce"
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.dgvUscita, 0)
        Me.Controls.SetChildIndex(Me.txtQta, 0)
        Me.Controls.SetChildIndex(Me.pnlBarCode, 0)
        CType(Me.dgvUscita, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBarCode.ResumeLayout(False)
        Me.pnlBarCode.PerformLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctViewBarCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtQta As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents dgvUscita As System.Windows.Forms.DataGridView
    Friend WithEvents pnlBarCode As System.Windows.Forms.Panel
    Friend WithEvents clsPanelBarCodeARTICOLI As ClassiInterfaccia.clsPanelBarCode
    Friend WithEvents txtBarCode As System.Windows.Forms.TextBox
    Friend WithEvents lblBarCode As ClassiInterfaccia.clsLabel
    Friend WithEvents pctBarCodeFound As System.Windows.Forms.PictureBox
    Private WithEvents ImageListBarCodeSearch As System.Windows.Forms.ImageList
    Friend WithEvents pctViewBarCode As System.Windows.Forms.PictureBox
End Class
