<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartApplication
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
	'Può essere modificata solo utilizzando Progettazione Windows Form.  
	'Non modificarla utilizzando l'editor del codice.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStartApplication))
		Me.TimerStartApp = New System.Windows.Forms.Timer(Me.components)
		Me.Label1 = New ClassiInterfaccia.clsLabel()
		Me.SuspendLayout()
		'
		'TimerStartApp
		'
		Me.TimerStartApp.Enabled = True
		Me.TimerStartApp.Interval = 1000
		'
		'Label1
		'
		Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
		Me.Label1.Location = New System.Drawing.Point(0, 33)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(221, 44)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Avvio Regia..."
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'frmStartApplication
		'
		Me.ButtonsFormEnabled = False
		Me.ClientSize = New System.Drawing.Size(221, 77)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmStartApplication"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.TextForm = "Regia"
		Me.TopMost = True
		Me.Controls.SetChildIndex(Me.Label1, 0)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents TimerStartApp As System.Windows.Forms.Timer
	Friend WithEvents Label1 As ClassiInterfaccia.clsLabel

End Class
