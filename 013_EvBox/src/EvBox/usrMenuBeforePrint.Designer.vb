Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrMenuBeforePrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrMenuBeforePrint))
        Me.btnANNULLADOCUMENTO = New ClassiInterfaccia.clsBoxButton()
        Me.btnADDREMOVE = New ClassiInterfaccia.clsBoxButton()
        Me.SuspendLayout()
        '
        'btnANNULLADOCUMENTO
        '
        Me.btnANNULLADOCUMENTO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnANNULLADOCUMENTO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnANNULLADOCUMENTO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnANNULLADOCUMENTO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnANNULLADOCUMENTO.BorderColor = System.Drawing.Color.Silver
        Me.btnANNULLADOCUMENTO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnANNULLADOCUMENTO.BorderRoundRect = 10.0!
        Me.btnANNULLADOCUMENTO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.fullRoundRect
        Me.btnANNULLADOCUMENTO.Debug = False
        Me.btnANNULLADOCUMENTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnANNULLADOCUMENTO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnANNULLADOCUMENTO.ForeColor = System.Drawing.Color.White
        Me.btnANNULLADOCUMENTO.HotWhenPressed = True
        Me.btnANNULLADOCUMENTO.Image = CType(resources.GetObject("btnANNULLADOCUMENTO.Image"), System.Drawing.Image)
        Me.btnANNULLADOCUMENTO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnANNULLADOCUMENTO.LastPressed = False
        Me.btnANNULLADOCUMENTO.Location = New System.Drawing.Point(0, 0)
        Me.btnANNULLADOCUMENTO.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnANNULLADOCUMENTO.Name = "btnANNULLADOCUMENTO"
        Me.btnANNULLADOCUMENTO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnANNULLADOCUMENTO.Size = New System.Drawing.Size(200, 84)
        Me.btnANNULLADOCUMENTO.TabIndex = 0
        Me.btnANNULLADOCUMENTO.Text = "Annulla Emissione"
        Me.btnANNULLADOCUMENTO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnANNULLADOCUMENTO.TranslateObject = True
        Me.btnANNULLADOCUMENTO.UseCompatibleTextRendering = True
        Me.btnANNULLADOCUMENTO.UseVisualStyleBackColor = True
        Me.btnANNULLADOCUMENTO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.glassMorphism
        '
        'btnADDREMOVE
        '
        Me.btnADDREMOVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnADDREMOVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnADDREMOVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnADDREMOVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnADDREMOVE.BorderColor = System.Drawing.Color.DarkGray
        Me.btnADDREMOVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnADDREMOVE.BorderRoundRect = 10.0!
        Me.btnADDREMOVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.fullRoundRect
        Me.btnADDREMOVE.Debug = False
        Me.btnADDREMOVE.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnADDREMOVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADDREMOVE.ForeColor = System.Drawing.Color.White
        Me.btnADDREMOVE.HotWhenPressed = True
        Me.btnADDREMOVE.Image = CType(resources.GetObject("btnADDREMOVE.Image"), System.Drawing.Image)
        Me.btnADDREMOVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADDREMOVE.LastPressed = False
        Me.btnADDREMOVE.Location = New System.Drawing.Point(200, 0)
        Me.btnADDREMOVE.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnADDREMOVE.Name = "btnADDREMOVE"
        Me.btnADDREMOVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnADDREMOVE.Size = New System.Drawing.Size(200, 84)
        Me.btnADDREMOVE.TabIndex = 1
        Me.btnADDREMOVE.Text = "Riapri Scontrino"
        Me.btnADDREMOVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADDREMOVE.TranslateObject = True
        Me.btnADDREMOVE.UseCompatibleTextRendering = True
        Me.btnADDREMOVE.UseVisualStyleBackColor = True
        Me.btnADDREMOVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.glassMorphism
        '
        'usrMenuBeforePrint
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Controls.Add(Me.btnADDREMOVE)
        Me.Controls.Add(Me.btnANNULLADOCUMENTO)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(257, 84)
        Me.Name = "usrMenuBeforePrint"
        Me.Size = New System.Drawing.Size(400, 84)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnANNULLADOCUMENTO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnADDREMOVE As ClassiInterfaccia.clsBoxButton

End Class
End Namespace
