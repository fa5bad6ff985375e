<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrEditValoreProprieta
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtString = New System.Windows.Forms.TextBox()
        Me.dtValue = New System.Windows.Forms.DateTimePicker()
        Me.cmbValue = New System.Windows.Forms.ComboBox()
        Me.lblDescrizione = New ClassiInterfaccia.clsLabel()
        Me.txtNumero = New ClassiInterfaccia.clsTextBoxNumber()
        Me.SuspendLayout()
        '
        'txtString
        '
        Me.txtString.BackColor = System.Drawing.Color.White
        Me.txtString.Location = New System.Drawing.Point(3, 41)
        Me.txtString.MaxLength = 500
        Me.txtString.Name = "txtString"
        Me.txtString.Size = New System.Drawing.Size(319, 23)
        Me.txtString.TabIndex = 2
        '
        'dtValue
        '
        Me.dtValue.CustomFormat = "dd-MM-yyyy HH.mm"
        Me.dtValue.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtValue.Location = New System.Drawing.Point(91, 12)
        Me.dtValue.Name = "dtValue"
        Me.dtValue.ShowUpDown = True
        Me.dtValue.Size = New System.Drawing.Size(143, 23)
        Me.dtValue.TabIndex = 3
        Me.dtValue.Value = New Date(2011, 11, 30, 18, 35, 0, 0)
        '
        'cmbValue
        '
        Me.cmbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValue.FormattingEnabled = True
        Me.cmbValue.Location = New System.Drawing.Point(3, 99)
        Me.cmbValue.Name = "cmbValue"
        Me.cmbValue.Size = New System.Drawing.Size(319, 24)
        Me.cmbValue.TabIndex = 4
        '
        'lblDescrizione
        '
        Me.lblDescrizione.Location = New System.Drawing.Point(5, 11)
        Me.lblDescrizione.MinimumSize = New System.Drawing.Size(10, 25)
        Me.lblDescrizione.Name = "lblDescrizione"
        Me.lblDescrizione.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescrizione.Size = New System.Drawing.Size(82, 25)
        Me.lblDescrizione.TabIndex = 0
        Me.lblDescrizione.Text = "Descrizione"
        Me.lblDescrizione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescrizione.TranslateObject = False
        '
        'txtNumero
        '
        Me.txtNumero.BackColor = System.Drawing.Color.White
        Me.txtNumero.Location = New System.Drawing.Point(3, 70)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Number = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNumero.Size = New System.Drawing.Size(319, 23)
        Me.txtNumero.TabIndex = 1
        Me.txtNumero.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'usrEditValoreProprieta
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.Controls.Add(Me.cmbValue)
        Me.Controls.Add(Me.lblDescrizione)
        Me.Controls.Add(Me.dtValue)
        Me.Controls.Add(Me.txtString)
        Me.Controls.Add(Me.txtNumero)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrEditValoreProprieta"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(375, 262)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblDescrizione As ClassiInterfaccia.clsLabel
    Friend WithEvents txtNumero As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtString As System.Windows.Forms.TextBox
    Friend WithEvents dtValue As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbValue As System.Windows.Forms.ComboBox

End Class
