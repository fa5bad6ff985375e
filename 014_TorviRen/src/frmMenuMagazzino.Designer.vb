<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMenuMagazzino
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuMagazzino))
        Me.pnlMainMenuMagazzino = New System.Windows.Forms.Panel()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnIntellisense = New ClassiInterfaccia.clsBoxButton()
        Me.btnStoricizza = New ClassiInterfaccia.clsBoxButton()
        Me.btnMagazzino = New ClassiInterfaccia.clsBoxButton()
        Me.btnAnagrafica = New ClassiInterfaccia.clsBoxButton()
        Me.btnArticoli = New ClassiInterfaccia.clsBoxButton()
        Me.pnlMainMenuMagazzino.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMainMenuMagazzino
        '
        Me.pnlMainMenuMagazzino.Controls.Add(Me.btnExit)
        Me.pnlMainMenuMagazzino.Controls.Add(Me.btnIntellisense)
        Me.pnlMainMenuMagazzino.Controls.Add(Me.btnStoricizza)
        Me.pnlMainMenuMagazzino.Controls.Add(Me.btnMagazzino)
        Me.pnlMainMenuMagazzino.Controls.Add(Me.btnAnagrafica)
        Me.pnlMainMenuMagazzino.Controls.Add(Me.btnArticoli)
        Me.pnlMainMenuMagazzino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainMenuMagazzino.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainMenuMagazzino.Name = "pnlMainMenuMagazzino"
        Me.pnlMainMenuMagazzino.Size = New System.Drawing.Size(519, 312)
        Me.pnlMainMenuMagazzino.TabIndex = 2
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(347, 159)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(166, 147)
        Me.btnExit.TabIndex = 13
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rectangle
        '
        'btnIntellisense
        '
        Me.btnIntellisense.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIntellisense.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIntellisense.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnIntellisense.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnIntellisense.BorderColor = System.Drawing.Color.DimGray
        Me.btnIntellisense.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIntellisense.BorderRoundRect = 10.0!
        Me.btnIntellisense.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnIntellisense.Debug = False
        Me.btnIntellisense.Enabled = False
        Me.btnIntellisense.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIntellisense.ForeColor = System.Drawing.Color.White
        Me.btnIntellisense.HotWhenPressed = True
        Me.btnIntellisense.Image = CType(resources.GetObject("btnIntellisense.Image"), System.Drawing.Image)
        Me.btnIntellisense.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnIntellisense.LastPressed = False
        Me.btnIntellisense.Location = New System.Drawing.Point(175, 159)
        Me.btnIntellisense.Name = "btnIntellisense"
        Me.btnIntellisense.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIntellisense.Size = New System.Drawing.Size(166, 147)
        Me.btnIntellisense.TabIndex = 12
        Me.btnIntellisense.Text = "Riconoscimento..."
        Me.btnIntellisense.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIntellisense.TranslateObject = True
        Me.btnIntellisense.UseCompatibleTextRendering = True
        Me.btnIntellisense.UseVisualStyleBackColor = True
        Me.btnIntellisense.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rectangle
        '
        'btnStoricizza
        '
        Me.btnStoricizza.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStoricizza.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStoricizza.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnStoricizza.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnStoricizza.BorderColor = System.Drawing.Color.DimGray
        Me.btnStoricizza.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStoricizza.BorderRoundRect = 10.0!
        Me.btnStoricizza.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnStoricizza.Debug = False
        Me.btnStoricizza.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStoricizza.ForeColor = System.Drawing.Color.White
        Me.btnStoricizza.HotWhenPressed = True
        Me.btnStoricizza.Image = CType(resources.GetObject("btnStoricizza.Image"), System.Drawing.Image)
        Me.btnStoricizza.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStoricizza.LastPressed = False
        Me.btnStoricizza.Location = New System.Drawing.Point(6, 159)
        Me.btnStoricizza.Name = "btnStoricizza"
        Me.btnStoricizza.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStoricizza.Size = New System.Drawing.Size(166, 147)
        Me.btnStoricizza.TabIndex = 11
        Me.btnStoricizza.Text = "Ottimizzazione Archivi"
        Me.btnStoricizza.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStoricizza.TranslateObject = True
        Me.btnStoricizza.UseCompatibleTextRendering = True
        Me.btnStoricizza.UseVisualStyleBackColor = True
        Me.btnStoricizza.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rectangle
        '
        'btnMagazzino
        '
        Me.btnMagazzino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMagazzino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMagazzino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnMagazzino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnMagazzino.BorderColor = System.Drawing.Color.DimGray
        Me.btnMagazzino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMagazzino.BorderRoundRect = 10.0!
        Me.btnMagazzino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnMagazzino.Debug = False
        Me.btnMagazzino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMagazzino.ForeColor = System.Drawing.Color.White
        Me.btnMagazzino.HotWhenPressed = True
        Me.btnMagazzino.Image = CType(resources.GetObject("btnMagazzino.Image"), System.Drawing.Image)
        Me.btnMagazzino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMagazzino.LastPressed = False
        Me.btnMagazzino.Location = New System.Drawing.Point(347, 6)
        Me.btnMagazzino.Name = "btnMagazzino"
        Me.btnMagazzino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMagazzino.Size = New System.Drawing.Size(166, 147)
        Me.btnMagazzino.TabIndex = 10
        Me.btnMagazzino.Text = "Magazzino Giacenze"
        Me.btnMagazzino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMagazzino.TranslateObject = True
        Me.btnMagazzino.UseCompatibleTextRendering = True
        Me.btnMagazzino.UseVisualStyleBackColor = True
        Me.btnMagazzino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rectangle
        '
        'btnAnagrafica
        '
        Me.btnAnagrafica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAnagrafica.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAnagrafica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnAnagrafica.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnAnagrafica.BorderColor = System.Drawing.Color.DimGray
        Me.btnAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAnagrafica.BorderRoundRect = 10.0!
        Me.btnAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnAnagrafica.Debug = False
        Me.btnAnagrafica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnAnagrafica.HotWhenPressed = True
        Me.btnAnagrafica.Image = CType(resources.GetObject("btnAnagrafica.Image"), System.Drawing.Image)
        Me.btnAnagrafica.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAnagrafica.LastPressed = False
        Me.btnAnagrafica.Location = New System.Drawing.Point(175, 6)
        Me.btnAnagrafica.Name = "btnAnagrafica"
        Me.btnAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnagrafica.Size = New System.Drawing.Size(166, 147)
        Me.btnAnagrafica.TabIndex = 9
        Me.btnAnagrafica.Text = "Codifica Anagrafica"
        Me.btnAnagrafica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAnagrafica.TranslateObject = True
        Me.btnAnagrafica.UseCompatibleTextRendering = True
        Me.btnAnagrafica.UseVisualStyleBackColor = True
        Me.btnAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rectangle
        '
        'btnArticoli
        '
        Me.btnArticoli.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnArticoli.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnArticoli.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnArticoli.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnArticoli.BorderColor = System.Drawing.Color.DimGray
        Me.btnArticoli.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnArticoli.BorderRoundRect = 10.0!
        Me.btnArticoli.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Full
        Me.btnArticoli.Debug = False
        Me.btnArticoli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArticoli.ForeColor = System.Drawing.Color.White
        Me.btnArticoli.HotWhenPressed = True
        Me.btnArticoli.Image = CType(resources.GetObject("btnArticoli.Image"), System.Drawing.Image)
        Me.btnArticoli.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnArticoli.LastPressed = False
        Me.btnArticoli.Location = New System.Drawing.Point(6, 6)
        Me.btnArticoli.Name = "btnArticoli"
        Me.btnArticoli.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnArticoli.Size = New System.Drawing.Size(166, 147)
        Me.btnArticoli.TabIndex = 8
        Me.btnArticoli.Text = "Codifica Articoli"
        Me.btnArticoli.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnArticoli.TranslateObject = True
        Me.btnArticoli.UseCompatibleTextRendering = True
        Me.btnArticoli.UseVisualStyleBackColor = True
        Me.btnArticoli.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Rectangle
        '
        'frmMenuMagazzino
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(519, 344)
        Me.Controls.Add(Me.pnlMainMenuMagazzino)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenuMagazzino"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Magazzino"
        Me.Controls.SetChildIndex(Me.pnlMainMenuMagazzino, 0)
        Me.pnlMainMenuMagazzino.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainMenuMagazzino As System.Windows.Forms.Panel
    Friend WithEvents btnIntellisense As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnStoricizza As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMagazzino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAnagrafica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnArticoli As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
End Class
