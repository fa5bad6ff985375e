<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMagazzino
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMagazzino))
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnEntrata = New ClassiInterfaccia.clsBoxButton
        Me.btnUscita = New ClassiInterfaccia.clsBoxButton
        Me.btnTrasferiomenti = New ClassiInterfaccia.clsBoxButton
        Me.btnInventario = New ClassiInterfaccia.clsBoxButton
        Me.btnScaricoVendite = New ClassiInterfaccia.clsBoxButton
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDER_ON_OVER
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(5, 37)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(166, 147)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "Menu Principale"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NORMAL_BUTTON
        '
        'btnEntrata
        '
        Me.btnEntrata.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEntrata.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEntrata.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnEntrata.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnEntrata.BorderColor = System.Drawing.Color.DimGray
        Me.btnEntrata.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEntrata.BorderRoundRect = 10.0!
        Me.btnEntrata.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDER_ON_OVER
        Me.btnEntrata.Debug = False
        Me.btnEntrata.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEntrata.ForeColor = System.Drawing.Color.White
        Me.btnEntrata.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEntrata.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEntrata.HotWhenPressed = True
        Me.btnEntrata.Image = CType(resources.GetObject("btnEntrata.Image"), System.Drawing.Image)
        Me.btnEntrata.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEntrata.LastPressed = False
        Me.btnEntrata.Location = New System.Drawing.Point(177, 37)
        Me.btnEntrata.Name = "btnEntrata"
        Me.btnEntrata.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEntrata.Size = New System.Drawing.Size(166, 147)
        Me.btnEntrata.TabIndex = 16
        Me.btnEntrata.Text = "Entrata Merce"
        Me.btnEntrata.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEntrata.TranslateObject = True
        Me.btnEntrata.UseCompatibleTextRendering = True
        Me.btnEntrata.UseVisualStyleBackColor = True
        Me.btnEntrata.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NORMAL_BUTTON
        '
        'btnUscita
        '
        Me.btnUscita.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUscita.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUscita.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUscita.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnUscita.BorderColor = System.Drawing.Color.DimGray
        Me.btnUscita.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUscita.BorderRoundRect = 10.0!
        Me.btnUscita.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDER_ON_OVER
        Me.btnUscita.Debug = False
        Me.btnUscita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUscita.ForeColor = System.Drawing.Color.White
        Me.btnUscita.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUscita.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUscita.HotWhenPressed = True
        Me.btnUscita.Image = CType(resources.GetObject("btnUscita.Image"), System.Drawing.Image)
        Me.btnUscita.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUscita.LastPressed = False
        Me.btnUscita.Location = New System.Drawing.Point(349, 37)
        Me.btnUscita.Name = "btnUscita"
        Me.btnUscita.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUscita.Size = New System.Drawing.Size(166, 147)
        Me.btnUscita.TabIndex = 17
        Me.btnUscita.Text = "Uscita Merce"
        Me.btnUscita.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUscita.TranslateObject = True
        Me.btnUscita.UseCompatibleTextRendering = True
        Me.btnUscita.UseVisualStyleBackColor = True
        Me.btnUscita.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NORMAL_BUTTON
        '
        'btnTrasferiomenti
        '
        Me.btnTrasferiomenti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTrasferiomenti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTrasferiomenti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnTrasferiomenti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnTrasferiomenti.BorderColor = System.Drawing.Color.DimGray
        Me.btnTrasferiomenti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTrasferiomenti.BorderRoundRect = 10.0!
        Me.btnTrasferiomenti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDER_ON_OVER
        Me.btnTrasferiomenti.Debug = False
        Me.btnTrasferiomenti.Enabled = False
        Me.btnTrasferiomenti.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrasferiomenti.ForeColor = System.Drawing.Color.White
        Me.btnTrasferiomenti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnTrasferiomenti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnTrasferiomenti.HotWhenPressed = True
        Me.btnTrasferiomenti.Image = CType(resources.GetObject("btnTrasferiomenti.Image"), System.Drawing.Image)
        Me.btnTrasferiomenti.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTrasferiomenti.LastPressed = False
        Me.btnTrasferiomenti.Location = New System.Drawing.Point(5, 190)
        Me.btnTrasferiomenti.Name = "btnTrasferiomenti"
        Me.btnTrasferiomenti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTrasferiomenti.Size = New System.Drawing.Size(166, 147)
        Me.btnTrasferiomenti.TabIndex = 18
        Me.btnTrasferiomenti.Text = "Trasferimento Merce"
        Me.btnTrasferiomenti.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTrasferiomenti.TranslateObject = True
        Me.btnTrasferiomenti.UseCompatibleTextRendering = True
        Me.btnTrasferiomenti.UseVisualStyleBackColor = True
        Me.btnTrasferiomenti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NORMAL_BUTTON
        '
        'btnInventario
        '
        Me.btnInventario.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnInventario.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnInventario.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnInventario.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnInventario.BorderColor = System.Drawing.Color.DimGray
        Me.btnInventario.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnInventario.BorderRoundRect = 10.0!
        Me.btnInventario.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDER_ON_OVER
        Me.btnInventario.Debug = False
        Me.btnInventario.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInventario.ForeColor = System.Drawing.Color.White
        Me.btnInventario.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnInventario.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnInventario.HotWhenPressed = True
        Me.btnInventario.Image = CType(resources.GetObject("btnInventario.Image"), System.Drawing.Image)
        Me.btnInventario.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnInventario.LastPressed = False
        Me.btnInventario.Location = New System.Drawing.Point(177, 190)
        Me.btnInventario.Name = "btnInventario"
        Me.btnInventario.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnInventario.Size = New System.Drawing.Size(166, 147)
        Me.btnInventario.TabIndex = 19
        Me.btnInventario.Text = "Inventario"
        Me.btnInventario.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnInventario.TranslateObject = True
        Me.btnInventario.UseCompatibleTextRendering = True
        Me.btnInventario.UseVisualStyleBackColor = True
        Me.btnInventario.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NORMAL_BUTTON
        '
        'btnScaricoVendite
        '
        Me.btnScaricoVendite.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnScaricoVendite.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnScaricoVendite.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnScaricoVendite.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnScaricoVendite.BorderColor = System.Drawing.Color.DimGray
        Me.btnScaricoVendite.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnScaricoVendite.BorderRoundRect = 10.0!
        Me.btnScaricoVendite.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BORDER_ON_OVER
        Me.btnScaricoVendite.Debug = False
        Me.btnScaricoVendite.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScaricoVendite.ForeColor = System.Drawing.Color.White
        Me.btnScaricoVendite.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnScaricoVendite.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnScaricoVendite.HotWhenPressed = True
        Me.btnScaricoVendite.Image = CType(resources.GetObject("btnScaricoVendite.Image"), System.Drawing.Image)
        Me.btnScaricoVendite.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnScaricoVendite.LastPressed = False
        Me.btnScaricoVendite.Location = New System.Drawing.Point(349, 190)
        Me.btnScaricoVendite.Name = "btnScaricoVendite"
        Me.btnScaricoVendite.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScaricoVendite.Size = New System.Drawing.Size(166, 147)
        Me.btnScaricoVendite.TabIndex = 20
        Me.btnScaricoVendite.Text = "Scarico Merce Venduta"
        Me.btnScaricoVendite.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnScaricoVendite.TranslateObject = True
        Me.btnScaricoVendite.UseCompatibleTextRendering = True
        Me.btnScaricoVendite.UseVisualStyleBackColor = True
        Me.btnScaricoVendite.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NORMAL_BUTTON
        '
        'frmMagazzino
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(520, 342)
        Me.Controls.Add(Me.btnScaricoVendite)
        Me.Controls.Add(Me.btnInventario)
        Me.Controls.Add(Me.btnTrasferiomenti)
        Me.Controls.Add(Me.btnUscita)
        Me.Controls.Add(Me.btnEntrata)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMagazzino"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Gestione Giacenze di Magazzino"
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnEntrata, 0)
        Me.Controls.SetChildIndex(Me.btnUscita, 0)
        Me.Controls.SetChildIndex(Me.btnTrasferiomenti, 0)
        Me.Controls.SetChildIndex(Me.btnInventario, 0)
        Me.Controls.SetChildIndex(Me.btnScaricoVendite, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEntrata As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUscita As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTrasferiomenti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnInventario As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnScaricoVendite As ClassiInterfaccia.clsBoxButton
End Class
