Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUltimaTransazione
    Inherits ClassiInterfaccia.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUltimaTransazione))
        Me.pnlEvolution = New System.Windows.Forms.Panel
        Me.chkSCONTRINO = New ClassiInterfaccia.clsBoxCheckBox
        Me.lblSCONTRINO_VAL_RES = New ClassiInterfaccia.clsLabel
        Me.lblSCONTRINO_DES_RES = New ClassiInterfaccia.clsLabel
        Me.lblSCONTRINO_VAL_PAG = New ClassiInterfaccia.clsLabel
        Me.lblSCONTRINO_DES_PAG = New ClassiInterfaccia.clsLabel
        Me.lblSCONTRINO_VAL_TOT = New ClassiInterfaccia.clsLabel
        Me.lblSCONTRINO_DES_TOT = New ClassiInterfaccia.clsLabel
        Me.lblTitleSCONTRINO = New ClassiInterfaccia.clsLabel
        Me.pnlMENU = New System.Windows.Forms.Panel
        Me.lblRES_VAL = New ClassiInterfaccia.clsLabel
        Me.lblPAG_VAL = New ClassiInterfaccia.clsLabel
        Me.lblTOT_VAL = New ClassiInterfaccia.clsLabel
        Me.PanelDesc = New System.Windows.Forms.Panel
        Me.lblRES_DES = New ClassiInterfaccia.clsLabel
        Me.lblPAG_DES = New ClassiInterfaccia.clsLabel
        Me.lblTOT_DES = New ClassiInterfaccia.clsLabel
        Me.pnlCINEMA = New System.Windows.Forms.Panel
        Me.chkBIGLIETTI = New ClassiInterfaccia.clsBoxCheckBox
        Me.lblCINEMA_VAL_TOT = New ClassiInterfaccia.clsLabel
        Me.lblCINEMA_DES_TOT = New ClassiInterfaccia.clsLabel
        Me.lblTitleCINEMA = New ClassiInterfaccia.clsLabel
        Me.pnlCALC = New System.Windows.Forms.Panel
        Me.UsrKeyboardNumeric = New EvBox.usrKeyboardNumeric
        Me.lblTIT_DES_PAGAMENTO = New ClassiInterfaccia.clsLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCloseResto = New ClassiInterfaccia.clsBoxButton
        Me.PanelBot = New System.Windows.Forms.Panel
        Me.pnlMsg = New System.Windows.Forms.Panel
        Me.lblWait = New System.Windows.Forms.Label
        Me.pnlEvolution.SuspendLayout()
        Me.pnlMENU.SuspendLayout()
        Me.PanelDesc.SuspendLayout()
        Me.pnlCINEMA.SuspendLayout()
        Me.pnlCALC.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelBot.SuspendLayout()
        Me.pnlMsg.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlEvolution
        '
        Me.pnlEvolution.BackColor = System.Drawing.Color.DimGray
        Me.pnlEvolution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlEvolution.Controls.Add(Me.chkSCONTRINO)
        Me.pnlEvolution.Controls.Add(Me.lblSCONTRINO_VAL_RES)
        Me.pnlEvolution.Controls.Add(Me.lblSCONTRINO_DES_RES)
        Me.pnlEvolution.Controls.Add(Me.lblSCONTRINO_VAL_PAG)
        Me.pnlEvolution.Controls.Add(Me.lblSCONTRINO_DES_PAG)
        Me.pnlEvolution.Controls.Add(Me.lblSCONTRINO_VAL_TOT)
        Me.pnlEvolution.Controls.Add(Me.lblSCONTRINO_DES_TOT)
        Me.pnlEvolution.Controls.Add(Me.lblTitleSCONTRINO)
        Me.pnlEvolution.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlEvolution.ForeColor = System.Drawing.Color.Black
        Me.pnlEvolution.Location = New System.Drawing.Point(0, 33)
        Me.pnlEvolution.Name = "pnlEvolution"
        Me.pnlEvolution.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlEvolution.Size = New System.Drawing.Size(207, 357)
        Me.pnlEvolution.TabIndex = 3
        '
        'chkSCONTRINO
        '
        Me.chkSCONTRINO.BorderColor = System.Drawing.Color.DimGray
        Me.chkSCONTRINO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkSCONTRINO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient3D
        Me.chkSCONTRINO.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkSCONTRINO.Checked = True
        Me.chkSCONTRINO.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkSCONTRINO.Enabled = False
        Me.chkSCONTRINO.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSCONTRINO.Location = New System.Drawing.Point(3, 276)
        Me.chkSCONTRINO.Name = "chkSCONTRINO"
        Me.chkSCONTRINO.Size = New System.Drawing.Size(197, 74)
        Me.chkSCONTRINO.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkSCONTRINO.TabIndex = 0
        Me.chkSCONTRINO.Text = "Considera nel totale"
        Me.chkSCONTRINO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSCONTRINO.UseVisualStyleBackColor = True
        '
        'lblSCONTRINO_VAL_RES
        '
        Me.lblSCONTRINO_VAL_RES.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTRINO_VAL_RES.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO_VAL_RES.ForeColor = System.Drawing.Color.Gold
        Me.lblSCONTRINO_VAL_RES.Location = New System.Drawing.Point(3, 240)
        Me.lblSCONTRINO_VAL_RES.Name = "lblSCONTRINO_VAL_RES"
        Me.lblSCONTRINO_VAL_RES.Size = New System.Drawing.Size(197, 30)
        Me.lblSCONTRINO_VAL_RES.TabIndex = 6
        Me.lblSCONTRINO_VAL_RES.Text = "0,00 €"
        Me.lblSCONTRINO_VAL_RES.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSCONTRINO_VAL_RES.TranslateObject = False
        '
        'lblSCONTRINO_DES_RES
        '
        Me.lblSCONTRINO_DES_RES.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTRINO_DES_RES.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO_DES_RES.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSCONTRINO_DES_RES.Location = New System.Drawing.Point(3, 210)
        Me.lblSCONTRINO_DES_RES.Name = "lblSCONTRINO_DES_RES"
        Me.lblSCONTRINO_DES_RES.Size = New System.Drawing.Size(197, 30)
        Me.lblSCONTRINO_DES_RES.TabIndex = 5
        Me.lblSCONTRINO_DES_RES.Text = "Resto"
        Me.lblSCONTRINO_DES_RES.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSCONTRINO_DES_RES.TranslateObject = False
        '
        'lblSCONTRINO_VAL_PAG
        '
        Me.lblSCONTRINO_VAL_PAG.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTRINO_VAL_PAG.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO_VAL_PAG.ForeColor = System.Drawing.Color.Gold
        Me.lblSCONTRINO_VAL_PAG.Location = New System.Drawing.Point(3, 180)
        Me.lblSCONTRINO_VAL_PAG.Name = "lblSCONTRINO_VAL_PAG"
        Me.lblSCONTRINO_VAL_PAG.Size = New System.Drawing.Size(197, 30)
        Me.lblSCONTRINO_VAL_PAG.TabIndex = 4
        Me.lblSCONTRINO_VAL_PAG.Text = "0,00 €"
        Me.lblSCONTRINO_VAL_PAG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSCONTRINO_VAL_PAG.TranslateObject = False
        '
        'lblSCONTRINO_DES_PAG
        '
        Me.lblSCONTRINO_DES_PAG.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTRINO_DES_PAG.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO_DES_PAG.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSCONTRINO_DES_PAG.Location = New System.Drawing.Point(3, 150)
        Me.lblSCONTRINO_DES_PAG.Name = "lblSCONTRINO_DES_PAG"
        Me.lblSCONTRINO_DES_PAG.Size = New System.Drawing.Size(197, 30)
        Me.lblSCONTRINO_DES_PAG.TabIndex = 3
        Me.lblSCONTRINO_DES_PAG.Text = "Pagato"
        Me.lblSCONTRINO_DES_PAG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSCONTRINO_DES_PAG.TranslateObject = False
        '
        'lblSCONTRINO_VAL_TOT
        '
        Me.lblSCONTRINO_VAL_TOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTRINO_VAL_TOT.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO_VAL_TOT.ForeColor = System.Drawing.Color.Gold
        Me.lblSCONTRINO_VAL_TOT.Location = New System.Drawing.Point(3, 120)
        Me.lblSCONTRINO_VAL_TOT.Name = "lblSCONTRINO_VAL_TOT"
        Me.lblSCONTRINO_VAL_TOT.Size = New System.Drawing.Size(197, 30)
        Me.lblSCONTRINO_VAL_TOT.TabIndex = 2
        Me.lblSCONTRINO_VAL_TOT.Text = "0,00 €"
        Me.lblSCONTRINO_VAL_TOT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSCONTRINO_VAL_TOT.TranslateObject = False
        '
        'lblSCONTRINO_DES_TOT
        '
        Me.lblSCONTRINO_DES_TOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTRINO_DES_TOT.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTRINO_DES_TOT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSCONTRINO_DES_TOT.Location = New System.Drawing.Point(3, 90)
        Me.lblSCONTRINO_DES_TOT.Name = "lblSCONTRINO_DES_TOT"
        Me.lblSCONTRINO_DES_TOT.Size = New System.Drawing.Size(197, 30)
        Me.lblSCONTRINO_DES_TOT.TabIndex = 1
        Me.lblSCONTRINO_DES_TOT.Text = "Totale"
        Me.lblSCONTRINO_DES_TOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSCONTRINO_DES_TOT.TranslateObject = False
        '
        'lblTitleSCONTRINO
        '
        Me.lblTitleSCONTRINO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleSCONTRINO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleSCONTRINO.ForeColor = System.Drawing.Color.Gold
        Me.lblTitleSCONTRINO.Location = New System.Drawing.Point(3, 3)
        Me.lblTitleSCONTRINO.Name = "lblTitleSCONTRINO"
        Me.lblTitleSCONTRINO.Size = New System.Drawing.Size(197, 87)
        Me.lblTitleSCONTRINO.TabIndex = 0
        Me.lblTitleSCONTRINO.Text = "Ultimo Scontrino"
        Me.lblTitleSCONTRINO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleSCONTRINO.TranslateObject = False
        '
        'pnlMENU
        '
        Me.pnlMENU.BackColor = System.Drawing.Color.DimGray
        Me.pnlMENU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMENU.Controls.Add(Me.lblRES_VAL)
        Me.pnlMENU.Controls.Add(Me.lblPAG_VAL)
        Me.pnlMENU.Controls.Add(Me.lblTOT_VAL)
        Me.pnlMENU.Controls.Add(Me.PanelDesc)
        Me.pnlMENU.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMENU.Location = New System.Drawing.Point(0, 0)
        Me.pnlMENU.Name = "pnlMENU"
        Me.pnlMENU.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlMENU.Size = New System.Drawing.Size(414, 116)
        Me.pnlMENU.TabIndex = 4
        '
        'lblRES_VAL
        '
        Me.lblRES_VAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRES_VAL.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRES_VAL.ForeColor = System.Drawing.Color.Yellow
        Me.lblRES_VAL.Location = New System.Drawing.Point(107, 74)
        Me.lblRES_VAL.Name = "lblRES_VAL"
        Me.lblRES_VAL.Size = New System.Drawing.Size(299, 35)
        Me.lblRES_VAL.TabIndex = 8
        Me.lblRES_VAL.Text = "0,00 €"
        Me.lblRES_VAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRES_VAL.TranslateObject = False
        '
        'lblPAG_VAL
        '
        Me.lblPAG_VAL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPAG_VAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPAG_VAL.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPAG_VAL.ForeColor = System.Drawing.Color.Yellow
        Me.lblPAG_VAL.Location = New System.Drawing.Point(107, 39)
        Me.lblPAG_VAL.Name = "lblPAG_VAL"
        Me.lblPAG_VAL.Size = New System.Drawing.Size(299, 35)
        Me.lblPAG_VAL.TabIndex = 6
        Me.lblPAG_VAL.Text = "0,00 €"
        Me.lblPAG_VAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPAG_VAL.TranslateObject = False
        '
        'lblTOT_VAL
        '
        Me.lblTOT_VAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTOT_VAL.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOT_VAL.ForeColor = System.Drawing.Color.Yellow
        Me.lblTOT_VAL.Location = New System.Drawing.Point(107, 4)
        Me.lblTOT_VAL.Name = "lblTOT_VAL"
        Me.lblTOT_VAL.Size = New System.Drawing.Size(299, 35)
        Me.lblTOT_VAL.TabIndex = 4
        Me.lblTOT_VAL.Text = "0,00 €"
        Me.lblTOT_VAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTOT_VAL.TranslateObject = False
        '
        'PanelDesc
        '
        Me.PanelDesc.Controls.Add(Me.lblRES_DES)
        Me.PanelDesc.Controls.Add(Me.lblPAG_DES)
        Me.PanelDesc.Controls.Add(Me.lblTOT_DES)
        Me.PanelDesc.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelDesc.Location = New System.Drawing.Point(4, 4)
        Me.PanelDesc.Name = "PanelDesc"
        Me.PanelDesc.Size = New System.Drawing.Size(103, 104)
        Me.PanelDesc.TabIndex = 9
        '
        'lblRES_DES
        '
        Me.lblRES_DES.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRES_DES.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRES_DES.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRES_DES.Location = New System.Drawing.Point(0, 70)
        Me.lblRES_DES.Name = "lblRES_DES"
        Me.lblRES_DES.Size = New System.Drawing.Size(103, 35)
        Me.lblRES_DES.TabIndex = 7
        Me.lblRES_DES.Text = "Resto"
        Me.lblRES_DES.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRES_DES.TranslateObject = False
        '
        'lblPAG_DES
        '
        Me.lblPAG_DES.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPAG_DES.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPAG_DES.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPAG_DES.Location = New System.Drawing.Point(0, 35)
        Me.lblPAG_DES.Name = "lblPAG_DES"
        Me.lblPAG_DES.Size = New System.Drawing.Size(103, 35)
        Me.lblPAG_DES.TabIndex = 5
        Me.lblPAG_DES.Text = "Pagato"
        Me.lblPAG_DES.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPAG_DES.TranslateObject = False
        '
        'lblTOT_DES
        '
        Me.lblTOT_DES.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTOT_DES.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOT_DES.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTOT_DES.Location = New System.Drawing.Point(0, 0)
        Me.lblTOT_DES.Name = "lblTOT_DES"
        Me.lblTOT_DES.Size = New System.Drawing.Size(103, 35)
        Me.lblTOT_DES.TabIndex = 3
        Me.lblTOT_DES.Text = "Totale"
        Me.lblTOT_DES.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTOT_DES.TranslateObject = False
        '
        'pnlCINEMA
        '
        Me.pnlCINEMA.BackColor = System.Drawing.Color.DimGray
        Me.pnlCINEMA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCINEMA.Controls.Add(Me.chkBIGLIETTI)
        Me.pnlCINEMA.Controls.Add(Me.lblCINEMA_VAL_TOT)
        Me.pnlCINEMA.Controls.Add(Me.lblCINEMA_DES_TOT)
        Me.pnlCINEMA.Controls.Add(Me.lblTitleCINEMA)
        Me.pnlCINEMA.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCINEMA.ForeColor = System.Drawing.Color.Black
        Me.pnlCINEMA.Location = New System.Drawing.Point(207, 33)
        Me.pnlCINEMA.Name = "pnlCINEMA"
        Me.pnlCINEMA.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlCINEMA.Size = New System.Drawing.Size(207, 357)
        Me.pnlCINEMA.TabIndex = 5
        '
        'chkBIGLIETTI
        '
        Me.chkBIGLIETTI.BorderColor = System.Drawing.Color.DimGray
        Me.chkBIGLIETTI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.chkBIGLIETTI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Gradient3D
        Me.chkBIGLIETTI.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkBIGLIETTI.Checked = True
        Me.chkBIGLIETTI.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkBIGLIETTI.Enabled = False
        Me.chkBIGLIETTI.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBIGLIETTI.Location = New System.Drawing.Point(3, 276)
        Me.chkBIGLIETTI.Name = "chkBIGLIETTI"
        Me.chkBIGLIETTI.Size = New System.Drawing.Size(197, 74)
        Me.chkBIGLIETTI.SizeCheckBox = New System.Drawing.Size(0, 0)
        Me.chkBIGLIETTI.TabIndex = 5
        Me.chkBIGLIETTI.Text = "Considera nel totale"
        Me.chkBIGLIETTI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBIGLIETTI.UseVisualStyleBackColor = True
        '
        'lblCINEMA_VAL_TOT
        '
        Me.lblCINEMA_VAL_TOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCINEMA_VAL_TOT.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCINEMA_VAL_TOT.ForeColor = System.Drawing.Color.Gold
        Me.lblCINEMA_VAL_TOT.Location = New System.Drawing.Point(3, 120)
        Me.lblCINEMA_VAL_TOT.Name = "lblCINEMA_VAL_TOT"
        Me.lblCINEMA_VAL_TOT.Size = New System.Drawing.Size(197, 30)
        Me.lblCINEMA_VAL_TOT.TabIndex = 4
        Me.lblCINEMA_VAL_TOT.Text = "0,00 €"
        Me.lblCINEMA_VAL_TOT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCINEMA_VAL_TOT.TranslateObject = False
        '
        'lblCINEMA_DES_TOT
        '
        Me.lblCINEMA_DES_TOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCINEMA_DES_TOT.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCINEMA_DES_TOT.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCINEMA_DES_TOT.Location = New System.Drawing.Point(3, 90)
        Me.lblCINEMA_DES_TOT.Name = "lblCINEMA_DES_TOT"
        Me.lblCINEMA_DES_TOT.Size = New System.Drawing.Size(197, 30)
        Me.lblCINEMA_DES_TOT.TabIndex = 3
        Me.lblCINEMA_DES_TOT.Text = "Totale"
        Me.lblCINEMA_DES_TOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCINEMA_DES_TOT.TranslateObject = False
        '
        'lblTitleCINEMA
        '
        Me.lblTitleCINEMA.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleCINEMA.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleCINEMA.ForeColor = System.Drawing.Color.Gold
        Me.lblTitleCINEMA.Location = New System.Drawing.Point(3, 3)
        Me.lblTitleCINEMA.Name = "lblTitleCINEMA"
        Me.lblTitleCINEMA.Size = New System.Drawing.Size(197, 87)
        Me.lblTitleCINEMA.TabIndex = 1
        Me.lblTitleCINEMA.Text = "Ultima Emissione Biglietteria"
        Me.lblTitleCINEMA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitleCINEMA.TranslateObject = False
        '
        'pnlCALC
        '
        Me.pnlCALC.BackColor = System.Drawing.Color.DimGray
        Me.pnlCALC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCALC.Controls.Add(Me.UsrKeyboardNumeric)
        Me.pnlCALC.Controls.Add(Me.lblTIT_DES_PAGAMENTO)
        Me.pnlCALC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCALC.Location = New System.Drawing.Point(414, 33)
        Me.pnlCALC.MaximumSize = New System.Drawing.Size(201, 323)
        Me.pnlCALC.MinimumSize = New System.Drawing.Size(201, 323)
        Me.pnlCALC.Name = "pnlCALC"
        Me.pnlCALC.Size = New System.Drawing.Size(201, 323)
        Me.pnlCALC.TabIndex = 6
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrKeyboardNumeric.Enabled = False
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(0, 60)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(197, 257)
        Me.UsrKeyboardNumeric.TabIndex = 0
        '
        'lblTIT_DES_PAGAMENTO
        '
        Me.lblTIT_DES_PAGAMENTO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTIT_DES_PAGAMENTO.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTIT_DES_PAGAMENTO.ForeColor = System.Drawing.Color.Gold
        Me.lblTIT_DES_PAGAMENTO.Location = New System.Drawing.Point(0, 0)
        Me.lblTIT_DES_PAGAMENTO.Name = "lblTIT_DES_PAGAMENTO"
        Me.lblTIT_DES_PAGAMENTO.Size = New System.Drawing.Size(197, 60)
        Me.lblTIT_DES_PAGAMENTO.TabIndex = 2
        Me.lblTIT_DES_PAGAMENTO.Text = "Digitare l'importo pagato:"
        Me.lblTIT_DES_PAGAMENTO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTIT_DES_PAGAMENTO.TranslateObject = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCloseResto)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(414, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(201, 116)
        Me.Panel1.TabIndex = 7
        '
        'btnCloseResto
        '
        Me.btnCloseResto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseResto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseResto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseResto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseResto.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseResto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseResto.BorderRoundRect = 10.0!
        Me.btnCloseResto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Flat
        Me.btnCloseResto.Debug = False
        Me.btnCloseResto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCloseResto.Enabled = False
        Me.btnCloseResto.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseResto.ForeColor = System.Drawing.Color.White
        Me.btnCloseResto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseResto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseResto.HotWhenPressed = True
        Me.btnCloseResto.Image = CType(resources.GetObject("btnCloseResto.Image"), System.Drawing.Image)
        Me.btnCloseResto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseResto.LastPressed = False
        Me.btnCloseResto.Location = New System.Drawing.Point(3, 3)
        Me.btnCloseResto.Name = "btnCloseResto"
        Me.btnCloseResto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseResto.Size = New System.Drawing.Size(195, 110)
        Me.btnCloseResto.TabIndex = 0
        Me.btnCloseResto.Text = "Chiudi"
        Me.btnCloseResto.TranslateObject = False
        Me.btnCloseResto.UseCompatibleTextRendering = True
        Me.btnCloseResto.UseVisualStyleBackColor = True
        Me.btnCloseResto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Stile1
        '
        'PanelBot
        '
        Me.PanelBot.Controls.Add(Me.Panel1)
        Me.PanelBot.Controls.Add(Me.pnlMENU)
        Me.PanelBot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBot.Location = New System.Drawing.Point(0, 390)
        Me.PanelBot.Name = "PanelBot"
        Me.PanelBot.Size = New System.Drawing.Size(615, 116)
        Me.PanelBot.TabIndex = 8
        '
        'pnlMsg
        '
        Me.pnlMsg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMsg.Controls.Add(Me.lblWait)
        Me.pnlMsg.Location = New System.Drawing.Point(226, 206)
        Me.pnlMsg.Name = "pnlMsg"
        Me.pnlMsg.Size = New System.Drawing.Size(251, 119)
        Me.pnlMsg.TabIndex = 9
        '
        'lblWait
        '
        Me.lblWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWait.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWait.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblWait.Location = New System.Drawing.Point(0, 0)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(247, 115)
        Me.lblWait.TabIndex = 0
        Me.lblWait.Text = "Caricamento in corso..."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmUltimaTransazione
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(615, 506)
        Me.Controls.Add(Me.pnlMsg)
        Me.Controls.Add(Me.pnlCALC)
        Me.Controls.Add(Me.pnlCINEMA)
        Me.Controls.Add(Me.pnlEvolution)
        Me.Controls.Add(Me.PanelBot)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUltimaTransazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ultima transazione"
        Me.Controls.SetChildIndex(Me.PanelBot, 0)
        Me.Controls.SetChildIndex(Me.pnlEvolution, 0)
        Me.Controls.SetChildIndex(Me.pnlCINEMA, 0)
        Me.Controls.SetChildIndex(Me.pnlCALC, 0)
        Me.Controls.SetChildIndex(Me.pnlMsg, 0)
        Me.pnlEvolution.ResumeLayout(False)
        Me.pnlMENU.ResumeLayout(False)
        Me.PanelDesc.ResumeLayout(False)
        Me.pnlCINEMA.ResumeLayout(False)
        Me.pnlCALC.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelBot.ResumeLayout(False)
        Me.pnlMsg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlEvolution As System.Windows.Forms.Panel
    Friend WithEvents pnlMENU As System.Windows.Forms.Panel
    Friend WithEvents pnlCINEMA As System.Windows.Forms.Panel
    Friend WithEvents pnlCALC As System.Windows.Forms.Panel
    Friend WithEvents lblTitleSCONTRINO As ClassiInterfaccia.clsLabel
    Friend WithEvents UsrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents lblTitleCINEMA As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSCONTRINO_VAL_TOT As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSCONTRINO_DES_TOT As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSCONTRINO_VAL_RES As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSCONTRINO_DES_RES As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSCONTRINO_VAL_PAG As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSCONTRINO_DES_PAG As ClassiInterfaccia.clsLabel
    Friend WithEvents chkSCONTRINO As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents lblTOT_VAL As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTOT_DES As ClassiInterfaccia.clsLabel
    Friend WithEvents chkBIGLIETTI As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents lblCINEMA_VAL_TOT As ClassiInterfaccia.clsLabel
    Friend WithEvents lblCINEMA_DES_TOT As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTIT_DES_PAGAMENTO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRES_VAL As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRES_DES As ClassiInterfaccia.clsLabel
    Friend WithEvents lblPAG_VAL As ClassiInterfaccia.clsLabel
    Friend WithEvents lblPAG_DES As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCloseResto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents PanelBot As System.Windows.Forms.Panel
    Friend WithEvents PanelDesc As System.Windows.Forms.Panel
    Friend WithEvents pnlMsg As System.Windows.Forms.Panel
    Friend WithEvents lblWait As System.Windows.Forms.Label
End Class
End Namespace
