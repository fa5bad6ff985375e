<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuRegia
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuRegia))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnPostazioni = New ClassiInterfaccia.clsBoxButton
        Me.btnStampanti = New ClassiInterfaccia.clsBoxButton
        Me.btnTastiere = New ClassiInterfaccia.clsBoxButton
        Me.btnImpostazioni = New ClassiInterfaccia.clsBoxButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.btnPostazioni)
        Me.Panel1.Controls.Add(Me.btnStampanti)
        Me.Panel1.Controls.Add(Me.btnTastiere)
        Me.Panel1.Controls.Add(Me.btnImpostazioni)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(309, 311)
        Me.Panel1.TabIndex = 4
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(5, 245)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(299, 60)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Tag = ""
        Me.btnExit.Text = "Uscita"
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRect
        '
        'btnPostazioni
        '
        Me.btnPostazioni.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPostazioni.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPostazioni.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPostazioni.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPostazioni.BorderColor = System.Drawing.Color.DimGray
        Me.btnPostazioni.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPostazioni.BorderRoundRect = 10.0!
        Me.btnPostazioni.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPostazioni.Debug = False
        Me.btnPostazioni.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPostazioni.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPostazioni.ForeColor = System.Drawing.Color.White
        Me.btnPostazioni.HotWhenPressed = True
        Me.btnPostazioni.Image = CType(resources.GetObject("btnPostazioni.Image"), System.Drawing.Image)
        Me.btnPostazioni.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPostazioni.LastPressed = False
        Me.btnPostazioni.Location = New System.Drawing.Point(5, 185)
        Me.btnPostazioni.Name = "btnPostazioni"
        Me.btnPostazioni.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPostazioni.Size = New System.Drawing.Size(299, 60)
        Me.btnPostazioni.TabIndex = 4
        Me.btnPostazioni.Tag = ""
        Me.btnPostazioni.Text = "Regia postazioni di vendita"
        Me.btnPostazioni.TranslateObject = True
        Me.btnPostazioni.UseCompatibleTextRendering = True
        Me.btnPostazioni.UseVisualStyleBackColor = True
        Me.btnPostazioni.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRect
        '
        'btnStampanti
        '
        Me.btnStampanti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStampanti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStampanti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStampanti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStampanti.BorderColor = System.Drawing.Color.DimGray
        Me.btnStampanti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStampanti.BorderRoundRect = 10.0!
        Me.btnStampanti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnStampanti.Debug = False
        Me.btnStampanti.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnStampanti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStampanti.ForeColor = System.Drawing.Color.White
        Me.btnStampanti.HotWhenPressed = True
        Me.btnStampanti.Image = CType(resources.GetObject("btnStampanti.Image"), System.Drawing.Image)
        Me.btnStampanti.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStampanti.LastPressed = False
        Me.btnStampanti.Location = New System.Drawing.Point(5, 125)
        Me.btnStampanti.Name = "btnStampanti"
        Me.btnStampanti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStampanti.Size = New System.Drawing.Size(299, 60)
        Me.btnStampanti.TabIndex = 7
        Me.btnStampanti.Tag = ""
        Me.btnStampanti.Text = "Stampanti"
        Me.btnStampanti.TranslateObject = True
        Me.btnStampanti.UseCompatibleTextRendering = True
        Me.btnStampanti.UseVisualStyleBackColor = True
        Me.btnStampanti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRect
        '
        'btnTastiere
        '
        Me.btnTastiere.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTastiere.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTastiere.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTastiere.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTastiere.BorderColor = System.Drawing.Color.DimGray
        Me.btnTastiere.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTastiere.BorderRoundRect = 10.0!
        Me.btnTastiere.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnTastiere.Debug = False
        Me.btnTastiere.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTastiere.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTastiere.ForeColor = System.Drawing.Color.White
        Me.btnTastiere.HotWhenPressed = True
        Me.btnTastiere.Image = CType(resources.GetObject("btnTastiere.Image"), System.Drawing.Image)
        Me.btnTastiere.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTastiere.LastPressed = False
        Me.btnTastiere.Location = New System.Drawing.Point(5, 65)
        Me.btnTastiere.Name = "btnTastiere"
        Me.btnTastiere.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTastiere.Size = New System.Drawing.Size(299, 60)
        Me.btnTastiere.TabIndex = 5
        Me.btnTastiere.Tag = ""
        Me.btnTastiere.Text = "Costruzione Tastiere"
        Me.btnTastiere.TranslateObject = True
        Me.btnTastiere.UseCompatibleTextRendering = True
        Me.btnTastiere.UseVisualStyleBackColor = True
        Me.btnTastiere.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRect
        '
        'btnImpostazioni
        '
        Me.btnImpostazioni.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnImpostazioni.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnImpostazioni.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnImpostazioni.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnImpostazioni.BorderColor = System.Drawing.Color.DimGray
        Me.btnImpostazioni.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnImpostazioni.BorderRoundRect = 10.0!
        Me.btnImpostazioni.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnImpostazioni.Debug = False
        Me.btnImpostazioni.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnImpostazioni.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImpostazioni.ForeColor = System.Drawing.Color.White
        Me.btnImpostazioni.HotWhenPressed = True
        Me.btnImpostazioni.Image = CType(resources.GetObject("btnImpostazioni.Image"), System.Drawing.Image)
        Me.btnImpostazioni.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImpostazioni.LastPressed = False
        Me.btnImpostazioni.Location = New System.Drawing.Point(5, 5)
        Me.btnImpostazioni.Name = "btnImpostazioni"
        Me.btnImpostazioni.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnImpostazioni.Size = New System.Drawing.Size(299, 60)
        Me.btnImpostazioni.TabIndex = 8
        Me.btnImpostazioni.Tag = ""
        Me.btnImpostazioni.Text = "Impostazioni Generali"
        Me.btnImpostazioni.TranslateObject = True
        Me.btnImpostazioni.UseCompatibleTextRendering = True
        Me.btnImpostazioni.UseVisualStyleBackColor = True
        Me.btnImpostazioni.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRect
        '
        'frmMenuRegia
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(309, 344)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenuRegia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Regia"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTastiere As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPostazioni As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnStampanti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnImpostazioni As ClassiInterfaccia.clsBoxButton
End Class
