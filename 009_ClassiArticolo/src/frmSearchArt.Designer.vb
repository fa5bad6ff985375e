<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchArt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchArt))
        Me.UsrTxtSearch = New ClassiInterfaccia.usrTxtSearch()
        Me.pnlKeyboard = New System.Windows.Forms.Panel()
        Me.UsrStandardKeyboard = New ClassiInterfaccia.usrStandardKeyboard()
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.btnOK_SEARCH = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT_SEARCH = New ClassiInterfaccia.clsBoxButton()
        Me.pnlKeyboard.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsrTxtSearch
        '
        Me.UsrTxtSearch.BackColor = System.Drawing.Color.Transparent
        Me.UsrTxtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrTxtSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTxtSearch.Location = New System.Drawing.Point(91, 4)
        Me.UsrTxtSearch.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.UsrTxtSearch.MinimumSize = New System.Drawing.Size(50, 28)
        Me.UsrTxtSearch.Name = "UsrTxtSearch"
        Me.UsrTxtSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.UsrTxtSearch.SearchDescription = "Ricerca..."
        Me.UsrTxtSearch.SearchValue = ""
        Me.UsrTxtSearch.Size = New System.Drawing.Size(800, 28)
        Me.UsrTxtSearch.TabIndex = 3
        '
        'pnlKeyboard
        '
        Me.pnlKeyboard.BackColor = System.Drawing.Color.DimGray
        Me.pnlKeyboard.Controls.Add(Me.UsrStandardKeyboard)
        Me.pnlKeyboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKeyboard.Location = New System.Drawing.Point(0, 115)
        Me.pnlKeyboard.Name = "pnlKeyboard"
        Me.pnlKeyboard.Size = New System.Drawing.Size(982, 224)
        Me.pnlKeyboard.TabIndex = 28
        '
        'UsrStandardKeyboard
        '
        Me.UsrStandardKeyboard.AutoSize = True
        Me.UsrStandardKeyboard.BackColor = System.Drawing.Color.DimGray
        Me.UsrStandardKeyboard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrStandardKeyboard.Location = New System.Drawing.Point(1, 1)
        Me.UsrStandardKeyboard.MaximumSize = New System.Drawing.Size(983, 239)
        Me.UsrStandardKeyboard.MinimumSize = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.Name = "UsrStandardKeyboard"
        Me.UsrStandardKeyboard.Size = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard.TabIndex = 24
        Me.UsrStandardKeyboard.TabStop = False
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.UsrTxtSearch)
        Me.pnlSearch.Controls.Add(Me.btnOK_SEARCH)
        Me.pnlSearch.Controls.Add(Me.btnEXIT_SEARCH)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 33)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlSearch.Size = New System.Drawing.Size(982, 82)
        Me.pnlSearch.TabIndex = 29
        '
        'btnOK_SEARCH
        '
        Me.btnOK_SEARCH.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK_SEARCH.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK_SEARCH.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK_SEARCH.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK_SEARCH.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK_SEARCH.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK_SEARCH.BorderRoundRect = 10.0!
        Me.btnOK_SEARCH.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.NONE
        Me.btnOK_SEARCH.Debug = False
        Me.btnOK_SEARCH.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK_SEARCH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK_SEARCH.ForeColor = System.Drawing.Color.White
        Me.btnOK_SEARCH.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK_SEARCH.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK_SEARCH.HotWhenPressed = True
        Me.btnOK_SEARCH.Image = CType(resources.GetObject("btnOK_SEARCH.Image"), System.Drawing.Image)
        Me.btnOK_SEARCH.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK_SEARCH.LastPressed = False
        Me.btnOK_SEARCH.Location = New System.Drawing.Point(891, 4)
        Me.btnOK_SEARCH.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK_SEARCH.Name = "btnOK_SEARCH"
        Me.btnOK_SEARCH.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK_SEARCH.Size = New System.Drawing.Size(87, 74)
        Me.btnOK_SEARCH.TabIndex = 5
        Me.btnOK_SEARCH.Text = "Ricerca"
        Me.btnOK_SEARCH.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK_SEARCH.TranslateObject = False
        Me.btnOK_SEARCH.UseCompatibleTextRendering = True
        Me.btnOK_SEARCH.UseVisualStyleBackColor = True
        Me.btnOK_SEARCH.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BUTTON_3_PIXEL
        '
        'btnEXIT_SEARCH
        '
        Me.btnEXIT_SEARCH.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT_SEARCH.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT_SEARCH.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT_SEARCH.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT_SEARCH.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT_SEARCH.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT_SEARCH.BorderRoundRect = 10.0!
        Me.btnEXIT_SEARCH.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.NONE
        Me.btnEXIT_SEARCH.Debug = False
        Me.btnEXIT_SEARCH.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT_SEARCH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT_SEARCH.ForeColor = System.Drawing.Color.White
        Me.btnEXIT_SEARCH.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT_SEARCH.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT_SEARCH.HotWhenPressed = True
        Me.btnEXIT_SEARCH.Image = CType(resources.GetObject("btnEXIT_SEARCH.Image"), System.Drawing.Image)
        Me.btnEXIT_SEARCH.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT_SEARCH.LastPressed = False
        Me.btnEXIT_SEARCH.Location = New System.Drawing.Point(4, 4)
        Me.btnEXIT_SEARCH.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT_SEARCH.Name = "btnEXIT_SEARCH"
        Me.btnEXIT_SEARCH.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT_SEARCH.Size = New System.Drawing.Size(87, 74)
        Me.btnEXIT_SEARCH.TabIndex = 4
        Me.btnEXIT_SEARCH.Text = "Chiudi"
        Me.btnEXIT_SEARCH.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT_SEARCH.TranslateObject = False
        Me.btnEXIT_SEARCH.UseCompatibleTextRendering = True
        Me.btnEXIT_SEARCH.UseVisualStyleBackColor = True
        Me.btnEXIT_SEARCH.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.BUTTON_3_PIXEL
        '
        'frmSearchArt
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(982, 339)
        Me.Controls.Add(Me.pnlKeyboard)
        Me.Controls.Add(Me.pnlSearch)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSearchArt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ricerca"
        Me.Controls.SetChildIndex(Me.pnlSearch, 0)
        Me.Controls.SetChildIndex(Me.pnlKeyboard, 0)
        Me.pnlKeyboard.ResumeLayout(False)
        Me.pnlKeyboard.PerformLayout()
        Me.pnlSearch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrTxtSearch As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents pnlKeyboard As System.Windows.Forms.Panel
    Friend WithEvents UsrStandardKeyboard As ClassiInterfaccia.usrStandardKeyboard
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents btnOK_SEARCH As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT_SEARCH As ClassiInterfaccia.clsBoxButton
End Class
