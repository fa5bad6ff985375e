<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListPianificazioni
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListPianificazioni))
		Me.PanelMenu = New System.Windows.Forms.Panel
		Me.btnExit = New System.Windows.Forms.Button
		Me.btnEDIT = New System.Windows.Forms.Button
		Me.btnDEL = New System.Windows.Forms.Button
		Me.btnNEW = New System.Windows.Forms.Button
		Me.ListViewPianificazioni = New IxroLio.clsListViewPianificazioni
		Me.PanelMenu.SuspendLayout()
		Me.SuspendLayout()
		'
		'PanelMenu
		'
		Me.PanelMenu.Controls.Add(Me.btnExit)
		Me.PanelMenu.Controls.Add(Me.btnEDIT)
		Me.PanelMenu.Controls.Add(Me.btnDEL)
		Me.PanelMenu.Controls.Add(Me.btnNEW)
		Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
		Me.PanelMenu.Location = New System.Drawing.Point(0, 0)
		Me.PanelMenu.Name = "PanelMenu"
		Me.PanelMenu.Padding = New System.Windows.Forms.Padding(3)
		Me.PanelMenu.Size = New System.Drawing.Size(530, 121)
		Me.PanelMenu.TabIndex = 1
		'
		'btnExit
		'
		Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
		Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
		Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnExit.Location = New System.Drawing.Point(396, 3)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(131, 115)
		Me.btnExit.TabIndex = 3
		Me.btnExit.Text = "Chiudi"
		Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.btnExit.UseVisualStyleBackColor = True
		'
		'btnEDIT
		'
		Me.btnEDIT.Dock = System.Windows.Forms.DockStyle.Left
		Me.btnEDIT.Enabled = False
		Me.btnEDIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnEDIT.Image = CType(resources.GetObject("btnEDIT.Image"), System.Drawing.Image)
		Me.btnEDIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnEDIT.Location = New System.Drawing.Point(265, 3)
		Me.btnEDIT.Name = "btnEDIT"
		Me.btnEDIT.Size = New System.Drawing.Size(131, 115)
		Me.btnEDIT.TabIndex = 2
		Me.btnEDIT.Text = "Modifica"
		Me.btnEDIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.btnEDIT.UseVisualStyleBackColor = True
		'
		'btnDEL
		'
		Me.btnDEL.Dock = System.Windows.Forms.DockStyle.Left
		Me.btnDEL.Enabled = False
		Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
		Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnDEL.Location = New System.Drawing.Point(134, 3)
		Me.btnDEL.Name = "btnDEL"
		Me.btnDEL.Size = New System.Drawing.Size(131, 115)
		Me.btnDEL.TabIndex = 1
		Me.btnDEL.Text = "Elimina"
		Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.btnDEL.UseVisualStyleBackColor = True
		'
		'btnNEW
		'
		Me.btnNEW.Dock = System.Windows.Forms.DockStyle.Left
		Me.btnNEW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnNEW.Image = CType(resources.GetObject("btnNEW.Image"), System.Drawing.Image)
		Me.btnNEW.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnNEW.Location = New System.Drawing.Point(3, 3)
		Me.btnNEW.Name = "btnNEW"
		Me.btnNEW.Size = New System.Drawing.Size(131, 115)
		Me.btnNEW.TabIndex = 0
		Me.btnNEW.Text = "Nuovo"
		Me.btnNEW.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.btnNEW.UseVisualStyleBackColor = True
		'
		'ListViewPianificazioni
		'
		Me.ListViewPianificazioni.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ListViewPianificazioni.FullRowSelect = True
		Me.ListViewPianificazioni.Location = New System.Drawing.Point(0, 121)
		Me.ListViewPianificazioni.MultiSelect = False
		Me.ListViewPianificazioni.Name = "ListViewPianificazioni"
		Me.ListViewPianificazioni.OwnerDraw = True
		Me.ListViewPianificazioni.Size = New System.Drawing.Size(530, 264)
		Me.ListViewPianificazioni.TabIndex = 0
		Me.ListViewPianificazioni.UseCompatibleStateImageBehavior = False
		Me.ListViewPianificazioni.View = System.Windows.Forms.View.Tile
		'
		'frmListPianificazioni
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(530, 385)
		Me.Controls.Add(Me.ListViewPianificazioni)
		Me.Controls.Add(Me.PanelMenu)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmListPianificazioni"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Pianificazioni"
		Me.PanelMenu.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ListViewPianificazioni As IxroLio.clsListViewPianificazioni
	Friend WithEvents PanelMenu As System.Windows.Forms.Panel
	Friend WithEvents btnNEW As System.Windows.Forms.Button
	Friend WithEvents btnEDIT As System.Windows.Forms.Button
	Friend WithEvents btnDEL As System.Windows.Forms.Button
	Friend WithEvents btnExit As System.Windows.Forms.Button

End Class
