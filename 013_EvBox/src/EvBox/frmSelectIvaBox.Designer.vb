Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectIvaBox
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectIvaBox))
        Me.lstVieIVA = New System.Windows.Forms.ListView()
        Me.ImageListIVA = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnCancel = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstVieIVA
        '
        Me.lstVieIVA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVieIVA.LargeImageList = Me.ImageListIVA
        Me.lstVieIVA.Location = New System.Drawing.Point(0, 33)
        Me.lstVieIVA.MultiSelect = False
        Me.lstVieIVA.Name = "lstVieIVA"
        Me.lstVieIVA.ShowItemToolTips = True
        Me.lstVieIVA.Size = New System.Drawing.Size(397, 214)
        Me.lstVieIVA.TabIndex = 2
        Me.lstVieIVA.UseCompatibleStateImageBehavior = False
        '
        'ImageListIVA
        '
        Me.ImageListIVA.ImageStream = CType(resources.GetObject("ImageListIVA.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListIVA.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIVA.Images.SetKeyName(0, "cashier.ico")
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 247)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(397, 45)
        Me.pnlBottom.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCancel.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCancel.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCancel.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.DimGray
        Me.btnCancel.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCancel.BorderRoundRect = 10.0!
        Me.btnCancel.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnCancel.Debug = False
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.HotWhenPressed = True
        Me.btnCancel.LastPressed = False
        Me.btnCancel.Location = New System.Drawing.Point(3, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCancel.Size = New System.Drawing.Size(95, 37)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Annulla"
        Me.btnCancel.TranslateObject = True
        Me.btnCancel.UseCompatibleTextRendering = True
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleGradient1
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderNone
        Me.btnOK.Debug = False
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(299, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(95, 37)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualStyleGradient1
        '
        'frmSelectIvaBox
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 292)
        Me.Controls.Add(Me.lstVieIVA)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectIvaBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Selezionare aliquota IVA"
        Me.Controls.SetChildIndex(Me.pnlBottom, 0)
        Me.Controls.SetChildIndex(Me.lstVieIVA, 0)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstVieIVA As System.Windows.Forms.ListView
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCancel As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListIVA As System.Windows.Forms.ImageList
End Class
End Namespace
