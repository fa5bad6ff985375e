<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCombinazioniProprietaArticolo
    Inherits ClassiInterfaccia.frmBase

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMainLists = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblHelp = New ClassiInterfaccia.clsLabel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.pnlResult = New System.Windows.Forms.Panel()
        Me.dgvResult = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        Me.pnlResult.SuspendLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMainLists
        '
        Me.pnlMainLists.AutoScroll = True
        Me.pnlMainLists.BackColor = System.Drawing.Color.DimGray
        Me.pnlMainLists.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMainLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainLists.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainLists.Name = "pnlMainLists"
        Me.pnlMainLists.Size = New System.Drawing.Size(602, 258)
        Me.pnlMainLists.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblHelp)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnAbort)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 388)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(602, 75)
        Me.Panel1.TabIndex = 3
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblHelp.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelp.Location = New System.Drawing.Point(99, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.ScaleFactor = New System.Drawing.SizeF(1.0!, 1.0!)
        Me.lblHelp.Size = New System.Drawing.Size(402, 73)
        Me.lblHelp.TabIndex = 2
        Me.lblHelp.Text = "Selezionare le proprietà da abilitare"
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.TranslateObject = True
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRect
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = Global.MelnoTia.My.Resources.Resources.diskette_48_hot
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(501, 0)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(99, 73)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.HoverBlack
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = Global.MelnoTia.My.Resources.Resources.close_48
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(0, 0)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(99, 73)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abbadona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.HoverBlack
        '
        'pnlResult
        '
        Me.pnlResult.AutoScroll = True
        Me.pnlResult.BackColor = System.Drawing.Color.DimGray
        Me.pnlResult.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlResult.Controls.Add(Me.dgvResult)
        Me.pnlResult.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlResult.Location = New System.Drawing.Point(0, 291)
        Me.pnlResult.Name = "pnlResult"
        Me.pnlResult.Size = New System.Drawing.Size(602, 97)
        Me.pnlResult.TabIndex = 4
        Me.pnlResult.Visible = False
        '
        'dgvResult
        '
        Me.dgvResult.AllowUserToAddRows = False
        Me.dgvResult.AllowUserToDeleteRows = False
        Me.dgvResult.AllowUserToResizeRows = False
        Me.dgvResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResult.Location = New System.Drawing.Point(0, 0)
        Me.dgvResult.Name = "dgvResult"
        Me.dgvResult.ReadOnly = True
        Me.dgvResult.RowHeadersVisible = False
        Me.dgvResult.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvResult.Size = New System.Drawing.Size(598, 93)
        Me.dgvResult.TabIndex = 0
        '
        'frmCombinazioniProprietaArticolo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 463)
        Me.Controls.Add(Me.pnlMainLists)
        Me.Controls.Add(Me.pnlResult)
        Me.Controls.Add(Me.Panel1)
        Me.HeaderVisible = True
        Me.Name = "frmCombinazioniProprietaArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Combinazioni Proprietà Articolo"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlResult, 0)
        Me.Controls.SetChildIndex(Me.pnlMainLists, 0)
        Me.Panel1.ResumeLayout(False)
        Me.pnlResult.ResumeLayout(False)
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainLists As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblHelp As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlResult As System.Windows.Forms.Panel
    Friend WithEvents dgvResult As System.Windows.Forms.DataGridView
End Class
