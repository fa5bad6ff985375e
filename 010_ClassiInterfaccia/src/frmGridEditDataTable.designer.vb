<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridEditDataTable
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGridEditDataTable))
        Me.pnlHeaders = New System.Windows.Forms.Panel
        Me.lblTitle = New ClassiInterfaccia.clsLabel
        Me.pnlFooters = New System.Windows.Forms.Panel
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.SplitterFooters = New ClassiInterfaccia.SplitterFrame
        Me.pnlBodies = New System.Windows.Forms.Panel
        Me.dgvRows = New System.Windows.Forms.DataGridView
        Me.SplitterHeaders = New ClassiInterfaccia.SplitterFrame
        Me.pnlGridHeaders = New System.Windows.Forms.Panel
        Me.dgvHeaders = New ClassiInterfaccia.frmGridEditDataTable.clsDatGridViewFilterMultiValue
        Me.pnlFillerScrollBodies = New System.Windows.Forms.Panel
        Me.ContextMenuColonne = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TESTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitterFrame1 = New ClassiInterfaccia.SplitterFrame
        Me.pnlHeaders.SuspendLayout()
        Me.pnlFooters.SuspendLayout()
        Me.pnlBodies.SuspendLayout()
        CType(Me.dgvRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGridHeaders.SuspendLayout()
        CType(Me.dgvHeaders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuColonne.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeaders
        '
        Me.pnlHeaders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeaders.Controls.Add(Me.lblTitle)
        Me.pnlHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaders.Location = New System.Drawing.Point(0, 33)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(748, 104)
        Me.pnlHeaders.TabIndex = 2
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gold
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitle.Size = New System.Drawing.Size(744, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Titolo"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
        '
        'pnlFooters
        '
        Me.pnlFooters.Controls.Add(Me.btnAbort)
        Me.pnlFooters.Controls.Add(Me.btnOK)
        Me.pnlFooters.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooters.Location = New System.Drawing.Point(0, 680)
        Me.pnlFooters.Name = "pnlFooters"
        Me.pnlFooters.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlFooters.Size = New System.Drawing.Size(748, 80)
        Me.pnlFooters.TabIndex = 4
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(3, 3)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(154, 74)
        Me.btnAbort.TabIndex = 1
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(591, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(154, 74)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Raised
        '
        'SplitterFooters
        '
        Me.SplitterFooters.BackColor = System.Drawing.Color.Silver
        Me.SplitterFooters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitterFooters.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterFooters.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Points
        Me.SplitterFooters.Location = New System.Drawing.Point(0, 664)
        Me.SplitterFooters.Name = "SplitterFooters"
        Me.SplitterFooters.Size = New System.Drawing.Size(748, 16)
        Me.SplitterFooters.TabIndex = 5
        Me.SplitterFooters.TabStop = False
        Me.SplitterFooters.TextSplitter = ""
        '
        'pnlBodies
        '
        Me.pnlBodies.Controls.Add(Me.dgvRows)
        Me.pnlBodies.Controls.Add(Me.SplitterHeaders)
        Me.pnlBodies.Controls.Add(Me.pnlGridHeaders)
        Me.pnlBodies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBodies.Location = New System.Drawing.Point(0, 153)
        Me.pnlBodies.Name = "pnlBodies"
        Me.pnlBodies.Size = New System.Drawing.Size(748, 511)
        Me.pnlBodies.TabIndex = 6
        '
        'dgvRows
        '
        Me.dgvRows.AllowUserToAddRows = False
        Me.dgvRows.AllowUserToDeleteRows = False
        Me.dgvRows.AllowUserToOrderColumns = True
        Me.dgvRows.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.dgvRows.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRows.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRows.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRows.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRows.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRows.Location = New System.Drawing.Point(0, 94)
        Me.dgvRows.Name = "dgvRows"
        Me.dgvRows.ReadOnly = True
        Me.dgvRows.RowHeadersVisible = False
        Me.dgvRows.RowTemplate.Height = 25
        Me.dgvRows.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvRows.Size = New System.Drawing.Size(748, 417)
        Me.dgvRows.TabIndex = 1
        '
        'SplitterHeaders
        '
        Me.SplitterHeaders.BackColor = System.Drawing.Color.Silver
        Me.SplitterHeaders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitterHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitterHeaders.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Points
        Me.SplitterHeaders.Location = New System.Drawing.Point(0, 78)
        Me.SplitterHeaders.Name = "SplitterHeaders"
        Me.SplitterHeaders.Size = New System.Drawing.Size(748, 16)
        Me.SplitterHeaders.TabIndex = 4
        Me.SplitterHeaders.TabStop = False
        Me.SplitterHeaders.TextSplitter = ""
        '
        'pnlGridHeaders
        '
        Me.pnlGridHeaders.Controls.Add(Me.dgvHeaders)
        Me.pnlGridHeaders.Controls.Add(Me.pnlFillerScrollBodies)
        Me.pnlGridHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGridHeaders.Location = New System.Drawing.Point(0, 0)
        Me.pnlGridHeaders.Name = "pnlGridHeaders"
        Me.pnlGridHeaders.Size = New System.Drawing.Size(748, 78)
        Me.pnlGridHeaders.TabIndex = 2
        '
        'dgvHeaders
        '
        Me.dgvHeaders.AllowUserToAddRows = False
        Me.dgvHeaders.AllowUserToDeleteRows = False
        Me.dgvHeaders.AllowUserToOrderColumns = True
        Me.dgvHeaders.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.dgvHeaders.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvHeaders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvHeaders.DataGridViewData = Nothing
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvHeaders.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvHeaders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvHeaders.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvHeaders.Location = New System.Drawing.Point(0, 0)
        Me.dgvHeaders.Name = "dgvHeaders"
        Me.dgvHeaders.ReadOnly = True
        Me.dgvHeaders.RowHeadersVisible = False
        Me.dgvHeaders.RowTemplate.Height = 25
        Me.dgvHeaders.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgvHeaders.Size = New System.Drawing.Size(729, 78)
        Me.dgvHeaders.TabIndex = 1
        Me.dgvHeaders.TableSource = Nothing
        '
        'pnlFillerScrollBodies
        '
        Me.pnlFillerScrollBodies.BackColor = System.Drawing.Color.Gray
        Me.pnlFillerScrollBodies.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFillerScrollBodies.Location = New System.Drawing.Point(729, 0)
        Me.pnlFillerScrollBodies.Name = "pnlFillerScrollBodies"
        Me.pnlFillerScrollBodies.Size = New System.Drawing.Size(19, 78)
        Me.pnlFillerScrollBodies.TabIndex = 2
        '
        'ContextMenuColonne
        '
        Me.ContextMenuColonne.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TESTToolStripMenuItem})
        Me.ContextMenuColonne.Name = "ContextMenuColonne"
        Me.ContextMenuColonne.ShowCheckMargin = True
        Me.ContextMenuColonne.ShowImageMargin = False
        Me.ContextMenuColonne.Size = New System.Drawing.Size(101, 26)
        '
        'TESTToolStripMenuItem
        '
        Me.TESTToolStripMenuItem.Checked = True
        Me.TESTToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TESTToolStripMenuItem.Name = "TESTToolStripMenuItem"
        Me.TESTToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.TESTToolStripMenuItem.Text = "TEST"
        '
        'SplitterFrame1
        '
        Me.SplitterFrame1.BackColor = System.Drawing.Color.Silver
        Me.SplitterFrame1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitterFrame1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitterFrame1.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.Points
        Me.SplitterFrame1.Location = New System.Drawing.Point(0, 137)
        Me.SplitterFrame1.Name = "SplitterFrame1"
        Me.SplitterFrame1.Size = New System.Drawing.Size(748, 16)
        Me.SplitterFrame1.TabIndex = 7
        Me.SplitterFrame1.TabStop = False
        Me.SplitterFrame1.TextSplitter = ""
        '
        'frmGridEditDataTable
        '
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(748, 760)
        Me.Controls.Add(Me.pnlBodies)
        Me.Controls.Add(Me.SplitterFrame1)
        Me.Controls.Add(Me.SplitterFooters)
        Me.Controls.Add(Me.pnlFooters)
        Me.Controls.Add(Me.pnlHeaders)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGridEditDataTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlHeaders, 0)
        Me.Controls.SetChildIndex(Me.pnlFooters, 0)
        Me.Controls.SetChildIndex(Me.SplitterFooters, 0)
        Me.Controls.SetChildIndex(Me.SplitterFrame1, 0)
        Me.Controls.SetChildIndex(Me.pnlBodies, 0)
        Me.pnlHeaders.ResumeLayout(False)
        Me.pnlFooters.ResumeLayout(False)
        Me.pnlBodies.ResumeLayout(False)
        CType(Me.dgvRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGridHeaders.ResumeLayout(False)
        CType(Me.dgvHeaders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuColonne.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeaders As System.Windows.Forms.Panel
    Friend WithEvents pnlFooters As System.Windows.Forms.Panel
    Friend WithEvents SplitterFooters As SplitterFrame
    Friend WithEvents pnlBodies As System.Windows.Forms.Panel
    Friend WithEvents dgvRows As System.Windows.Forms.DataGridView
    Friend WithEvents pnlGridHeaders As System.Windows.Forms.Panel
    Friend WithEvents dgvHeaders As frmGridEditDataTable.clsDatGridViewFilterMultiValue
    Friend WithEvents pnlFillerScrollBodies As System.Windows.Forms.Panel
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents ContextMenuColonne As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TESTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitterHeaders As SplitterFrame
    Friend WithEvents SplitterFrame1 As SplitterFrame
End Class
