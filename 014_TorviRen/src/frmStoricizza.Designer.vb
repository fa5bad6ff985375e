<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStoricizza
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStoricizza))
        Me.txtMsgStorage = New System.Windows.Forms.TextBox()
        Me.btnEnd = New ClassiInterfaccia.clsBoxButton()
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtMsgStorage
        '
        Me.txtMsgStorage.BackColor = System.Drawing.Color.Gainsboro
        Me.txtMsgStorage.Location = New System.Drawing.Point(5, 39)
        Me.txtMsgStorage.Multiline = True
        Me.txtMsgStorage.Name = "txtMsgStorage"
        Me.txtMsgStorage.ReadOnly = True
        Me.txtMsgStorage.Size = New System.Drawing.Size(377, 165)
        Me.txtMsgStorage.TabIndex = 2
        '
        'btnEnd
        '
        Me.btnEnd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEnd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEnd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEnd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEnd.BorderColor = System.Drawing.Color.DimGray
        Me.btnEnd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEnd.BorderRoundRect = 10.0!
        Me.btnEnd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rect
        Me.btnEnd.Debug = False
        Me.btnEnd.Enabled = False
        Me.btnEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnd.ForeColor = System.Drawing.Color.White
        Me.btnEnd.HotWhenPressed = True
        Me.btnEnd.Image = CType(resources.GetObject("btnEnd.Image"), System.Drawing.Image)
        Me.btnEnd.LastPressed = False
        Me.btnEnd.Location = New System.Drawing.Point(388, 39)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEnd.Size = New System.Drawing.Size(160, 165)
        Me.btnEnd.TabIndex = 3
        Me.btnEnd.Text = "Chiudi"
        Me.btnEnd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEnd.TranslateObject = True
        Me.btnEnd.UseCompatibleTextRendering = True
        Me.btnEnd.UseVisualStyleBackColor = True
        Me.btnEnd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColor
        '
        'TimerStart
        '
        Me.TimerStart.Interval = 2000
        '
        'frmStoricizza
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(554, 211)
        Me.Controls.Add(Me.txtMsgStorage)
        Me.Controls.Add(Me.btnEnd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStoricizza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Storicizzazione..."
        Me.Controls.SetChildIndex(Me.btnEnd, 0)
        Me.Controls.SetChildIndex(Me.txtMsgStorage, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMsgStorage As System.Windows.Forms.TextBox
    Friend WithEvents btnEnd As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
End Class
