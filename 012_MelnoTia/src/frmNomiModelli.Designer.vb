<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNomiModelli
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNomiModelli))
        Dim ClsModelloProprieta1 As ClassiArticolo.ClassiArticoli.clsModelloProprieta = New ClassiArticolo.ClassiArticoli.clsModelloProprieta
        Me.pnlModelli = New System.Windows.Forms.Panel
        Me.dgvNomi = New System.Windows.Forms.DataGridView
        Me.pnlEditNomi = New System.Windows.Forms.Panel
        Me.txtDescr = New System.Windows.Forms.TextBox
        Me.lblDesc = New ClassiInterfaccia.clsLabel
        Me.pnlMenuTopEditTipo = New System.Windows.Forms.Panel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnNEW = New ClassiInterfaccia.clsBoxButton
        Me.btnCANC = New ClassiInterfaccia.clsBoxButton
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton
        Me.UsrEditModello = New MelnoTia.usrEditModello
        Me.pnlModelli.SuspendLayout()
        CType(Me.dgvNomi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEditNomi.SuspendLayout()
        Me.pnlMenuTopEditTipo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlModelli
        '
        Me.pnlModelli.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlModelli.Controls.Add(Me.dgvNomi)
        Me.pnlModelli.Controls.Add(Me.pnlEditNomi)
        Me.pnlModelli.Controls.Add(Me.pnlMenuTopEditTipo)
        Me.pnlModelli.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlModelli.Location = New System.Drawing.Point(0, 33)
        Me.pnlModelli.Name = "pnlModelli"
        Me.pnlModelli.Size = New System.Drawing.Size(346, 701)
        Me.pnlModelli.TabIndex = 2
        '
        'dgvNomi
        '
        Me.dgvNomi.AllowUserToAddRows = False
        Me.dgvNomi.AllowUserToDeleteRows = False
        Me.dgvNomi.AllowUserToOrderColumns = True
        Me.dgvNomi.AllowUserToResizeColumns = False
        Me.dgvNomi.AllowUserToResizeRows = False
        Me.dgvNomi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNomi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvNomi.Location = New System.Drawing.Point(0, 145)
        Me.dgvNomi.Name = "dgvNomi"
        Me.dgvNomi.ReadOnly = True
        Me.dgvNomi.RowHeadersVisible = False
        Me.dgvNomi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNomi.Size = New System.Drawing.Size(342, 552)
        Me.dgvNomi.TabIndex = 2
        '
        'pnlEditNomi
        '
        Me.pnlEditNomi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEditNomi.Controls.Add(Me.txtDescr)
        Me.pnlEditNomi.Controls.Add(Me.lblDesc)
        Me.pnlEditNomi.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditNomi.Location = New System.Drawing.Point(0, 85)
        Me.pnlEditNomi.Name = "pnlEditNomi"
        Me.pnlEditNomi.Size = New System.Drawing.Size(342, 60)
        Me.pnlEditNomi.TabIndex = 1
        '
        'txtDescr
        '
        Me.txtDescr.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescr.Location = New System.Drawing.Point(8, 23)
        Me.txtDescr.MaxLength = 30
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.Size = New System.Drawing.Size(313, 23)
        Me.txtDescr.TabIndex = 1
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDesc.Location = New System.Drawing.Point(5, 4)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblDesc.Size = New System.Drawing.Size(96, 16)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Text = "Nome Modello"
        Me.lblDesc.TranslateObject = False
        '
        'pnlMenuTopEditTipo
        '
        Me.pnlMenuTopEditTipo.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlMenuTopEditTipo.Controls.Add(Me.btnExit)
        Me.pnlMenuTopEditTipo.Controls.Add(Me.btnNEW)
        Me.pnlMenuTopEditTipo.Controls.Add(Me.btnCANC)
        Me.pnlMenuTopEditTipo.Controls.Add(Me.btnSAVE)
        Me.pnlMenuTopEditTipo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTopEditTipo.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenuTopEditTipo.Name = "pnlMenuTopEditTipo"
        Me.pnlMenuTopEditTipo.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenuTopEditTipo.Size = New System.Drawing.Size(342, 85)
        Me.pnlMenuTopEditTipo.TabIndex = 0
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangleBorder
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(3, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(84, 79)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Big
        '
        'btnNEW
        '
        Me.btnNEW.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNEW.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNEW.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNEW.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNEW.BorderColor = System.Drawing.Color.DimGray
        Me.btnNEW.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNEW.BorderRoundRect = 10.0!
        Me.btnNEW.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangleBorder
        Me.btnNEW.Debug = False
        Me.btnNEW.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNEW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEW.ForeColor = System.Drawing.Color.White
        Me.btnNEW.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNEW.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNEW.HotWhenPressed = True
        Me.btnNEW.Image = CType(resources.GetObject("btnNEW.Image"), System.Drawing.Image)
        Me.btnNEW.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNEW.LastPressed = False
        Me.btnNEW.Location = New System.Drawing.Point(87, 3)
        Me.btnNEW.Name = "btnNEW"
        Me.btnNEW.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNEW.Size = New System.Drawing.Size(84, 79)
        Me.btnNEW.TabIndex = 1
        Me.btnNEW.Text = "Nuovo"
        Me.btnNEW.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNEW.TranslateObject = False
        Me.btnNEW.UseCompatibleTextRendering = True
        Me.btnNEW.UseVisualStyleBackColor = True
        Me.btnNEW.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Big
        '
        'btnCANC
        '
        Me.btnCANC.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCANC.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCANC.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCANC.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCANC.BorderColor = System.Drawing.Color.DimGray
        Me.btnCANC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCANC.BorderRoundRect = 10.0!
        Me.btnCANC.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangleBorder
        Me.btnCANC.Debug = False
        Me.btnCANC.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCANC.Enabled = False
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCANC.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCANC.HotWhenPressed = True
        Me.btnCANC.Image = CType(resources.GetObject("btnCANC.Image"), System.Drawing.Image)
        Me.btnCANC.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCANC.LastPressed = False
        Me.btnCANC.Location = New System.Drawing.Point(171, 3)
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCANC.Size = New System.Drawing.Size(84, 79)
        Me.btnCANC.TabIndex = 2
        Me.btnCANC.Text = "Elimina"
        Me.btnCANC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCANC.TranslateObject = False
        Me.btnCANC.UseCompatibleTextRendering = True
        Me.btnCANC.UseVisualStyleBackColor = True
        Me.btnCANC.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Big
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangleBorder
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSAVE.Enabled = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(255, 3)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(84, 79)
        Me.btnSAVE.TabIndex = 3
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSAVE.TranslateObject = False
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Big
        '
        'UsrEditModello
        '
        Me.UsrEditModello.BackColor = System.Drawing.Color.Transparent
        Me.UsrEditModello.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrEditModello.Connection = Nothing
        Me.UsrEditModello.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrEditModello.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrEditModello.IdModello = CType(0, Long)
        Me.UsrEditModello.Location = New System.Drawing.Point(346, 33)
        ClsModelloProprieta1.Connection = Nothing
        ClsModelloProprieta1.Descrizione = ""
        ClsModelloProprieta1.IdModello = CType(0, Long)
        ClsModelloProprieta1.NomiProprieta = CType(resources.GetObject("ClsModelloProprieta1.NomiProprieta"), Microsoft.VisualBasic.Collection)
        ClsModelloProprieta1.Table = ""
        ClsModelloProprieta1.TabsProprieta = CType(resources.GetObject("ClsModelloProprieta1.TabsProprieta"), Microsoft.VisualBasic.Collection)
        ClsModelloProprieta1.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Tabella
        Me.UsrEditModello.Modello = ClsModelloProprieta1
        Me.UsrEditModello.Name = "UsrEditModello"
        Me.UsrEditModello.Size = New System.Drawing.Size(574, 701)
        Me.UsrEditModello.TabIndex = 0
        '
        'frmNomiModelli
        '
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(920, 734)
        Me.Controls.Add(Me.UsrEditModello)
        Me.Controls.Add(Me.pnlModelli)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNomiModelli"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Modelli"
        Me.Controls.SetChildIndex(Me.pnlModelli, 0)
        Me.Controls.SetChildIndex(Me.UsrEditModello, 0)
        Me.pnlModelli.ResumeLayout(False)
        CType(Me.dgvNomi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEditNomi.ResumeLayout(False)
        Me.pnlEditNomi.PerformLayout()
        Me.pnlMenuTopEditTipo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlModelli As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuTopEditTipo As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNEW As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCANC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlEditNomi As System.Windows.Forms.Panel
    Friend WithEvents txtDescr As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents dgvNomi As System.Windows.Forms.DataGridView
    Friend WithEvents UsrEditModello As MelnoTia.usrEditModello
End Class
