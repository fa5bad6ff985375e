Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class frmOrdineTavoloCliente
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrdineTavoloCliente))
        Me.btnTavolo = New ClassiInterfaccia.clsBoxButton
        Me.btnCliente = New ClassiInterfaccia.clsBoxButton
        Me.SuspendLayout()
        '
        'btnTavolo
        '
        Me.btnTavolo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavolo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavolo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavolo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavolo.BorderColor = System.Drawing.Color.DimGray
        Me.btnTavolo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavolo.BorderRoundRect = 10.0!
        Me.btnTavolo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.gelBorderNone
        Me.btnTavolo.Debug = False
        Me.btnTavolo.ForeColor = System.Drawing.Color.White
        Me.btnTavolo.HotWhenPressed = True
        Me.btnTavolo.Image = CType(resources.GetObject("btnTavolo.Image"), System.Drawing.Image)
        Me.btnTavolo.LastPressed = False
        Me.btnTavolo.Location = New System.Drawing.Point(5, 37)
        Me.btnTavolo.Name = "btnTavolo"
        Me.btnTavolo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavolo.Size = New System.Drawing.Size(196, 188)
        Me.btnTavolo.TabIndex = 2
        Me.btnTavolo.Text = "Tavolo"
        Me.btnTavolo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavolo.TranslateObject = True
        Me.btnTavolo.UseCompatibleTextRendering = True
        Me.btnTavolo.UseVisualStyleBackColor = True
        Me.btnTavolo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.gelVisualGlossy
        '
        'btnCliente
        '
        Me.btnCliente.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCliente.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCliente.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCliente.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCliente.BorderColor = System.Drawing.Color.DimGray
        Me.btnCliente.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCliente.BorderRoundRect = 10.0!
        Me.btnCliente.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.gelBorderNone
        Me.btnCliente.Debug = False
        Me.btnCliente.ForeColor = System.Drawing.Color.White
        Me.btnCliente.HotWhenPressed = True
        Me.btnCliente.Image = CType(resources.GetObject("btnCliente.Image"), System.Drawing.Image)
        Me.btnCliente.LastPressed = False
        Me.btnCliente.Location = New System.Drawing.Point(207, 37)
        Me.btnCliente.Name = "btnCliente"
        Me.btnCliente.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCliente.Size = New System.Drawing.Size(196, 188)
        Me.btnCliente.TabIndex = 3
        Me.btnCliente.Text = "Cliente"
        Me.btnCliente.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCliente.TranslateObject = True
        Me.btnCliente.UseCompatibleTextRendering = True
        Me.btnCliente.UseVisualStyleBackColor = True
        Me.btnCliente.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.gelVisualGlossy
        '
        'frmOrdineTavoloCliente
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(408, 231)
        Me.Controls.Add(Me.btnCliente)
        Me.Controls.Add(Me.btnTavolo)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOrdineTavoloCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ordine Cliente o per Tavolo"
        Me.Controls.SetChildIndex(Me.btnTavolo, 0)
        Me.Controls.SetChildIndex(Me.btnCliente, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTavolo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCliente As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
