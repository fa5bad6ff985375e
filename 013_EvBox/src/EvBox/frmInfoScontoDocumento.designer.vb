Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoScontoDocumento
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoScontoDocumento))
        Me.lBlModello = New ClassiInterfaccia.clsLabel
        Me.pnlMainItems = New System.Windows.Forms.Panel
        Me.pnlItems = New System.Windows.Forms.Panel
        Me.pnlScroll = New System.Windows.Forms.Panel
        Me.btnDN = New ClassiInterfaccia.clsBoxButton
        Me.btnUP = New ClassiInterfaccia.clsBoxButton
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnHideTastiera = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.UsrStandardKeyboard = New ClassiInterfaccia.usrStandardKeyboard
        Me.lblObbligatorio = New ClassiInterfaccia.clsLabel
        Me.pnlMainItems.SuspendLayout()
        Me.pnlScroll.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lBlModello
        '
        Me.lBlModello.BackColor = System.Drawing.Color.DimGray
        Me.lBlModello.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lBlModello.Dock = System.Windows.Forms.DockStyle.Top
        Me.lBlModello.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lBlModello.ForeColor = System.Drawing.Color.Gold
        Me.lBlModello.Location = New System.Drawing.Point(3, 36)
        Me.lBlModello.Name = "lBlModello"
        Me.lBlModello.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lBlModello.Size = New System.Drawing.Size(982, 37)
        Me.lBlModello.TabIndex = 2
        Me.lBlModello.Text = "Inserire i dati per l'applicazione dello sconto:"
        Me.lBlModello.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lBlModello.TranslateObject = False
        '
        'pnlMainItems
        '
        Me.pnlMainItems.BackColor = System.Drawing.Color.DimGray
        Me.pnlMainItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMainItems.Controls.Add(Me.pnlItems)
        Me.pnlMainItems.Controls.Add(Me.pnlScroll)
        Me.pnlMainItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainItems.Location = New System.Drawing.Point(3, 94)
        Me.pnlMainItems.Name = "pnlMainItems"
        Me.pnlMainItems.Size = New System.Drawing.Size(982, 294)
        Me.pnlMainItems.TabIndex = 3
        '
        'pnlItems
        '
        Me.pnlItems.BackColor = System.Drawing.Color.DimGray
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Size = New System.Drawing.Size(910, 50)
        Me.pnlItems.TabIndex = 4
        '
        'pnlScroll
        '
        Me.pnlScroll.BackColor = System.Drawing.Color.DimGray
        Me.pnlScroll.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlScroll.Controls.Add(Me.btnDN)
        Me.pnlScroll.Controls.Add(Me.btnUP)
        Me.pnlScroll.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlScroll.Location = New System.Drawing.Point(910, 0)
        Me.pnlScroll.Name = "pnlScroll"
        Me.pnlScroll.Size = New System.Drawing.Size(68, 290)
        Me.pnlScroll.TabIndex = 5
        '
        'btnDN
        '
        Me.btnDN.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDN.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDN.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDN.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDN.BorderColor = System.Drawing.Color.DimGray
        Me.btnDN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDN.BorderRoundRect = 10.0!
        Me.btnDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BoxClosed
        Me.btnDN.Debug = False
        Me.btnDN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnDN.ForeColor = System.Drawing.Color.White
        Me.btnDN.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDN.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDN.HotWhenPressed = True
        Me.btnDN.Image = CType(resources.GetObject("btnDN.Image"), System.Drawing.Image)
        Me.btnDN.LastPressed = False
        Me.btnDN.Location = New System.Drawing.Point(0, 222)
        Me.btnDN.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Name = "btnDN"
        Me.btnDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Size = New System.Drawing.Size(64, 64)
        Me.btnDN.TabIndex = 1
        Me.btnDN.TranslateObject = False
        Me.btnDN.UseCompatibleTextRendering = True
        Me.btnDN.UseVisualStyleBackColor = True
        Me.btnDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillTwoColorsBottomRight
        '
        'btnUP
        '
        Me.btnUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUP.BorderRoundRect = 10.0!
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BoxClosed
        Me.btnUP.Debug = False
        Me.btnUP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(0, 0)
        Me.btnUP.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(64, 64)
        Me.btnUP.TabIndex = 0
        Me.btnUP.TranslateObject = False
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillTwoColorsBottomRight
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.DimGray
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btnHideTastiera)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Controls.Add(Me.btnAbort)
        Me.pnlButtons.Controls.Add(Me.UsrStandardKeyboard)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(3, 388)
        Me.pnlButtons.MaximumSize = New System.Drawing.Size(982, 294)
        Me.pnlButtons.MinimumSize = New System.Drawing.Size(982, 66)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(982, 294)
        Me.pnlButtons.TabIndex = 4
        '
        'btnHideTastiera
        '
        Me.btnHideTastiera.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnHideTastiera.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnHideTastiera.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnHideTastiera.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnHideTastiera.BorderColor = System.Drawing.Color.DimGray
        Me.btnHideTastiera.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnHideTastiera.BorderRoundRect = 10.0!
        Me.btnHideTastiera.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BoxNo
        Me.btnHideTastiera.Debug = False
        Me.btnHideTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnHideTastiera.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHideTastiera.ForeColor = System.Drawing.Color.White
        Me.btnHideTastiera.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnHideTastiera.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnHideTastiera.HotWhenPressed = True
        Me.btnHideTastiera.LastPressed = False
        Me.btnHideTastiera.Location = New System.Drawing.Point(210, 224)
        Me.btnHideTastiera.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHideTastiera.Name = "btnHideTastiera"
        Me.btnHideTastiera.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnHideTastiera.Size = New System.Drawing.Size(558, 66)
        Me.btnHideTastiera.TabIndex = 4
        Me.btnHideTastiera.Text = "Nascondi tastiera"
        Me.btnHideTastiera.TranslateObject = False
        Me.btnHideTastiera.UseCompatibleTextRendering = True
        Me.btnHideTastiera.UseVisualStyleBackColor = True
        Me.btnHideTastiera.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillTwoColorsBottomRight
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BoxNo
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(768, 224)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(210, 66)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillTwoColorsBottomRight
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BoxNo
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(0, 224)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(210, 66)
        Me.btnAbort.TabIndex = 2
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillTwoColorsBottomRight
        '
        'UsrStandardKeyboard
        '
        Me.UsrStandardKeyboard.AutoSize = True
        Me.UsrStandardKeyboard.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrStandardKeyboard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrStandardKeyboard.Location = New System.Drawing.Point(0, 0)
        Me.UsrStandardKeyboard.MaximumSize = New System.Drawing.Size(983, 239)
        Me.UsrStandardKeyboard.MinimumSize = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.Name = "UsrStandardKeyboard"
        Me.UsrStandardKeyboard.Size = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.TabIndex = 1
        '
        'lblObbligatorio
        '
        Me.lblObbligatorio.BackColor = System.Drawing.Color.DimGray
        Me.lblObbligatorio.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblObbligatorio.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObbligatorio.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblObbligatorio.Location = New System.Drawing.Point(3, 73)
        Me.lblObbligatorio.Name = "lblObbligatorio"
        Me.lblObbligatorio.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblObbligatorio.Size = New System.Drawing.Size(982, 21)
        Me.lblObbligatorio.TabIndex = 5
        Me.lblObbligatorio.Text = "* dati obbligatori           ** almeno un dato obbligatorio"
        Me.lblObbligatorio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblObbligatorio.TranslateObject = False
        '
        'frmInfoScontoDocumento
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(988, 685)
        Me.Controls.Add(Me.pnlMainItems)
        Me.Controls.Add(Me.lblObbligatorio)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lBlModello)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInfoScontoDocumento"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Sconto"
        Me.Controls.SetChildIndex(Me.lBlModello, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblObbligatorio, 0)
        Me.Controls.SetChildIndex(Me.pnlMainItems, 0)
        Me.pnlMainItems.ResumeLayout(False)
        Me.pnlScroll.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lBlModello As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMainItems As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnHideTastiera As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrStandardKeyboard As ClassiInterfaccia.usrStandardKeyboard
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
    Friend WithEvents pnlScroll As System.Windows.Forms.Panel
    Friend WithEvents btnDN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblObbligatorio As ClassiInterfaccia.clsLabel
End Class
End Namespace
