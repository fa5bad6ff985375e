<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectTipoUbicazione
    Inherits ClassiInterfaccia.frmBase

#Region " Windows Form Designer generated code "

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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectTipoUbicazione))
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.ListViewTipiUbicazione = New System.Windows.Forms.ListView
        Me.ImageListTipoUbicazione = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 238)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Size = New System.Drawing.Size(397, 54)
        Me.pnlBottom.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Enabled = False
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(314, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(79, 46)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bubble
        '
        'btnExit
        '
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Round
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(4, 4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(79, 46)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Esci"
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Bubble
        '
        'ListViewTipiUbicazione
        '
        Me.ListViewTipiUbicazione.BackColor = System.Drawing.Color.Black
        Me.ListViewTipiUbicazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewTipiUbicazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewTipiUbicazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ListViewTipiUbicazione.FullRowSelect = True
        Me.ListViewTipiUbicazione.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewTipiUbicazione.LargeImageList = Me.ImageListTipoUbicazione
        Me.ListViewTipiUbicazione.Location = New System.Drawing.Point(0, 33)
        Me.ListViewTipiUbicazione.MultiSelect = False
        Me.ListViewTipiUbicazione.Name = "ListViewTipiUbicazione"
        Me.ListViewTipiUbicazione.ShowItemToolTips = True
        Me.ListViewTipiUbicazione.Size = New System.Drawing.Size(397, 205)
        Me.ListViewTipiUbicazione.TabIndex = 3
        Me.ListViewTipiUbicazione.UseCompatibleStateImageBehavior = False
        '
        'ImageListTipoUbicazione
        '
        Me.ImageListTipoUbicazione.ImageStream = CType(resources.GetObject("ImageListTipoUbicazione.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTipoUbicazione.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTipoUbicazione.Images.SetKeyName(0, "IMG_0")
        '
        'frmSelectTipoUbicazione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(397, 292)
        Me.Controls.Add(Me.ListViewTipiUbicazione)
        Me.Controls.Add(Me.pnlBottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectTipoUbicazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Tipo Ubicazione"
        Me.Controls.SetChildIndex(Me.pnlBottom, 0)
        Me.Controls.SetChildIndex(Me.ListViewTipiUbicazione, 0)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ListViewTipiUbicazione As System.Windows.Forms.ListView
    Friend WithEvents ImageListTipoUbicazione As System.Windows.Forms.ImageList

#End Region

End Class
