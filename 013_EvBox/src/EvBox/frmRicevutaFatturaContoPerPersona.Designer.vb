Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicevutaFatturaContoPerPersona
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

    'NOTA: la procedura che segue è richiesta per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicevutaFatturaContoPerPersona))
        Me.lblCoperti = New ClassiInterfaccia.clsLabel()
        Me.lblTotale = New ClassiInterfaccia.clsLabel()
        Me.lblPerPersona = New ClassiInterfaccia.clsLabel()
        Me.lblValPerPersona = New ClassiInterfaccia.clsLabel()
        Me.lblNumCoperti = New ClassiInterfaccia.clsLabel()
        Me.lblValTotale = New ClassiInterfaccia.clsLabel()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.pnlValori = New System.Windows.Forms.Panel()
        Me.lblValRimanenzaUltima = New ClassiInterfaccia.clsLabel()
        Me.lblValRimanenzaPrime = New ClassiInterfaccia.clsLabel()
        Me.pnlDescrizioni = New System.Windows.Forms.Panel()
        Me.lblRimanenzaUltima = New ClassiInterfaccia.clsLabel()
        Me.lblRimanenzaPrime = New ClassiInterfaccia.clsLabel()
        Me.pnlScelta = New System.Windows.Forms.Panel()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.btnEmissioneDocumenti = New ClassiInterfaccia.clsBoxButton()
        Me.pnlInfo.SuspendLayout()
        Me.pnlValori.SuspendLayout()
        Me.pnlDescrizioni.SuspendLayout()
        Me.pnlScelta.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCoperti
        '
        Me.lblCoperti.BackColor = System.Drawing.Color.Transparent
        Me.lblCoperti.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCoperti.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoperti.ForeColor = System.Drawing.Color.White
        Me.lblCoperti.Location = New System.Drawing.Point(0, 0)
        Me.lblCoperti.Name = "lblCoperti"
        Me.lblCoperti.Size = New System.Drawing.Size(301, 43)
        Me.lblCoperti.TabIndex = 0
        Me.lblCoperti.Text = "Coperti"
        Me.lblCoperti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCoperti.TranslateObject = False
        '
        'lblTotale
        '
        Me.lblTotale.BackColor = System.Drawing.Color.Transparent
        Me.lblTotale.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTotale.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotale.ForeColor = System.Drawing.Color.White
        Me.lblTotale.Location = New System.Drawing.Point(0, 43)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.Size = New System.Drawing.Size(301, 43)
        Me.lblTotale.TabIndex = 1
        Me.lblTotale.Text = "Totale"
        Me.lblTotale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTotale.TranslateObject = False
        '
        'lblPerPersona
        '
        Me.lblPerPersona.BackColor = System.Drawing.Color.Transparent
        Me.lblPerPersona.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPerPersona.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerPersona.ForeColor = System.Drawing.Color.Orange
        Me.lblPerPersona.Location = New System.Drawing.Point(0, 86)
        Me.lblPerPersona.Name = "lblPerPersona"
        Me.lblPerPersona.Size = New System.Drawing.Size(301, 43)
        Me.lblPerPersona.TabIndex = 2
        Me.lblPerPersona.Text = "PER PERSONA"
        Me.lblPerPersona.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPerPersona.TranslateObject = False
        '
        'lblValPerPersona
        '
        Me.lblValPerPersona.BackColor = System.Drawing.Color.Transparent
        Me.lblValPerPersona.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValPerPersona.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValPerPersona.ForeColor = System.Drawing.Color.Orange
        Me.lblValPerPersona.Location = New System.Drawing.Point(0, 86)
        Me.lblValPerPersona.Name = "lblValPerPersona"
        Me.lblValPerPersona.Size = New System.Drawing.Size(295, 43)
        Me.lblValPerPersona.TabIndex = 2
        Me.lblValPerPersona.Text = "0,00 €"
        Me.lblValPerPersona.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValPerPersona.TranslateObject = False
        '
        'lblNumCoperti
        '
        Me.lblNumCoperti.BackColor = System.Drawing.Color.Transparent
        Me.lblNumCoperti.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNumCoperti.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumCoperti.ForeColor = System.Drawing.Color.White
        Me.lblNumCoperti.Location = New System.Drawing.Point(0, 0)
        Me.lblNumCoperti.Name = "lblNumCoperti"
        Me.lblNumCoperti.Size = New System.Drawing.Size(295, 43)
        Me.lblNumCoperti.TabIndex = 0
        Me.lblNumCoperti.Text = "0  "
        Me.lblNumCoperti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumCoperti.TranslateObject = False
        '
        'lblValTotale
        '
        Me.lblValTotale.BackColor = System.Drawing.Color.Transparent
        Me.lblValTotale.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValTotale.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValTotale.ForeColor = System.Drawing.Color.White
        Me.lblValTotale.Location = New System.Drawing.Point(0, 43)
        Me.lblValTotale.Name = "lblValTotale"
        Me.lblValTotale.Size = New System.Drawing.Size(295, 43)
        Me.lblValTotale.TabIndex = 1
        Me.lblValTotale.Text = "0,00 €"
        Me.lblValTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValTotale.TranslateObject = False
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlInfo.Controls.Add(Me.pnlValori)
        Me.pnlInfo.Controls.Add(Me.pnlDescrizioni)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInfo.Location = New System.Drawing.Point(0, 33)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(596, 216)
        Me.pnlInfo.TabIndex = 8
        '
        'pnlValori
        '
        Me.pnlValori.BackColor = System.Drawing.Color.Transparent
        Me.pnlValori.Controls.Add(Me.lblValRimanenzaUltima)
        Me.pnlValori.Controls.Add(Me.lblValRimanenzaPrime)
        Me.pnlValori.Controls.Add(Me.lblValPerPersona)
        Me.pnlValori.Controls.Add(Me.lblValTotale)
        Me.pnlValori.Controls.Add(Me.lblNumCoperti)
        Me.pnlValori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValori.Location = New System.Drawing.Point(301, 0)
        Me.pnlValori.Name = "pnlValori"
        Me.pnlValori.Size = New System.Drawing.Size(295, 216)
        Me.pnlValori.TabIndex = 1
        '
        'lblValRimanenzaUltima
        '
        Me.lblValRimanenzaUltima.BackColor = System.Drawing.Color.Transparent
        Me.lblValRimanenzaUltima.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValRimanenzaUltima.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValRimanenzaUltima.ForeColor = System.Drawing.Color.Orange
        Me.lblValRimanenzaUltima.Location = New System.Drawing.Point(0, 172)
        Me.lblValRimanenzaUltima.Name = "lblValRimanenzaUltima"
        Me.lblValRimanenzaUltima.Size = New System.Drawing.Size(295, 43)
        Me.lblValRimanenzaUltima.TabIndex = 4
        Me.lblValRimanenzaUltima.Text = "0,00 €"
        Me.lblValRimanenzaUltima.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValRimanenzaUltima.TranslateObject = False
        '
        'lblValRimanenzaPrime
        '
        Me.lblValRimanenzaPrime.BackColor = System.Drawing.Color.Transparent
        Me.lblValRimanenzaPrime.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValRimanenzaPrime.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValRimanenzaPrime.ForeColor = System.Drawing.Color.Orange
        Me.lblValRimanenzaPrime.Location = New System.Drawing.Point(0, 129)
        Me.lblValRimanenzaPrime.Name = "lblValRimanenzaPrime"
        Me.lblValRimanenzaPrime.Size = New System.Drawing.Size(295, 43)
        Me.lblValRimanenzaPrime.TabIndex = 3
        Me.lblValRimanenzaPrime.Text = "0,00 €"
        Me.lblValRimanenzaPrime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValRimanenzaPrime.TranslateObject = False
        '
        'pnlDescrizioni
        '
        Me.pnlDescrizioni.BackColor = System.Drawing.Color.Transparent
        Me.pnlDescrizioni.Controls.Add(Me.lblRimanenzaUltima)
        Me.pnlDescrizioni.Controls.Add(Me.lblRimanenzaPrime)
        Me.pnlDescrizioni.Controls.Add(Me.lblPerPersona)
        Me.pnlDescrizioni.Controls.Add(Me.lblTotale)
        Me.pnlDescrizioni.Controls.Add(Me.lblCoperti)
        Me.pnlDescrizioni.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDescrizioni.Location = New System.Drawing.Point(0, 0)
        Me.pnlDescrizioni.Name = "pnlDescrizioni"
        Me.pnlDescrizioni.Size = New System.Drawing.Size(301, 216)
        Me.pnlDescrizioni.TabIndex = 0
        '
        'lblRimanenzaUltima
        '
        Me.lblRimanenzaUltima.BackColor = System.Drawing.Color.Transparent
        Me.lblRimanenzaUltima.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRimanenzaUltima.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRimanenzaUltima.ForeColor = System.Drawing.Color.Orange
        Me.lblRimanenzaUltima.Location = New System.Drawing.Point(0, 172)
        Me.lblRimanenzaUltima.Name = "lblRimanenzaUltima"
        Me.lblRimanenzaUltima.Size = New System.Drawing.Size(301, 43)
        Me.lblRimanenzaUltima.TabIndex = 4
        Me.lblRimanenzaUltima.Text = "1 Persona paga"
        Me.lblRimanenzaUltima.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRimanenzaUltima.TranslateObject = False
        '
        'lblRimanenzaPrime
        '
        Me.lblRimanenzaPrime.BackColor = System.Drawing.Color.Transparent
        Me.lblRimanenzaPrime.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRimanenzaPrime.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRimanenzaPrime.ForeColor = System.Drawing.Color.Orange
        Me.lblRimanenzaPrime.Location = New System.Drawing.Point(0, 129)
        Me.lblRimanenzaPrime.Name = "lblRimanenzaPrime"
        Me.lblRimanenzaPrime.Size = New System.Drawing.Size(301, 43)
        Me.lblRimanenzaPrime.TabIndex = 3
        Me.lblRimanenzaPrime.Text = "99 Persone pagano"
        Me.lblRimanenzaPrime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRimanenzaPrime.TranslateObject = False
        '
        'pnlScelta
        '
        Me.pnlScelta.Controls.Add(Me.btnEXIT)
        Me.pnlScelta.Controls.Add(Me.btnEmissioneDocumenti)
        Me.pnlScelta.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlScelta.Location = New System.Drawing.Point(0, 249)
        Me.pnlScelta.Name = "pnlScelta"
        Me.pnlScelta.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlScelta.Size = New System.Drawing.Size(596, 86)
        Me.pnlScelta.TabIndex = 9
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.DefaultBorder
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.btnEXIT.Size = New System.Drawing.Size(200, 80)
        Me.btnEXIT.TabIndex = 0
        Me.btnEXIT.Text = "CHIUDI"
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Vtw
        '
        'btnEmissioneDocumenti
        '
        Me.btnEmissioneDocumenti.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.btnEmissioneDocumenti.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnEmissioneDocumenti.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEmissioneDocumenti.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEmissioneDocumenti.BorderColor = System.Drawing.Color.DimGray
        Me.btnEmissioneDocumenti.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEmissioneDocumenti.BorderRoundRect = 10!
        Me.btnEmissioneDocumenti.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.DefaultBorder
        Me.btnEmissioneDocumenti.Debug = False
        Me.btnEmissioneDocumenti.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEmissioneDocumenti.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmissioneDocumenti.ForeColor = System.Drawing.Color.White
        Me.btnEmissioneDocumenti.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEmissioneDocumenti.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEmissioneDocumenti.HotWhenPressed = True
        Me.btnEmissioneDocumenti.Image = CType(resources.GetObject("btnEmissioneDocumenti.Image"), System.Drawing.Image)
        Me.btnEmissioneDocumenti.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEmissioneDocumenti.LastPressed = False
        Me.btnEmissioneDocumenti.Location = New System.Drawing.Point(203, 3)
        Me.btnEmissioneDocumenti.Name = "btnEmissioneDocumenti"
        Me.btnEmissioneDocumenti.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEmissioneDocumenti.Size = New System.Drawing.Size(390, 80)
        Me.btnEmissioneDocumenti.TabIndex = 1
        Me.btnEmissioneDocumenti.Text = " Emettere #N# Documenti," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " uno per ogni persona con descrizione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " #ARTICOLO#"
        Me.btnEmissioneDocumenti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEmissioneDocumenti.TranslateObject = False
        Me.btnEmissioneDocumenti.UseCompatibleTextRendering = True
        Me.btnEmissioneDocumenti.UseVisualStyleBackColor = True
        Me.btnEmissioneDocumenti.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Vtw
        '
        'frmRicevutaFatturaContoPerPersona
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(596, 336)
        Me.Controls.Add(Me.pnlScelta)
        Me.Controls.Add(Me.pnlInfo)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmContoPerPersona"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Pagamento per Persona"
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.Controls.SetChildIndex(Me.pnlScelta, 0)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlValori.ResumeLayout(False)
        Me.pnlDescrizioni.ResumeLayout(False)
        Me.pnlScelta.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCoperti As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents lblPerPersona As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValPerPersona As ClassiInterfaccia.clsLabel
    Friend WithEvents lblNumCoperti As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents pnlValori As System.Windows.Forms.Panel
    Friend WithEvents pnlDescrizioni As System.Windows.Forms.Panel
    Friend WithEvents pnlScelta As System.Windows.Forms.Panel
    Friend WithEvents lblValRimanenzaUltima As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValRimanenzaPrime As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRimanenzaUltima As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRimanenzaPrime As ClassiInterfaccia.clsLabel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEmissioneDocumenti As ClassiInterfaccia.clsBoxButton

End Class
End Namespace
