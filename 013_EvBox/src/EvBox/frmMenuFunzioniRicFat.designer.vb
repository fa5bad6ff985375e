Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuFunzioniRicFat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuFunzioniRicFat))
        Me.btnAllineaCarta = New ClassiInterfaccia.clsBoxButton
        Me.btnFatturazionePreConto = New ClassiInterfaccia.clsBoxButton
        Me.btnRistampaRicevuteFatture = New ClassiInterfaccia.clsBoxButton
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.SuspendLayout()
        '
        'btnAllineaCarta
        '
        Me.btnAllineaCarta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAllineaCarta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAllineaCarta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAllineaCarta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAllineaCarta.BorderColor = System.Drawing.Color.DimGray
        Me.btnAllineaCarta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAllineaCarta.BorderRoundRect = 10.0!
        Me.btnAllineaCarta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round_Rect
        Me.btnAllineaCarta.Debug = False
        Me.btnAllineaCarta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAllineaCarta.ForeColor = System.Drawing.Color.White
        Me.btnAllineaCarta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAllineaCarta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAllineaCarta.HotWhenPressed = True
        Me.btnAllineaCarta.Image = CType(resources.GetObject("btnAllineaCarta.Image"), System.Drawing.Image)
        Me.btnAllineaCarta.LastPressed = False
        Me.btnAllineaCarta.Location = New System.Drawing.Point(5, 135)
        Me.btnAllineaCarta.Name = "btnAllineaCarta"
        Me.btnAllineaCarta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAllineaCarta.Size = New System.Drawing.Size(143, 89)
        Me.btnAllineaCarta.TabIndex = 11
        Me.btnAllineaCarta.Tag = "FUNZ_SERVIZIO_ALLINEA_CARTA_RICFAT"
        Me.btnAllineaCarta.Text = "Allinea Carta"
        Me.btnAllineaCarta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAllineaCarta.TranslateObject = True
        Me.btnAllineaCarta.UseCompatibleTextRendering = True
        Me.btnAllineaCarta.UseVisualStyleBackColor = True
        Me.btnAllineaCarta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Button_Rect_3D_Horizontal
        '
        'btnFatturazionePreConto
        '
        Me.btnFatturazionePreConto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFatturazionePreConto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFatturazionePreConto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFatturazionePreConto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFatturazionePreConto.BorderColor = System.Drawing.Color.DimGray
        Me.btnFatturazionePreConto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFatturazionePreConto.BorderRoundRect = 10.0!
        Me.btnFatturazionePreConto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round_Rect
        Me.btnFatturazionePreConto.Debug = False
        Me.btnFatturazionePreConto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFatturazionePreConto.ForeColor = System.Drawing.Color.White
        Me.btnFatturazionePreConto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFatturazionePreConto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFatturazionePreConto.HotWhenPressed = True
        Me.btnFatturazionePreConto.Image = CType(resources.GetObject("btnFatturazionePreConto.Image"), System.Drawing.Image)
        Me.btnFatturazionePreConto.LastPressed = False
        Me.btnFatturazionePreConto.Location = New System.Drawing.Point(154, 40)
        Me.btnFatturazionePreConto.Name = "btnFatturazionePreConto"
        Me.btnFatturazionePreConto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFatturazionePreConto.Size = New System.Drawing.Size(143, 89)
        Me.btnFatturazionePreConto.TabIndex = 12
        Me.btnFatturazionePreConto.Tag = "FUNZ_SERVIZIO_FATTURAZIONE_PRECONTO"
        Me.btnFatturazionePreConto.Text = "Fatturazione PreConto"
        Me.btnFatturazionePreConto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFatturazionePreConto.TranslateObject = True
        Me.btnFatturazionePreConto.UseCompatibleTextRendering = True
        Me.btnFatturazionePreConto.UseVisualStyleBackColor = True
        Me.btnFatturazionePreConto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Button_Rect_3D_Horizontal
        '
        'btnRistampaRicevuteFatture
        '
        Me.btnRistampaRicevuteFatture.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRistampaRicevuteFatture.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRistampaRicevuteFatture.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRistampaRicevuteFatture.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRistampaRicevuteFatture.BorderColor = System.Drawing.Color.DimGray
        Me.btnRistampaRicevuteFatture.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRistampaRicevuteFatture.BorderRoundRect = 10.0!
        Me.btnRistampaRicevuteFatture.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round_Rect
        Me.btnRistampaRicevuteFatture.Debug = False
        Me.btnRistampaRicevuteFatture.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRistampaRicevuteFatture.ForeColor = System.Drawing.Color.White
        Me.btnRistampaRicevuteFatture.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRistampaRicevuteFatture.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRistampaRicevuteFatture.HotWhenPressed = True
        Me.btnRistampaRicevuteFatture.Image = CType(resources.GetObject("btnRistampaRicevuteFatture.Image"), System.Drawing.Image)
        Me.btnRistampaRicevuteFatture.LastPressed = False
        Me.btnRistampaRicevuteFatture.Location = New System.Drawing.Point(154, 135)
        Me.btnRistampaRicevuteFatture.Name = "btnRistampaRicevuteFatture"
        Me.btnRistampaRicevuteFatture.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRistampaRicevuteFatture.Size = New System.Drawing.Size(143, 89)
        Me.btnRistampaRicevuteFatture.TabIndex = 13
        Me.btnRistampaRicevuteFatture.Tag = "FUNZ_SERVIZIO_RISTAMPA_RICFAT"
        Me.btnRistampaRicevuteFatture.Text = "Ristampa Ric./Fatt."
        Me.btnRistampaRicevuteFatture.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRistampaRicevuteFatture.TranslateObject = True
        Me.btnRistampaRicevuteFatture.UseCompatibleTextRendering = True
        Me.btnRistampaRicevuteFatture.UseVisualStyleBackColor = True
        Me.btnRistampaRicevuteFatture.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Button_Rect_3D_Horizontal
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round_Rect
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.Red
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Yellow
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(5, 40)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(143, 89)
        Me.btnEXIT.TabIndex = 14
        Me.btnEXIT.Tag = "EXIT"
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Button_Rect_3D_Horizontal
        '
        'frmMenuFunzioniRicFat
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(304, 231)
        Me.Controls.Add(Me.btnEXIT)
        Me.Controls.Add(Me.btnRistampaRicevuteFatture)
        Me.Controls.Add(Me.btnFatturazionePreConto)
        Me.Controls.Add(Me.btnAllineaCarta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenuFunzioniRicFat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Funzioni Ric./Fatt."
        Me.Controls.SetChildIndex(Me.btnAllineaCarta, 0)
        Me.Controls.SetChildIndex(Me.btnFatturazionePreConto, 0)
        Me.Controls.SetChildIndex(Me.btnRistampaRicevuteFatture, 0)
        Me.Controls.SetChildIndex(Me.btnEXIT, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAllineaCarta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFatturazionePreConto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRistampaRicevuteFatture As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
