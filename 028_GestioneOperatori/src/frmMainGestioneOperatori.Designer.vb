<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainGestioneOperatori
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainGestioneOperatori))
        Me.PanelMenu = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnOperatori = New System.Windows.Forms.Button
        Me.btnGruppi = New System.Windows.Forms.Button
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.btnConfig = New System.Windows.Forms.Button
        Me.PanelMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelMenu
        '
        Me.PanelMenu.Controls.Add(Me.btnExit)
        Me.PanelMenu.Controls.Add(Me.btnConfig)
        Me.PanelMenu.Controls.Add(Me.btnExport)
        Me.PanelMenu.Controls.Add(Me.btnOperatori)
        Me.PanelMenu.Controls.Add(Me.btnGruppi)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(841, 67)
        Me.PanelMenu.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.Location = New System.Drawing.Point(672, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Padding = New System.Windows.Forms.Padding(5)
        Me.btnExit.Size = New System.Drawing.Size(168, 67)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Chiudi  "
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.Image = CType(resources.GetObject("btnExport.Image"), System.Drawing.Image)
        Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExport.Location = New System.Drawing.Point(336, 0)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Padding = New System.Windows.Forms.Padding(5)
        Me.btnExport.Size = New System.Drawing.Size(168, 67)
        Me.btnExport.TabIndex = 3
        Me.btnExport.Text = "Esportazione"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnOperatori
        '
        Me.btnOperatori.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOperatori.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOperatori.Image = CType(resources.GetObject("btnOperatori.Image"), System.Drawing.Image)
        Me.btnOperatori.Location = New System.Drawing.Point(168, 0)
        Me.btnOperatori.Name = "btnOperatori"
        Me.btnOperatori.Padding = New System.Windows.Forms.Padding(5)
        Me.btnOperatori.Size = New System.Drawing.Size(168, 67)
        Me.btnOperatori.TabIndex = 1
        Me.btnOperatori.Text = "Gestione operatori"
        Me.btnOperatori.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOperatori.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOperatori.UseVisualStyleBackColor = True
        '
        'btnGruppi
        '
        Me.btnGruppi.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnGruppi.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGruppi.Image = CType(resources.GetObject("btnGruppi.Image"), System.Drawing.Image)
        Me.btnGruppi.Location = New System.Drawing.Point(0, 0)
        Me.btnGruppi.Name = "btnGruppi"
        Me.btnGruppi.Padding = New System.Windows.Forms.Padding(5)
        Me.btnGruppi.Size = New System.Drawing.Size(168, 67)
        Me.btnGruppi.TabIndex = 0
        Me.btnGruppi.Text = "Gestione gruppi"
        Me.btnGruppi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGruppi.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGruppi.UseVisualStyleBackColor = True
        '
        'btnConfig
        '
        Me.btnConfig.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnConfig.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfig.Image = CType(resources.GetObject("btnConfig.Image"), System.Drawing.Image)
        Me.btnConfig.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConfig.Location = New System.Drawing.Point(504, 0)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Padding = New System.Windows.Forms.Padding(5)
        Me.btnConfig.Size = New System.Drawing.Size(168, 67)
        Me.btnConfig.TabIndex = 4
        Me.btnConfig.Text = "Impostazioni"
        Me.btnConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'frmMainGestioneOperatori
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(841, 479)
        Me.Controls.Add(Me.PanelMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MinimumSize = New System.Drawing.Size(849, 513)
        Me.Name = "frmMainGestioneOperatori"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestione Gruppi e Operatori"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PanelMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnGruppi As System.Windows.Forms.Button
    Friend WithEvents btnOperatori As System.Windows.Forms.Button
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnConfig As System.Windows.Forms.Button
End Class
