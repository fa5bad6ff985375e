Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLockVendita
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLockVendita))
        Me.btnUNLOCK = New ClassiInterfaccia.clsTrasparentButton()
        Me.SuspendLayout()
        '
        'btnUNLOCK
        '
        Me.btnUNLOCK.BackgroundImage = CType(resources.GetObject("btnUNLOCK.BackgroundImage"), System.Drawing.Image)
        Me.btnUNLOCK.FlatAppearance.BorderSize = 0
        Me.btnUNLOCK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUNLOCK.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUNLOCK.Location = New System.Drawing.Point(0, 0)
        Me.btnUNLOCK.Name = "btnUNLOCK"
        Me.btnUNLOCK.RatioEllipsedEnabled = False
        Me.btnUNLOCK.RatioHeightPaintEllipse = 3.0!
        Me.btnUNLOCK.RatioLeftPaintEllipse = 2.0!
        Me.btnUNLOCK.RatioTopPaintEllipse = 5.0!
        Me.btnUNLOCK.RatioWidthPaintEllipse = 3.0!
        Me.btnUNLOCK.SaveScannedBitmapRegions = False
        Me.btnUNLOCK.Size = New System.Drawing.Size(128, 128)
        Me.btnUNLOCK.TabIndex = 0
        Me.btnUNLOCK.Text = "APRI"
        Me.btnUNLOCK.TrasparentImage = CType(resources.GetObject("btnUNLOCK.TrasparentImage"), System.Drawing.Image)
        Me.btnUNLOCK.UseVisualStyleBackColor = True
        '
        'frmLockVendita
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(128, 128)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnUNLOCK)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLockVendita"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Black
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnUNLOCK As ClassiInterfaccia.clsTrasparentButton
End Class
End Namespace
