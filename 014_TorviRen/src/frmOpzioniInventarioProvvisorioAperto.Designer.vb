<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioniInventarioProvvisorioAperto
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioniInventarioProvvisorioAperto))
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblEliminaProvvisorio = New ClassiInterfaccia.clsLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnEliminaProvvisorio = New ClassiInterfaccia.clsBoxButton()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblConfermaDefinitivo = New ClassiInterfaccia.clsLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnConfermaDefinitivo = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Black
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gold
        Me.lblTitle.Location = New System.Drawing.Point(0, 33)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblTitle.Size = New System.Drawing.Size(792, 108)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Attenzione !!! Inventario Provvisorio Aperto" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con data #DATA#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E' possibile inserire " & _
            "un nuovo documento solo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "scegliendo una delle due possibilità che seguono:"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.btnEXIT)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 141)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(792, 422)
        Me.Panel1.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(5, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(782, 313)
        Me.Panel2.TabIndex = 7
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lblEliminaProvvisorio)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.btnEliminaProvvisorio)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 144)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(782, 163)
        Me.Panel4.TabIndex = 8
        '
        'lblEliminaProvvisorio
        '
        Me.lblEliminaProvvisorio.BackColor = System.Drawing.Color.Black
        Me.lblEliminaProvvisorio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEliminaProvvisorio.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEliminaProvvisorio.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblEliminaProvvisorio.Location = New System.Drawing.Point(358, 0)
        Me.lblEliminaProvvisorio.Name = "lblEliminaProvvisorio"
        Me.lblEliminaProvvisorio.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblEliminaProvvisorio.Size = New System.Drawing.Size(424, 163)
        Me.lblEliminaProvvisorio.TabIndex = 7
        Me.lblEliminaProvvisorio.Text = resources.GetString("lblEliminaProvvisorio.Text")
        Me.lblEliminaProvvisorio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEliminaProvvisorio.TranslateObject = False
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.Location = New System.Drawing.Point(295, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 163)
        Me.Label2.TabIndex = 6
        '
        'btnEliminaProvvisorio
        '
        Me.btnEliminaProvvisorio.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEliminaProvvisorio.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEliminaProvvisorio.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEliminaProvvisorio.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEliminaProvvisorio.BorderColor = System.Drawing.Color.DimGray
        Me.btnEliminaProvvisorio.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEliminaProvvisorio.BorderRoundRect = 10.0!
        Me.btnEliminaProvvisorio.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderColor
        Me.btnEliminaProvvisorio.Debug = False
        Me.btnEliminaProvvisorio.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEliminaProvvisorio.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminaProvvisorio.ForeColor = System.Drawing.Color.White
        Me.btnEliminaProvvisorio.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEliminaProvvisorio.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEliminaProvvisorio.HotWhenPressed = True
        Me.btnEliminaProvvisorio.LastPressed = False
        Me.btnEliminaProvvisorio.Location = New System.Drawing.Point(0, 0)
        Me.btnEliminaProvvisorio.Name = "btnEliminaProvvisorio"
        Me.btnEliminaProvvisorio.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEliminaProvvisorio.Size = New System.Drawing.Size(295, 163)
        Me.btnEliminaProvvisorio.TabIndex = 8
        Me.btnEliminaProvvisorio.Text = "Eliminare l'Inventario Provvisorio"
        Me.btnEliminaProvvisorio.TranslateObject = False
        Me.btnEliminaProvvisorio.UseCompatibleTextRendering = True
        Me.btnEliminaProvvisorio.UseVisualStyleBackColor = True
        Me.btnEliminaProvvisorio.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ClearGrayWithFocus
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Black
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 128)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(782, 16)
        Me.Panel5.TabIndex = 9
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblConfermaDefinitivo)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.btnConfermaDefinitivo)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(782, 128)
        Me.Panel3.TabIndex = 7
        '
        'lblConfermaDefinitivo
        '
        Me.lblConfermaDefinitivo.BackColor = System.Drawing.Color.Black
        Me.lblConfermaDefinitivo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConfermaDefinitivo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfermaDefinitivo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblConfermaDefinitivo.Location = New System.Drawing.Point(358, 0)
        Me.lblConfermaDefinitivo.Name = "lblConfermaDefinitivo"
        Me.lblConfermaDefinitivo.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblConfermaDefinitivo.Size = New System.Drawing.Size(424, 128)
        Me.lblConfermaDefinitivo.TabIndex = 7
        Me.lblConfermaDefinitivo.Text = "Se la Bolla di Entrata NON DEVE rientrare nei conteggi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dell'Inventario Prov" & _
            "visorio Aperto perchè successiva," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "creare l'Inventario Definitivo alla data " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DD DDDD " & _
            "MMMM YYYY."
        Me.lblConfermaDefinitivo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConfermaDefinitivo.TranslateObject = False
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(295, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 128)
        Me.Label1.TabIndex = 6
        '
        'btnConfermaDefinitivo
        '
        Me.btnConfermaDefinitivo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnConfermaDefinitivo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnConfermaDefinitivo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnConfermaDefinitivo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnConfermaDefinitivo.BorderColor = System.Drawing.Color.DimGray
        Me.btnConfermaDefinitivo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnConfermaDefinitivo.BorderRoundRect = 10.0!
        Me.btnConfermaDefinitivo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderColor
        Me.btnConfermaDefinitivo.Debug = False
        Me.btnConfermaDefinitivo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnConfermaDefinitivo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfermaDefinitivo.ForeColor = System.Drawing.Color.White
        Me.btnConfermaDefinitivo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnConfermaDefinitivo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnConfermaDefinitivo.HotWhenPressed = True
        Me.btnConfermaDefinitivo.LastPressed = False
        Me.btnConfermaDefinitivo.Location = New System.Drawing.Point(0, 0)
        Me.btnConfermaDefinitivo.Name = "btnConfermaDefinitivo"
        Me.btnConfermaDefinitivo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnConfermaDefinitivo.Size = New System.Drawing.Size(295, 128)
        Me.btnConfermaDefinitivo.TabIndex = 8
        Me.btnConfermaDefinitivo.Text = "Creare l'Inventario DEFINITIVO"
        Me.btnConfermaDefinitivo.TranslateObject = False
        Me.btnConfermaDefinitivo.UseCompatibleTextRendering = True
        Me.btnConfermaDefinitivo.UseVisualStyleBackColor = True
        Me.btnConfermaDefinitivo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ClearGrayWithFocus
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderColor
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(5, 318)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(782, 99)
        Me.btnEXIT.TabIndex = 8
        Me.btnEXIT.Text = "Abbandonare l'operazione di Inserimento"
        Me.btnEXIT.TranslateObject = False
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ClearGrayWithFocus
        '
        'frmOpzioniInventarioProvvisorioAperto
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(792, 562)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Name = "frmOpzioniInventarioProvvisorioAperto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Inventario Provvisorio Aperto"
        Me.Controls.SetChildIndex(Me.lblTitle, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblConfermaDefinitivo As ClassiInterfaccia.clsLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblEliminaProvvisorio As ClassiInterfaccia.clsLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEliminaProvvisorio As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents btnConfermaDefinitivo As ClassiInterfaccia.clsBoxButton
End Class
