<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestPianificazione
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
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestPianificazione))
    Me.dtStart = New System.Windows.Forms.DateTimePicker
    Me.Label1 = New System.Windows.Forms.Label
    Me.dtStop = New System.Windows.Forms.DateTimePicker
    Me.Label2 = New System.Windows.Forms.Label
    Me.btnTest = New System.Windows.Forms.Button
    Me.ListViewDate = New System.Windows.Forms.ListView
    Me.ListViewTime = New System.Windows.Forms.ListView
    Me.btnExit = New System.Windows.Forms.Button
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
    Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
    Me.SuspendLayout()
    '
    'dtStart
    '
    Me.dtStart.Location = New System.Drawing.Point(71, 43)
    Me.dtStart.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.dtStart.Name = "dtStart"
    Me.dtStart.Size = New System.Drawing.Size(211, 23)
    Me.dtStart.TabIndex = 4
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(-17, 43)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(82, 25)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "Dalla data"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'dtStop
    '
    Me.dtStop.Location = New System.Drawing.Point(71, 80)
    Me.dtStop.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.dtStop.Name = "dtStop"
    Me.dtStop.Size = New System.Drawing.Size(211, 23)
    Me.dtStop.TabIndex = 6
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(-8, 80)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(73, 25)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Alla data"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'btnTest
    '
    Me.btnTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnTest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.btnTest.Image = CType(resources.GetObject("btnTest.Image"), System.Drawing.Image)
    Me.btnTest.Location = New System.Drawing.Point(288, 4)
    Me.btnTest.Name = "btnTest"
    Me.btnTest.Size = New System.Drawing.Size(104, 101)
    Me.btnTest.TabIndex = 8
    Me.btnTest.Text = "TEST"
    Me.btnTest.UseVisualStyleBackColor = True
    '
    'ListViewDate
    '
    Me.ListViewDate.FullRowSelect = True
    Me.ListViewDate.Location = New System.Drawing.Point(6, 131)
    Me.ListViewDate.MultiSelect = False
    Me.ListViewDate.Name = "ListViewDate"
    Me.ListViewDate.ShowItemToolTips = True
    Me.ListViewDate.Size = New System.Drawing.Size(276, 179)
    Me.ListViewDate.TabIndex = 9
    Me.ListViewDate.UseCompatibleStateImageBehavior = False
    Me.ListViewDate.View = System.Windows.Forms.View.SmallIcon
    '
    'ListViewTime
    '
    Me.ListViewTime.FullRowSelect = True
    Me.ListViewTime.Location = New System.Drawing.Point(288, 131)
    Me.ListViewTime.MultiSelect = False
    Me.ListViewTime.Name = "ListViewTime"
    Me.ListViewTime.ShowItemToolTips = True
    Me.ListViewTime.Size = New System.Drawing.Size(104, 179)
    Me.ListViewTime.TabIndex = 10
    Me.ListViewTime.UseCompatibleStateImageBehavior = False
    Me.ListViewTime.View = System.Windows.Forms.View.SmallIcon
    '
    'btnExit
    '
    Me.btnExit.Location = New System.Drawing.Point(6, 4)
    Me.btnExit.Name = "btnExit"
    Me.btnExit.Size = New System.Drawing.Size(64, 30)
    Me.btnExit.TabIndex = 11
    Me.btnExit.Text = "Esci"
    Me.btnExit.UseVisualStyleBackColor = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(3, 112)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(41, 16)
    Me.Label3.TabIndex = 12
    Me.Label3.Text = "Giorni"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(285, 112)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(107, 16)
    Me.Label4.TabIndex = 13
    Me.Label4.Text = "Orari"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Location = New System.Drawing.Point(76, 4)
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(206, 30)
    Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
    Me.ProgressBar1.TabIndex = 14
    Me.ProgressBar1.Visible = False
    '
    'BackgroundWorker1
    '
    Me.BackgroundWorker1.WorkerSupportsCancellation = True
    '
    'Timer1
    '
    '
    'Timer2
    '
    Me.Timer2.Interval = 1000
    '
    'frmTestPianificazione
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(397, 316)
    Me.Controls.Add(Me.ProgressBar1)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.btnExit)
    Me.Controls.Add(Me.ListViewTime)
    Me.Controls.Add(Me.ListViewDate)
    Me.Controls.Add(Me.btnTest)
    Me.Controls.Add(Me.dtStart)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.dtStop)
    Me.Controls.Add(Me.Label2)
    Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmTestPianificazione"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Test di Pianificazione"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents dtStart As System.Windows.Forms.DateTimePicker
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents dtStop As System.Windows.Forms.DateTimePicker
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents btnTest As System.Windows.Forms.Button
  Friend WithEvents ListViewDate As System.Windows.Forms.ListView
  Friend WithEvents ListViewTime As System.Windows.Forms.ListView
  Friend WithEvents btnExit As System.Windows.Forms.Button
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
  Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents Timer2 As System.Windows.Forms.Timer

End Class
