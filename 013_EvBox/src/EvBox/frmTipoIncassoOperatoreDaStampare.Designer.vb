Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoIncassoOperatoreDaStampare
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoIncassoOperatoreDaStampare))
        Me.chkTipDoc = New ClassiInterfaccia.clsBoxCheckBox
        Me.chkTipDocIVA = New ClassiInterfaccia.clsBoxCheckBox
        Me.chkTipDocModPag = New ClassiInterfaccia.clsBoxCheckBox
        Me.chkModPag = New ClassiInterfaccia.clsBoxCheckBox
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.SuspendLayout()
        '
        'chkTipDoc
        '
        Me.chkTipDoc.BorderColor = System.Drawing.Color.DimGray
        Me.chkTipDoc.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkTipDoc.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CheckBox
        Me.chkTipDoc.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkTipDoc.Checked = False
        Me.chkTipDoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDoc.Location = New System.Drawing.Point(6, 38)
        Me.chkTipDoc.Name = "chkTipDoc"
        Me.chkTipDoc.Size = New System.Drawing.Size(191, 60)
        Me.chkTipDoc.TabIndex = 2
        Me.chkTipDoc.Text = "Tipo Documento"
        Me.chkTipDoc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTipDoc.UseVisualStyleBackColor = True
        '
        'chkTipDocIVA
        '
        Me.chkTipDocIVA.BorderColor = System.Drawing.Color.DimGray
        Me.chkTipDocIVA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkTipDocIVA.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CheckBox
        Me.chkTipDocIVA.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkTipDocIVA.Checked = False
        Me.chkTipDocIVA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocIVA.Location = New System.Drawing.Point(6, 104)
        Me.chkTipDocIVA.Name = "chkTipDocIVA"
        Me.chkTipDocIVA.Size = New System.Drawing.Size(191, 60)
        Me.chkTipDocIVA.TabIndex = 3
        Me.chkTipDocIVA.Text = "Tipo Documento" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     e Aliquota"
        Me.chkTipDocIVA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTipDocIVA.UseVisualStyleBackColor = True
        '
        'chkTipDocModPag
        '
        Me.chkTipDocModPag.BorderColor = System.Drawing.Color.DimGray
        Me.chkTipDocModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkTipDocModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CheckBox
        Me.chkTipDocModPag.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkTipDocModPag.Checked = False
        Me.chkTipDocModPag.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipDocModPag.Location = New System.Drawing.Point(199, 38)
        Me.chkTipDocModPag.Name = "chkTipDocModPag"
        Me.chkTipDocModPag.Size = New System.Drawing.Size(191, 60)
        Me.chkTipDocModPag.TabIndex = 4
        Me.chkTipDocModPag.Text = "Tipo Documento" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  e Modalità di" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   Pagamento"
        Me.chkTipDocModPag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTipDocModPag.UseVisualStyleBackColor = True
        '
        'chkModPag
        '
        Me.chkModPag.BorderColor = System.Drawing.Color.DimGray
        Me.chkModPag.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkModPag.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CheckBox
        Me.chkModPag.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkModPag.Checked = False
        Me.chkModPag.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkModPag.Location = New System.Drawing.Point(199, 104)
        Me.chkModPag.Name = "chkModPag"
        Me.chkModPag.Size = New System.Drawing.Size(191, 60)
        Me.chkModPag.TabIndex = 5
        Me.chkModPag.Text = "Modalità di Pagamento"
        Me.chkModPag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkModPag.UseVisualStyleBackColor = True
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CheckBox
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(6, 171)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(191, 77)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoColorSelected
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.CheckBox
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(199, 171)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(191, 77)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NoColorSelected
        '
        'frmTipoIncassoOperatoreDaStampare
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(395, 252)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.chkModPag)
        Me.Controls.Add(Me.chkTipDocModPag)
        Me.Controls.Add(Me.chkTipDocIVA)
        Me.Controls.Add(Me.chkTipDoc)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTipoIncassoOperatoreDaStampare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Selezionare cosa Stampare"
        Me.Controls.SetChildIndex(Me.chkTipDoc, 0)
        Me.Controls.SetChildIndex(Me.chkTipDocIVA, 0)
        Me.Controls.SetChildIndex(Me.chkTipDocModPag, 0)
        Me.Controls.SetChildIndex(Me.chkModPag, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkTipDoc As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkTipDocIVA As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkTipDocModPag As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkModPag As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
