Imports ClassiInterfaccia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectFunzione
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectFunzione))
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.pnlFunctions = New System.Windows.Forms.Panel
        Me.pnlMenuTop = New System.Windows.Forms.Panel
        Me.lblTitolo = New ClassiInterfaccia.clsLabel
        Me.pnlMenuTop.SuspendLayout()
        Me.SuspendLayout()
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
        Me.btnExit.BorderStyle = CType(0, ClassiInterfaccia.clsBoxButton.DefBorderStyle)
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(105, 74)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Abbandona"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.OneAndTwo
        '
        'pnlFunctions
        '
        Me.pnlFunctions.AutoScroll = True
        Me.pnlFunctions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFunctions.Location = New System.Drawing.Point(0, 111)
        Me.pnlFunctions.Name = "pnlFunctions"
        Me.pnlFunctions.Size = New System.Drawing.Size(437, 580)
        Me.pnlFunctions.TabIndex = 3
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenuTop.Controls.Add(Me.lblTitolo)
        Me.pnlMenuTop.Controls.Add(Me.btnExit)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Size = New System.Drawing.Size(437, 78)
        Me.pnlMenuTop.TabIndex = 4
        '
        'lblTitolo
        '
        Me.lblTitolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitolo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitolo.ForeColor = System.Drawing.Color.Gold
        Me.lblTitolo.Location = New System.Drawing.Point(105, 0)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitolo.Size = New System.Drawing.Size(328, 74)
        Me.lblTitolo.TabIndex = 3
        Me.lblTitolo.Text = "Selezionare la funzione"
        Me.lblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitolo.TranslateObject = False
        '
        'frmSelectFunzione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(437, 691)
        Me.Controls.Add(Me.pnlFunctions)
        Me.Controls.Add(Me.pnlMenuTop)
        Me.HeaderVisible = True
        Me.Name = "frmSelectFunzione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Bottone Funzione"
        Me.Controls.SetChildIndex(Me.pnlMenuTop, 0)
        Me.Controls.SetChildIndex(Me.pnlFunctions, 0)
        Me.pnlMenuTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFunctions As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuTop As System.Windows.Forms.Panel
    Friend WithEvents lblTitolo As ClassiInterfaccia.clsLabel

End Class
