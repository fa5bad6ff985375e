Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProposizioneMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProposizioneMenu))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlScrollItem = New System.Windows.Forms.Panel
        Me.pnlItems = New System.Windows.Forms.Panel
        Me.VScrollbar = New ClassiInterfaccia.clsEvoVScrollbar
        Me.pnlButtons.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlScrollItem.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.DimGray
        Me.pnlButtons.Controls.Add(Me.lblTitle)
        Me.pnlButtons.Controls.Add(Me.btnEXIT)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlButtons.Size = New System.Drawing.Size(1016, 52)
        Me.pnlButtons.TabIndex = 2
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(99, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(915, 48)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Proporre uno dei seguenti Menù e selezionarlo"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(2, 2)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(97, 48)
        Me.btnEXIT.TabIndex = 0
        Me.btnEXIT.Text = "Chiudi"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.FillVertical
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.DimGray
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMain.Controls.Add(Me.pnlScrollItem)
        Me.pnlMain.Controls.Add(Me.VScrollbar)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 52)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1016, 708)
        Me.pnlMain.TabIndex = 3
        '
        'pnlScrollItem
        '
        Me.pnlScrollItem.BackColor = System.Drawing.Color.DimGray
        Me.pnlScrollItem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlScrollItem.Controls.Add(Me.pnlItems)
        Me.pnlScrollItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollItem.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollItem.Name = "pnlScrollItem"
        Me.pnlScrollItem.Size = New System.Drawing.Size(936, 704)
        Me.pnlScrollItem.TabIndex = 4
        '
        'pnlItems
        '
        Me.pnlItems.BackColor = System.Drawing.Color.DimGray
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Size = New System.Drawing.Size(272, 258)
        Me.pnlItems.TabIndex = 5
        '
        'VScrollbar
        '
        Me.VScrollbar.ActiveMoveControl = False
        Me.VScrollbar.Contaniner = Nothing
        Me.VScrollbar.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollbar.Location = New System.Drawing.Point(936, 0)
        Me.VScrollbar.Manual = True
        Me.VScrollbar.Name = "VScrollbar"
        Me.VScrollbar.Size = New System.Drawing.Size(76, 704)
        Me.VScrollbar.SizeCtrl = 0
        Me.VScrollbar.SizeView = CType(0, Single)
        Me.VScrollbar.TabIndex = 0
        Me.VScrollbar.Text = "ClsEvoVScrollbar1"
        Me.VScrollbar.Value = 0
        '
        'frmProposizioneMenu
        '
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(1016, 760)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProposizioneMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlScrollItem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents VScrollbar As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlScrollItem As System.Windows.Forms.Panel
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
End Class
End Namespace
