<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgBoxInternal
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMsgBoxInternal))
        Me.Button1 = New ClassiInterfaccia.clsBoxButton()
        Me.panelButtons = New System.Windows.Forms.Panel()
        Me.Button3 = New ClassiInterfaccia.clsBoxButton()
        Me.Button2 = New ClassiInterfaccia.clsBoxButton()
        Me.PanelLeft = New System.Windows.Forms.Panel()
        Me.pctIconMsg = New System.Windows.Forms.PictureBox()
        Me.panelMessage = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.panelButtons.SuspendLayout()
        Me.PanelLeft.SuspendLayout()
        CType(Me.pctIconMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.Button1.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Button1.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.Button1.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.Button1.BorderColor = System.Drawing.Color.DimGray
        Me.Button1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Button1.BorderRoundRect = 10.0!
        Me.Button1.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.Button1.Debug = False
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.Button1.ForeColorEnabled = System.Drawing.Color.Orange
        Me.Button1.HotWhenPressed = True
        Me.Button1.LastPressed = False
        Me.Button1.Location = New System.Drawing.Point(53, 6)
        Me.Button1.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.Button1.Name = "Button1"
        Me.Button1.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.Button1.Size = New System.Drawing.Size(93, 51)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Button1"
        Me.Button1.TranslateObject = True
        Me.Button1.UseCompatibleTextRendering = True
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'panelButtons
        '
        Me.panelButtons.BackColor = System.Drawing.Color.Transparent
        Me.panelButtons.Controls.Add(Me.Button3)
        Me.panelButtons.Controls.Add(Me.Button2)
        Me.panelButtons.Controls.Add(Me.Button1)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelButtons.Location = New System.Drawing.Point(0, 376)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(483, 67)
        Me.panelButtons.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.Button3.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Button3.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.Button3.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.Button3.BorderColor = System.Drawing.Color.DimGray
        Me.Button3.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Button3.BorderRoundRect = 10.0!
        Me.Button3.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.Button3.Debug = False
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.Button3.ForeColorEnabled = System.Drawing.Color.Orange
        Me.Button3.HotWhenPressed = True
        Me.Button3.LastPressed = False
        Me.Button3.Location = New System.Drawing.Point(251, 6)
        Me.Button3.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.Button3.Name = "Button3"
        Me.Button3.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.Button3.Size = New System.Drawing.Size(93, 51)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Button3"
        Me.Button3.TranslateObject = True
        Me.Button3.UseCompatibleTextRendering = True
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'Button2
        '
        Me.Button2.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.Button2.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Button2.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.Button2.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.Button2.BorderColor = System.Drawing.Color.DimGray
        Me.Button2.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Button2.BorderRoundRect = 10.0!
        Me.Button2.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.Button2.Debug = False
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.Button2.ForeColorEnabled = System.Drawing.Color.Orange
        Me.Button2.HotWhenPressed = True
        Me.Button2.LastPressed = False
        Me.Button2.Location = New System.Drawing.Point(152, 6)
        Me.Button2.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.Button2.Name = "Button2"
        Me.Button2.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.Button2.Size = New System.Drawing.Size(93, 51)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Button2"
        Me.Button2.TranslateObject = True
        Me.Button2.UseCompatibleTextRendering = True
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'PanelLeft
        '
        Me.PanelLeft.BackColor = System.Drawing.Color.Transparent
        Me.PanelLeft.Controls.Add(Me.pctIconMsg)
        Me.PanelLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLeft.Location = New System.Drawing.Point(0, 33)
        Me.PanelLeft.Name = "PanelLeft"
        Me.PanelLeft.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.PanelLeft.Size = New System.Drawing.Size(483, 138)
        Me.PanelLeft.TabIndex = 4
        '
        'pctIconMsg
        '
        Me.pctIconMsg.BackColor = System.Drawing.Color.Transparent
        Me.pctIconMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctIconMsg.Location = New System.Drawing.Point(0, 0)
        Me.pctIconMsg.Name = "pctIconMsg"
        Me.pctIconMsg.Size = New System.Drawing.Size(483, 128)
        Me.pctIconMsg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctIconMsg.TabIndex = 0
        Me.pctIconMsg.TabStop = False
        '
        'panelMessage
        '
        Me.panelMessage.BackColor = System.Drawing.Color.Transparent
        Me.panelMessage.Controls.Add(Me.lblMessage)
        Me.panelMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMessage.Location = New System.Drawing.Point(0, 171)
        Me.panelMessage.Name = "panelMessage"
        Me.panelMessage.Padding = New System.Windows.Forms.Padding(3)
        Me.panelMessage.Size = New System.Drawing.Size(483, 205)
        Me.panelMessage.TabIndex = 5
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMessage.Location = New System.Drawing.Point(3, 3)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(477, 199)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Messaggio"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "critical.ico")
        Me.ImageList.Images.SetKeyName(1, "exclamation.ico")
        Me.ImageList.Images.SetKeyName(2, "information.ico")
        Me.ImageList.Images.SetKeyName(3, "question.ico")
        '
        'frmMsgBoxInternal
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(483, 443)
        Me.Controls.Add(Me.panelMessage)
        Me.Controls.Add(Me.PanelLeft)
        Me.Controls.Add(Me.panelButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Name = "frmMsgBoxInternal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.panelButtons, 0)
        Me.Controls.SetChildIndex(Me.PanelLeft, 0)
        Me.Controls.SetChildIndex(Me.panelMessage, 0)
        Me.panelButtons.ResumeLayout(False)
        Me.PanelLeft.ResumeLayout(False)
        CType(Me.pctIconMsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Button1 As ClassiInterfaccia.clsBoxButton
    Private WithEvents panelButtons As System.Windows.Forms.Panel
    Private WithEvents Button3 As ClassiInterfaccia.clsBoxButton
    Private WithEvents Button2 As ClassiInterfaccia.clsBoxButton
    Private WithEvents PanelLeft As System.Windows.Forms.Panel
    Private WithEvents pctIconMsg As System.Windows.Forms.PictureBox
    Private WithEvents panelMessage As System.Windows.Forms.Panel
    Private WithEvents lblMessage As System.Windows.Forms.Label
    Private WithEvents ImageList As System.Windows.Forms.ImageList
End Class
