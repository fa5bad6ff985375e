<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectFilialiArticolo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectFilialiArticolo))
        Me.chkFiliali = New System.Windows.Forms.CheckedListBox()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtonsDialog = New System.Windows.Forms.Panel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.pnlFLAGS = New System.Windows.Forms.Panel()
        Me.btnREVERSE = New ClassiInterfaccia.clsBoxButton()
        Me.btnNONE = New ClassiInterfaccia.clsBoxButton()
        Me.btnAll = New ClassiInterfaccia.clsBoxButton()
        Me.pnlButtonsDialog.SuspendLayout()
        Me.pnlFLAGS.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkFiliali
        '
        Me.chkFiliali.CheckOnClick = True
        Me.chkFiliali.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFiliali.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFiliali.FormattingEnabled = True
        Me.chkFiliali.Location = New System.Drawing.Point(0, 109)
        Me.chkFiliali.Name = "chkFiliali"
        Me.chkFiliali.Size = New System.Drawing.Size(396, 274)
        Me.chkFiliali.TabIndex = 2
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(3, 3)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(134, 70)
        Me.btnEXIT.TabIndex = 3
        Me.btnEXIT.Text = "Abbandona"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grey
        '
        'pnlButtonsDialog
        '
        Me.pnlButtonsDialog.Controls.Add(Me.btnOK)
        Me.pnlButtonsDialog.Controls.Add(Me.btnEXIT)
        Me.pnlButtonsDialog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtonsDialog.Location = New System.Drawing.Point(0, 399)
        Me.pnlButtonsDialog.Name = "pnlButtonsDialog"
        Me.pnlButtonsDialog.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlButtonsDialog.Size = New System.Drawing.Size(396, 76)
        Me.pnlButtonsDialog.TabIndex = 4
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(259, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(134, 70)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grey
        '
        'pnlFLAGS
        '
        Me.pnlFLAGS.Controls.Add(Me.btnAll)
        Me.pnlFLAGS.Controls.Add(Me.btnREVERSE)
        Me.pnlFLAGS.Controls.Add(Me.btnNONE)
        Me.pnlFLAGS.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFLAGS.Location = New System.Drawing.Point(0, 33)
        Me.pnlFLAGS.Name = "pnlFLAGS"
        Me.pnlFLAGS.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlFLAGS.Size = New System.Drawing.Size(396, 76)
        Me.pnlFLAGS.TabIndex = 5
        '
        'btnREVERSE
        '
        Me.btnREVERSE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnREVERSE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnREVERSE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnREVERSE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnREVERSE.BorderColor = System.Drawing.Color.DimGray
        Me.btnREVERSE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnREVERSE.BorderRoundRect = 10.0!
        Me.btnREVERSE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnREVERSE.Debug = False
        Me.btnREVERSE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnREVERSE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnREVERSE.ForeColor = System.Drawing.Color.White
        Me.btnREVERSE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnREVERSE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnREVERSE.HotWhenPressed = True
        Me.btnREVERSE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnREVERSE.LastPressed = False
        Me.btnREVERSE.Location = New System.Drawing.Point(263, 3)
        Me.btnREVERSE.Name = "btnREVERSE"
        Me.btnREVERSE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnREVERSE.Size = New System.Drawing.Size(130, 70)
        Me.btnREVERSE.TabIndex = 4
        Me.btnREVERSE.Text = "Inverti"
        Me.btnREVERSE.TranslateObject = False
        Me.btnREVERSE.UseCompatibleTextRendering = True
        Me.btnREVERSE.UseVisualStyleBackColor = True
        Me.btnREVERSE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grey
        '
        'btnNONE
        '
        Me.btnNONE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNONE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNONE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNONE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNONE.BorderColor = System.Drawing.Color.DimGray
        Me.btnNONE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNONE.BorderRoundRect = 10.0!
        Me.btnNONE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNONE.Debug = False
        Me.btnNONE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNONE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNONE.ForeColor = System.Drawing.Color.White
        Me.btnNONE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNONE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNONE.HotWhenPressed = True
        Me.btnNONE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNONE.LastPressed = False
        Me.btnNONE.Location = New System.Drawing.Point(3, 3)
        Me.btnNONE.Name = "btnNONE"
        Me.btnNONE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNONE.Size = New System.Drawing.Size(130, 70)
        Me.btnNONE.TabIndex = 3
        Me.btnNONE.Text = "Nessun Filiale"
        Me.btnNONE.TranslateObject = False
        Me.btnNONE.UseCompatibleTextRendering = True
        Me.btnNONE.UseVisualStyleBackColor = True
        Me.btnNONE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grey
        '
        'btnAll
        '
        Me.btnAll.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAll.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAll.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAll.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAll.BorderColor = System.Drawing.Color.DimGray
        Me.btnAll.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAll.BorderRoundRect = 10.0!
        Me.btnAll.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAll.Debug = False
        Me.btnAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAll.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAll.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAll.HotWhenPressed = True
        Me.btnAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAll.LastPressed = False
        Me.btnAll.Location = New System.Drawing.Point(133, 3)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAll.Size = New System.Drawing.Size(130, 70)
        Me.btnAll.TabIndex = 5
        Me.btnAll.Text = "Tutti le Filiali"
        Me.btnAll.TranslateObject = False
        Me.btnAll.UseCompatibleTextRendering = True
        Me.btnAll.UseVisualStyleBackColor = True
        Me.btnAll.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Grey
        '
        'frmSelectFilialiArticolo
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(396, 475)
        Me.Controls.Add(Me.chkFiliali)
        Me.Controls.Add(Me.pnlFLAGS)
        Me.Controls.Add(Me.pnlButtonsDialog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectFilialiArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Filiali Abilitate per questo articolo"
        Me.Controls.SetChildIndex(Me.pnlButtonsDialog, 0)
        Me.Controls.SetChildIndex(Me.pnlFLAGS, 0)
        Me.Controls.SetChildIndex(Me.chkFiliali, 0)
        Me.pnlButtonsDialog.ResumeLayout(False)
        Me.pnlFLAGS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkFiliali As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlButtonsDialog As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFLAGS As System.Windows.Forms.Panel
    Friend WithEvents btnAll As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnREVERSE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNONE As ClassiInterfaccia.clsBoxButton

End Class
