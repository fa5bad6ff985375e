<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaTastiere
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaTastiere))
        Me.PanelMAIN = New System.Windows.Forms.Panel()
        Me.PanelEditTastiera = New System.Windows.Forms.Panel()
        Me.UsrTastiera = New DralaVex.usrTastiera()
        Me.SplitterEditTastiera = New ClassiInterfaccia.SplitterFrame()
        Me.PanelArticoli = New System.Windows.Forms.Panel()
        Me.usrListaArticoli = New ClassiArticolo.usrListaArticoli()
        Me.SplitterArticoli = New ClassiInterfaccia.SplitterFrame()
        Me.PanelListaTastiere = New System.Windows.Forms.Panel()
        Me.UsrListaTastiere = New DralaVex.usrListaTastiere()
        Me.PanelMAIN.SuspendLayout()
        Me.PanelEditTastiera.SuspendLayout()
        Me.PanelArticoli.SuspendLayout()
        Me.PanelListaTastiere.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelMAIN
        '
        Me.PanelMAIN.Controls.Add(Me.PanelEditTastiera)
        Me.PanelMAIN.Controls.Add(Me.SplitterEditTastiera)
        Me.PanelMAIN.Controls.Add(Me.PanelArticoli)
        Me.PanelMAIN.Controls.Add(Me.SplitterArticoli)
        Me.PanelMAIN.Controls.Add(Me.PanelListaTastiere)
        Me.PanelMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMAIN.Location = New System.Drawing.Point(0, 33)
        Me.PanelMAIN.Name = "PanelMAIN"
        Me.PanelMAIN.Size = New System.Drawing.Size(786, 526)
        Me.PanelMAIN.TabIndex = 1
        '
        'PanelEditTastiera
        '
        Me.PanelEditTastiera.Controls.Add(Me.UsrTastiera)
        Me.PanelEditTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEditTastiera.Location = New System.Drawing.Point(614, 0)
        Me.PanelEditTastiera.Name = "PanelEditTastiera"
        Me.PanelEditTastiera.Size = New System.Drawing.Size(172, 526)
        Me.PanelEditTastiera.TabIndex = 2
        '
        'UsrTastiera
        '
        Me.UsrTastiera.BackColor = System.Drawing.Color.Black
        Me.UsrTastiera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrTastiera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrTastiera.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastiera.IdParent = CType(0, Long)
        Me.UsrTastiera.Location = New System.Drawing.Point(0, 0)
        Me.UsrTastiera.Name = "UsrTastiera"
        Me.UsrTastiera.NodeParent = Nothing
        Me.UsrTastiera.SelectedButton = Nothing
        Me.UsrTastiera.Size = New System.Drawing.Size(172, 526)
        Me.UsrTastiera.TabIndex = 0
        Me.UsrTastiera.Tastiera = Nothing
        Me.UsrTastiera.ViewFix = True
        '
        'SplitterEditTastiera
        '
        Me.SplitterEditTastiera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitterEditTastiera.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.AllTriangleText
        Me.SplitterEditTastiera.Location = New System.Drawing.Point(594, 0)
        Me.SplitterEditTastiera.Name = "SplitterEditTastiera"
        Me.SplitterEditTastiera.Size = New System.Drawing.Size(20, 526)
        Me.SplitterEditTastiera.TabIndex = 3
        Me.SplitterEditTastiera.TabStop = False
        Me.SplitterEditTastiera.TextSplitter = ""
        '
        'PanelArticoli
        '
        Me.PanelArticoli.Controls.Add(Me.usrListaArticoli)
        Me.PanelArticoli.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelArticoli.Location = New System.Drawing.Point(421, 0)
        Me.PanelArticoli.Name = "PanelArticoli"
        Me.PanelArticoli.Size = New System.Drawing.Size(173, 526)
        Me.PanelArticoli.TabIndex = 0
        '
        'usrListaArticoli
        '
        Me.usrListaArticoli.BackColor = System.Drawing.Color.DimGray
        Me.usrListaArticoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrListaArticoli.Connection = Nothing
        Me.usrListaArticoli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrListaArticoli.EditingArticoli = False
        Me.usrListaArticoli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrListaArticoli.IdArticoloSelected = CType(0, Long)
        Me.usrListaArticoli.IdCategoriaSelected = CType(0, Long)
        Me.usrListaArticoli.Inventario = False
        Me.usrListaArticoli.IventarioEnable = False
        Me.usrListaArticoli.Loaded = False
        Me.usrListaArticoli.Location = New System.Drawing.Point(0, 0)
        Me.usrListaArticoli.Name = "usrListaArticoli"
        Me.usrListaArticoli.Size = New System.Drawing.Size(173, 526)
        Me.usrListaArticoli.TabIndex = 0
        Me.usrListaArticoli.TypeOfViewArticolo = System.Windows.Forms.View.List
        Me.usrListaArticoli.TypeOfViewCategorie = System.Windows.Forms.View.SmallIcon
        Me.usrListaArticoli.ViewCategorieTree = True
        '
        'SplitterArticoli
        '
        Me.SplitterArticoli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitterArticoli.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.OnlyButtonText
        Me.SplitterArticoli.Enabled = False
        Me.SplitterArticoli.Location = New System.Drawing.Point(398, 0)
        Me.SplitterArticoli.Name = "SplitterArticoli"
        Me.SplitterArticoli.Size = New System.Drawing.Size(23, 526)
        Me.SplitterArticoli.TabIndex = 1
        Me.SplitterArticoli.TabStop = False
        Me.SplitterArticoli.TextSplitter = "Dettaglio tastiera"
        '
        'PanelListaTastiere
        '
        Me.PanelListaTastiere.Controls.Add(Me.UsrListaTastiere)
        Me.PanelListaTastiere.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelListaTastiere.Location = New System.Drawing.Point(0, 0)
        Me.PanelListaTastiere.Name = "PanelListaTastiere"
        Me.PanelListaTastiere.Size = New System.Drawing.Size(398, 526)
        Me.PanelListaTastiere.TabIndex = 4
        '
        'UsrListaTastiere
        '
        Me.UsrListaTastiere.BackColor = System.Drawing.Color.Black
        Me.UsrListaTastiere.Connection = Nothing
        Me.UsrListaTastiere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrListaTastiere.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrListaTastiere.IdTastiera = CType(0, Long)
        Me.UsrListaTastiere.Location = New System.Drawing.Point(0, 0)
        Me.UsrListaTastiere.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.UsrListaTastiere.Name = "UsrListaTastiere"
        Me.UsrListaTastiere.Padding = New System.Windows.Forms.Padding(1)
        Me.UsrListaTastiere.Size = New System.Drawing.Size(398, 526)
        Me.UsrListaTastiere.TabIndex = 0
        '
        'frmListaTastiere
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(786, 559)
        Me.Controls.Add(Me.PanelMAIN)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListaTastiere"
        Me.TextForm = "Tastiere"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.PanelMAIN, 0)
        Me.PanelMAIN.ResumeLayout(False)
        Me.PanelEditTastiera.ResumeLayout(False)
        Me.PanelArticoli.ResumeLayout(False)
        Me.PanelListaTastiere.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelMAIN As System.Windows.Forms.Panel
    Friend WithEvents PanelArticoli As System.Windows.Forms.Panel
    Friend WithEvents PanelEditTastiera As System.Windows.Forms.Panel
    Friend WithEvents SplitterArticoli As ClassiInterfaccia.SplitterFrame
    Friend WithEvents SplitterEditTastiera As ClassiInterfaccia.SplitterFrame
    Friend WithEvents PanelListaTastiere As System.Windows.Forms.Panel
    Friend WithEvents UsrListaTastiere As DralaVex.usrListaTastiere
    Friend WithEvents UsrTastiera As DralaVex.usrTastiera
    Friend WithEvents usrListaArticoli As ClassiArticolo.usrListaArticoli
End Class
