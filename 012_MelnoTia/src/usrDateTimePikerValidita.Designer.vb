<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrDateTimePikerValidita
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtINIZIO = New MelnoTia.clsDateTimePikerValidita()
        Me.pnlInizio = New System.Windows.Forms.Panel()
        Me.lblDA = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dtFINE = New MelnoTia.clsDateTimePikerValidita()
        Me.lblA = New ClassiInterfaccia.clsLabel()
        Me.pnlInizio.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtINIZIO
        '
        Me.dtINIZIO.CustomFormat = "dddd dd MMMM yyyy HH.mm.ss"
        Me.dtINIZIO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtINIZIO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtINIZIO.Location = New System.Drawing.Point(53, 3)
        Me.dtINIZIO.MinimumSize = New System.Drawing.Size(310, 23)
        Me.dtINIZIO.Name = "dtINIZIO"
        Me.dtINIZIO.ShowUpDown = True
        Me.dtINIZIO.Size = New System.Drawing.Size(310, 23)
        Me.dtINIZIO.TabIndex = 0
        Me.dtINIZIO.TipoData = ClassiArticolo.ClassiArticoli.TipoDataValidita.Inizio
        Me.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
        Me.dtINIZIO.TranslateObject = False
        '
        'pnlInizio
        '
        Me.pnlInizio.Controls.Add(Me.dtINIZIO)
        Me.pnlInizio.Controls.Add(Me.lblDA)
        Me.pnlInizio.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInizio.Location = New System.Drawing.Point(0, 0)
        Me.pnlInizio.Name = "pnlInizio"
        Me.pnlInizio.Padding = New System.Windows.Forms.Padding(3, 3, 8, 3)
        Me.pnlInizio.Size = New System.Drawing.Size(366, 30)
        Me.pnlInizio.TabIndex = 1
        '
        'lblDA
        '
        Me.lblDA.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDA.Location = New System.Drawing.Point(3, 3)
        Me.lblDA.Name = "lblDA"
        Me.lblDA.Size = New System.Drawing.Size(50, 24)
        Me.lblDA.TabIndex = 2
        Me.lblDA.Text = "Da"
        Me.lblDA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDA.TranslateObject = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dtFINE)
        Me.Panel1.Controls.Add(Me.lblA)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3, 3, 8, 3)
        Me.Panel1.Size = New System.Drawing.Size(366, 30)
        Me.Panel1.TabIndex = 2
        '
        'dtFINE
        '
        Me.dtFINE.CustomFormat = "dddd dd MMMM yyyy HH.mm.ss"
        Me.dtFINE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtFINE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFINE.Location = New System.Drawing.Point(53, 3)
        Me.dtFINE.MinimumSize = New System.Drawing.Size(310, 23)
        Me.dtFINE.Name = "dtFINE"
        Me.dtFINE.ShowUpDown = True
        Me.dtFINE.Size = New System.Drawing.Size(310, 23)
        Me.dtFINE.TabIndex = 0
        Me.dtFINE.TipoData = ClassiArticolo.ClassiArticoli.TipoDataValidita.Fine
        Me.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
        Me.dtFINE.TranslateObject = False
        '
        'lblA
        '
        Me.lblA.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblA.Location = New System.Drawing.Point(3, 3)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(50, 24)
        Me.lblA.TabIndex = 2
        Me.lblA.Text = "A"
        Me.lblA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblA.TranslateObject = True
        '
        'usrDateTimePikerValidita
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlInizio)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(370, 64)
        Me.MinimumSize = New System.Drawing.Size(370, 64)
        Me.Name = "usrDateTimePikerValidita"
        Me.Size = New System.Drawing.Size(366, 60)
        Me.pnlInizio.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents pnlInizio As System.Windows.Forms.Panel
    Private WithEvents lblDA As ClassiInterfaccia.clsLabel
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents lblA As ClassiInterfaccia.clsLabel
    Friend WithEvents dtINIZIO As MelnoTia.clsDateTimePikerValidita
    Friend WithEvents dtFINE As MelnoTia.clsDateTimePikerValidita

End Class
