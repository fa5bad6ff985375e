<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectTipoListino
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectTipoListino))
        Me.pnlMainTipoListino = New System.Windows.Forms.Panel()
        Me.pnlTipoListino = New System.Windows.Forms.Panel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btkSave = New ClassiInterfaccia.clsBoxButton()
        Me.pnlBotMenu = New System.Windows.Forms.Panel()
        Me.pnlMainTipoListino.SuspendLayout()
        Me.pnlBotMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMainTipoListino
        '
        Me.pnlMainTipoListino.AutoScroll = True
        Me.pnlMainTipoListino.Controls.Add(Me.pnlTipoListino)
        Me.pnlMainTipoListino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainTipoListino.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainTipoListino.Name = "pnlMainTipoListino"
        Me.pnlMainTipoListino.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMainTipoListino.Size = New System.Drawing.Size(397, 252)
        Me.pnlMainTipoListino.TabIndex = 2
        '
        'pnlTipoListino
        '
        Me.pnlTipoListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTipoListino.Location = New System.Drawing.Point(2, 2)
        Me.pnlTipoListino.Name = "pnlTipoListino"
        Me.pnlTipoListino.Size = New System.Drawing.Size(393, 44)
        Me.pnlTipoListino.TabIndex = 3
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
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(4, 2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(87, 68)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = CType(1, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle)
        '
        'btkSave
        '
        Me.btkSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btkSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btkSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btkSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btkSave.BorderColor = System.Drawing.Color.DimGray
        Me.btkSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btkSave.BorderRoundRect = 10.0!
        Me.btkSave.BorderStyle = CType(2, ClassiInterfaccia.clsBoxButton.DefBorderStyle)
        Me.btkSave.Debug = False
        Me.btkSave.Enabled = False
        Me.btkSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btkSave.ForeColor = System.Drawing.Color.White
        Me.btkSave.HotWhenPressed = True
        Me.btkSave.Image = CType(resources.GetObject("btkSave.Image"), System.Drawing.Image)
        Me.btkSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btkSave.LastPressed = False
        Me.btkSave.Location = New System.Drawing.Point(307, 2)
        Me.btkSave.Name = "btkSave"
        Me.btkSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btkSave.Size = New System.Drawing.Size(87, 68)
        Me.btkSave.TabIndex = 5
        Me.btkSave.Text = "Conferma"
        Me.btkSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btkSave.TranslateObject = True
        Me.btkSave.UseCompatibleTextRendering = True
        Me.btkSave.UseVisualStyleBackColor = True
        Me.btkSave.VisualInternalStyle = CType(1, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle)
        '
        'pnlBotMenu
        '
        Me.pnlBotMenu.Controls.Add(Me.btkSave)
        Me.pnlBotMenu.Controls.Add(Me.btnExit)
        Me.pnlBotMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBotMenu.Location = New System.Drawing.Point(0, 214)
        Me.pnlBotMenu.Name = "pnlBotMenu"
        Me.pnlBotMenu.Size = New System.Drawing.Size(397, 71)
        Me.pnlBotMenu.TabIndex = 6
        '
        'frmSelectTipoListino
        '
        Me.ClientSize = New System.Drawing.Size(397, 285)
        Me.Controls.Add(Me.pnlBotMenu)
        Me.Controls.Add(Me.pnlMainTipoListino)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectTipoListino"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tipo Listino"
        Me.Controls.SetChildIndex(Me.pnlMainTipoListino, 0)
        Me.Controls.SetChildIndex(Me.pnlBotMenu, 0)
        Me.pnlMainTipoListino.ResumeLayout(False)
        Me.pnlBotMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainTipoListino As System.Windows.Forms.Panel
    Friend WithEvents pnlTipoListino As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btkSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBotMenu As System.Windows.Forms.Panel
End Class
