Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPagaVincite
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
    'Non modificarla nell'editor del codice
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPagaVincite))
        Me.pnlCalc = New System.Windows.Forms.Panel
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.usrCalc = New EvBox.usrCalculator
        Me.pnlRowMain = New System.Windows.Forms.Panel
        Me.pnlRowScroll = New System.Windows.Forms.Panel
        Me.pnlRows = New System.Windows.Forms.Panel
        Me.btnUP = New ClassiInterfaccia.clsBoxButton
        Me.lblTotale = New ClassiInterfaccia.clsLabel
        Me.btnDN = New ClassiInterfaccia.clsBoxButton
        Me.pnlTopRows = New System.Windows.Forms.Panel
        Me.lblTitle = New ClassiInterfaccia.clsLabel
        Me.pnlCalc.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlRowMain.SuspendLayout()
        Me.pnlRowScroll.SuspendLayout()
        Me.pnlTopRows.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCalc
        '
        Me.pnlCalc.BackColor = System.Drawing.Color.DimGray
        Me.pnlCalc.Controls.Add(Me.pnlMenu)
        Me.pnlCalc.Controls.Add(Me.usrCalc)
        Me.pnlCalc.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlCalc.Location = New System.Drawing.Point(335, 67)
        Me.pnlCalc.Name = "pnlCalc"
        Me.pnlCalc.Padding = New System.Windows.Forms.Padding(4, 4, 4, 2)
        Me.pnlCalc.Size = New System.Drawing.Size(306, 478)
        Me.pnlCalc.TabIndex = 3
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnAbort)
        Me.pnlMenu.Controls.Add(Me.btnOK)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenu.Location = New System.Drawing.Point(4, 384)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlMenu.Size = New System.Drawing.Size(298, 92)
        Me.pnlMenu.TabIndex = 7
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.bsRoundRect
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(1, 1)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(147, 90)
        Me.btnAbort.TabIndex = 7
        Me.btnAbort.Text = "Esci"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.visBackGroundLinearGradient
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.bsRoundRect
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(148, 1)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(149, 90)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.visBackGroundLinearGradient
        '
        'usrCalc
        '
        Me.usrCalc.BackColor = System.Drawing.Color.Black
        Me.usrCalc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrCalc.CalcRows = CType(resources.GetObject("usrCalc.CalcRows"), Microsoft.VisualBasic.Collection)
        Me.usrCalc.CanOpenCalcForm = False
        Me.usrCalc.Dock = System.Windows.Forms.DockStyle.Top
        Me.usrCalc.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrCalc.Location = New System.Drawing.Point(4, 4)
        Me.usrCalc.LockedNumberWriteToDisplay = False
        Me.usrCalc.Margin = New System.Windows.Forms.Padding(6)
        Me.usrCalc.MaximumSize = New System.Drawing.Size(297, 380)
        Me.usrCalc.MinimumSize = New System.Drawing.Size(297, 380)
        Me.usrCalc.Name = "usrCalc"
        Me.usrCalc.Size = New System.Drawing.Size(297, 380)
        Me.usrCalc.Symbol = "€"
        Me.usrCalc.SymbolDisplayed = True
        Me.usrCalc.TabIndex = 2
        '
        'pnlRowMain
        '
        Me.pnlRowMain.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlRowMain.Controls.Add(Me.pnlRowScroll)
        Me.pnlRowMain.Controls.Add(Me.btnUP)
        Me.pnlRowMain.Controls.Add(Me.lblTotale)
        Me.pnlRowMain.Controls.Add(Me.btnDN)
        Me.pnlRowMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowMain.Location = New System.Drawing.Point(0, 67)
        Me.pnlRowMain.Name = "pnlRowMain"
        Me.pnlRowMain.Padding = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.pnlRowMain.Size = New System.Drawing.Size(335, 478)
        Me.pnlRowMain.TabIndex = 4
        '
        'pnlRowScroll
        '
        Me.pnlRowScroll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRowScroll.Controls.Add(Me.pnlRows)
        Me.pnlRowScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowScroll.Location = New System.Drawing.Point(0, 89)
        Me.pnlRowScroll.Name = "pnlRowScroll"
        Me.pnlRowScroll.Size = New System.Drawing.Size(335, 262)
        Me.pnlRowScroll.TabIndex = 1
        '
        'pnlRows
        '
        Me.pnlRows.BackColor = System.Drawing.Color.Transparent
        Me.pnlRows.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlRows.Location = New System.Drawing.Point(0, 0)
        Me.pnlRows.Name = "pnlRows"
        Me.pnlRows.Size = New System.Drawing.Size(96, 58)
        Me.pnlRows.TabIndex = 0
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
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.bsRoundRect
        Me.btnUP.Debug = False
        Me.btnUP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnUP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(0, 0)
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(335, 89)
        Me.btnUP.TabIndex = 7
        Me.btnUP.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUP.TranslateObject = False
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.visBackGroundLinearGradient
        '
        'lblTotale
        '
        Me.lblTotale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotale.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTotale.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotale.ForeColor = System.Drawing.Color.Black
        Me.lblTotale.Location = New System.Drawing.Point(0, 351)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.Size = New System.Drawing.Size(335, 34)
        Me.lblTotale.TabIndex = 2
        Me.lblTotale.Text = "0,00 €"
        Me.lblTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotale.TranslateObject = False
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
        Me.btnDN.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.bsRoundRect
        Me.btnDN.Debug = False
        Me.btnDN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnDN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDN.ForeColor = System.Drawing.Color.White
        Me.btnDN.HotWhenPressed = True
        Me.btnDN.Image = CType(resources.GetObject("btnDN.Image"), System.Drawing.Image)
        Me.btnDN.LastPressed = False
        Me.btnDN.Location = New System.Drawing.Point(0, 385)
        Me.btnDN.Name = "btnDN"
        Me.btnDN.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDN.Size = New System.Drawing.Size(335, 89)
        Me.btnDN.TabIndex = 8
        Me.btnDN.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDN.TranslateObject = False
        Me.btnDN.UseCompatibleTextRendering = True
        Me.btnDN.UseVisualStyleBackColor = True
        Me.btnDN.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.visBackGroundLinearGradient
        '
        'pnlTopRows
        '
        Me.pnlTopRows.Controls.Add(Me.lblTitle)
        Me.pnlTopRows.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRows.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopRows.Name = "pnlTopRows"
        Me.pnlTopRows.Size = New System.Drawing.Size(641, 34)
        Me.pnlTopRows.TabIndex = 5
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Yellow
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(641, 34)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Inserire per ogni buono il valore della Vincita da pagare"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = True
        '
        'frmPagaVincite
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(641, 545)
        Me.Controls.Add(Me.pnlRowMain)
        Me.Controls.Add(Me.pnlCalc)
        Me.Controls.Add(Me.pnlTopRows)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPagaVincite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Pagamento Vincite"
        Me.Controls.SetChildIndex(Me.pnlTopRows, 0)
        Me.Controls.SetChildIndex(Me.pnlCalc, 0)
        Me.Controls.SetChildIndex(Me.pnlRowMain, 0)
        Me.pnlCalc.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlRowMain.ResumeLayout(False)
        Me.pnlRowScroll.ResumeLayout(False)
        Me.pnlTopRows.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents usrCalc As EvBox.usrCalculator
    Friend WithEvents pnlCalc As System.Windows.Forms.Panel
    Friend WithEvents pnlRowMain As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlTopRows As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDN As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlRowScroll As System.Windows.Forms.Panel
    Friend WithEvents lblTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlRows As System.Windows.Forms.Panel
End Class
End Namespace
