Imports ClassiInterfaccia

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPropagazioneGenerale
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
    'Non modificarla manualmente nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPropagazioneGenerale))
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.PanelMain = New System.Windows.Forms.Panel()
        Me.PanelControls = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnIconize = New ClassiInterfaccia.clsBoxButton()
        Me.btnPropaga = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnCheckInvert = New ClassiInterfaccia.clsBoxButton()
        Me.pnlGrid.SuspendLayout()
        Me.PanelMain.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGrid
        '
        Me.pnlGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGrid.Controls.Add(Me.PanelMain)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 33)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(578, 383)
        Me.pnlGrid.TabIndex = 2
        '
        'PanelMain
        '
        Me.PanelMain.AutoScroll = True
        Me.PanelMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelMain.Controls.Add(Me.PanelControls)
        Me.PanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(574, 379)
        Me.PanelMain.TabIndex = 1
        '
        'PanelControls
        '
        Me.PanelControls.AutoSize = True
        Me.PanelControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControls.Location = New System.Drawing.Point(0, 0)
        Me.PanelControls.Name = "PanelControls"
        Me.PanelControls.Size = New System.Drawing.Size(570, 0)
        Me.PanelControls.TabIndex = 0
        '
        'pnlBottom
        '
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBottom.Controls.Add(Me.btnCheckInvert)
        Me.pnlBottom.Controls.Add(Me.btnIconize)
        Me.pnlBottom.Controls.Add(Me.btnPropaga)
        Me.pnlBottom.Controls.Add(Me.btnEXIT)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 416)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(578, 74)
        Me.pnlBottom.TabIndex = 3
        '
        'btnIconize
        '
        Me.btnIconize.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIconize.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIconize.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIconize.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIconize.BorderColor = System.Drawing.Color.DimGray
        Me.btnIconize.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIconize.BorderRoundRect = 10.0!
        Me.btnIconize.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ButtonStyleLikeVista2
        Me.btnIconize.Debug = False
        Me.btnIconize.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnIconize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIconize.ForeColor = System.Drawing.Color.White
        Me.btnIconize.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIconize.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIconize.HotWhenPressed = True
        Me.btnIconize.Image = CType(resources.GetObject("btnIconize.Image"), System.Drawing.Image)
        Me.btnIconize.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIconize.LastPressed = False
        Me.btnIconize.Location = New System.Drawing.Point(160, 0)
        Me.btnIconize.Name = "btnIconize"
        Me.btnIconize.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIconize.Size = New System.Drawing.Size(86, 70)
        Me.btnIconize.TabIndex = 3
        Me.btnIconize.Text = "Iconizza"
        Me.btnIconize.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIconize.TranslateObject = False
        Me.btnIconize.UseCompatibleTextRendering = True
        Me.btnIconize.UseVisualStyleBackColor = True
        Me.btnIconize.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSynaptic
        '
        'btnPropaga
        '
        Me.btnPropaga.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPropaga.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPropaga.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPropaga.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPropaga.BorderColor = System.Drawing.Color.DimGray
        Me.btnPropaga.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPropaga.BorderRoundRect = 10.0!
        Me.btnPropaga.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ButtonStyleLikeVista2
        Me.btnPropaga.Debug = False
        Me.btnPropaga.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPropaga.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPropaga.ForeColor = System.Drawing.Color.White
        Me.btnPropaga.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPropaga.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPropaga.HotWhenPressed = True
        Me.btnPropaga.Image = CType(resources.GetObject("btnPropaga.Image"), System.Drawing.Image)
        Me.btnPropaga.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPropaga.LastPressed = False
        Me.btnPropaga.Location = New System.Drawing.Point(414, 0)
        Me.btnPropaga.Name = "btnPropaga"
        Me.btnPropaga.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPropaga.Size = New System.Drawing.Size(160, 70)
        Me.btnPropaga.TabIndex = 2
        Me.btnPropaga.Text = "Avvia"
        Me.btnPropaga.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPropaga.TranslateObject = False
        Me.btnPropaga.UseCompatibleTextRendering = True
        Me.btnPropaga.UseVisualStyleBackColor = True
        Me.btnPropaga.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSynaptic
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ButtonStyleLikeVista2
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(160, 70)
        Me.btnEXIT.TabIndex = 1
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSynaptic
        '
        'btnCheckInvert
        '
        Me.btnCheckInvert.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckInvert.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckInvert.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckInvert.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckInvert.BorderColor = System.Drawing.Color.DimGray
        Me.btnCheckInvert.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckInvert.BorderRoundRect = 10.0!
        Me.btnCheckInvert.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.ButtonStyleLikeVista2
        Me.btnCheckInvert.Debug = False
        Me.btnCheckInvert.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCheckInvert.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckInvert.ForeColor = System.Drawing.Color.White
        Me.btnCheckInvert.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckInvert.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckInvert.HotWhenPressed = True
        Me.btnCheckInvert.Image = CType(resources.GetObject("btnCheckInvert.Image"), System.Drawing.Image)
        Me.btnCheckInvert.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCheckInvert.LastPressed = False
        Me.btnCheckInvert.Location = New System.Drawing.Point(246, 0)
        Me.btnCheckInvert.Name = "btnCheckInvert"
        Me.btnCheckInvert.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckInvert.Size = New System.Drawing.Size(149, 70)
        Me.btnCheckInvert.TabIndex = 4
        Me.btnCheckInvert.Text = "Inverti selezione"
        Me.btnCheckInvert.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCheckInvert.TranslateObject = False
        Me.btnCheckInvert.UseCompatibleTextRendering = True
        Me.btnCheckInvert.UseVisualStyleBackColor = True
        Me.btnCheckInvert.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.StyleSynaptic
        '
        'frmPropagazioneGenerale
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(578, 490)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlBottom)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPropagazioneGenerale"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Propagazione Generale"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlBottom, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlGrid.ResumeLayout(False)
        Me.PanelMain.ResumeLayout(False)
        Me.PanelMain.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnPropaga As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents PanelControls As System.Windows.Forms.Panel
    Friend WithEvents btnIconize As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCheckInvert As ClassiInterfaccia.clsBoxButton
End Class
