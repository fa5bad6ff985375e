<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGruppi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGruppi))
        Me.panelRIGHT = New System.Windows.Forms.Panel
        Me.GroupBoxOperatori = New GroupBoxOperatori
        Me.lstOperatori = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnRemoveOperatore = New System.Windows.Forms.Button
        Me.btnAddOperatore = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.GroupBoxOperazioni = New GroupBoxOperatori
        Me.ListViewOperazioni = New System.Windows.Forms.ListView
        Me.GroupBoxGruppo = New GroupBoxOperatori
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.PanelEditMenu = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.PanelLEFT = New System.Windows.Forms.Panel
        Me.GroupBoxGRUPPI = New GroupBoxOperatori
        Me.lstGruppi = New System.Windows.Forms.ListBox
        Me.PanelMENU = New System.Windows.Forms.Panel
        Me.btnDEL = New System.Windows.Forms.Button
        Me.btnADD = New System.Windows.Forms.Button
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.panelRIGHT.SuspendLayout()
        Me.GroupBoxOperatori.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBoxOperazioni.SuspendLayout()
        Me.GroupBoxGruppo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEditMenu.SuspendLayout()
        Me.PanelLEFT.SuspendLayout()
        Me.GroupBoxGRUPPI.SuspendLayout()
        Me.PanelMENU.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelRIGHT
        '
        Me.panelRIGHT.Controls.Add(Me.GroupBoxOperatori)
        Me.panelRIGHT.Controls.Add(Me.Splitter1)
        Me.panelRIGHT.Controls.Add(Me.GroupBoxOperazioni)
        Me.panelRIGHT.Controls.Add(Me.GroupBoxGruppo)
        Me.panelRIGHT.Controls.Add(Me.PanelEditMenu)
        Me.panelRIGHT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelRIGHT.Location = New System.Drawing.Point(250, 3)
        Me.panelRIGHT.Name = "panelRIGHT"
        Me.panelRIGHT.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.panelRIGHT.Size = New System.Drawing.Size(496, 572)
        Me.panelRIGHT.TabIndex = 1
        '
        'GroupBoxOperatori
        '
        Me.GroupBoxOperatori.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxOperatori.Controls.Add(Me.lstOperatori)
        Me.GroupBoxOperatori.Controls.Add(Me.Panel1)
        Me.GroupBoxOperatori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxOperatori.Location = New System.Drawing.Point(327, 150)
        Me.GroupBoxOperatori.Name = "GroupBoxOperatori"
        Me.GroupBoxOperatori.RoundRect = 0
        Me.GroupBoxOperatori.Size = New System.Drawing.Size(169, 422)
        Me.GroupBoxOperatori.TabIndex = 2
        Me.GroupBoxOperatori.TabStop = False
        Me.GroupBoxOperatori.Text = "Operatori del gruppo"
        '
        'lstOperatori
        '
        Me.lstOperatori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOperatori.FormattingEnabled = True
        Me.lstOperatori.HorizontalScrollbar = True
        Me.lstOperatori.IntegralHeight = False
        Me.lstOperatori.ItemHeight = 16
        Me.lstOperatori.Location = New System.Drawing.Point(3, 48)
        Me.lstOperatori.Name = "lstOperatori"
        Me.lstOperatori.Size = New System.Drawing.Size(163, 371)
        Me.lstOperatori.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRemoveOperatore)
        Me.Panel1.Controls.Add(Me.btnAddOperatore)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(163, 29)
        Me.Panel1.TabIndex = 4
        '
        'btnRemoveOperatore
        '
        Me.btnRemoveOperatore.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRemoveOperatore.Enabled = False
        Me.btnRemoveOperatore.Image = My.Resources.Resources.minus
        Me.btnRemoveOperatore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveOperatore.Location = New System.Drawing.Point(90, 0)
        Me.btnRemoveOperatore.Name = "btnRemoveOperatore"
        Me.btnRemoveOperatore.Size = New System.Drawing.Size(90, 29)
        Me.btnRemoveOperatore.TabIndex = 4
        Me.btnRemoveOperatore.Text = "Rimuovi"
        Me.btnRemoveOperatore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRemoveOperatore.UseVisualStyleBackColor = True
        '
        'btnAddOperatore
        '
        Me.btnAddOperatore.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAddOperatore.Image = My.Resources.Resources.plus
        Me.btnAddOperatore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddOperatore.Location = New System.Drawing.Point(0, 0)
        Me.btnAddOperatore.Name = "btnAddOperatore"
        Me.btnAddOperatore.Size = New System.Drawing.Size(90, 29)
        Me.btnAddOperatore.TabIndex = 3
        Me.btnAddOperatore.Text = "Aggiungi"
        Me.btnAddOperatore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddOperatore.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(317, 150)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(10, 422)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'GroupBoxOperazioni
        '
        Me.GroupBoxOperazioni.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxOperazioni.Controls.Add(Me.ListViewOperazioni)
        Me.GroupBoxOperazioni.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBoxOperazioni.Location = New System.Drawing.Point(3, 150)
        Me.GroupBoxOperazioni.Name = "GroupBoxOperazioni"
        Me.GroupBoxOperazioni.RoundRect = 0
        Me.GroupBoxOperazioni.Size = New System.Drawing.Size(314, 422)
        Me.GroupBoxOperazioni.TabIndex = 3
        Me.GroupBoxOperazioni.TabStop = False
        Me.GroupBoxOperazioni.Text = "Operazioni"
        '
        'ListViewOperazioni
        '
        Me.ListViewOperazioni.CheckBoxes = True
        Me.ListViewOperazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewOperazioni.Location = New System.Drawing.Point(3, 19)
        Me.ListViewOperazioni.Name = "ListViewOperazioni"
        Me.ListViewOperazioni.Size = New System.Drawing.Size(308, 400)
        Me.ListViewOperazioni.TabIndex = 1
        Me.ListViewOperazioni.UseCompatibleStateImageBehavior = False
        Me.ListViewOperazioni.View = System.Windows.Forms.View.List
        '
        'GroupBoxGruppo
        '
        Me.GroupBoxGruppo.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxGruppo.Controls.Add(Me.PictureBox1)
        Me.GroupBoxGruppo.Controls.Add(Me.Label1)
        Me.GroupBoxGruppo.Controls.Add(Me.txtNome)
        Me.GroupBoxGruppo.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxGruppo.Location = New System.Drawing.Point(3, 82)
        Me.GroupBoxGruppo.Name = "GroupBoxGruppo"
        Me.GroupBoxGruppo.RoundRect = 0
        Me.GroupBoxGruppo.Size = New System.Drawing.Size(493, 68)
        Me.GroupBoxGruppo.TabIndex = 0
        Me.GroupBoxGruppo.TabStop = False
        Me.GroupBoxGruppo.Text = "Gruppo"
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = CType(resources.GetObject("PictureBox1.ErrorImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(43, 42)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(50, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nome gruppo"
        '
        'txtNome
        '
        Me.txtNome.Enabled = False
        Me.txtNome.Location = New System.Drawing.Point(53, 39)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(434, 23)
        Me.txtNome.TabIndex = 1
        '
        'PanelEditMenu
        '
        Me.PanelEditMenu.Controls.Add(Me.btnExit)
        Me.PanelEditMenu.Controls.Add(Me.btnSave)
        Me.PanelEditMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEditMenu.Location = New System.Drawing.Point(3, 0)
        Me.PanelEditMenu.Name = "PanelEditMenu"
        Me.PanelEditMenu.Size = New System.Drawing.Size(493, 82)
        Me.PanelEditMenu.TabIndex = 1
        '
        'btnExit
        '
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.Location = New System.Drawing.Point(114, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Padding = New System.Windows.Forms.Padding(5)
        Me.btnExit.Size = New System.Drawing.Size(120, 82)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSave.Enabled = False
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.Location = New System.Drawing.Point(0, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(5)
        Me.btnSave.Size = New System.Drawing.Size(114, 82)
        Me.btnSave.TabIndex = 22
        Me.btnSave.Text = "Conferma"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'PanelLEFT
        '
        Me.PanelLEFT.Controls.Add(Me.GroupBoxGRUPPI)
        Me.PanelLEFT.Controls.Add(Me.PanelMENU)
        Me.PanelLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLEFT.Location = New System.Drawing.Point(3, 3)
        Me.PanelLEFT.Name = "PanelLEFT"
        Me.PanelLEFT.Size = New System.Drawing.Size(237, 572)
        Me.PanelLEFT.TabIndex = 2
        '
        'GroupBoxGRUPPI
        '
        Me.GroupBoxGRUPPI.BorderColor = System.Drawing.Color.Black
        Me.GroupBoxGRUPPI.Controls.Add(Me.lstGruppi)
        Me.GroupBoxGRUPPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxGRUPPI.Location = New System.Drawing.Point(0, 82)
        Me.GroupBoxGRUPPI.Name = "GroupBoxGRUPPI"
        Me.GroupBoxGRUPPI.RoundRect = 0
        Me.GroupBoxGRUPPI.Size = New System.Drawing.Size(237, 490)
        Me.GroupBoxGRUPPI.TabIndex = 0
        Me.GroupBoxGRUPPI.TabStop = False
        Me.GroupBoxGRUPPI.Text = "Gruppi"
        '
        'lstGruppi
        '
        Me.lstGruppi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstGruppi.FormattingEnabled = True
        Me.lstGruppi.HorizontalScrollbar = True
        Me.lstGruppi.IntegralHeight = False
        Me.lstGruppi.ItemHeight = 16
        Me.lstGruppi.Location = New System.Drawing.Point(3, 19)
        Me.lstGruppi.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lstGruppi.Name = "lstGruppi"
        Me.lstGruppi.Size = New System.Drawing.Size(231, 468)
        Me.lstGruppi.TabIndex = 1
        '
        'PanelMENU
        '
        Me.PanelMENU.Controls.Add(Me.btnDEL)
        Me.PanelMENU.Controls.Add(Me.btnADD)
        Me.PanelMENU.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMENU.Location = New System.Drawing.Point(0, 0)
        Me.PanelMENU.Name = "PanelMENU"
        Me.PanelMENU.Size = New System.Drawing.Size(237, 82)
        Me.PanelMENU.TabIndex = 1
        '
        'btnDEL
        '
        Me.btnDEL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDEL.Enabled = False
        Me.btnDEL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDEL.Image = CType(resources.GetObject("btnDEL.Image"), System.Drawing.Image)
        Me.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDEL.Location = New System.Drawing.Point(115, 0)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.Size = New System.Drawing.Size(122, 82)
        Me.btnDEL.TabIndex = 1
        Me.btnDEL.Text = "Rimuovi"
        Me.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDEL.UseVisualStyleBackColor = True
        '
        'btnADD
        '
        Me.btnADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnADD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADD.Image = CType(resources.GetObject("btnADD.Image"), System.Drawing.Image)
        Me.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnADD.Location = New System.Drawing.Point(0, 0)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(115, 82)
        Me.btnADD.TabIndex = 0
        Me.btnADD.Text = "Aggiungi"
        Me.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnADD.UseVisualStyleBackColor = True
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(240, 3)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(10, 572)
        Me.Splitter2.TabIndex = 5
        Me.Splitter2.TabStop = False
        '
        'frmGruppi
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(749, 578)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelRIGHT)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.PanelLEFT)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimumSize = New System.Drawing.Size(751, 580)
        Me.Name = "frmGruppi"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gruppi Operatori"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panelRIGHT.ResumeLayout(False)
        Me.GroupBoxOperatori.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBoxOperazioni.ResumeLayout(False)
        Me.GroupBoxGruppo.ResumeLayout(False)
        Me.GroupBoxGruppo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEditMenu.ResumeLayout(False)
        Me.PanelLEFT.ResumeLayout(False)
        Me.GroupBoxGRUPPI.ResumeLayout(False)
        Me.PanelMENU.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxGRUPPI As GroupBoxOperatori
    Friend WithEvents panelRIGHT As System.Windows.Forms.Panel
    Friend WithEvents PanelLEFT As System.Windows.Forms.Panel
    Friend WithEvents lstGruppi As System.Windows.Forms.ListBox
    Friend WithEvents PanelMENU As System.Windows.Forms.Panel
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents btnDEL As System.Windows.Forms.Button
    Friend WithEvents GroupBoxGruppo As GroupBoxOperatori
    Friend WithEvents PanelEditMenu As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxOperatori As GroupBoxOperatori
    Friend WithEvents lstOperatori As System.Windows.Forms.ListBox
    Friend WithEvents GroupBoxOperazioni As GroupBoxOperatori
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnAddOperatore As System.Windows.Forms.Button
    Friend WithEvents btnRemoveOperatore As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ListViewOperazioni As System.Windows.Forms.ListView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
End Class
