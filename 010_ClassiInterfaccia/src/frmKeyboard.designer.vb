<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyboard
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeyboard))
        Me.UsrStandardKeyboard1 = New ClassiInterfaccia.usrStandardKeyboard()
        Me.pnlCommands = New System.Windows.Forms.Panel()
        Me.UsrTxtSearch = New ClassiInterfaccia.usrTxtSearch()
        Me.btnCloseKey = New ClassiInterfaccia.clsBoxButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsrStandardKeyboard1
        '
        Me.UsrStandardKeyboard1.AutoSize = True
        Me.UsrStandardKeyboard1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrStandardKeyboard1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrStandardKeyboard1.Location = New System.Drawing.Point(4, 100)
        Me.UsrStandardKeyboard1.MaximumSize = New System.Drawing.Size(983, 239)
        Me.UsrStandardKeyboard1.MinimumSize = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard1.Name = "UsrStandardKeyboard1"
        Me.UsrStandardKeyboard1.Size = New System.Drawing.Size(983, 224)
        Me.UsrStandardKeyboard1.TabIndex = 2
        '
        'pnlCommands
        '
        Me.pnlCommands.Controls.Add(Me.UsrTxtSearch)
        Me.pnlCommands.Controls.Add(Me.btnCloseKey)
        Me.pnlCommands.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCommands.Location = New System.Drawing.Point(4, 37)
        Me.pnlCommands.Name = "pnlCommands"
        Me.pnlCommands.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pnlCommands.Size = New System.Drawing.Size(980, 63)
        Me.pnlCommands.TabIndex = 4
        '
        'UsrTxtSearch
        '
        Me.UsrTxtSearch.BackColor = System.Drawing.Color.Transparent
        Me.UsrTxtSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrTxtSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTxtSearch.Location = New System.Drawing.Point(0, 0)
        Me.UsrTxtSearch.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.UsrTxtSearch.MinimumSize = New System.Drawing.Size(50, 28)
        Me.UsrTxtSearch.Name = "UsrTxtSearch"
        Me.UsrTxtSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.UsrTxtSearch.SearchDescription = "Ricerca..."
        Me.UsrTxtSearch.SearchValue = ""
        Me.UsrTxtSearch.Size = New System.Drawing.Size(905, 28)
        Me.UsrTxtSearch.TabIndex = 4
        '
        'btnCloseKey
        '
        Me.btnCloseKey.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseKey.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseKey.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseKey.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseKey.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseKey.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseKey.BorderRoundRect = 10.0!
        Me.btnCloseKey.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnCloseKey.Debug = False
        Me.btnCloseKey.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCloseKey.ForeColor = System.Drawing.Color.White
        Me.btnCloseKey.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseKey.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseKey.HotWhenPressed = True
        Me.btnCloseKey.ImageIndex = 0
        Me.btnCloseKey.ImageList = Me.ImageList1
        Me.btnCloseKey.LastPressed = False
        Me.btnCloseKey.Location = New System.Drawing.Point(905, 0)
        Me.btnCloseKey.Name = "btnCloseKey"
        Me.btnCloseKey.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseKey.Size = New System.Drawing.Size(75, 60)
        Me.btnCloseKey.TabIndex = 5
        Me.btnCloseKey.TranslateObject = False
        Me.btnCloseKey.UseCompatibleTextRendering = True
        Me.btnCloseKey.UseVisualStyleBackColor = True
        Me.btnCloseKey.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "close_48.png")
        Me.ImageList1.Images.SetKeyName(1, "ok_48.png")
        '
        'frmKeyboard
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(988, 306)
        Me.Controls.Add(Me.UsrStandardKeyboard1)
        Me.Controls.Add(Me.pnlCommands)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HeaderVisible = True
        Me.Name = "frmKeyboard"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlCommands, 0)
        Me.Controls.SetChildIndex(Me.UsrStandardKeyboard1, 0)
        Me.pnlCommands.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UsrStandardKeyboard1 As usrStandardKeyboard
    Friend WithEvents pnlCommands As System.Windows.Forms.Panel
    Friend WithEvents UsrTxtSearch As usrTxtSearch
    Friend WithEvents btnCloseKey As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
