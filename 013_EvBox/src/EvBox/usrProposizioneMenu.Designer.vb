Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrProposizioneMenu
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.lblMENU = New System.Windows.Forms.Label
        Me.lblORDINE = New System.Windows.Forms.Label
        Me.oPnlScontrino = New System.Windows.Forms.Panel
        Me.lblSCONTRINO = New System.Windows.Forms.Label
        Me.oPnlProposti = New System.Windows.Forms.Panel
        Me.lblPROPOSTI = New System.Windows.Forms.Label
        Me.pnlmenuInside = New System.Windows.Forms.Panel
        Me.pnlMenuInsidePREZZO = New System.Windows.Forms.Panel
        Me.lblMenuValPREZZO = New System.Windows.Forms.Label
        Me.lblMenuTitPREZZO = New System.Windows.Forms.Label
        Me.pnlMenuInsideALTRO = New System.Windows.Forms.Panel
        Me.lblMenuValALTRO = New System.Windows.Forms.Label
        Me.lblMenuTitALTRO = New System.Windows.Forms.Label
        Me.pnlMenuInsideTOTALE = New System.Windows.Forms.Panel
        Me.lblMenuValTOTALE = New System.Windows.Forms.Label
        Me.lblMenuTitTOTALE = New System.Windows.Forms.Label
        Me.pnlScontrinoInside = New System.Windows.Forms.Panel
        Me.pnlScontrinoInsideTOTALE = New System.Windows.Forms.Panel
        Me.lblScontrinoValTOTALE = New System.Windows.Forms.Label
        Me.lblScontrinoTitTOTALE = New System.Windows.Forms.Label
        Me.pnlScontrinoInsideALTRO = New System.Windows.Forms.Panel
        Me.lblScontrinoValALTRO = New System.Windows.Forms.Label
        Me.lblScontrinoTitALTRO = New System.Windows.Forms.Label
        Me.pnlScontrinoInsidePREZZO = New System.Windows.Forms.Panel
        Me.lblScontrinoValPREZZO = New System.Windows.Forms.Label
        Me.lblScontrinoTitPREZZO = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlMenu.SuspendLayout()
        Me.oPnlScontrino.SuspendLayout()
        Me.oPnlProposti.SuspendLayout()
        Me.pnlmenuInside.SuspendLayout()
        Me.pnlMenuInsidePREZZO.SuspendLayout()
        Me.pnlMenuInsideALTRO.SuspendLayout()
        Me.pnlMenuInsideTOTALE.SuspendLayout()
        Me.pnlScontrinoInside.SuspendLayout()
        Me.pnlScontrinoInsideTOTALE.SuspendLayout()
        Me.pnlScontrinoInsideALTRO.SuspendLayout()
        Me.pnlScontrinoInsidePREZZO.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.lblMENU)
        Me.pnlMenu.Controls.Add(Me.pnlmenuInside)
        Me.pnlMenu.Controls.Add(Me.lblORDINE)
        Me.pnlMenu.Controls.Add(Me.Panel1)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(292, 98)
        Me.pnlMenu.TabIndex = 0
        '
        'lblMENU
        '
        Me.lblMENU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMENU.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMENU.ForeColor = System.Drawing.Color.Gold
        Me.lblMENU.Location = New System.Drawing.Point(29, 0)
        Me.lblMENU.Name = "lblMENU"
        Me.lblMENU.Size = New System.Drawing.Size(253, 41)
        Me.lblMENU.TabIndex = 1
        Me.lblMENU.Text = "Menu"
        '
        'lblORDINE
        '
        Me.lblORDINE.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblORDINE.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblORDINE.Location = New System.Drawing.Point(0, 0)
        Me.lblORDINE.Name = "lblORDINE"
        Me.lblORDINE.Size = New System.Drawing.Size(29, 98)
        Me.lblORDINE.TabIndex = 3
        Me.lblORDINE.Text = "1"
        '
        'oPnlScontrino
        '
        Me.oPnlScontrino.Controls.Add(Me.lblSCONTRINO)
        Me.oPnlScontrino.Controls.Add(Me.pnlScontrinoInside)
        Me.oPnlScontrino.Dock = System.Windows.Forms.DockStyle.Left
        Me.oPnlScontrino.Location = New System.Drawing.Point(292, 0)
        Me.oPnlScontrino.Name = "oPnlScontrino"
        Me.oPnlScontrino.Size = New System.Drawing.Size(232, 98)
        Me.oPnlScontrino.TabIndex = 1
        '
        'lblSCONTRINO
        '
        Me.lblSCONTRINO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSCONTRINO.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO.Location = New System.Drawing.Point(0, 0)
        Me.lblSCONTRINO.Name = "lblSCONTRINO"
        Me.lblSCONTRINO.Size = New System.Drawing.Size(232, 41)
        Me.lblSCONTRINO.TabIndex = 1
        Me.lblSCONTRINO.Text = "Scontrino"
        '
        'oPnlProposti
        '
        Me.oPnlProposti.Controls.Add(Me.lblPROPOSTI)
        Me.oPnlProposti.Controls.Add(Me.Panel2)
        Me.oPnlProposti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.oPnlProposti.Location = New System.Drawing.Point(524, 0)
        Me.oPnlProposti.Name = "oPnlProposti"
        Me.oPnlProposti.Size = New System.Drawing.Size(226, 98)
        Me.oPnlProposti.TabIndex = 2
        '
        'lblPROPOSTI
        '
        Me.lblPROPOSTI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPROPOSTI.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPROPOSTI.Location = New System.Drawing.Point(13, 0)
        Me.lblPROPOSTI.Name = "lblPROPOSTI"
        Me.lblPROPOSTI.Size = New System.Drawing.Size(213, 98)
        Me.lblPROPOSTI.TabIndex = 1
        Me.lblPROPOSTI.Text = "Proposti"
        '
        'pnlmenuInside
        '
        Me.pnlmenuInside.Controls.Add(Me.pnlMenuInsideTOTALE)
        Me.pnlmenuInside.Controls.Add(Me.pnlMenuInsideALTRO)
        Me.pnlmenuInside.Controls.Add(Me.pnlMenuInsidePREZZO)
        Me.pnlmenuInside.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlmenuInside.Location = New System.Drawing.Point(29, 41)
        Me.pnlmenuInside.MinimumSize = New System.Drawing.Size(200, 57)
        Me.pnlmenuInside.Name = "pnlmenuInside"
        Me.pnlmenuInside.Size = New System.Drawing.Size(253, 57)
        Me.pnlmenuInside.TabIndex = 4
        '
        'pnlMenuInsidePREZZO
        '
        Me.pnlMenuInsidePREZZO.Controls.Add(Me.lblMenuValPREZZO)
        Me.pnlMenuInsidePREZZO.Controls.Add(Me.lblMenuTitPREZZO)
        Me.pnlMenuInsidePREZZO.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenuInsidePREZZO.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenuInsidePREZZO.MinimumSize = New System.Drawing.Size(67, 57)
        Me.pnlMenuInsidePREZZO.Name = "pnlMenuInsidePREZZO"
        Me.pnlMenuInsidePREZZO.Size = New System.Drawing.Size(88, 57)
        Me.pnlMenuInsidePREZZO.TabIndex = 7
        '
        'lblMenuValPREZZO
        '
        Me.lblMenuValPREZZO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenuValPREZZO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenuValPREZZO.Location = New System.Drawing.Point(0, 21)
        Me.lblMenuValPREZZO.Name = "lblMenuValPREZZO"
        Me.lblMenuValPREZZO.Size = New System.Drawing.Size(88, 36)
        Me.lblMenuValPREZZO.TabIndex = 4
        Me.lblMenuValPREZZO.Text = "9.999,99"
        Me.lblMenuValPREZZO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMenuTitPREZZO
        '
        Me.lblMenuTitPREZZO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMenuTitPREZZO.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenuTitPREZZO.Location = New System.Drawing.Point(0, 0)
        Me.lblMenuTitPREZZO.Name = "lblMenuTitPREZZO"
        Me.lblMenuTitPREZZO.Size = New System.Drawing.Size(88, 21)
        Me.lblMenuTitPREZZO.TabIndex = 5
        Me.lblMenuTitPREZZO.Text = "Prezzo menu"
        Me.lblMenuTitPREZZO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMenuInsideALTRO
        '
        Me.pnlMenuInsideALTRO.Controls.Add(Me.lblMenuValALTRO)
        Me.pnlMenuInsideALTRO.Controls.Add(Me.lblMenuTitALTRO)
        Me.pnlMenuInsideALTRO.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenuInsideALTRO.Location = New System.Drawing.Point(88, 0)
        Me.pnlMenuInsideALTRO.MinimumSize = New System.Drawing.Size(67, 57)
        Me.pnlMenuInsideALTRO.Name = "pnlMenuInsideALTRO"
        Me.pnlMenuInsideALTRO.Size = New System.Drawing.Size(77, 57)
        Me.pnlMenuInsideALTRO.TabIndex = 8
        '
        'lblMenuValALTRO
        '
        Me.lblMenuValALTRO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenuValALTRO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenuValALTRO.Location = New System.Drawing.Point(0, 21)
        Me.lblMenuValALTRO.Name = "lblMenuValALTRO"
        Me.lblMenuValALTRO.Size = New System.Drawing.Size(77, 36)
        Me.lblMenuValALTRO.TabIndex = 4
        Me.lblMenuValALTRO.Text = "+9.999,99"
        Me.lblMenuValALTRO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMenuTitALTRO
        '
        Me.lblMenuTitALTRO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMenuTitALTRO.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenuTitALTRO.Location = New System.Drawing.Point(0, 0)
        Me.lblMenuTitALTRO.Name = "lblMenuTitALTRO"
        Me.lblMenuTitALTRO.Size = New System.Drawing.Size(77, 21)
        Me.lblMenuTitALTRO.TabIndex = 5
        Me.lblMenuTitALTRO.Text = "Altro"
        Me.lblMenuTitALTRO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMenuInsideTOTALE
        '
        Me.pnlMenuInsideTOTALE.Controls.Add(Me.lblMenuValTOTALE)
        Me.pnlMenuInsideTOTALE.Controls.Add(Me.lblMenuTitTOTALE)
        Me.pnlMenuInsideTOTALE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuInsideTOTALE.Location = New System.Drawing.Point(165, 0)
        Me.pnlMenuInsideTOTALE.MinimumSize = New System.Drawing.Size(67, 57)
        Me.pnlMenuInsideTOTALE.Name = "pnlMenuInsideTOTALE"
        Me.pnlMenuInsideTOTALE.Size = New System.Drawing.Size(88, 57)
        Me.pnlMenuInsideTOTALE.TabIndex = 9
        '
        'lblMenuValTOTALE
        '
        Me.lblMenuValTOTALE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMenuValTOTALE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenuValTOTALE.ForeColor = System.Drawing.Color.Gold
        Me.lblMenuValTOTALE.Location = New System.Drawing.Point(0, 21)
        Me.lblMenuValTOTALE.Name = "lblMenuValTOTALE"
        Me.lblMenuValTOTALE.Size = New System.Drawing.Size(88, 36)
        Me.lblMenuValTOTALE.TabIndex = 4
        Me.lblMenuValTOTALE.Text = "9.999,99"
        Me.lblMenuValTOTALE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMenuTitTOTALE
        '
        Me.lblMenuTitTOTALE.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMenuTitTOTALE.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMenuTitTOTALE.Location = New System.Drawing.Point(0, 0)
        Me.lblMenuTitTOTALE.Name = "lblMenuTitTOTALE"
        Me.lblMenuTitTOTALE.Size = New System.Drawing.Size(88, 21)
        Me.lblMenuTitTOTALE.TabIndex = 5
        Me.lblMenuTitTOTALE.Text = "Nuovo Totale"
        Me.lblMenuTitTOTALE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlScontrinoInside
        '
        Me.pnlScontrinoInside.Controls.Add(Me.pnlScontrinoInsideTOTALE)
        Me.pnlScontrinoInside.Controls.Add(Me.pnlScontrinoInsideALTRO)
        Me.pnlScontrinoInside.Controls.Add(Me.pnlScontrinoInsidePREZZO)
        Me.pnlScontrinoInside.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlScontrinoInside.Location = New System.Drawing.Point(0, 41)
        Me.pnlScontrinoInside.MinimumSize = New System.Drawing.Size(210, 57)
        Me.pnlScontrinoInside.Name = "pnlScontrinoInside"
        Me.pnlScontrinoInside.Size = New System.Drawing.Size(232, 57)
        Me.pnlScontrinoInside.TabIndex = 5
        '
        'pnlScontrinoInsideTOTALE
        '
        Me.pnlScontrinoInsideTOTALE.Controls.Add(Me.lblScontrinoValTOTALE)
        Me.pnlScontrinoInsideTOTALE.Controls.Add(Me.lblScontrinoTitTOTALE)
        Me.pnlScontrinoInsideTOTALE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScontrinoInsideTOTALE.Location = New System.Drawing.Point(144, 0)
        Me.pnlScontrinoInsideTOTALE.MinimumSize = New System.Drawing.Size(66, 57)
        Me.pnlScontrinoInsideTOTALE.Name = "pnlScontrinoInsideTOTALE"
        Me.pnlScontrinoInsideTOTALE.Size = New System.Drawing.Size(88, 57)
        Me.pnlScontrinoInsideTOTALE.TabIndex = 9
        '
        'lblScontrinoValTOTALE
        '
        Me.lblScontrinoValTOTALE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblScontrinoValTOTALE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontrinoValTOTALE.ForeColor = System.Drawing.Color.Gold
        Me.lblScontrinoValTOTALE.Location = New System.Drawing.Point(0, 21)
        Me.lblScontrinoValTOTALE.Name = "lblScontrinoValTOTALE"
        Me.lblScontrinoValTOTALE.Size = New System.Drawing.Size(88, 36)
        Me.lblScontrinoValTOTALE.TabIndex = 4
        Me.lblScontrinoValTOTALE.Text = "9.999,99"
        Me.lblScontrinoValTOTALE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblScontrinoTitTOTALE
        '
        Me.lblScontrinoTitTOTALE.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblScontrinoTitTOTALE.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontrinoTitTOTALE.Location = New System.Drawing.Point(0, 0)
        Me.lblScontrinoTitTOTALE.Name = "lblScontrinoTitTOTALE"
        Me.lblScontrinoTitTOTALE.Size = New System.Drawing.Size(88, 21)
        Me.lblScontrinoTitTOTALE.TabIndex = 5
        Me.lblScontrinoTitTOTALE.Text = "Tot. attuale"
        Me.lblScontrinoTitTOTALE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlScontrinoInsideALTRO
        '
        Me.pnlScontrinoInsideALTRO.Controls.Add(Me.lblScontrinoValALTRO)
        Me.pnlScontrinoInsideALTRO.Controls.Add(Me.lblScontrinoTitALTRO)
        Me.pnlScontrinoInsideALTRO.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlScontrinoInsideALTRO.Location = New System.Drawing.Point(67, 0)
        Me.pnlScontrinoInsideALTRO.MinimumSize = New System.Drawing.Size(77, 57)
        Me.pnlScontrinoInsideALTRO.Name = "pnlScontrinoInsideALTRO"
        Me.pnlScontrinoInsideALTRO.Size = New System.Drawing.Size(77, 57)
        Me.pnlScontrinoInsideALTRO.TabIndex = 8
        '
        'lblScontrinoValALTRO
        '
        Me.lblScontrinoValALTRO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblScontrinoValALTRO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontrinoValALTRO.Location = New System.Drawing.Point(0, 21)
        Me.lblScontrinoValALTRO.Name = "lblScontrinoValALTRO"
        Me.lblScontrinoValALTRO.Size = New System.Drawing.Size(77, 36)
        Me.lblScontrinoValALTRO.TabIndex = 4
        Me.lblScontrinoValALTRO.Text = "+9.999,99"
        Me.lblScontrinoValALTRO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblScontrinoTitALTRO
        '
        Me.lblScontrinoTitALTRO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblScontrinoTitALTRO.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontrinoTitALTRO.Location = New System.Drawing.Point(0, 0)
        Me.lblScontrinoTitALTRO.Name = "lblScontrinoTitALTRO"
        Me.lblScontrinoTitALTRO.Size = New System.Drawing.Size(77, 21)
        Me.lblScontrinoTitALTRO.TabIndex = 5
        Me.lblScontrinoTitALTRO.Text = "Altro"
        Me.lblScontrinoTitALTRO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlScontrinoInsidePREZZO
        '
        Me.pnlScontrinoInsidePREZZO.Controls.Add(Me.lblScontrinoValPREZZO)
        Me.pnlScontrinoInsidePREZZO.Controls.Add(Me.lblScontrinoTitPREZZO)
        Me.pnlScontrinoInsidePREZZO.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlScontrinoInsidePREZZO.Location = New System.Drawing.Point(0, 0)
        Me.pnlScontrinoInsidePREZZO.MinimumSize = New System.Drawing.Size(67, 57)
        Me.pnlScontrinoInsidePREZZO.Name = "pnlScontrinoInsidePREZZO"
        Me.pnlScontrinoInsidePREZZO.Size = New System.Drawing.Size(67, 57)
        Me.pnlScontrinoInsidePREZZO.TabIndex = 7
        '
        'lblScontrinoValPREZZO
        '
        Me.lblScontrinoValPREZZO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblScontrinoValPREZZO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontrinoValPREZZO.Location = New System.Drawing.Point(0, 21)
        Me.lblScontrinoValPREZZO.Name = "lblScontrinoValPREZZO"
        Me.lblScontrinoValPREZZO.Size = New System.Drawing.Size(67, 36)
        Me.lblScontrinoValPREZZO.TabIndex = 4
        Me.lblScontrinoValPREZZO.Text = "9.999,99"
        Me.lblScontrinoValPREZZO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblScontrinoTitPREZZO
        '
        Me.lblScontrinoTitPREZZO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblScontrinoTitPREZZO.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScontrinoTitPREZZO.Location = New System.Drawing.Point(0, 0)
        Me.lblScontrinoTitPREZZO.Name = "lblScontrinoTitPREZZO"
        Me.lblScontrinoTitPREZZO.Size = New System.Drawing.Size(67, 21)
        Me.lblScontrinoTitPREZZO.TabIndex = 5
        Me.lblScontrinoTitPREZZO.Text = "Attuale"
        Me.lblScontrinoTitPREZZO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(282, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(10, 98)
        Me.Panel1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(13, 98)
        Me.Panel2.TabIndex = 2
        '
        'usrProposizioneMenu
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.oPnlProposti)
        Me.Controls.Add(Me.oPnlScontrino)
        Me.Controls.Add(Me.pnlMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Name = "usrProposizioneMenu"
        Me.Size = New System.Drawing.Size(750, 98)
        Me.pnlMenu.ResumeLayout(False)
        Me.oPnlScontrino.ResumeLayout(False)
        Me.oPnlProposti.ResumeLayout(False)
        Me.pnlmenuInside.ResumeLayout(False)
        Me.pnlMenuInsidePREZZO.ResumeLayout(False)
        Me.pnlMenuInsideALTRO.ResumeLayout(False)
        Me.pnlMenuInsideTOTALE.ResumeLayout(False)
        Me.pnlScontrinoInside.ResumeLayout(False)
        Me.pnlScontrinoInsideTOTALE.ResumeLayout(False)
        Me.pnlScontrinoInsideALTRO.ResumeLayout(False)
        Me.pnlScontrinoInsidePREZZO.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents lblMENU As System.Windows.Forms.Label
    Friend WithEvents oPnlScontrino As System.Windows.Forms.Panel
    Friend WithEvents lblSCONTRINO As System.Windows.Forms.Label
    Friend WithEvents oPnlProposti As System.Windows.Forms.Panel
    Friend WithEvents lblPROPOSTI As System.Windows.Forms.Label
    Friend WithEvents lblORDINE As System.Windows.Forms.Label
    Friend WithEvents pnlmenuInside As System.Windows.Forms.Panel
    Friend WithEvents pnlMenuInsideTOTALE As System.Windows.Forms.Panel
    Friend WithEvents lblMenuValTOTALE As System.Windows.Forms.Label
    Friend WithEvents lblMenuTitTOTALE As System.Windows.Forms.Label
    Friend WithEvents pnlMenuInsideALTRO As System.Windows.Forms.Panel
    Friend WithEvents lblMenuValALTRO As System.Windows.Forms.Label
    Friend WithEvents lblMenuTitALTRO As System.Windows.Forms.Label
    Friend WithEvents pnlMenuInsidePREZZO As System.Windows.Forms.Panel
    Friend WithEvents lblMenuValPREZZO As System.Windows.Forms.Label
    Friend WithEvents lblMenuTitPREZZO As System.Windows.Forms.Label
    Friend WithEvents pnlScontrinoInside As System.Windows.Forms.Panel
    Friend WithEvents pnlScontrinoInsideTOTALE As System.Windows.Forms.Panel
    Friend WithEvents lblScontrinoValTOTALE As System.Windows.Forms.Label
    Friend WithEvents lblScontrinoTitTOTALE As System.Windows.Forms.Label
    Friend WithEvents pnlScontrinoInsideALTRO As System.Windows.Forms.Panel
    Friend WithEvents lblScontrinoValALTRO As System.Windows.Forms.Label
    Friend WithEvents lblScontrinoTitALTRO As System.Windows.Forms.Label
    Friend WithEvents pnlScontrinoInsidePREZZO As System.Windows.Forms.Panel
    Friend WithEvents lblScontrinoValPREZZO As System.Windows.Forms.Label
    Friend WithEvents lblScontrinoTitPREZZO As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel


End Class
End Namespace
