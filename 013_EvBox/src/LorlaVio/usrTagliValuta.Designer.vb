Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrTagliValuta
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrTagliValuta))
        Me.btnBOT = New ClassiInterfaccia.clsTrasparentButton
        Me.btnTOP = New ClassiInterfaccia.clsTrasparentButton
        Me.pnlMainMoney = New EvBox.clsPanelMarginGradient
        Me.FlowLayoutPanelMoney = New System.Windows.Forms.Panel
        Me.pnlMainMoney.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBOT
        '
        Me.btnBOT.BackgroundImage = CType(resources.GetObject("btnBOT.BackgroundImage"), System.Drawing.Image)
        Me.btnBOT.FlatAppearance.BorderSize = 0
        Me.btnBOT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBOT.Location = New System.Drawing.Point(75, 97)
        Me.btnBOT.MaximumSize = New System.Drawing.Size(48, 48)
        Me.btnBOT.MinimumSize = New System.Drawing.Size(48, 48)
        Me.btnBOT.Name = "btnBOT"
        Me.btnBOT.RatioEllipsedEnabled = False
        Me.btnBOT.RatioHeightPaintEllipse = 3.0!
        Me.btnBOT.RatioLeftPaintEllipse = 2.0!
        Me.btnBOT.RatioTopPaintEllipse = 5.0!
        Me.btnBOT.RatioWidthPaintEllipse = 3.0!
        Me.btnBOT.SaveScannedBitmapRegions = True
        Me.btnBOT.Size = New System.Drawing.Size(48, 48)
        Me.btnBOT.TabIndex = 2
        Me.btnBOT.TrasparentImage = CType(resources.GetObject("btnBOT.TrasparentImage"), System.Drawing.Image)
        Me.btnBOT.UseVisualStyleBackColor = True
        '
        'btnTOP
        '
        Me.btnTOP.BackgroundImage = CType(resources.GetObject("btnTOP.BackgroundImage"), System.Drawing.Image)
        Me.btnTOP.FlatAppearance.BorderSize = 0
        Me.btnTOP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTOP.Location = New System.Drawing.Point(75, 29)
        Me.btnTOP.MaximumSize = New System.Drawing.Size(48, 48)
        Me.btnTOP.MinimumSize = New System.Drawing.Size(48, 48)
        Me.btnTOP.Name = "btnTOP"
        Me.btnTOP.RatioEllipsedEnabled = False
        Me.btnTOP.RatioHeightPaintEllipse = 3.0!
        Me.btnTOP.RatioLeftPaintEllipse = 2.0!
        Me.btnTOP.RatioTopPaintEllipse = 5.0!
        Me.btnTOP.RatioWidthPaintEllipse = 3.0!
        Me.btnTOP.SaveScannedBitmapRegions = True
        Me.btnTOP.Size = New System.Drawing.Size(48, 48)
        Me.btnTOP.TabIndex = 5
        Me.btnTOP.TrasparentImage = CType(resources.GetObject("btnTOP.TrasparentImage"), System.Drawing.Image)
        Me.btnTOP.UseVisualStyleBackColor = True
        '
        'pnlMainMoney
        '
        Me.pnlMainMoney.Controls.Add(Me.FlowLayoutPanelMoney)
        Me.pnlMainMoney.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainMoney.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainMoney.Name = "pnlMainMoney"
        Me.pnlMainMoney.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMainMoney.Size = New System.Drawing.Size(162, 147)
        Me.pnlMainMoney.TabIndex = 0
        '
        'FlowLayoutPanelMoney
        '
        Me.FlowLayoutPanelMoney.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelMoney.Location = New System.Drawing.Point(9, 9)
        Me.FlowLayoutPanelMoney.Name = "FlowLayoutPanelMoney"
        Me.FlowLayoutPanelMoney.Size = New System.Drawing.Size(43, 40)
        Me.FlowLayoutPanelMoney.TabIndex = 0
        '
        'usrTagliValuta
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.btnTOP)
        Me.Controls.Add(Me.btnBOT)
        Me.Controls.Add(Me.pnlMainMoney)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrTagliValuta"
        Me.Size = New System.Drawing.Size(162, 147)
        Me.pnlMainMoney.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainMoney As EvBox.clsPanelMarginGradient
    Friend WithEvents FlowLayoutPanelMoney As System.Windows.Forms.Panel
    Friend WithEvents btnBOT As ClassiInterfaccia.clsTrasparentButton
    Friend WithEvents btnTOP As ClassiInterfaccia.clsTrasparentButton

End Class
End Namespace
