Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrViewScontrino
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrViewScontrino))
        Me.PanelTotaleScontrino = New System.Windows.Forms.Panel
        Me.lblTotale = New usrViewScontrino.clsResizeLabelTotale
        Me.lblScontoPerc = New ClassiInterfaccia.clsLabel
        Me.lblDescTotale = New ClassiInterfaccia.clsLabel
        Me.lblTessera = New ClassiInterfaccia.clsLabel
        Me.PanelScrollContainer = New System.Windows.Forms.Panel
        Me.PanelContainer = New EvBox.clsPanelContainerRigheScontrino
        Me.pnlProposedMultiplo = New System.Windows.Forms.Panel
        Me.lblValueProposedMultiplo = New System.Windows.Forms.Label
        Me.lblHelpProposedMultiplo = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerProposedQta = New System.Windows.Forms.Timer(Me.components)
        Me.panelTopScontrino = New EvBox.clsPanelTopScontrino
        Me.panelBottomScontrino = New EvBox.clsPanelTopScontrino
        Me.ImageListCOMANDE = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelTotaleScontrino.SuspendLayout()
        Me.PanelScrollContainer.SuspendLayout()
        Me.pnlProposedMultiplo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTotaleScontrino
        '
        Me.PanelTotaleScontrino.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelTotaleScontrino.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelTotaleScontrino.Controls.Add(Me.lblTotale)
        Me.PanelTotaleScontrino.Controls.Add(Me.lblScontoPerc)
        Me.PanelTotaleScontrino.Controls.Add(Me.lblDescTotale)
        Me.PanelTotaleScontrino.Controls.Add(Me.lblTessera)
        Me.PanelTotaleScontrino.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelTotaleScontrino.Location = New System.Drawing.Point(0, 183)
        Me.PanelTotaleScontrino.Name = "PanelTotaleScontrino"
        Me.PanelTotaleScontrino.Size = New System.Drawing.Size(317, 41)
        Me.PanelTotaleScontrino.TabIndex = 2
        '
        'lblTotale
        '
        Me.lblTotale.BackColor = System.Drawing.Color.Transparent
        Me.lblTotale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotale.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotale.ForeColor = System.Drawing.Color.Black
        Me.lblTotale.Location = New System.Drawing.Point(157, 19)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTotale.Size = New System.Drawing.Size(158, 20)
        Me.lblTotale.TabIndex = 0
        Me.lblTotale.Text = "999.999.999,99"
        Me.lblTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotale.TranslateObject = False
        '
        'lblScontoPerc
        '
        Me.lblScontoPerc.BackColor = System.Drawing.Color.Transparent
        Me.lblScontoPerc.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblScontoPerc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblScontoPerc.ForeColor = System.Drawing.Color.Black
        Me.lblScontoPerc.Location = New System.Drawing.Point(93, 19)
        Me.lblScontoPerc.Name = "lblScontoPerc"
        Me.lblScontoPerc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblScontoPerc.Size = New System.Drawing.Size(64, 20)
        Me.lblScontoPerc.TabIndex = 2
        Me.lblScontoPerc.Text = "-00,00%"
        Me.lblScontoPerc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblScontoPerc.TranslateObject = True
        Me.lblScontoPerc.Visible = False
        '
        'lblDescTotale
        '
        Me.lblDescTotale.BackColor = System.Drawing.Color.Transparent
        Me.lblDescTotale.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDescTotale.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDescTotale.ForeColor = System.Drawing.Color.Black
        Me.lblDescTotale.Location = New System.Drawing.Point(0, 19)
        Me.lblDescTotale.Name = "lblDescTotale"
        Me.lblDescTotale.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDescTotale.Size = New System.Drawing.Size(93, 20)
        Me.lblDescTotale.TabIndex = 1
        Me.lblDescTotale.Text = "TOTALE €."
        Me.lblDescTotale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescTotale.TranslateObject = True
        '
        'lblTessera
        '
        Me.lblTessera.AutoEllipsis = True
        Me.lblTessera.BackColor = System.Drawing.Color.Transparent
        Me.lblTessera.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTessera.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTessera.ForeColor = System.Drawing.Color.Black
        Me.lblTessera.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTessera.Location = New System.Drawing.Point(0, 0)
        Me.lblTessera.Name = "lblTessera"
        Me.lblTessera.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTessera.Size = New System.Drawing.Size(315, 19)
        Me.lblTessera.TabIndex = 3
        Me.lblTessera.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTessera.TranslateObject = False
        Me.lblTessera.Visible = False
        '
        'PanelScrollContainer
        '
        Me.PanelScrollContainer.AutoScroll = True
        Me.PanelScrollContainer.BackColor = System.Drawing.Color.Transparent
        Me.PanelScrollContainer.Controls.Add(Me.PanelContainer)
        Me.PanelScrollContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelScrollContainer.Location = New System.Drawing.Point(0, 68)
        Me.PanelScrollContainer.Name = "PanelScrollContainer"
        Me.PanelScrollContainer.Size = New System.Drawing.Size(317, 115)
        Me.PanelScrollContainer.TabIndex = 5
        '
        'PanelContainer
        '
        Me.PanelContainer.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelContainer.Location = New System.Drawing.Point(0, 0)
        Me.PanelContainer.MinimumSize = New System.Drawing.Size(50, 50)
        Me.PanelContainer.Name = "PanelContainer"
        Me.PanelContainer.Size = New System.Drawing.Size(317, 50)
        Me.PanelContainer.TabIndex = 0
        Me.PanelContainer.Visible = False
        '
        'pnlProposedMultiplo
        '
        Me.pnlProposedMultiplo.BackColor = System.Drawing.Color.DimGray
        Me.pnlProposedMultiplo.Controls.Add(Me.lblValueProposedMultiplo)
        Me.pnlProposedMultiplo.Controls.Add(Me.lblHelpProposedMultiplo)
        Me.pnlProposedMultiplo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProposedMultiplo.Location = New System.Drawing.Point(0, 0)
        Me.pnlProposedMultiplo.Name = "pnlProposedMultiplo"
        Me.pnlProposedMultiplo.Size = New System.Drawing.Size(317, 48)
        Me.pnlProposedMultiplo.TabIndex = 7
        Me.pnlProposedMultiplo.Visible = False
        '
        'lblValueProposedMultiplo
        '
        Me.lblValueProposedMultiplo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValueProposedMultiplo.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValueProposedMultiplo.ForeColor = System.Drawing.Color.Yellow
        Me.lblValueProposedMultiplo.Location = New System.Drawing.Point(0, 0)
        Me.lblValueProposedMultiplo.Name = "lblValueProposedMultiplo"
        Me.lblValueProposedMultiplo.Size = New System.Drawing.Size(317, 30)
        Me.lblValueProposedMultiplo.TabIndex = 1
        Me.lblValueProposedMultiplo.Text = "0  x"
        Me.lblValueProposedMultiplo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHelpProposedMultiplo
        '
        Me.lblHelpProposedMultiplo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHelpProposedMultiplo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpProposedMultiplo.ForeColor = System.Drawing.Color.Yellow
        Me.lblHelpProposedMultiplo.Location = New System.Drawing.Point(0, 30)
        Me.lblHelpProposedMultiplo.Name = "lblHelpProposedMultiplo"
        Me.lblHelpProposedMultiplo.Size = New System.Drawing.Size(317, 18)
        Me.lblHelpProposedMultiplo.TabIndex = 0
        Me.lblHelpProposedMultiplo.Text = "Digitare la Q.tà, Premere X e Selezionare il prodotto"
        Me.lblHelpProposedMultiplo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerProposedQta
        '
        Me.TimerProposedQta.Interval = 50
        '
        'panelTopScontrino
        '
        Me.panelTopScontrino.BackColor = System.Drawing.Color.Transparent
        Me.panelTopScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTopScontrino.Location = New System.Drawing.Point(0, 48)
        Me.panelTopScontrino.MinimumSize = New System.Drawing.Size(0, 20)
        Me.panelTopScontrino.Name = "panelTopScontrino"
        Me.panelTopScontrino.Reverse = False
        Me.panelTopScontrino.Size = New System.Drawing.Size(317, 20)
        Me.panelTopScontrino.TabIndex = 1
        Me.panelTopScontrino.Visible = False
        '
        'panelBottomScontrino
        '
        Me.panelBottomScontrino.BackColor = System.Drawing.Color.Black
        Me.panelBottomScontrino.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelBottomScontrino.Location = New System.Drawing.Point(0, 224)
        Me.panelBottomScontrino.MinimumSize = New System.Drawing.Size(0, 20)
        Me.panelBottomScontrino.Name = "panelBottomScontrino"
        Me.panelBottomScontrino.Reverse = True
        Me.panelBottomScontrino.Size = New System.Drawing.Size(317, 20)
        Me.panelBottomScontrino.TabIndex = 6
        Me.panelBottomScontrino.Visible = False
        '
        'ImageListCOMANDE
        '
        Me.ImageListCOMANDE.ImageStream = CType(resources.GetObject("ImageListCOMANDE.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCOMANDE.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCOMANDE.Images.SetKeyName(0, "printVariantiTRUE.png")
        Me.ImageListCOMANDE.Images.SetKeyName(1, "printVariantiFALSE.png")
        '
        'usrViewScontrino
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.PanelScrollContainer)
        Me.Controls.Add(Me.PanelTotaleScontrino)
        Me.Controls.Add(Me.panelTopScontrino)
        Me.Controls.Add(Me.panelBottomScontrino)
        Me.Controls.Add(Me.pnlProposedMultiplo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrViewScontrino"
        Me.Size = New System.Drawing.Size(317, 244)
        Me.PanelTotaleScontrino.ResumeLayout(False)
        Me.PanelScrollContainer.ResumeLayout(False)
        Me.pnlProposedMultiplo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelContainer As clsPanelContainerRigheScontrino
    Friend WithEvents panelTopScontrino As clsPanelTopScontrino
    Friend WithEvents PanelTotaleScontrino As System.Windows.Forms.Panel
    Friend WithEvents lblTotale As usrViewScontrino.clsResizeLabelTotale
    Friend WithEvents lblDescTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents PanelScrollContainer As System.Windows.Forms.Panel
    Friend WithEvents panelBottomScontrino As clsPanelTopScontrino
    Friend WithEvents lblScontoPerc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTessera As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlProposedMultiplo As System.Windows.Forms.Panel
    Friend WithEvents lblHelpProposedMultiplo As System.Windows.Forms.Label
    Friend WithEvents lblValueProposedMultiplo As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerProposedQta As System.Windows.Forms.Timer
    Friend WithEvents ImageListCOMANDE As System.Windows.Forms.ImageList

End Class
End Namespace
