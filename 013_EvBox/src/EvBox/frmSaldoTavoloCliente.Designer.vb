Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaldoTavoloCliente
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaldoTavoloCliente))
        Me.ImageListTavoloCliente = New System.Windows.Forms.ImageList(Me.components)
        Me.pctTavoloCliente = New System.Windows.Forms.PictureBox()
        Me.lblDescrizione = New ClassiInterfaccia.clsLabel()
        Me.lblDescSaldoPrec = New ClassiInterfaccia.clsLabel()
        Me.lblDescContoAttuale = New ClassiInterfaccia.clsLabel()
        Me.lblDescSaldoFinale = New ClassiInterfaccia.clsLabel()
        Me.lblValSaldoTot = New ClassiInterfaccia.clsLabel()
        Me.lblValConto = New ClassiInterfaccia.clsLabel()
        Me.lblValSaldo = New ClassiInterfaccia.clsLabel()
        Me.btnSaldaOrdini = New ClassiInterfaccia.clsBoxButton()
        Me.btnNewOrdine = New ClassiInterfaccia.clsBoxButton()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        CType(Me.pctTavoloCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListTavoloCliente
        '
        Me.ImageListTavoloCliente.ImageStream = CType(resources.GetObject("ImageListTavoloCliente.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTavoloCliente.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTavoloCliente.Images.SetKeyName(0, "parent_coordinator_128.png")
        '
        'pctTavoloCliente
        '
        Me.pctTavoloCliente.Location = New System.Drawing.Point(5, 42)
        Me.pctTavoloCliente.Name = "pctTavoloCliente"
        Me.pctTavoloCliente.Size = New System.Drawing.Size(130, 130)
        Me.pctTavoloCliente.TabIndex = 2
        Me.pctTavoloCliente.TabStop = False
        '
        'lblDescrizione
        '
        Me.lblDescrizione.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescrizione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescrizione.Location = New System.Drawing.Point(141, 42)
        Me.lblDescrizione.Name = "lblDescrizione"
        Me.lblDescrizione.Size = New System.Drawing.Size(464, 28)
        Me.lblDescrizione.TabIndex = 3
        Me.lblDescrizione.Text = "Descrizione"
        Me.lblDescrizione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDescrizione.TranslateObject = False
        '
        'lblDescSaldoPrec
        '
        Me.lblDescSaldoPrec.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescSaldoPrec.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescSaldoPrec.Location = New System.Drawing.Point(176, 82)
        Me.lblDescSaldoPrec.Name = "lblDescSaldoPrec"
        Me.lblDescSaldoPrec.Size = New System.Drawing.Size(167, 29)
        Me.lblDescSaldoPrec.TabIndex = 4
        Me.lblDescSaldoPrec.Text = "Saldo Precedente:"
        Me.lblDescSaldoPrec.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDescSaldoPrec.TranslateObject = True
        '
        'lblDescContoAttuale
        '
        Me.lblDescContoAttuale.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescContoAttuale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescContoAttuale.Location = New System.Drawing.Point(175, 122)
        Me.lblDescContoAttuale.Name = "lblDescContoAttuale"
        Me.lblDescContoAttuale.Size = New System.Drawing.Size(167, 28)
        Me.lblDescContoAttuale.TabIndex = 5
        Me.lblDescContoAttuale.Text = "Conto attuale:"
        Me.lblDescContoAttuale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDescContoAttuale.TranslateObject = True
        '
        'lblDescSaldoFinale
        '
        Me.lblDescSaldoFinale.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescSaldoFinale.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescSaldoFinale.Location = New System.Drawing.Point(176, 161)
        Me.lblDescSaldoFinale.Name = "lblDescSaldoFinale"
        Me.lblDescSaldoFinale.Size = New System.Drawing.Size(167, 29)
        Me.lblDescSaldoFinale.TabIndex = 6
        Me.lblDescSaldoFinale.Text = "Saldo Finale:"
        Me.lblDescSaldoFinale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDescSaldoFinale.TranslateObject = True
        '
        'lblValSaldoTot
        '
        Me.lblValSaldoTot.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValSaldoTot.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblValSaldoTot.Location = New System.Drawing.Point(376, 162)
        Me.lblValSaldoTot.Name = "lblValSaldoTot"
        Me.lblValSaldoTot.Size = New System.Drawing.Size(177, 29)
        Me.lblValSaldoTot.TabIndex = 9
        Me.lblValSaldoTot.Text = "0,00"
        Me.lblValSaldoTot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValSaldoTot.TranslateObject = False
        '
        'lblValConto
        '
        Me.lblValConto.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValConto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblValConto.Location = New System.Drawing.Point(376, 122)
        Me.lblValConto.Name = "lblValConto"
        Me.lblValConto.Size = New System.Drawing.Size(177, 29)
        Me.lblValConto.TabIndex = 8
        Me.lblValConto.Text = "0,00"
        Me.lblValConto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValConto.TranslateObject = False
        '
        'lblValSaldo
        '
        Me.lblValSaldo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValSaldo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblValSaldo.Location = New System.Drawing.Point(376, 82)
        Me.lblValSaldo.Name = "lblValSaldo"
        Me.lblValSaldo.Size = New System.Drawing.Size(177, 29)
        Me.lblValSaldo.TabIndex = 7
        Me.lblValSaldo.Text = "0,00"
        Me.lblValSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblValSaldo.TranslateObject = False
        '
        'btnSaldaOrdini
        '
        Me.btnSaldaOrdini.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSaldaOrdini.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSaldaOrdini.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSaldaOrdini.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSaldaOrdini.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaldaOrdini.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSaldaOrdini.BorderRoundRect = 10.0!
        Me.btnSaldaOrdini.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.DisableBorder
        Me.btnSaldaOrdini.Debug = False
        Me.btnSaldaOrdini.ForeColor = System.Drawing.Color.White
        Me.btnSaldaOrdini.HotWhenPressed = True
        Me.btnSaldaOrdini.Image = CType(resources.GetObject("btnSaldaOrdini.Image"), System.Drawing.Image)
        Me.btnSaldaOrdini.LastPressed = False
        Me.btnSaldaOrdini.Location = New System.Drawing.Point(207, 208)
        Me.btnSaldaOrdini.Name = "btnSaldaOrdini"
        Me.btnSaldaOrdini.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSaldaOrdini.Size = New System.Drawing.Size(196, 188)
        Me.btnSaldaOrdini.TabIndex = 11
        Me.btnSaldaOrdini.Text = "Salda Conti Aperti"
        Me.btnSaldaOrdini.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaldaOrdini.TranslateObject = True
        Me.btnSaldaOrdini.UseCompatibleTextRendering = True
        Me.btnSaldaOrdini.UseVisualStyleBackColor = True
        Me.btnSaldaOrdini.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glassy
        '
        'btnNewOrdine
        '
        Me.btnNewOrdine.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNewOrdine.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNewOrdine.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNewOrdine.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNewOrdine.BorderColor = System.Drawing.Color.DimGray
        Me.btnNewOrdine.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNewOrdine.BorderRoundRect = 10.0!
        Me.btnNewOrdine.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.DisableBorder
        Me.btnNewOrdine.Debug = False
        Me.btnNewOrdine.ForeColor = System.Drawing.Color.White
        Me.btnNewOrdine.HotWhenPressed = True
        Me.btnNewOrdine.Image = CType(resources.GetObject("btnNewOrdine.Image"), System.Drawing.Image)
        Me.btnNewOrdine.LastPressed = False
        Me.btnNewOrdine.Location = New System.Drawing.Point(409, 208)
        Me.btnNewOrdine.Name = "btnNewOrdine"
        Me.btnNewOrdine.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNewOrdine.Size = New System.Drawing.Size(196, 188)
        Me.btnNewOrdine.TabIndex = 10
        Me.btnNewOrdine.Text = "Nuovo Scontrino di Cortesia"
        Me.btnNewOrdine.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewOrdine.TranslateObject = True
        Me.btnNewOrdine.UseCompatibleTextRendering = True
        Me.btnNewOrdine.UseVisualStyleBackColor = True
        Me.btnNewOrdine.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glassy
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.DisableBorder
        Me.btnAbort.Debug = False
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(5, 208)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(196, 188)
        Me.btnAbort.TabIndex = 12
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Glassy
        '
        'frmSaldoTavoloCliente
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(610, 402)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnSaldaOrdini)
        Me.Controls.Add(Me.btnNewOrdine)
        Me.Controls.Add(Me.lblValSaldoTot)
        Me.Controls.Add(Me.lblValConto)
        Me.Controls.Add(Me.lblValSaldo)
        Me.Controls.Add(Me.lblDescSaldoFinale)
        Me.Controls.Add(Me.lblDescContoAttuale)
        Me.Controls.Add(Me.lblDescSaldoPrec)
        Me.Controls.Add(Me.pctTavoloCliente)
        Me.Controls.Add(Me.lblDescrizione)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSaldoTavoloCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Saldo"
        Me.Controls.SetChildIndex(Me.lblDescrizione, 0)
        Me.Controls.SetChildIndex(Me.pctTavoloCliente, 0)
        Me.Controls.SetChildIndex(Me.lblDescSaldoPrec, 0)
        Me.Controls.SetChildIndex(Me.lblDescContoAttuale, 0)
        Me.Controls.SetChildIndex(Me.lblDescSaldoFinale, 0)
        Me.Controls.SetChildIndex(Me.lblValSaldo, 0)
        Me.Controls.SetChildIndex(Me.lblValConto, 0)
        Me.Controls.SetChildIndex(Me.lblValSaldoTot, 0)
        Me.Controls.SetChildIndex(Me.btnNewOrdine, 0)
        Me.Controls.SetChildIndex(Me.btnSaldaOrdini, 0)
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        CType(Me.pctTavoloCliente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListTavoloCliente As System.Windows.Forms.ImageList
    Friend WithEvents pctTavoloCliente As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescrizione As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescSaldoPrec As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescContoAttuale As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescSaldoFinale As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValSaldoTot As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValConto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblValSaldo As ClassiInterfaccia.clsLabel
    Friend WithEvents btnSaldaOrdini As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNewOrdine As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
