Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStampaGiornale
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStampaGiornale))
        Me.dCalendar = New System.Windows.Forms.MonthCalendar
        Me.lblTitle = New ClassiInterfaccia.clsLabel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnNEXT = New ClassiInterfaccia.clsBoxButton
        Me.btnPREV = New ClassiInterfaccia.clsBoxButton
        Me.SuspendLayout()
        '
        'dCalendar
        '
        Me.dCalendar.BackColor = System.Drawing.Color.Black
        Me.dCalendar.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dCalendar.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.dCalendar.Location = New System.Drawing.Point(4, 69)
        Me.dCalendar.MaxSelectionCount = 1
        Me.dCalendar.Name = "dCalendar"
        Me.dCalendar.ShowWeekNumbers = True
        Me.dCalendar.TabIndex = 2
        Me.dCalendar.TitleBackColor = System.Drawing.Color.DarkGray
        Me.dCalendar.TitleForeColor = System.Drawing.Color.WhiteSmoke
        Me.dCalendar.TrailingForeColor = System.Drawing.Color.WhiteSmoke
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(0, 33)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(357, 27)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Dalla data"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = True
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Box
        Me.btnExit.Debug = False
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(4, 351)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(63, 44)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Esci"
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOBUTTON
        '
        'btnNEXT
        '
        Me.btnNEXT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNEXT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNEXT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNEXT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNEXT.BorderColor = System.Drawing.Color.DimGray
        Me.btnNEXT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNEXT.BorderRoundRect = 10.0!
        Me.btnNEXT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Box
        Me.btnNEXT.Debug = False
        Me.btnNEXT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEXT.ForeColor = System.Drawing.Color.White
        Me.btnNEXT.HotWhenPressed = True
        Me.btnNEXT.Image = CType(resources.GetObject("btnNEXT.Image"), System.Drawing.Image)
        Me.btnNEXT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNEXT.LastPressed = False
        Me.btnNEXT.Location = New System.Drawing.Point(223, 351)
        Me.btnNEXT.Name = "btnNEXT"
        Me.btnNEXT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEXT.Size = New System.Drawing.Size(128, 44)
        Me.btnNEXT.TabIndex = 5
        Me.btnNEXT.Text = "Avanti"
        Me.btnNEXT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNEXT.TranslateObject = True
        Me.btnNEXT.UseCompatibleTextRendering = True
        Me.btnNEXT.UseVisualStyleBackColor = True
        Me.btnNEXT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOBUTTON
        '
        'btnPREV
        '
        Me.btnPREV.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPREV.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPREV.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPREV.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPREV.BorderColor = System.Drawing.Color.DimGray
        Me.btnPREV.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPREV.BorderRoundRect = 10.0!
        Me.btnPREV.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Box
        Me.btnPREV.Debug = False
        Me.btnPREV.Enabled = False
        Me.btnPREV.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPREV.ForeColor = System.Drawing.Color.White
        Me.btnPREV.HotWhenPressed = True
        Me.btnPREV.Image = CType(resources.GetObject("btnPREV.Image"), System.Drawing.Image)
        Me.btnPREV.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPREV.LastPressed = False
        Me.btnPREV.Location = New System.Drawing.Point(89, 351)
        Me.btnPREV.Name = "btnPREV"
        Me.btnPREV.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPREV.Size = New System.Drawing.Size(128, 44)
        Me.btnPREV.TabIndex = 6
        Me.btnPREV.Text = "Indietro"
        Me.btnPREV.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPREV.TranslateObject = True
        Me.btnPREV.UseCompatibleTextRendering = True
        Me.btnPREV.UseVisualStyleBackColor = True
        Me.btnPREV.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOBUTTON
        '
        'frmStampaGiornale
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(357, 403)
        Me.Controls.Add(Me.btnPREV)
        Me.Controls.Add(Me.btnNEXT)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.dCalendar)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStampaGiornale"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Stampa Giornale di Fondo"
        Me.Controls.SetChildIndex(Me.dCalendar, 0)
        Me.Controls.SetChildIndex(Me.lblTitle, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnNEXT, 0)
        Me.Controls.SetChildIndex(Me.btnPREV, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNEXT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPREV As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
