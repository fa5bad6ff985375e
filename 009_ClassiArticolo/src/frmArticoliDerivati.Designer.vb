<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArticoliDerivati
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArticoliDerivati))
        Me.pnlMainDerivati = New System.Windows.Forms.Panel()
        Me.pnlDerivati = New System.Windows.Forms.Panel()
        Me.pnlArticoloMacro = New System.Windows.Forms.Panel()
        Me.btnChiudi = New ClassiInterfaccia.clsBoxButton()
        Me.pnlProprietaFilter = New System.Windows.Forms.Panel()
        Me.pctArticoloMacro = New System.Windows.Forms.PictureBox()
        Me.lblArticoloMacro = New System.Windows.Forms.Label()
        Me.btnEditArticoloMacro = New ClassiInterfaccia.clsBoxButton()
        Me.pnlMainDerivati.SuspendLayout()
        Me.pnlArticoloMacro.SuspendLayout()
        CType(Me.pctArticoloMacro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMainDerivati
        '
        Me.pnlMainDerivati.Controls.Add(Me.pnlDerivati)
        Me.pnlMainDerivati.Controls.Add(Me.pnlProprietaFilter)
        Me.pnlMainDerivati.Controls.Add(Me.pnlArticoloMacro)
        Me.pnlMainDerivati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainDerivati.Location = New System.Drawing.Point(0, 33)
        Me.pnlMainDerivati.Name = "pnlMainDerivati"
        Me.pnlMainDerivati.Size = New System.Drawing.Size(794, 561)
        Me.pnlMainDerivati.TabIndex = 2
        '
        'pnlDerivati
        '
        Me.pnlDerivati.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDerivati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDerivati.Location = New System.Drawing.Point(0, 113)
        Me.pnlDerivati.Name = "pnlDerivati"
        Me.pnlDerivati.Size = New System.Drawing.Size(794, 448)
        Me.pnlDerivati.TabIndex = 1
        '
        'pnlArticoloMacro
        '
        Me.pnlArticoloMacro.BackColor = System.Drawing.Color.DimGray
        Me.pnlArticoloMacro.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlArticoloMacro.Controls.Add(Me.lblArticoloMacro)
        Me.pnlArticoloMacro.Controls.Add(Me.btnEditArticoloMacro)
        Me.pnlArticoloMacro.Controls.Add(Me.btnChiudi)
        Me.pnlArticoloMacro.Controls.Add(Me.pctArticoloMacro)
        Me.pnlArticoloMacro.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlArticoloMacro.Location = New System.Drawing.Point(0, 0)
        Me.pnlArticoloMacro.Name = "pnlArticoloMacro"
        Me.pnlArticoloMacro.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlArticoloMacro.Size = New System.Drawing.Size(794, 80)
        Me.pnlArticoloMacro.TabIndex = 0
        '
        'btnChiudi
        '
        Me.btnChiudi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChiudi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnChiudi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnChiudi.BorderColor = System.Drawing.Color.DimGray
        Me.btnChiudi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChiudi.BorderRoundRect = 10.0!
        Me.btnChiudi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnChiudi.Debug = False
        Me.btnChiudi.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnChiudi.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChiudi.ForeColor = System.Drawing.Color.White
        Me.btnChiudi.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnChiudi.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnChiudi.HotWhenPressed = True
        Me.btnChiudi.Image = CType(resources.GetObject("btnChiudi.Image"), System.Drawing.Image)
        Me.btnChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnChiudi.LastPressed = False
        Me.btnChiudi.Location = New System.Drawing.Point(682, 3)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChiudi.Size = New System.Drawing.Size(105, 70)
        Me.btnChiudi.TabIndex = 1
        Me.btnChiudi.Text = "Chiudi"
        Me.btnChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChiudi.TranslateObject = False
        Me.btnChiudi.UseCompatibleTextRendering = True
        Me.btnChiudi.UseVisualStyleBackColor = True
        Me.btnChiudi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Branded
        '
        'pnlProprietaFilter
        '
        Me.pnlProprietaFilter.BackColor = System.Drawing.Color.DimGray
        Me.pnlProprietaFilter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProprietaFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProprietaFilter.Location = New System.Drawing.Point(0, 80)
        Me.pnlProprietaFilter.Name = "pnlProprietaFilter"
        Me.pnlProprietaFilter.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlProprietaFilter.Size = New System.Drawing.Size(794, 33)
        Me.pnlProprietaFilter.TabIndex = 2
        '
        'pctArticoloMacro
        '
        Me.pctArticoloMacro.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctArticoloMacro.Image = My.Resources.Resources.folder_zoom_128_hot
        Me.pctArticoloMacro.Location = New System.Drawing.Point(3, 3)
        Me.pctArticoloMacro.Name = "pctArticoloMacro"
        Me.pctArticoloMacro.Size = New System.Drawing.Size(86, 70)
        Me.pctArticoloMacro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctArticoloMacro.TabIndex = 2
        Me.pctArticoloMacro.TabStop = False
        '
        'lblArticoloMacro
        '
        Me.lblArticoloMacro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticoloMacro.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticoloMacro.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblArticoloMacro.Location = New System.Drawing.Point(194, 3)
        Me.lblArticoloMacro.Name = "lblArticoloMacro"
        Me.lblArticoloMacro.Size = New System.Drawing.Size(488, 70)
        Me.lblArticoloMacro.TabIndex = 3
        Me.lblArticoloMacro.Text = "ArticoloMacro"
        Me.lblArticoloMacro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnEditArticoloMacro
        '
        Me.btnEditArticoloMacro.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEditArticoloMacro.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEditArticoloMacro.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEditArticoloMacro.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEditArticoloMacro.BorderColor = System.Drawing.Color.DimGray
        Me.btnEditArticoloMacro.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEditArticoloMacro.BorderRoundRect = 10.0!
        Me.btnEditArticoloMacro.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.None
        Me.btnEditArticoloMacro.Debug = False
        Me.btnEditArticoloMacro.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEditArticoloMacro.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditArticoloMacro.ForeColor = System.Drawing.Color.White
        Me.btnEditArticoloMacro.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEditArticoloMacro.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEditArticoloMacro.HotWhenPressed = True
        Me.btnEditArticoloMacro.Image = My.Resources.Resources.folder_zoom_48_hot
        Me.btnEditArticoloMacro.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditArticoloMacro.LastPressed = False
        Me.btnEditArticoloMacro.Location = New System.Drawing.Point(89, 3)
        Me.btnEditArticoloMacro.Name = "btnEditArticoloMacro"
        Me.btnEditArticoloMacro.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEditArticoloMacro.Size = New System.Drawing.Size(105, 70)
        Me.btnEditArticoloMacro.TabIndex = 4
        Me.btnEditArticoloMacro.Text = "Modifica"
        Me.btnEditArticoloMacro.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEditArticoloMacro.TranslateObject = False
        Me.btnEditArticoloMacro.UseCompatibleTextRendering = True
        Me.btnEditArticoloMacro.UseVisualStyleBackColor = True
        Me.btnEditArticoloMacro.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Branded
        '
        'frmArticoliDerivati
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(794, 594)
        Me.Controls.Add(Me.pnlMainDerivati)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmArticoliDerivati"
        Me.TextForm = "Articolo principale e derivati"
        Me.Controls.SetChildIndex(Me.pnlMainDerivati, 0)
        Me.pnlMainDerivati.ResumeLayout(False)
        Me.pnlArticoloMacro.ResumeLayout(False)
        CType(Me.pctArticoloMacro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMainDerivati As System.Windows.Forms.Panel
    Friend WithEvents pnlDerivati As System.Windows.Forms.Panel
    Friend WithEvents pnlArticoloMacro As System.Windows.Forms.Panel
    Friend WithEvents btnChiudi As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlProprietaFilter As System.Windows.Forms.Panel
    Friend WithEvents pctArticoloMacro As System.Windows.Forms.PictureBox
    Friend WithEvents lblArticoloMacro As System.Windows.Forms.Label
    Friend WithEvents btnEditArticoloMacro As ClassiInterfaccia.clsBoxButton

End Class
