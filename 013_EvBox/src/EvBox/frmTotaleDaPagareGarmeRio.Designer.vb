Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTotaleDaPagareGarmeRio
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTotaleDaPagareGarmeRio))
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.lblTotaleDaPagare = New System.Windows.Forms.Label
        Me.pnlTotal = New System.Windows.Forms.Panel
        Me.clDescTotale = New ClassiInterfaccia.clsLabel
        Me.pnlDettagli = New System.Windows.Forms.Panel
        Me.pnlDesc = New System.Windows.Forms.Panel
        Me.pnlQta = New System.Windows.Forms.Panel
        Me.pnlVal = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlHeaders = New System.Windows.Forms.Panel
        Me.pnlHeaderDescrizione = New System.Windows.Forms.Panel
        Me.lblColDescrizione = New ClassiInterfaccia.clsLabel
        Me.pnlHeaderQta = New System.Windows.Forms.Panel
        Me.lblColQta = New ClassiInterfaccia.clsLabel
        Me.pnlheaderValore = New System.Windows.Forms.Panel
        Me.lblColVal = New ClassiInterfaccia.clsLabel
        Me.pnlTotal.SuspendLayout()
        Me.pnlDettagli.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlHeaders.SuspendLayout()
        Me.pnlHeaderDescrizione.SuspendLayout()
        Me.pnlHeaderQta.SuspendLayout()
        Me.pnlheaderValore.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.With2Colors
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(296, 59)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'lblTotaleDaPagare
        '
        Me.lblTotaleDaPagare.BackColor = System.Drawing.Color.Black
        Me.lblTotaleDaPagare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotaleDaPagare.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaleDaPagare.ForeColor = System.Drawing.Color.Orange
        Me.lblTotaleDaPagare.Location = New System.Drawing.Point(73, 3)
        Me.lblTotaleDaPagare.Name = "lblTotaleDaPagare"
        Me.lblTotaleDaPagare.Size = New System.Drawing.Size(220, 39)
        Me.lblTotaleDaPagare.TabIndex = 3
        Me.lblTotaleDaPagare.Text = "000.000,00 €"
        Me.lblTotaleDaPagare.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTotal
        '
        Me.pnlTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlTotal.Controls.Add(Me.lblTotaleDaPagare)
        Me.pnlTotal.Controls.Add(Me.clDescTotale)
        Me.pnlTotal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTotal.Location = New System.Drawing.Point(3, 84)
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlTotal.Size = New System.Drawing.Size(296, 45)
        Me.pnlTotal.TabIndex = 4
        '
        'clDescTotale
        '
        Me.clDescTotale.BackColor = System.Drawing.Color.Black
        Me.clDescTotale.Dock = System.Windows.Forms.DockStyle.Left
        Me.clDescTotale.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clDescTotale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.clDescTotale.Location = New System.Drawing.Point(3, 3)
        Me.clDescTotale.Name = "clDescTotale"
        Me.clDescTotale.Size = New System.Drawing.Size(70, 39)
        Me.clDescTotale.TabIndex = 4
        Me.clDescTotale.Text = "Totale"
        Me.clDescTotale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.clDescTotale.TranslateObject = True
        '
        'pnlDettagli
        '
        Me.pnlDettagli.Controls.Add(Me.pnlDesc)
        Me.pnlDettagli.Controls.Add(Me.pnlQta)
        Me.pnlDettagli.Controls.Add(Me.pnlVal)
        Me.pnlDettagli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDettagli.Location = New System.Drawing.Point(3, 67)
        Me.pnlDettagli.Name = "pnlDettagli"
        Me.pnlDettagli.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pnlDettagli.Size = New System.Drawing.Size(296, 17)
        Me.pnlDettagli.TabIndex = 5
        '
        'pnlDesc
        '
        Me.pnlDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDesc.Location = New System.Drawing.Point(41, 0)
        Me.pnlDesc.Name = "pnlDesc"
        Me.pnlDesc.Size = New System.Drawing.Size(165, 14)
        Me.pnlDesc.TabIndex = 0
        '
        'pnlQta
        '
        Me.pnlQta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlQta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQta.Location = New System.Drawing.Point(0, 0)
        Me.pnlQta.Name = "pnlQta"
        Me.pnlQta.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pnlQta.Size = New System.Drawing.Size(41, 14)
        Me.pnlQta.TabIndex = 2
        '
        'pnlVal
        '
        Me.pnlVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlVal.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlVal.Location = New System.Drawing.Point(206, 0)
        Me.pnlVal.Name = "pnlVal"
        Me.pnlVal.Size = New System.Drawing.Size(90, 14)
        Me.pnlVal.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 129)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(296, 59)
        Me.Panel1.TabIndex = 6
        '
        'pnlHeaders
        '
        Me.pnlHeaders.Controls.Add(Me.pnlHeaderDescrizione)
        Me.pnlHeaders.Controls.Add(Me.pnlHeaderQta)
        Me.pnlHeaders.Controls.Add(Me.pnlheaderValore)
        Me.pnlHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaders.Location = New System.Drawing.Point(3, 36)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(296, 31)
        Me.pnlHeaders.TabIndex = 7
        '
        'pnlHeaderDescrizione
        '
        Me.pnlHeaderDescrizione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeaderDescrizione.Controls.Add(Me.lblColDescrizione)
        Me.pnlHeaderDescrizione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderDescrizione.Location = New System.Drawing.Point(41, 0)
        Me.pnlHeaderDescrizione.Name = "pnlHeaderDescrizione"
        Me.pnlHeaderDescrizione.Size = New System.Drawing.Size(165, 31)
        Me.pnlHeaderDescrizione.TabIndex = 0
        '
        'lblColDescrizione
        '
        Me.lblColDescrizione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblColDescrizione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColDescrizione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblColDescrizione.Location = New System.Drawing.Point(0, 0)
        Me.lblColDescrizione.Name = "lblColDescrizione"
        Me.lblColDescrizione.Size = New System.Drawing.Size(161, 27)
        Me.lblColDescrizione.TabIndex = 1
        Me.lblColDescrizione.Text = "Descrizione"
        Me.lblColDescrizione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColDescrizione.TranslateObject = False
        '
        'pnlHeaderQta
        '
        Me.pnlHeaderQta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeaderQta.Controls.Add(Me.lblColQta)
        Me.pnlHeaderQta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlHeaderQta.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaderQta.Name = "pnlHeaderQta"
        Me.pnlHeaderQta.Size = New System.Drawing.Size(41, 31)
        Me.pnlHeaderQta.TabIndex = 2
        '
        'lblColQta
        '
        Me.lblColQta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblColQta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColQta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblColQta.Location = New System.Drawing.Point(0, 0)
        Me.lblColQta.Name = "lblColQta"
        Me.lblColQta.Size = New System.Drawing.Size(37, 27)
        Me.lblColQta.TabIndex = 0
        Me.lblColQta.Text = "Q.tà"
        Me.lblColQta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColQta.TranslateObject = False
        '
        'pnlheaderValore
        '
        Me.pnlheaderValore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlheaderValore.Controls.Add(Me.lblColVal)
        Me.pnlheaderValore.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlheaderValore.Location = New System.Drawing.Point(206, 0)
        Me.pnlheaderValore.Name = "pnlheaderValore"
        Me.pnlheaderValore.Size = New System.Drawing.Size(90, 31)
        Me.pnlheaderValore.TabIndex = 1
        '
        'lblColVal
        '
        Me.lblColVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblColVal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColVal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblColVal.Location = New System.Drawing.Point(0, 0)
        Me.lblColVal.Name = "lblColVal"
        Me.lblColVal.Size = New System.Drawing.Size(86, 27)
        Me.lblColVal.TabIndex = 1
        Me.lblColVal.Text = "Importo"
        Me.lblColVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColVal.TranslateObject = False
        '
        'frmTotaleDaPagareGarmeRio
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(302, 191)
        Me.Controls.Add(Me.pnlDettagli)
        Me.Controls.Add(Me.pnlHeaders)
        Me.Controls.Add(Me.pnlTotal)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTotaleDaPagareGarmeRio"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TextForm = "Dettaglio Emissione"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlTotal, 0)
        Me.Controls.SetChildIndex(Me.pnlHeaders, 0)
        Me.Controls.SetChildIndex(Me.pnlDettagli, 0)
        Me.pnlTotal.ResumeLayout(False)
        Me.pnlDettagli.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlHeaders.ResumeLayout(False)
        Me.pnlHeaderDescrizione.ResumeLayout(False)
        Me.pnlHeaderQta.ResumeLayout(False)
        Me.pnlheaderValore.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTotaleDaPagare As System.Windows.Forms.Label
    Friend WithEvents pnlTotal As System.Windows.Forms.Panel
    Friend WithEvents pnlDettagli As System.Windows.Forms.Panel
    Friend WithEvents pnlDesc As System.Windows.Forms.Panel
    Friend WithEvents pnlVal As System.Windows.Forms.Panel
    Friend WithEvents clDescTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlQta As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaders As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaderDescrizione As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaderQta As System.Windows.Forms.Panel
    Friend WithEvents pnlheaderValore As System.Windows.Forms.Panel
    Friend WithEvents lblColQta As ClassiInterfaccia.clsLabel
    Friend WithEvents lblColDescrizione As ClassiInterfaccia.clsLabel
    Friend WithEvents lblColVal As ClassiInterfaccia.clsLabel
End Class
End Namespace
