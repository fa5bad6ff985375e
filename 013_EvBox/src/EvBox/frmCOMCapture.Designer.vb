Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCOMCapture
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCOMCapture))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlProgress = New System.Windows.Forms.Panel
        Me.pnlValue = New System.Windows.Forms.Panel
        Me.btnCloseCOM = New ClassiInterfaccia.clsBoxButton
        Me.lblMessage = New ClassiInterfaccia.clsLabel
        Me.Panel1.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.pnlProgress)
        Me.Panel1.Controls.Add(Me.btnCloseCOM)
        Me.Panel1.Controls.Add(Me.lblMessage)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(314, 106)
        Me.Panel1.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(223, 31)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(10, 70)
        Me.Panel2.TabIndex = 9
        '
        'pnlProgress
        '
        Me.pnlProgress.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlProgress.Controls.Add(Me.pnlValue)
        Me.pnlProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgress.Location = New System.Drawing.Point(5, 31)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(228, 70)
        Me.pnlProgress.TabIndex = 6
        '
        'pnlValue
        '
        Me.pnlValue.BackColor = System.Drawing.Color.SteelBlue
        Me.pnlValue.Location = New System.Drawing.Point(0, 0)
        Me.pnlValue.Name = "pnlValue"
        Me.pnlValue.Size = New System.Drawing.Size(32, 70)
        Me.pnlValue.TabIndex = 1
        '
        'btnCloseCOM
        '
        Me.btnCloseCOM.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseCOM.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseCOM.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseCOM.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseCOM.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseCOM.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseCOM.BorderRoundRect = 0.0!
        Me.btnCloseCOM.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.TopBottomLeftRight
        Me.btnCloseCOM.Debug = False
        Me.btnCloseCOM.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCloseCOM.ForeColor = System.Drawing.Color.White
        Me.btnCloseCOM.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseCOM.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseCOM.HotWhenPressed = True
        Me.btnCloseCOM.LastPressed = False
        Me.btnCloseCOM.Location = New System.Drawing.Point(233, 31)
        Me.btnCloseCOM.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseCOM.Name = "btnCloseCOM"
        Me.btnCloseCOM.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseCOM.Size = New System.Drawing.Size(76, 70)
        Me.btnCloseCOM.TabIndex = 8
        Me.btnCloseCOM.Text = "chiudi"
        Me.btnCloseCOM.TranslateObject = False
        Me.btnCloseCOM.UseCompatibleTextRendering = True
        Me.btnCloseCOM.UseVisualStyleBackColor = True
        Me.btnCloseCOM.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Silver
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMessage.Location = New System.Drawing.Point(5, 5)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblMessage.Size = New System.Drawing.Size(304, 26)
        Me.lblMessage.TabIndex = 7
        Me.lblMessage.Text = "Lettura in corso..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessage.TranslateObject = True
        '
        'frmCOMCapture
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(314, 143)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCOMCapture"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Lettura"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.pnlProgress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCloseCOM As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblMessage As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlValue As System.Windows.Forms.Panel
End Class
End Namespace
