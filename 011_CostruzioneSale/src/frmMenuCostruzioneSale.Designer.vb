<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuCostruzioneSale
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuCostruzioneSale))
        Me.btnTIPO_UBICAZIONE = New ClassiInterfaccia.clsBoxButton
        Me.btnUBICAZIONE = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTIPO_UBICAZIONE
        '
        Me.btnTIPO_UBICAZIONE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTIPO_UBICAZIONE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTIPO_UBICAZIONE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTIPO_UBICAZIONE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTIPO_UBICAZIONE.BorderColor = System.Drawing.Color.Gainsboro
        Me.btnTIPO_UBICAZIONE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTIPO_UBICAZIONE.BorderRoundRect = 10.0!
        Me.btnTIPO_UBICAZIONE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTIPO_UBICAZIONE.Debug = False
        Me.btnTIPO_UBICAZIONE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTIPO_UBICAZIONE.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTIPO_UBICAZIONE.ForeColor = System.Drawing.Color.White
        Me.btnTIPO_UBICAZIONE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTIPO_UBICAZIONE.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnTIPO_UBICAZIONE.HotWhenPressed = True
        Me.btnTIPO_UBICAZIONE.Image = CType(resources.GetObject("btnTIPO_UBICAZIONE.Image"), System.Drawing.Image)
        Me.btnTIPO_UBICAZIONE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTIPO_UBICAZIONE.LastPressed = False
        Me.btnTIPO_UBICAZIONE.Location = New System.Drawing.Point(0, 0)
        Me.btnTIPO_UBICAZIONE.Name = "btnTIPO_UBICAZIONE"
        Me.btnTIPO_UBICAZIONE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTIPO_UBICAZIONE.Size = New System.Drawing.Size(228, 145)
        Me.btnTIPO_UBICAZIONE.TabIndex = 2
        Me.btnTIPO_UBICAZIONE.Text = "Definizione " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "tipi di " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ubicazione"
        Me.btnTIPO_UBICAZIONE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTIPO_UBICAZIONE.TranslateObject = False
        Me.btnTIPO_UBICAZIONE.UseCompatibleTextRendering = True
        Me.btnTIPO_UBICAZIONE.UseVisualStyleBackColor = True
        Me.btnTIPO_UBICAZIONE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DarkStyle
        '
        'btnUBICAZIONE
        '
        Me.btnUBICAZIONE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUBICAZIONE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUBICAZIONE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUBICAZIONE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUBICAZIONE.BorderColor = System.Drawing.Color.Gainsboro
        Me.btnUBICAZIONE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUBICAZIONE.BorderRoundRect = 10.0!
        Me.btnUBICAZIONE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnUBICAZIONE.Debug = False
        Me.btnUBICAZIONE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUBICAZIONE.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUBICAZIONE.ForeColor = System.Drawing.Color.White
        Me.btnUBICAZIONE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUBICAZIONE.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnUBICAZIONE.HotWhenPressed = True
        Me.btnUBICAZIONE.Image = CType(resources.GetObject("btnUBICAZIONE.Image"), System.Drawing.Image)
        Me.btnUBICAZIONE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUBICAZIONE.LastPressed = False
        Me.btnUBICAZIONE.Location = New System.Drawing.Point(228, 0)
        Me.btnUBICAZIONE.Name = "btnUBICAZIONE"
        Me.btnUBICAZIONE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUBICAZIONE.Size = New System.Drawing.Size(228, 145)
        Me.btnUBICAZIONE.TabIndex = 4
        Me.btnUBICAZIONE.Text = "Costruzione " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ubicazioni"
        Me.btnUBICAZIONE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUBICAZIONE.TranslateObject = False
        Me.btnUBICAZIONE.UseCompatibleTextRendering = True
        Me.btnUBICAZIONE.UseVisualStyleBackColor = True
        Me.btnUBICAZIONE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DarkStyle
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.Gainsboro
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.WhiteSmoke
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 181)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(456, 139)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Uscita"
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.DarkStyle
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnUBICAZIONE)
        Me.Panel1.Controls.Add(Me.btnTIPO_UBICAZIONE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(456, 145)
        Me.Panel1.TabIndex = 6
        '
        'frmMenuCostruzioneSale
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(462, 323)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenuCostruzioneSale"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Costruzione Sale / Tavoli / Posti"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTIPO_UBICAZIONE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUBICAZIONE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
