Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrVenditaUbicazioni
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
    Friend WithEvents usrOrari As EvBox.usrOrari

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrVenditaUbicazioni))
        Me.pnlOrari = New System.Windows.Forms.Panel
        Me.usrOrari = New usrOrari
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlGiorni = New System.Windows.Forms.Panel
        Me.usrGiorni = New usrGiorni
        Me.btnBack = New ClassiInterfaccia.clsBoxButton
        Me.pnlTopLeft = New System.Windows.Forms.Panel
        Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMainVenditaUbicazioni = New ClassiGestionePosti.clsPanelMainContainerUbicazioni
        Me.pnlOrari.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlGiorni.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlOrari
        '
        Me.pnlOrari.Controls.Add(Me.usrOrari)
        Me.pnlOrari.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlOrari.Location = New System.Drawing.Point(0, 61)
        Me.pnlOrari.Name = "pnlOrari"
        Me.pnlOrari.Size = New System.Drawing.Size(63, 345)
        Me.pnlOrari.TabIndex = 2
        '
        'usrOrari
        '
        Me.usrOrari.AllowDrop = True
        Me.usrOrari.AutoSize = True
        Me.usrOrari.BackColor = System.Drawing.Color.Transparent
        Me.usrOrari.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.usrOrari.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrOrari.Location = New System.Drawing.Point(0, 0)
        Me.usrOrari.MaximumSize = New System.Drawing.Size(60, 0)
        Me.usrOrari.MinimumSize = New System.Drawing.Size(65, 65)
        Me.usrOrari.Name = "usrOrari"
        Me.usrOrari.OrarioSelected = Nothing
        Me.usrOrari.OrariStandard = True
        Me.usrOrari.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.usrOrari.Size = New System.Drawing.Size(65, 345)
        Me.usrOrari.TabIndex = 0
        Me.usrOrari.ViewTrackNow = False
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Red
        Me.pnlTop.Controls.Add(Me.pnlGiorni)
        Me.pnlTop.Controls.Add(Me.pnlTopLeft)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(521, 61)
        Me.pnlTop.TabIndex = 3
        '
        'pnlGiorni
        '
        Me.pnlGiorni.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlGiorni.Controls.Add(Me.usrGiorni)
        Me.pnlGiorni.Controls.Add(Me.btnBack)
        Me.pnlGiorni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGiorni.Location = New System.Drawing.Point(65, 0)
        Me.pnlGiorni.Name = "pnlGiorni"
        Me.pnlGiorni.Size = New System.Drawing.Size(456, 61)
        Me.pnlGiorni.TabIndex = 1
        '
        'usrGiorni
        '
        Me.usrGiorni.AutoSize = True
        Me.usrGiorni.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.usrGiorni.BackColor = System.Drawing.Color.Black
        Me.usrGiorni.Days = CType(resources.GetObject("usrGiorni.Days"), Microsoft.VisualBasic.Collection)
        Me.usrGiorni.DaySelected = New Date(2011, 4, 6, 12, 25, 35, 406)
        Me.usrGiorni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrGiorni.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrGiorni.Location = New System.Drawing.Point(118, 0)
        Me.usrGiorni.MinimumSize = New System.Drawing.Size(311, 60)
        Me.usrGiorni.Name = "usrGiorni"
        Me.usrGiorni.Padding = New System.Windows.Forms.Padding(2)
        Me.usrGiorni.Size = New System.Drawing.Size(338, 61)
        Me.usrGiorni.TabIndex = 1
        '
        'btnBack
        '
        Me.btnBack.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBack.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBack.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBack.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBack.BorderColor = System.Drawing.Color.DimGray
        Me.btnBack.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBack.BorderRoundRect = 10!
        Me.btnBack.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.AllRounded
        Me.btnBack.Debug = False
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBack.Enabled = False
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBack.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBack.HotWhenPressed = True
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBack.LastPressed = False
        Me.btnBack.Location = New System.Drawing.Point(0, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBack.Size = New System.Drawing.Size(118, 61)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "Indietro"
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBack.TranslateObject = True
        Me.btnBack.UseCompatibleTextRendering = True
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColors_SimpleInternal
        '
        'pnlTopLeft
        '
        Me.pnlTopLeft.BackColor = System.Drawing.Color.Black
        Me.pnlTopLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopLeft.Name = "pnlTopLeft"
        Me.pnlTopLeft.Size = New System.Drawing.Size(65, 61)
        Me.pnlTopLeft.TabIndex = 0
        '
        'TimerRefresh
        '
        Me.TimerRefresh.Enabled = True
        Me.TimerRefresh.Interval = 10000
        '
        'pnlMainVenditaUbicazioni
        '
        Me.pnlMainVenditaUbicazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainVenditaUbicazioni.Location = New System.Drawing.Point(63, 61)
        Me.pnlMainVenditaUbicazioni.Name = "pnlMainVenditaUbicazioni"
        Me.pnlMainVenditaUbicazioni.Size = New System.Drawing.Size(458, 345)
        Me.pnlMainVenditaUbicazioni.TabIndex = 4
        '
        'usrVenditaUbicazioni
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.pnlMainVenditaUbicazioni)
        Me.Controls.Add(Me.pnlOrari)
        Me.Controls.Add(Me.pnlTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrVenditaUbicazioni"
        Me.Size = New System.Drawing.Size(521, 406)
        Me.pnlOrari.ResumeLayout(False)
        Me.pnlOrari.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlGiorni.ResumeLayout(False)
        Me.pnlGiorni.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrGiorni As EvBox.usrGiorni
    Friend WithEvents pnlOrari As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTopLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlGiorni As System.Windows.Forms.Panel
    Friend WithEvents pnlMainVenditaUbicazioni As ClassiGestionePosti.clsPanelMainContainerUbicazioni
    Friend WithEvents pnlVenditaUbicazioni As ClassiGestionePosti.clsPanelContainerVenditaUbicazioni
    Friend WithEvents btnBack As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer
End Class
End Namespace
