<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrStandardKeyboard
    Inherits System.Windows.Forms.UserControl

    'Formclasse (l'override di Dispose) esegue la pulitura dell'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata mediante Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrStandardKeyboard))
        Me.pnlKEY = New System.Windows.Forms.Panel
        Me.btnU_acc = New ClassiInterfaccia.clsTastoStandard
        Me.btnPIPE = New ClassiInterfaccia.clsTastoStandard
        Me.btnINVIO = New ClassiInterfaccia.clsTastoStandard
        Me.btnQ = New ClassiInterfaccia.clsTastoStandard
        Me.btnMINORE = New ClassiInterfaccia.clsTastoStandard
        Me.btnW = New ClassiInterfaccia.clsTastoStandard
        Me.btnE = New ClassiInterfaccia.clsTastoStandard
        Me.btnR = New ClassiInterfaccia.clsTastoStandard
        Me.btnT = New ClassiInterfaccia.clsTastoStandard
        Me.btnY = New ClassiInterfaccia.clsTastoStandard
        Me.btnU = New ClassiInterfaccia.clsTastoStandard
        Me.btnI = New ClassiInterfaccia.clsTastoStandard
        Me.btnO = New ClassiInterfaccia.clsTastoStandard
        Me.btnP = New ClassiInterfaccia.clsTastoStandard
        Me.btnE_acc = New ClassiInterfaccia.clsTastoStandard
        Me.btnPLUS = New ClassiInterfaccia.clsTastoStandard
        Me.btnBACKSPACE = New ClassiInterfaccia.clsTastoStandard
        Me.btnA = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM = New ClassiInterfaccia.clsTastoStandard
        Me.btnS = New ClassiInterfaccia.clsTastoStandard
        Me.ClsTastoStandard54 = New ClassiInterfaccia.clsTastoStandard
        Me.btnD = New ClassiInterfaccia.clsTastoStandard
        Me.btnAltGr = New ClassiInterfaccia.clsTastoStandard
        Me.btnF = New ClassiInterfaccia.clsTastoStandard
        Me.btnMAGGIORE = New ClassiInterfaccia.clsTastoStandard
        Me.btnG = New ClassiInterfaccia.clsTastoStandard
        Me.ClsTastoStandard50 = New ClassiInterfaccia.clsTastoStandard
        Me.btnH = New ClassiInterfaccia.clsTastoStandard
        Me.btnUPPER = New ClassiInterfaccia.clsTastoStandard
        Me.btnJ = New ClassiInterfaccia.clsTastoStandard
        Me.btnTAB = New ClassiInterfaccia.clsTastoStandard
        Me.btnK = New ClassiInterfaccia.clsTastoStandard
        Me.btnCirc = New ClassiInterfaccia.clsTastoStandard
        Me.btnL = New ClassiInterfaccia.clsTastoStandard
        Me.btnQuest = New ClassiInterfaccia.clsTastoStandard
        Me.btn = New ClassiInterfaccia.clsTastoStandard
        Me.btnUGUALE = New ClassiInterfaccia.clsTastoStandard
        Me.btnX = New ClassiInterfaccia.clsTastoStandard
        Me.btnCLOSE_PAR = New ClassiInterfaccia.clsTastoStandard
        Me.btnC = New ClassiInterfaccia.clsTastoStandard
        Me.btnOPEN_PAR = New ClassiInterfaccia.clsTastoStandard
        Me.btnV = New ClassiInterfaccia.clsTastoStandard
        Me.btnDIV = New ClassiInterfaccia.clsTastoStandard
        Me.btnB = New ClassiInterfaccia.clsTastoStandard
        Me.btnEComm = New ClassiInterfaccia.clsTastoStandard
        Me.btnN = New ClassiInterfaccia.clsTastoStandard
        Me.btnPERC = New ClassiInterfaccia.clsTastoStandard
        Me.btnM = New ClassiInterfaccia.clsTastoStandard
        Me.btnDOLLARO = New ClassiInterfaccia.clsTastoStandard
        Me.btnVIRGOLA = New ClassiInterfaccia.clsTastoStandard
        Me.btnSTERLINA = New ClassiInterfaccia.clsTastoStandard
        Me.btnPUNTO = New ClassiInterfaccia.clsTastoStandard
        Me.btnVIRGOLETTE = New ClassiInterfaccia.clsTastoStandard
        Me.btnMINUS = New ClassiInterfaccia.clsTastoStandard
        Me.btnEXCL = New ClassiInterfaccia.clsTastoStandard
        Me.btnO_acc = New ClassiInterfaccia.clsTastoStandard
        Me.btnA_acc = New ClassiInterfaccia.clsTastoStandard
        Me.pnlMID = New System.Windows.Forms.Panel
        Me.btnINS = New ClassiInterfaccia.clsTastoStandard
        Me.btnHOME = New ClassiInterfaccia.clsTastoStandard
        Me.btnPGUP = New ClassiInterfaccia.clsTastoStandard
        Me.btnARR_RGH = New ClassiInterfaccia.clsTastoStandard
        Me.btnCANC = New ClassiInterfaccia.clsTastoStandard
        Me.btnARR_BOT = New ClassiInterfaccia.clsTastoStandard
        Me.btnEND = New ClassiInterfaccia.clsTastoStandard
        Me.btnARR_LFT = New ClassiInterfaccia.clsTastoStandard
        Me.btnPGDN = New ClassiInterfaccia.clsTastoStandard
        Me.btnARR_TOP = New ClassiInterfaccia.clsTastoStandard
        Me.pnlNUM = New System.Windows.Forms.Panel
        Me.btnNUM_ENTER = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_PLUS = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_point = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_00 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_0 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_3 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_2 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_1 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_6 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_5 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_4 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_9 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_8 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_7 = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_MINUS = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_MOLTIPLICA = New ClassiInterfaccia.clsTastoStandard
        Me.btnNUM_DIVISO = New ClassiInterfaccia.clsTastoStandard
        Me.btnLettere = New ClassiInterfaccia.clsTastoStandard
        Me.TimerCAPSLOCK = New System.Windows.Forms.Timer(Me.components)
        Me.pnlKEY.SuspendLayout()
        Me.pnlMID.SuspendLayout()
        Me.pnlNUM.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlKEY
        '
        Me.pnlKEY.Controls.Add(Me.btnU_acc)
        Me.pnlKEY.Controls.Add(Me.btnPIPE)
        Me.pnlKEY.Controls.Add(Me.btnINVIO)
        Me.pnlKEY.Controls.Add(Me.btnQ)
        Me.pnlKEY.Controls.Add(Me.btnMINORE)
        Me.pnlKEY.Controls.Add(Me.btnW)
        Me.pnlKEY.Controls.Add(Me.btnE)
        Me.pnlKEY.Controls.Add(Me.btnR)
        Me.pnlKEY.Controls.Add(Me.btnT)
        Me.pnlKEY.Controls.Add(Me.btnY)
        Me.pnlKEY.Controls.Add(Me.btnU)
        Me.pnlKEY.Controls.Add(Me.btnI)
        Me.pnlKEY.Controls.Add(Me.btnO)
        Me.pnlKEY.Controls.Add(Me.btnP)
        Me.pnlKEY.Controls.Add(Me.btnE_acc)
        Me.pnlKEY.Controls.Add(Me.btnPLUS)
        Me.pnlKEY.Controls.Add(Me.btnBACKSPACE)
        Me.pnlKEY.Controls.Add(Me.btnA)
        Me.pnlKEY.Controls.Add(Me.btnNUM)
        Me.pnlKEY.Controls.Add(Me.btnS)
        Me.pnlKEY.Controls.Add(Me.ClsTastoStandard54)
        Me.pnlKEY.Controls.Add(Me.btnD)
        Me.pnlKEY.Controls.Add(Me.btnAltGr)
        Me.pnlKEY.Controls.Add(Me.btnF)
        Me.pnlKEY.Controls.Add(Me.btnMAGGIORE)
        Me.pnlKEY.Controls.Add(Me.btnG)
        Me.pnlKEY.Controls.Add(Me.ClsTastoStandard50)
        Me.pnlKEY.Controls.Add(Me.btnH)
        Me.pnlKEY.Controls.Add(Me.btnUPPER)
        Me.pnlKEY.Controls.Add(Me.btnJ)
        Me.pnlKEY.Controls.Add(Me.btnTAB)
        Me.pnlKEY.Controls.Add(Me.btnK)
        Me.pnlKEY.Controls.Add(Me.btnCirc)
        Me.pnlKEY.Controls.Add(Me.btnL)
        Me.pnlKEY.Controls.Add(Me.btnQuest)
        Me.pnlKEY.Controls.Add(Me.btn)
        Me.pnlKEY.Controls.Add(Me.btnUGUALE)
        Me.pnlKEY.Controls.Add(Me.btnX)
        Me.pnlKEY.Controls.Add(Me.btnCLOSE_PAR)
        Me.pnlKEY.Controls.Add(Me.btnC)
        Me.pnlKEY.Controls.Add(Me.btnOPEN_PAR)
        Me.pnlKEY.Controls.Add(Me.btnV)
        Me.pnlKEY.Controls.Add(Me.btnDIV)
        Me.pnlKEY.Controls.Add(Me.btnB)
        Me.pnlKEY.Controls.Add(Me.btnEComm)
        Me.pnlKEY.Controls.Add(Me.btnN)
        Me.pnlKEY.Controls.Add(Me.btnPERC)
        Me.pnlKEY.Controls.Add(Me.btnM)
        Me.pnlKEY.Controls.Add(Me.btnDOLLARO)
        Me.pnlKEY.Controls.Add(Me.btnVIRGOLA)
        Me.pnlKEY.Controls.Add(Me.btnSTERLINA)
        Me.pnlKEY.Controls.Add(Me.btnPUNTO)
        Me.pnlKEY.Controls.Add(Me.btnVIRGOLETTE)
        Me.pnlKEY.Controls.Add(Me.btnMINUS)
        Me.pnlKEY.Controls.Add(Me.btnEXCL)
        Me.pnlKEY.Controls.Add(Me.btnO_acc)
        Me.pnlKEY.Controls.Add(Me.btnA_acc)
        Me.pnlKEY.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlKEY.Location = New System.Drawing.Point(0, 0)
        Me.pnlKEY.MaximumSize = New System.Drawing.Size(660, 224)
        Me.pnlKEY.Name = "pnlKEY"
        Me.pnlKEY.Size = New System.Drawing.Size(660, 224)
        Me.pnlKEY.TabIndex = 70
        '
        'btnU_acc
        '
        Me.btnU_acc.AllowCheck = False
        Me.btnU_acc.Checked = False
        Me.btnU_acc.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnU_acc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnU_acc.ForeColor = System.Drawing.Color.White
        Me.btnU_acc.Image = Nothing
        Me.btnU_acc.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnU_acc.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnU_acc.IsAltGr = False
        Me.btnU_acc.IsUpper = False
        Me.btnU_acc.Location = New System.Drawing.Point(572, 89)
        Me.btnU_acc.MultiValues = "ù§ "
        Me.btnU_acc.Name = "btnU_acc"
        Me.btnU_acc.Size = New System.Drawing.Size(44, 44)
        Me.btnU_acc.TabIndex = 33
        Me.btnU_acc.Text = "ù"
        Me.btnU_acc.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnU_acc.Value = "ù"
        '
        'btnPIPE
        '
        Me.btnPIPE.AllowCheck = False
        Me.btnPIPE.Checked = False
        Me.btnPIPE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnPIPE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPIPE.ForeColor = System.Drawing.Color.White
        Me.btnPIPE.Image = Nothing
        Me.btnPIPE.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPIPE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnPIPE.IsAltGr = False
        Me.btnPIPE.IsUpper = False
        Me.btnPIPE.Location = New System.Drawing.Point(2, 1)
        Me.btnPIPE.MultiValues = "\| "
        Me.btnPIPE.Name = "btnPIPE"
        Me.btnPIPE.Size = New System.Drawing.Size(44, 44)
        Me.btnPIPE.TabIndex = 34
        Me.btnPIPE.Text = "\"
        Me.btnPIPE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnPIPE.Value = "\"
        '
        'btnINVIO
        '
        Me.btnINVIO.AllowCheck = False
        Me.btnINVIO.Checked = False
        Me.btnINVIO.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnINVIO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnINVIO.ForeColor = System.Drawing.Color.White
        Me.btnINVIO.Image = Nothing
        Me.btnINVIO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnINVIO.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnINVIO.IsAltGr = False
        Me.btnINVIO.IsUpper = False
        Me.btnINVIO.Location = New System.Drawing.Point(606, 45)
        Me.btnINVIO.MultiValues = "   "
        Me.btnINVIO.Name = "btnINVIO"
        Me.btnINVIO.Size = New System.Drawing.Size(53, 88)
        Me.btnINVIO.TabIndex = 50
        Me.btnINVIO.Text = "Invio"
        Me.btnINVIO.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnINVIO.Value = "ENTER"
        '
        'btnQ
        '
        Me.btnQ.AllowCheck = False
        Me.btnQ.Checked = False
        Me.btnQ.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnQ.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQ.ForeColor = System.Drawing.Color.White
        Me.btnQ.Image = Nothing
        Me.btnQ.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnQ.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnQ.IsAltGr = False
        Me.btnQ.IsUpper = False
        Me.btnQ.Location = New System.Drawing.Point(78, 45)
        Me.btnQ.MultiValues = "   "
        Me.btnQ.Name = "btnQ"
        Me.btnQ.Size = New System.Drawing.Size(44, 44)
        Me.btnQ.TabIndex = 0
        Me.btnQ.Text = "q"
        Me.btnQ.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnQ.Value = "q"
        '
        'btnMINORE
        '
        Me.btnMINORE.AllowCheck = False
        Me.btnMINORE.Checked = False
        Me.btnMINORE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnMINORE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMINORE.ForeColor = System.Drawing.Color.White
        Me.btnMINORE.Image = Nothing
        Me.btnMINORE.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMINORE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnMINORE.IsAltGr = False
        Me.btnMINORE.IsUpper = False
        Me.btnMINORE.Location = New System.Drawing.Point(2, 133)
        Me.btnMINORE.MultiValues = "   "
        Me.btnMINORE.Name = "btnMINORE"
        Me.btnMINORE.Size = New System.Drawing.Size(53, 44)
        Me.btnMINORE.TabIndex = 69
        Me.btnMINORE.Text = "<"
        Me.btnMINORE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnMINORE.Value = "<"
        '
        'btnW
        '
        Me.btnW.AllowCheck = False
        Me.btnW.Checked = False
        Me.btnW.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnW.ForeColor = System.Drawing.Color.White
        Me.btnW.Image = Nothing
        Me.btnW.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnW.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnW.IsAltGr = False
        Me.btnW.IsUpper = False
        Me.btnW.Location = New System.Drawing.Point(122, 45)
        Me.btnW.MultiValues = "   "
        Me.btnW.Name = "btnW"
        Me.btnW.Size = New System.Drawing.Size(44, 44)
        Me.btnW.TabIndex = 1
        Me.btnW.Text = "w"
        Me.btnW.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnW.Value = "w"
        '
        'btnE
        '
        Me.btnE.AllowCheck = False
        Me.btnE.Checked = False
        Me.btnE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnE.ForeColor = System.Drawing.Color.White
        Me.btnE.Image = Nothing
        Me.btnE.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnE.IsAltGr = False
        Me.btnE.IsUpper = False
        Me.btnE.Location = New System.Drawing.Point(166, 45)
        Me.btnE.MultiValues = "   "
        Me.btnE.Name = "btnE"
        Me.btnE.Size = New System.Drawing.Size(44, 44)
        Me.btnE.TabIndex = 2
        Me.btnE.Text = "e"
        Me.btnE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnE.Value = "e"
        '
        'btnR
        '
        Me.btnR.AllowCheck = False
        Me.btnR.Checked = False
        Me.btnR.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnR.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnR.ForeColor = System.Drawing.Color.White
        Me.btnR.Image = Nothing
        Me.btnR.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnR.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnR.IsAltGr = False
        Me.btnR.IsUpper = False
        Me.btnR.Location = New System.Drawing.Point(210, 45)
        Me.btnR.MultiValues = "   "
        Me.btnR.Name = "btnR"
        Me.btnR.Size = New System.Drawing.Size(44, 44)
        Me.btnR.TabIndex = 3
        Me.btnR.Text = "r"
        Me.btnR.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnR.Value = "r"
        '
        'btnT
        '
        Me.btnT.AllowCheck = False
        Me.btnT.Checked = False
        Me.btnT.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnT.ForeColor = System.Drawing.Color.White
        Me.btnT.Image = Nothing
        Me.btnT.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnT.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnT.IsAltGr = False
        Me.btnT.IsUpper = False
        Me.btnT.Location = New System.Drawing.Point(254, 45)
        Me.btnT.MultiValues = "   "
        Me.btnT.Name = "btnT"
        Me.btnT.Size = New System.Drawing.Size(44, 44)
        Me.btnT.TabIndex = 4
        Me.btnT.Text = "t"
        Me.btnT.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnT.Value = "t"
        '
        'btnY
        '
        Me.btnY.AllowCheck = False
        Me.btnY.Checked = False
        Me.btnY.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnY.ForeColor = System.Drawing.Color.White
        Me.btnY.Image = Nothing
        Me.btnY.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnY.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnY.IsAltGr = False
        Me.btnY.IsUpper = False
        Me.btnY.Location = New System.Drawing.Point(298, 45)
        Me.btnY.MultiValues = "   "
        Me.btnY.Name = "btnY"
        Me.btnY.Size = New System.Drawing.Size(44, 44)
        Me.btnY.TabIndex = 5
        Me.btnY.Text = "y"
        Me.btnY.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnY.Value = "y"
        '
        'btnU
        '
        Me.btnU.AllowCheck = False
        Me.btnU.Checked = False
        Me.btnU.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnU.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnU.ForeColor = System.Drawing.Color.White
        Me.btnU.Image = Nothing
        Me.btnU.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnU.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnU.IsAltGr = False
        Me.btnU.IsUpper = False
        Me.btnU.Location = New System.Drawing.Point(342, 45)
        Me.btnU.MultiValues = "   "
        Me.btnU.Name = "btnU"
        Me.btnU.Size = New System.Drawing.Size(44, 44)
        Me.btnU.TabIndex = 6
        Me.btnU.Text = "u"
        Me.btnU.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnU.Value = "u"
        '
        'btnI
        '
        Me.btnI.AllowCheck = False
        Me.btnI.Checked = False
        Me.btnI.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnI.ForeColor = System.Drawing.Color.White
        Me.btnI.Image = Nothing
        Me.btnI.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnI.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnI.IsAltGr = False
        Me.btnI.IsUpper = False
        Me.btnI.Location = New System.Drawing.Point(386, 45)
        Me.btnI.MultiValues = "   "
        Me.btnI.Name = "btnI"
        Me.btnI.Size = New System.Drawing.Size(44, 44)
        Me.btnI.TabIndex = 7
        Me.btnI.Text = "i"
        Me.btnI.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnI.Value = "i"
        '
        'btnO
        '
        Me.btnO.AllowCheck = False
        Me.btnO.Checked = False
        Me.btnO.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnO.ForeColor = System.Drawing.Color.White
        Me.btnO.Image = Nothing
        Me.btnO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnO.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnO.IsAltGr = False
        Me.btnO.IsUpper = False
        Me.btnO.Location = New System.Drawing.Point(430, 45)
        Me.btnO.MultiValues = "   "
        Me.btnO.Name = "btnO"
        Me.btnO.Size = New System.Drawing.Size(44, 44)
        Me.btnO.TabIndex = 8
        Me.btnO.Text = "o"
        Me.btnO.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnO.Value = "o"
        '
        'btnP
        '
        Me.btnP.AllowCheck = False
        Me.btnP.Checked = False
        Me.btnP.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnP.ForeColor = System.Drawing.Color.White
        Me.btnP.Image = Nothing
        Me.btnP.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnP.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnP.IsAltGr = False
        Me.btnP.IsUpper = False
        Me.btnP.Location = New System.Drawing.Point(474, 45)
        Me.btnP.MultiValues = "   "
        Me.btnP.Name = "btnP"
        Me.btnP.Size = New System.Drawing.Size(44, 44)
        Me.btnP.TabIndex = 9
        Me.btnP.Text = "p"
        Me.btnP.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnP.Value = "p"
        '
        'btnE_acc
        '
        Me.btnE_acc.AllowCheck = False
        Me.btnE_acc.Checked = False
        Me.btnE_acc.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnE_acc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnE_acc.ForeColor = System.Drawing.Color.White
        Me.btnE_acc.Image = Nothing
        Me.btnE_acc.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnE_acc.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnE_acc.IsAltGr = False
        Me.btnE_acc.IsUpper = False
        Me.btnE_acc.Location = New System.Drawing.Point(518, 45)
        Me.btnE_acc.MultiValues = "èé["
        Me.btnE_acc.Name = "btnE_acc"
        Me.btnE_acc.Size = New System.Drawing.Size(44, 44)
        Me.btnE_acc.TabIndex = 10
        Me.btnE_acc.Text = "è"
        Me.btnE_acc.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnE_acc.Value = "è"
        '
        'btnPLUS
        '
        Me.btnPLUS.AllowCheck = False
        Me.btnPLUS.Checked = False
        Me.btnPLUS.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnPLUS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPLUS.ForeColor = System.Drawing.Color.White
        Me.btnPLUS.Image = Nothing
        Me.btnPLUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPLUS.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnPLUS.IsAltGr = False
        Me.btnPLUS.IsUpper = False
        Me.btnPLUS.Location = New System.Drawing.Point(562, 45)
        Me.btnPLUS.MultiValues = "+*]"
        Me.btnPLUS.Name = "btnPLUS"
        Me.btnPLUS.Size = New System.Drawing.Size(44, 44)
        Me.btnPLUS.TabIndex = 11
        Me.btnPLUS.Text = "+"
        Me.btnPLUS.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnPLUS.Value = "+"
        '
        'btnBACKSPACE
        '
        Me.btnBACKSPACE.AllowCheck = False
        Me.btnBACKSPACE.Checked = False
        Me.btnBACKSPACE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnBACKSPACE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBACKSPACE.ForeColor = System.Drawing.Color.White
        Me.btnBACKSPACE.Image = CType(resources.GetObject("btnBACKSPACE.Image"), System.Drawing.Image)
        Me.btnBACKSPACE.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBACKSPACE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnBACKSPACE.IsAltGr = False
        Me.btnBACKSPACE.IsUpper = False
        Me.btnBACKSPACE.Location = New System.Drawing.Point(574, 1)
        Me.btnBACKSPACE.MultiValues = "   "
        Me.btnBACKSPACE.Name = "btnBACKSPACE"
        Me.btnBACKSPACE.Size = New System.Drawing.Size(85, 44)
        Me.btnBACKSPACE.TabIndex = 56
        Me.btnBACKSPACE.Text = "Backspace"
        Me.btnBACKSPACE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnBACKSPACE.Value = "BACKSPACE"
        '
        'btnA
        '
        Me.btnA.AllowCheck = False
        Me.btnA.Checked = False
        Me.btnA.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnA.ForeColor = System.Drawing.Color.White
        Me.btnA.Image = Nothing
        Me.btnA.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnA.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnA.IsAltGr = False
        Me.btnA.IsUpper = False
        Me.btnA.Location = New System.Drawing.Point(88, 89)
        Me.btnA.MultiValues = "   "
        Me.btnA.Name = "btnA"
        Me.btnA.Size = New System.Drawing.Size(44, 44)
        Me.btnA.TabIndex = 12
        Me.btnA.Text = "a"
        Me.btnA.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnA.Value = "a"
        '
        'btnNUM
        '
        Me.btnNUM.AllowCheck = True
        Me.btnNUM.Checked = False
        Me.btnNUM.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM.ForeColor = System.Drawing.Color.White
        Me.btnNUM.Image = CType(resources.GetObject("btnNUM.Image"), System.Drawing.Image)
        Me.btnNUM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNUM.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM.IsAltGr = False
        Me.btnNUM.IsUpper = False
        Me.btnNUM.Location = New System.Drawing.Point(548, 133)
        Me.btnNUM.MultiValues = "   "
        Me.btnNUM.Name = "btnNUM"
        Me.btnNUM.Size = New System.Drawing.Size(111, 44)
        Me.btnNUM.TabIndex = 55
        Me.btnNUM.Text = "Numeri"
        Me.btnNUM.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnNUM.Value = "NUMLOCK"
        '
        'btnS
        '
        Me.btnS.AllowCheck = False
        Me.btnS.Checked = False
        Me.btnS.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnS.ForeColor = System.Drawing.Color.White
        Me.btnS.Image = Nothing
        Me.btnS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnS.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnS.IsAltGr = False
        Me.btnS.IsUpper = False
        Me.btnS.Location = New System.Drawing.Point(132, 89)
        Me.btnS.MultiValues = "   "
        Me.btnS.Name = "btnS"
        Me.btnS.Size = New System.Drawing.Size(44, 44)
        Me.btnS.TabIndex = 13
        Me.btnS.Text = "s"
        Me.btnS.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnS.Value = "s"
        '
        'ClsTastoStandard54
        '
        Me.ClsTastoStandard54.AllowCheck = False
        Me.ClsTastoStandard54.Checked = False
        Me.ClsTastoStandard54.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.ClsTastoStandard54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsTastoStandard54.ForeColor = System.Drawing.Color.White
        Me.ClsTastoStandard54.Image = Nothing
        Me.ClsTastoStandard54.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsTastoStandard54.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.ClsTastoStandard54.IsAltGr = False
        Me.ClsTastoStandard54.IsUpper = False
        Me.ClsTastoStandard54.Location = New System.Drawing.Point(64, 177)
        Me.ClsTastoStandard54.MultiValues = "   "
        Me.ClsTastoStandard54.Name = "ClsTastoStandard54"
        Me.ClsTastoStandard54.Size = New System.Drawing.Size(108, 44)
        Me.ClsTastoStandard54.TabIndex = 53
        Me.ClsTastoStandard54.Text = "Alt"
        Me.ClsTastoStandard54.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.ClsTastoStandard54.Value = "ALTGR"
        '
        'btnD
        '
        Me.btnD.AllowCheck = False
        Me.btnD.Checked = False
        Me.btnD.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnD.ForeColor = System.Drawing.Color.White
        Me.btnD.Image = Nothing
        Me.btnD.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnD.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnD.IsAltGr = False
        Me.btnD.IsUpper = False
        Me.btnD.Location = New System.Drawing.Point(176, 89)
        Me.btnD.MultiValues = "   "
        Me.btnD.Name = "btnD"
        Me.btnD.Size = New System.Drawing.Size(44, 44)
        Me.btnD.TabIndex = 14
        Me.btnD.Text = "d"
        Me.btnD.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnD.Value = "d"
        '
        'btnAltGr
        '
        Me.btnAltGr.AllowCheck = True
        Me.btnAltGr.Checked = False
        Me.btnAltGr.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnAltGr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAltGr.ForeColor = System.Drawing.Color.White
        Me.btnAltGr.Image = Nothing
        Me.btnAltGr.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAltGr.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnAltGr.IsAltGr = False
        Me.btnAltGr.IsUpper = False
        Me.btnAltGr.Location = New System.Drawing.Point(460, 177)
        Me.btnAltGr.MultiValues = "   "
        Me.btnAltGr.Name = "btnAltGr"
        Me.btnAltGr.Size = New System.Drawing.Size(88, 44)
        Me.btnAltGr.TabIndex = 52
        Me.btnAltGr.Text = "Alt Gr"
        Me.btnAltGr.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnAltGr.Value = "ALTGR"
        '
        'btnF
        '
        Me.btnF.AllowCheck = False
        Me.btnF.Checked = False
        Me.btnF.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnF.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF.ForeColor = System.Drawing.Color.White
        Me.btnF.Image = Nothing
        Me.btnF.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnF.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnF.IsAltGr = False
        Me.btnF.IsUpper = False
        Me.btnF.Location = New System.Drawing.Point(220, 89)
        Me.btnF.MultiValues = "   "
        Me.btnF.Name = "btnF"
        Me.btnF.Size = New System.Drawing.Size(44, 44)
        Me.btnF.TabIndex = 15
        Me.btnF.Text = "f"
        Me.btnF.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnF.Value = "f"
        '
        'btnMAGGIORE
        '
        Me.btnMAGGIORE.AllowCheck = False
        Me.btnMAGGIORE.Checked = False
        Me.btnMAGGIORE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnMAGGIORE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMAGGIORE.ForeColor = System.Drawing.Color.White
        Me.btnMAGGIORE.Image = Nothing
        Me.btnMAGGIORE.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMAGGIORE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnMAGGIORE.IsAltGr = False
        Me.btnMAGGIORE.IsUpper = False
        Me.btnMAGGIORE.Location = New System.Drawing.Point(55, 133)
        Me.btnMAGGIORE.MultiValues = "   "
        Me.btnMAGGIORE.Name = "btnMAGGIORE"
        Me.btnMAGGIORE.Size = New System.Drawing.Size(53, 44)
        Me.btnMAGGIORE.TabIndex = 51
        Me.btnMAGGIORE.Text = ">"
        Me.btnMAGGIORE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnMAGGIORE.Value = ">"
        '
        'btnG
        '
        Me.btnG.AllowCheck = False
        Me.btnG.Checked = False
        Me.btnG.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnG.ForeColor = System.Drawing.Color.White
        Me.btnG.Image = Nothing
        Me.btnG.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnG.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnG.IsAltGr = False
        Me.btnG.IsUpper = False
        Me.btnG.Location = New System.Drawing.Point(264, 89)
        Me.btnG.MultiValues = "   "
        Me.btnG.Name = "btnG"
        Me.btnG.Size = New System.Drawing.Size(44, 44)
        Me.btnG.TabIndex = 16
        Me.btnG.Text = "g"
        Me.btnG.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnG.Value = "g"
        '
        'ClsTastoStandard50
        '
        Me.ClsTastoStandard50.AllowCheck = False
        Me.ClsTastoStandard50.Checked = False
        Me.ClsTastoStandard50.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.ClsTastoStandard50.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsTastoStandard50.ForeColor = System.Drawing.Color.White
        Me.ClsTastoStandard50.Image = Nothing
        Me.ClsTastoStandard50.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsTastoStandard50.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.ClsTastoStandard50.IsAltGr = False
        Me.ClsTastoStandard50.IsUpper = False
        Me.ClsTastoStandard50.Location = New System.Drawing.Point(172, 177)
        Me.ClsTastoStandard50.MultiValues = "   "
        Me.ClsTastoStandard50.Name = "ClsTastoStandard50"
        Me.ClsTastoStandard50.Size = New System.Drawing.Size(288, 44)
        Me.ClsTastoStandard50.TabIndex = 49
        Me.ClsTastoStandard50.Text = "Spazio"
        Me.ClsTastoStandard50.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.ClsTastoStandard50.Value = "SPACE"
        '
        'btnH
        '
        Me.btnH.AllowCheck = False
        Me.btnH.Checked = False
        Me.btnH.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnH.ForeColor = System.Drawing.Color.White
        Me.btnH.Image = Nothing
        Me.btnH.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnH.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnH.IsAltGr = False
        Me.btnH.IsUpper = False
        Me.btnH.Location = New System.Drawing.Point(308, 89)
        Me.btnH.MultiValues = "   "
        Me.btnH.Name = "btnH"
        Me.btnH.Size = New System.Drawing.Size(44, 44)
        Me.btnH.TabIndex = 17
        Me.btnH.Text = "h"
        Me.btnH.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnH.Value = "h"
        '
        'btnUPPER
        '
        Me.btnUPPER.AllowCheck = True
        Me.btnUPPER.Checked = False
        Me.btnUPPER.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnUPPER.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUPPER.ForeColor = System.Drawing.Color.White
        Me.btnUPPER.Image = CType(resources.GetObject("btnUPPER.Image"), System.Drawing.Image)
        Me.btnUPPER.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUPPER.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnUPPER.IsAltGr = False
        Me.btnUPPER.IsUpper = False
        Me.btnUPPER.Location = New System.Drawing.Point(2, 89)
        Me.btnUPPER.MultiValues = "   "
        Me.btnUPPER.Name = "btnUPPER"
        Me.btnUPPER.Size = New System.Drawing.Size(86, 44)
        Me.btnUPPER.TabIndex = 48
        Me.btnUPPER.Text = "Bloc Maiusc"
        Me.btnUPPER.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnUPPER.Value = "CAPSLOCK"
        '
        'btnJ
        '
        Me.btnJ.AllowCheck = False
        Me.btnJ.Checked = False
        Me.btnJ.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnJ.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJ.ForeColor = System.Drawing.Color.White
        Me.btnJ.Image = Nothing
        Me.btnJ.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnJ.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnJ.IsAltGr = False
        Me.btnJ.IsUpper = False
        Me.btnJ.Location = New System.Drawing.Point(352, 89)
        Me.btnJ.MultiValues = "   "
        Me.btnJ.Name = "btnJ"
        Me.btnJ.Size = New System.Drawing.Size(44, 44)
        Me.btnJ.TabIndex = 18
        Me.btnJ.Text = "j"
        Me.btnJ.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnJ.Value = "j"
        '
        'btnTAB
        '
        Me.btnTAB.AllowCheck = False
        Me.btnTAB.Checked = False
        Me.btnTAB.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnTAB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTAB.ForeColor = System.Drawing.Color.White
        Me.btnTAB.Image = Nothing
        Me.btnTAB.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnTAB.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnTAB.IsAltGr = False
        Me.btnTAB.IsUpper = False
        Me.btnTAB.Location = New System.Drawing.Point(2, 45)
        Me.btnTAB.MultiValues = "   "
        Me.btnTAB.Name = "btnTAB"
        Me.btnTAB.Size = New System.Drawing.Size(76, 44)
        Me.btnTAB.TabIndex = 47
        Me.btnTAB.Text = "Tab"
        Me.btnTAB.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnTAB.Value = "TAB"
        '
        'btnK
        '
        Me.btnK.AllowCheck = False
        Me.btnK.Checked = False
        Me.btnK.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnK.ForeColor = System.Drawing.Color.White
        Me.btnK.Image = Nothing
        Me.btnK.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnK.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnK.IsAltGr = False
        Me.btnK.IsUpper = False
        Me.btnK.Location = New System.Drawing.Point(396, 89)
        Me.btnK.MultiValues = "   "
        Me.btnK.Name = "btnK"
        Me.btnK.Size = New System.Drawing.Size(44, 44)
        Me.btnK.TabIndex = 19
        Me.btnK.Text = "k"
        Me.btnK.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnK.Value = "k"
        '
        'btnCirc
        '
        Me.btnCirc.AllowCheck = False
        Me.btnCirc.Checked = False
        Me.btnCirc.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnCirc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCirc.ForeColor = System.Drawing.Color.White
        Me.btnCirc.Image = Nothing
        Me.btnCirc.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCirc.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnCirc.IsAltGr = False
        Me.btnCirc.IsUpper = False
        Me.btnCirc.Location = New System.Drawing.Point(530, 1)
        Me.btnCirc.MultiValues = "ì^ "
        Me.btnCirc.Name = "btnCirc"
        Me.btnCirc.Size = New System.Drawing.Size(44, 44)
        Me.btnCirc.TabIndex = 46
        Me.btnCirc.Text = "ì"
        Me.btnCirc.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnCirc.Value = "ì"
        '
        'btnL
        '
        Me.btnL.AllowCheck = False
        Me.btnL.Checked = False
        Me.btnL.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnL.ForeColor = System.Drawing.Color.White
        Me.btnL.Image = Nothing
        Me.btnL.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnL.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnL.IsAltGr = False
        Me.btnL.IsUpper = False
        Me.btnL.Location = New System.Drawing.Point(440, 89)
        Me.btnL.MultiValues = "   "
        Me.btnL.Name = "btnL"
        Me.btnL.Size = New System.Drawing.Size(44, 44)
        Me.btnL.TabIndex = 20
        Me.btnL.Text = "l"
        Me.btnL.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnL.Value = "l"
        '
        'btnQuest
        '
        Me.btnQuest.AllowCheck = False
        Me.btnQuest.Checked = False
        Me.btnQuest.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnQuest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuest.ForeColor = System.Drawing.Color.White
        Me.btnQuest.Image = Nothing
        Me.btnQuest.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnQuest.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnQuest.IsAltGr = False
        Me.btnQuest.IsUpper = False
        Me.btnQuest.Location = New System.Drawing.Point(486, 1)
        Me.btnQuest.MultiValues = "'? "
        Me.btnQuest.Name = "btnQuest"
        Me.btnQuest.Size = New System.Drawing.Size(44, 44)
        Me.btnQuest.TabIndex = 45
        Me.btnQuest.Text = "'"
        Me.btnQuest.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnQuest.Value = "'"
        '
        'btn
        '
        Me.btn.AllowCheck = False
        Me.btn.Checked = False
        Me.btn.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn.ForeColor = System.Drawing.Color.White
        Me.btn.Image = Nothing
        Me.btn.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btn.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btn.IsAltGr = False
        Me.btn.IsUpper = False
        Me.btn.Location = New System.Drawing.Point(108, 133)
        Me.btn.MultiValues = "   "
        Me.btn.Name = "btn"
        Me.btn.Size = New System.Drawing.Size(44, 44)
        Me.btn.TabIndex = 21
        Me.btn.Text = "z"
        Me.btn.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btn.Value = "z"
        '
        'btnUGUALE
        '
        Me.btnUGUALE.AllowCheck = False
        Me.btnUGUALE.Checked = False
        Me.btnUGUALE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnUGUALE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUGUALE.ForeColor = System.Drawing.Color.White
        Me.btnUGUALE.Image = Nothing
        Me.btnUGUALE.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUGUALE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnUGUALE.IsAltGr = False
        Me.btnUGUALE.IsUpper = False
        Me.btnUGUALE.Location = New System.Drawing.Point(442, 1)
        Me.btnUGUALE.MultiValues = "0= "
        Me.btnUGUALE.Name = "btnUGUALE"
        Me.btnUGUALE.Size = New System.Drawing.Size(44, 44)
        Me.btnUGUALE.TabIndex = 44
        Me.btnUGUALE.Text = "0"
        Me.btnUGUALE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnUGUALE.Value = "0"
        '
        'btnX
        '
        Me.btnX.AllowCheck = False
        Me.btnX.Checked = False
        Me.btnX.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnX.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnX.ForeColor = System.Drawing.Color.White
        Me.btnX.Image = Nothing
        Me.btnX.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnX.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnX.IsAltGr = False
        Me.btnX.IsUpper = False
        Me.btnX.Location = New System.Drawing.Point(152, 133)
        Me.btnX.MultiValues = "   "
        Me.btnX.Name = "btnX"
        Me.btnX.Size = New System.Drawing.Size(44, 44)
        Me.btnX.TabIndex = 22
        Me.btnX.Text = "x"
        Me.btnX.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnX.Value = "x"
        '
        'btnCLOSE_PAR
        '
        Me.btnCLOSE_PAR.AllowCheck = False
        Me.btnCLOSE_PAR.Checked = False
        Me.btnCLOSE_PAR.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnCLOSE_PAR.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCLOSE_PAR.ForeColor = System.Drawing.Color.White
        Me.btnCLOSE_PAR.Image = Nothing
        Me.btnCLOSE_PAR.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCLOSE_PAR.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnCLOSE_PAR.IsAltGr = False
        Me.btnCLOSE_PAR.IsUpper = False
        Me.btnCLOSE_PAR.Location = New System.Drawing.Point(398, 1)
        Me.btnCLOSE_PAR.MultiValues = "9) "
        Me.btnCLOSE_PAR.Name = "btnCLOSE_PAR"
        Me.btnCLOSE_PAR.Size = New System.Drawing.Size(44, 44)
        Me.btnCLOSE_PAR.TabIndex = 43
        Me.btnCLOSE_PAR.Text = "9"
        Me.btnCLOSE_PAR.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnCLOSE_PAR.Value = "9"
        '
        'btnC
        '
        Me.btnC.AllowCheck = False
        Me.btnC.Checked = False
        Me.btnC.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnC.ForeColor = System.Drawing.Color.White
        Me.btnC.Image = Nothing
        Me.btnC.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnC.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnC.IsAltGr = False
        Me.btnC.IsUpper = False
        Me.btnC.Location = New System.Drawing.Point(196, 133)
        Me.btnC.MultiValues = "   "
        Me.btnC.Name = "btnC"
        Me.btnC.Size = New System.Drawing.Size(44, 44)
        Me.btnC.TabIndex = 23
        Me.btnC.Text = "c"
        Me.btnC.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnC.Value = "c"
        '
        'btnOPEN_PAR
        '
        Me.btnOPEN_PAR.AllowCheck = False
        Me.btnOPEN_PAR.Checked = False
        Me.btnOPEN_PAR.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnOPEN_PAR.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOPEN_PAR.ForeColor = System.Drawing.Color.White
        Me.btnOPEN_PAR.Image = Nothing
        Me.btnOPEN_PAR.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnOPEN_PAR.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnOPEN_PAR.IsAltGr = False
        Me.btnOPEN_PAR.IsUpper = False
        Me.btnOPEN_PAR.Location = New System.Drawing.Point(354, 1)
        Me.btnOPEN_PAR.MultiValues = "8( "
        Me.btnOPEN_PAR.Name = "btnOPEN_PAR"
        Me.btnOPEN_PAR.Size = New System.Drawing.Size(44, 44)
        Me.btnOPEN_PAR.TabIndex = 42
        Me.btnOPEN_PAR.Text = "8"
        Me.btnOPEN_PAR.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnOPEN_PAR.Value = "8"
        '
        'btnV
        '
        Me.btnV.AllowCheck = False
        Me.btnV.Checked = False
        Me.btnV.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnV.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnV.ForeColor = System.Drawing.Color.White
        Me.btnV.Image = Nothing
        Me.btnV.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnV.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnV.IsAltGr = False
        Me.btnV.IsUpper = False
        Me.btnV.Location = New System.Drawing.Point(240, 133)
        Me.btnV.MultiValues = "   "
        Me.btnV.Name = "btnV"
        Me.btnV.Size = New System.Drawing.Size(44, 44)
        Me.btnV.TabIndex = 24
        Me.btnV.Text = "v"
        Me.btnV.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnV.Value = "v"
        '
        'btnDIV
        '
        Me.btnDIV.AllowCheck = False
        Me.btnDIV.Checked = False
        Me.btnDIV.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnDIV.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDIV.ForeColor = System.Drawing.Color.White
        Me.btnDIV.Image = Nothing
        Me.btnDIV.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDIV.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnDIV.IsAltGr = False
        Me.btnDIV.IsUpper = False
        Me.btnDIV.Location = New System.Drawing.Point(310, 1)
        Me.btnDIV.MultiValues = "7/ "
        Me.btnDIV.Name = "btnDIV"
        Me.btnDIV.Size = New System.Drawing.Size(44, 44)
        Me.btnDIV.TabIndex = 41
        Me.btnDIV.Text = "7"
        Me.btnDIV.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnDIV.Value = "7"
        '
        'btnB
        '
        Me.btnB.AllowCheck = False
        Me.btnB.Checked = False
        Me.btnB.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnB.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnB.ForeColor = System.Drawing.Color.White
        Me.btnB.Image = Nothing
        Me.btnB.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnB.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnB.IsAltGr = False
        Me.btnB.IsUpper = False
        Me.btnB.Location = New System.Drawing.Point(284, 133)
        Me.btnB.MultiValues = "   "
        Me.btnB.Name = "btnB"
        Me.btnB.Size = New System.Drawing.Size(44, 44)
        Me.btnB.TabIndex = 25
        Me.btnB.Text = "b"
        Me.btnB.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnB.Value = "b"
        '
        'btnEComm
        '
        Me.btnEComm.AllowCheck = False
        Me.btnEComm.Checked = False
        Me.btnEComm.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnEComm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEComm.ForeColor = System.Drawing.Color.White
        Me.btnEComm.Image = Nothing
        Me.btnEComm.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnEComm.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnEComm.IsAltGr = False
        Me.btnEComm.IsUpper = False
        Me.btnEComm.Location = New System.Drawing.Point(266, 1)
        Me.btnEComm.MultiValues = "6& "
        Me.btnEComm.Name = "btnEComm"
        Me.btnEComm.Size = New System.Drawing.Size(44, 44)
        Me.btnEComm.TabIndex = 40
        Me.btnEComm.Text = "6"
        Me.btnEComm.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnEComm.Value = "6"
        '
        'btnN
        '
        Me.btnN.AllowCheck = False
        Me.btnN.Checked = False
        Me.btnN.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnN.ForeColor = System.Drawing.Color.White
        Me.btnN.Image = Nothing
        Me.btnN.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnN.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnN.IsAltGr = False
        Me.btnN.IsUpper = False
        Me.btnN.Location = New System.Drawing.Point(328, 133)
        Me.btnN.MultiValues = "   "
        Me.btnN.Name = "btnN"
        Me.btnN.Size = New System.Drawing.Size(44, 44)
        Me.btnN.TabIndex = 26
        Me.btnN.Text = "n"
        Me.btnN.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnN.Value = "n"
        '
        'btnPERC
        '
        Me.btnPERC.AllowCheck = False
        Me.btnPERC.Checked = False
        Me.btnPERC.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnPERC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPERC.ForeColor = System.Drawing.Color.White
        Me.btnPERC.Image = Nothing
        Me.btnPERC.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPERC.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnPERC.IsAltGr = False
        Me.btnPERC.IsUpper = False
        Me.btnPERC.Location = New System.Drawing.Point(222, 1)
        Me.btnPERC.MultiValues = "5% "
        Me.btnPERC.Name = "btnPERC"
        Me.btnPERC.Size = New System.Drawing.Size(44, 44)
        Me.btnPERC.TabIndex = 39
        Me.btnPERC.Text = "5"
        Me.btnPERC.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnPERC.Value = "5"
        '
        'btnM
        '
        Me.btnM.AllowCheck = False
        Me.btnM.Checked = False
        Me.btnM.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnM.ForeColor = System.Drawing.Color.White
        Me.btnM.Image = Nothing
        Me.btnM.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnM.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnM.IsAltGr = False
        Me.btnM.IsUpper = False
        Me.btnM.Location = New System.Drawing.Point(372, 133)
        Me.btnM.MultiValues = "   "
        Me.btnM.Name = "btnM"
        Me.btnM.Size = New System.Drawing.Size(44, 44)
        Me.btnM.TabIndex = 27
        Me.btnM.Text = "m"
        Me.btnM.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnM.Value = "m"
        '
        'btnDOLLARO
        '
        Me.btnDOLLARO.AllowCheck = False
        Me.btnDOLLARO.Checked = False
        Me.btnDOLLARO.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnDOLLARO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDOLLARO.ForeColor = System.Drawing.Color.White
        Me.btnDOLLARO.Image = Nothing
        Me.btnDOLLARO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDOLLARO.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnDOLLARO.IsAltGr = False
        Me.btnDOLLARO.IsUpper = False
        Me.btnDOLLARO.Location = New System.Drawing.Point(178, 1)
        Me.btnDOLLARO.MultiValues = "4$ "
        Me.btnDOLLARO.Name = "btnDOLLARO"
        Me.btnDOLLARO.Size = New System.Drawing.Size(44, 44)
        Me.btnDOLLARO.TabIndex = 38
        Me.btnDOLLARO.Text = "4"
        Me.btnDOLLARO.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnDOLLARO.Value = "4"
        '
        'btnVIRGOLA
        '
        Me.btnVIRGOLA.AllowCheck = False
        Me.btnVIRGOLA.Checked = False
        Me.btnVIRGOLA.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnVIRGOLA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVIRGOLA.ForeColor = System.Drawing.Color.White
        Me.btnVIRGOLA.Image = Nothing
        Me.btnVIRGOLA.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnVIRGOLA.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnVIRGOLA.IsAltGr = False
        Me.btnVIRGOLA.IsUpper = False
        Me.btnVIRGOLA.Location = New System.Drawing.Point(416, 133)
        Me.btnVIRGOLA.MultiValues = ",; "
        Me.btnVIRGOLA.Name = "btnVIRGOLA"
        Me.btnVIRGOLA.Size = New System.Drawing.Size(44, 44)
        Me.btnVIRGOLA.TabIndex = 28
        Me.btnVIRGOLA.Text = ","
        Me.btnVIRGOLA.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnVIRGOLA.Value = ","
        '
        'btnSTERLINA
        '
        Me.btnSTERLINA.AllowCheck = False
        Me.btnSTERLINA.Checked = False
        Me.btnSTERLINA.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnSTERLINA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSTERLINA.ForeColor = System.Drawing.Color.White
        Me.btnSTERLINA.Image = Nothing
        Me.btnSTERLINA.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSTERLINA.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnSTERLINA.IsAltGr = False
        Me.btnSTERLINA.IsUpper = False
        Me.btnSTERLINA.Location = New System.Drawing.Point(134, 1)
        Me.btnSTERLINA.MultiValues = "3£ "
        Me.btnSTERLINA.Name = "btnSTERLINA"
        Me.btnSTERLINA.Size = New System.Drawing.Size(44, 44)
        Me.btnSTERLINA.TabIndex = 37
        Me.btnSTERLINA.Text = "3"
        Me.btnSTERLINA.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnSTERLINA.Value = "3"
        '
        'btnPUNTO
        '
        Me.btnPUNTO.AllowCheck = False
        Me.btnPUNTO.Checked = False
        Me.btnPUNTO.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnPUNTO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPUNTO.ForeColor = System.Drawing.Color.White
        Me.btnPUNTO.Image = Nothing
        Me.btnPUNTO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPUNTO.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnPUNTO.IsAltGr = False
        Me.btnPUNTO.IsUpper = False
        Me.btnPUNTO.Location = New System.Drawing.Point(460, 133)
        Me.btnPUNTO.MultiValues = ".: "
        Me.btnPUNTO.Name = "btnPUNTO"
        Me.btnPUNTO.Size = New System.Drawing.Size(44, 44)
        Me.btnPUNTO.TabIndex = 29
        Me.btnPUNTO.Text = "."
        Me.btnPUNTO.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnPUNTO.Value = "."
        '
        'btnVIRGOLETTE
        '
        Me.btnVIRGOLETTE.AllowCheck = False
        Me.btnVIRGOLETTE.Checked = False
        Me.btnVIRGOLETTE.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnVIRGOLETTE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVIRGOLETTE.ForeColor = System.Drawing.Color.White
        Me.btnVIRGOLETTE.Image = Nothing
        Me.btnVIRGOLETTE.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnVIRGOLETTE.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnVIRGOLETTE.IsAltGr = False
        Me.btnVIRGOLETTE.IsUpper = False
        Me.btnVIRGOLETTE.Location = New System.Drawing.Point(90, 1)
        Me.btnVIRGOLETTE.MultiValues = "2"" "
        Me.btnVIRGOLETTE.Name = "btnVIRGOLETTE"
        Me.btnVIRGOLETTE.Size = New System.Drawing.Size(44, 44)
        Me.btnVIRGOLETTE.TabIndex = 36
        Me.btnVIRGOLETTE.Text = "2"
        Me.btnVIRGOLETTE.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnVIRGOLETTE.Value = "2"
        '
        'btnMINUS
        '
        Me.btnMINUS.AllowCheck = False
        Me.btnMINUS.Checked = False
        Me.btnMINUS.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnMINUS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMINUS.ForeColor = System.Drawing.Color.White
        Me.btnMINUS.Image = Nothing
        Me.btnMINUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMINUS.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnMINUS.IsAltGr = False
        Me.btnMINUS.IsUpper = False
        Me.btnMINUS.Location = New System.Drawing.Point(504, 133)
        Me.btnMINUS.MultiValues = "-_ "
        Me.btnMINUS.Name = "btnMINUS"
        Me.btnMINUS.Size = New System.Drawing.Size(44, 44)
        Me.btnMINUS.TabIndex = 30
        Me.btnMINUS.Text = "-"
        Me.btnMINUS.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnMINUS.Value = "-"
        '
        'btnEXCL
        '
        Me.btnEXCL.AllowCheck = False
        Me.btnEXCL.Checked = False
        Me.btnEXCL.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnEXCL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXCL.ForeColor = System.Drawing.Color.White
        Me.btnEXCL.Image = Nothing
        Me.btnEXCL.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnEXCL.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnEXCL.IsAltGr = False
        Me.btnEXCL.IsUpper = False
        Me.btnEXCL.Location = New System.Drawing.Point(46, 1)
        Me.btnEXCL.MultiValues = "1! "
        Me.btnEXCL.Name = "btnEXCL"
        Me.btnEXCL.Size = New System.Drawing.Size(44, 44)
        Me.btnEXCL.TabIndex = 35
        Me.btnEXCL.Text = "1"
        Me.btnEXCL.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnEXCL.Value = "1"
        '
        'btnO_acc
        '
        Me.btnO_acc.AllowCheck = False
        Me.btnO_acc.Checked = False
        Me.btnO_acc.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnO_acc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnO_acc.ForeColor = System.Drawing.Color.White
        Me.btnO_acc.Image = Nothing
        Me.btnO_acc.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnO_acc.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnO_acc.IsAltGr = False
        Me.btnO_acc.IsUpper = False
        Me.btnO_acc.Location = New System.Drawing.Point(484, 89)
        Me.btnO_acc.MultiValues = "òç@"
        Me.btnO_acc.Name = "btnO_acc"
        Me.btnO_acc.Size = New System.Drawing.Size(44, 44)
        Me.btnO_acc.TabIndex = 31
        Me.btnO_acc.Text = "ò"
        Me.btnO_acc.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnO_acc.Value = "ò"
        '
        'btnA_acc
        '
        Me.btnA_acc.AllowCheck = False
        Me.btnA_acc.Checked = False
        Me.btnA_acc.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnA_acc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnA_acc.ForeColor = System.Drawing.Color.White
        Me.btnA_acc.Image = Nothing
        Me.btnA_acc.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnA_acc.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnA_acc.IsAltGr = False
        Me.btnA_acc.IsUpper = False
        Me.btnA_acc.Location = New System.Drawing.Point(528, 89)
        Me.btnA_acc.MultiValues = "à°#"
        Me.btnA_acc.Name = "btnA_acc"
        Me.btnA_acc.Size = New System.Drawing.Size(44, 44)
        Me.btnA_acc.TabIndex = 32
        Me.btnA_acc.Text = "à"
        Me.btnA_acc.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Multi
        Me.btnA_acc.Value = "à"
        '
        'pnlMID
        '
        Me.pnlMID.Controls.Add(Me.btnINS)
        Me.pnlMID.Controls.Add(Me.btnHOME)
        Me.pnlMID.Controls.Add(Me.btnPGUP)
        Me.pnlMID.Controls.Add(Me.btnARR_RGH)
        Me.pnlMID.Controls.Add(Me.btnCANC)
        Me.pnlMID.Controls.Add(Me.btnARR_BOT)
        Me.pnlMID.Controls.Add(Me.btnEND)
        Me.pnlMID.Controls.Add(Me.btnARR_LFT)
        Me.pnlMID.Controls.Add(Me.btnPGDN)
        Me.pnlMID.Controls.Add(Me.btnARR_TOP)
        Me.pnlMID.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMID.Location = New System.Drawing.Point(660, 0)
        Me.pnlMID.MaximumSize = New System.Drawing.Size(140, 224)
        Me.pnlMID.MinimumSize = New System.Drawing.Size(140, 224)
        Me.pnlMID.Name = "pnlMID"
        Me.pnlMID.Size = New System.Drawing.Size(140, 224)
        Me.pnlMID.TabIndex = 71
        '
        'btnINS
        '
        Me.btnINS.AllowCheck = False
        Me.btnINS.Checked = False
        Me.btnINS.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnINS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnINS.ForeColor = System.Drawing.Color.White
        Me.btnINS.Image = Nothing
        Me.btnINS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnINS.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnINS.IsAltGr = False
        Me.btnINS.IsUpper = False
        Me.btnINS.Location = New System.Drawing.Point(4, 1)
        Me.btnINS.MultiValues = "   "
        Me.btnINS.Name = "btnINS"
        Me.btnINS.Size = New System.Drawing.Size(44, 44)
        Me.btnINS.TabIndex = 57
        Me.btnINS.Text = "Ins"
        Me.btnINS.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnINS.Value = "INS"
        '
        'btnHOME
        '
        Me.btnHOME.AllowCheck = False
        Me.btnHOME.Checked = False
        Me.btnHOME.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnHOME.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHOME.ForeColor = System.Drawing.Color.White
        Me.btnHOME.Image = Nothing
        Me.btnHOME.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnHOME.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnHOME.IsAltGr = False
        Me.btnHOME.IsUpper = False
        Me.btnHOME.Location = New System.Drawing.Point(48, 1)
        Me.btnHOME.MultiValues = "   "
        Me.btnHOME.Name = "btnHOME"
        Me.btnHOME.Size = New System.Drawing.Size(44, 44)
        Me.btnHOME.TabIndex = 58
        Me.btnHOME.Text = "Home"
        Me.btnHOME.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnHOME.Value = "HOME"
        '
        'btnPGUP
        '
        Me.btnPGUP.AllowCheck = False
        Me.btnPGUP.Checked = False
        Me.btnPGUP.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnPGUP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPGUP.ForeColor = System.Drawing.Color.White
        Me.btnPGUP.Image = Nothing
        Me.btnPGUP.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPGUP.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnPGUP.IsAltGr = False
        Me.btnPGUP.IsUpper = False
        Me.btnPGUP.Location = New System.Drawing.Point(92, 1)
        Me.btnPGUP.MultiValues = "   "
        Me.btnPGUP.Name = "btnPGUP"
        Me.btnPGUP.Size = New System.Drawing.Size(44, 44)
        Me.btnPGUP.TabIndex = 59
        Me.btnPGUP.Text = "PgSu"
        Me.btnPGUP.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnPGUP.Value = "PGUP"
        '
        'btnARR_RGH
        '
        Me.btnARR_RGH.AllowCheck = False
        Me.btnARR_RGH.Checked = False
        Me.btnARR_RGH.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnARR_RGH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnARR_RGH.ForeColor = System.Drawing.Color.White
        Me.btnARR_RGH.Image = CType(resources.GetObject("btnARR_RGH.Image"), System.Drawing.Image)
        Me.btnARR_RGH.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnARR_RGH.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnARR_RGH.IsAltGr = False
        Me.btnARR_RGH.IsUpper = False
        Me.btnARR_RGH.Location = New System.Drawing.Point(92, 177)
        Me.btnARR_RGH.MultiValues = "   "
        Me.btnARR_RGH.Name = "btnARR_RGH"
        Me.btnARR_RGH.Size = New System.Drawing.Size(44, 44)
        Me.btnARR_RGH.TabIndex = 68
        Me.btnARR_RGH.Text = "dx"
        Me.btnARR_RGH.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnARR_RGH.Value = "RIGHT"
        '
        'btnCANC
        '
        Me.btnCANC.AllowCheck = False
        Me.btnCANC.Checked = False
        Me.btnCANC.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnCANC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANC.ForeColor = System.Drawing.Color.White
        Me.btnCANC.Image = Nothing
        Me.btnCANC.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCANC.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnCANC.IsAltGr = False
        Me.btnCANC.IsUpper = False
        Me.btnCANC.Location = New System.Drawing.Point(4, 45)
        Me.btnCANC.MultiValues = "   "
        Me.btnCANC.Name = "btnCANC"
        Me.btnCANC.Size = New System.Drawing.Size(44, 44)
        Me.btnCANC.TabIndex = 60
        Me.btnCANC.Text = "Canc"
        Me.btnCANC.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnCANC.Value = "DELETE"
        '
        'btnARR_BOT
        '
        Me.btnARR_BOT.AllowCheck = False
        Me.btnARR_BOT.Checked = False
        Me.btnARR_BOT.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnARR_BOT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnARR_BOT.ForeColor = System.Drawing.Color.White
        Me.btnARR_BOT.Image = CType(resources.GetObject("btnARR_BOT.Image"), System.Drawing.Image)
        Me.btnARR_BOT.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnARR_BOT.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnARR_BOT.IsAltGr = False
        Me.btnARR_BOT.IsUpper = False
        Me.btnARR_BOT.Location = New System.Drawing.Point(48, 177)
        Me.btnARR_BOT.MultiValues = "   "
        Me.btnARR_BOT.Name = "btnARR_BOT"
        Me.btnARR_BOT.Size = New System.Drawing.Size(44, 44)
        Me.btnARR_BOT.TabIndex = 67
        Me.btnARR_BOT.Text = "giù"
        Me.btnARR_BOT.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnARR_BOT.Value = "DOWN"
        '
        'btnEND
        '
        Me.btnEND.AllowCheck = False
        Me.btnEND.Checked = False
        Me.btnEND.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnEND.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEND.ForeColor = System.Drawing.Color.White
        Me.btnEND.Image = Nothing
        Me.btnEND.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnEND.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnEND.IsAltGr = False
        Me.btnEND.IsUpper = False
        Me.btnEND.Location = New System.Drawing.Point(48, 45)
        Me.btnEND.MultiValues = "   "
        Me.btnEND.Name = "btnEND"
        Me.btnEND.Size = New System.Drawing.Size(44, 44)
        Me.btnEND.TabIndex = 61
        Me.btnEND.Text = "Fine"
        Me.btnEND.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnEND.Value = "END"
        '
        'btnARR_LFT
        '
        Me.btnARR_LFT.AllowCheck = False
        Me.btnARR_LFT.Checked = False
        Me.btnARR_LFT.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnARR_LFT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnARR_LFT.ForeColor = System.Drawing.Color.White
        Me.btnARR_LFT.Image = CType(resources.GetObject("btnARR_LFT.Image"), System.Drawing.Image)
        Me.btnARR_LFT.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnARR_LFT.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnARR_LFT.IsAltGr = False
        Me.btnARR_LFT.IsUpper = False
        Me.btnARR_LFT.Location = New System.Drawing.Point(4, 177)
        Me.btnARR_LFT.MultiValues = "   "
        Me.btnARR_LFT.Name = "btnARR_LFT"
        Me.btnARR_LFT.Size = New System.Drawing.Size(44, 44)
        Me.btnARR_LFT.TabIndex = 66
        Me.btnARR_LFT.Text = "sx"
        Me.btnARR_LFT.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnARR_LFT.Value = "LEFT"
        '
        'btnPGDN
        '
        Me.btnPGDN.AllowCheck = False
        Me.btnPGDN.Checked = False
        Me.btnPGDN.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnPGDN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPGDN.ForeColor = System.Drawing.Color.White
        Me.btnPGDN.Image = Nothing
        Me.btnPGDN.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPGDN.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnPGDN.IsAltGr = False
        Me.btnPGDN.IsUpper = False
        Me.btnPGDN.Location = New System.Drawing.Point(92, 45)
        Me.btnPGDN.MultiValues = "   "
        Me.btnPGDN.Name = "btnPGDN"
        Me.btnPGDN.Size = New System.Drawing.Size(44, 44)
        Me.btnPGDN.TabIndex = 62
        Me.btnPGDN.Text = "PgGiù"
        Me.btnPGDN.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnPGDN.Value = "PGDN"
        '
        'btnARR_TOP
        '
        Me.btnARR_TOP.AllowCheck = False
        Me.btnARR_TOP.Checked = False
        Me.btnARR_TOP.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnARR_TOP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnARR_TOP.ForeColor = System.Drawing.Color.White
        Me.btnARR_TOP.Image = CType(resources.GetObject("btnARR_TOP.Image"), System.Drawing.Image)
        Me.btnARR_TOP.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnARR_TOP.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnARR_TOP.IsAltGr = False
        Me.btnARR_TOP.IsUpper = False
        Me.btnARR_TOP.Location = New System.Drawing.Point(48, 133)
        Me.btnARR_TOP.MultiValues = "   "
        Me.btnARR_TOP.Name = "btnARR_TOP"
        Me.btnARR_TOP.Size = New System.Drawing.Size(44, 44)
        Me.btnARR_TOP.TabIndex = 64
        Me.btnARR_TOP.Text = "su"
        Me.btnARR_TOP.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnARR_TOP.Value = "UP"
        '
        'pnlNUM
        '
        Me.pnlNUM.Controls.Add(Me.btnNUM_ENTER)
        Me.pnlNUM.Controls.Add(Me.btnNUM_PLUS)
        Me.pnlNUM.Controls.Add(Me.btnNUM_point)
        Me.pnlNUM.Controls.Add(Me.btnNUM_00)
        Me.pnlNUM.Controls.Add(Me.btnNUM_0)
        Me.pnlNUM.Controls.Add(Me.btnNUM_3)
        Me.pnlNUM.Controls.Add(Me.btnNUM_2)
        Me.pnlNUM.Controls.Add(Me.btnNUM_1)
        Me.pnlNUM.Controls.Add(Me.btnNUM_6)
        Me.pnlNUM.Controls.Add(Me.btnNUM_5)
        Me.pnlNUM.Controls.Add(Me.btnNUM_4)
        Me.pnlNUM.Controls.Add(Me.btnNUM_9)
        Me.pnlNUM.Controls.Add(Me.btnNUM_8)
        Me.pnlNUM.Controls.Add(Me.btnNUM_7)
        Me.pnlNUM.Controls.Add(Me.btnNUM_MINUS)
        Me.pnlNUM.Controls.Add(Me.btnNUM_MOLTIPLICA)
        Me.pnlNUM.Controls.Add(Me.btnNUM_DIVISO)
        Me.pnlNUM.Controls.Add(Me.btnLettere)
        Me.pnlNUM.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNUM.Location = New System.Drawing.Point(800, 0)
        Me.pnlNUM.MaximumSize = New System.Drawing.Size(179, 224)
        Me.pnlNUM.MinimumSize = New System.Drawing.Size(179, 224)
        Me.pnlNUM.Name = "pnlNUM"
        Me.pnlNUM.Size = New System.Drawing.Size(179, 224)
        Me.pnlNUM.TabIndex = 72
        '
        'btnNUM_ENTER
        '
        Me.btnNUM_ENTER.AllowCheck = False
        Me.btnNUM_ENTER.Checked = False
        Me.btnNUM_ENTER.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_ENTER.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_ENTER.ForeColor = System.Drawing.Color.White
        Me.btnNUM_ENTER.Image = Nothing
        Me.btnNUM_ENTER.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_ENTER.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_ENTER.IsAltGr = False
        Me.btnNUM_ENTER.IsUpper = False
        Me.btnNUM_ENTER.Location = New System.Drawing.Point(133, 133)
        Me.btnNUM_ENTER.MultiValues = "   "
        Me.btnNUM_ENTER.Name = "btnNUM_ENTER"
        Me.btnNUM_ENTER.Size = New System.Drawing.Size(44, 88)
        Me.btnNUM_ENTER.TabIndex = 73
        Me.btnNUM_ENTER.Text = "Invio"
        Me.btnNUM_ENTER.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnNUM_ENTER.Value = "ENTER"
        '
        'btnNUM_PLUS
        '
        Me.btnNUM_PLUS.AllowCheck = False
        Me.btnNUM_PLUS.Checked = False
        Me.btnNUM_PLUS.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_PLUS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_PLUS.ForeColor = System.Drawing.Color.White
        Me.btnNUM_PLUS.Image = Nothing
        Me.btnNUM_PLUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_PLUS.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_PLUS.IsAltGr = False
        Me.btnNUM_PLUS.IsUpper = False
        Me.btnNUM_PLUS.Location = New System.Drawing.Point(133, 45)
        Me.btnNUM_PLUS.MultiValues = "   "
        Me.btnNUM_PLUS.Name = "btnNUM_PLUS"
        Me.btnNUM_PLUS.Size = New System.Drawing.Size(44, 88)
        Me.btnNUM_PLUS.TabIndex = 72
        Me.btnNUM_PLUS.Text = "+"
        Me.btnNUM_PLUS.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_PLUS.Value = "+"
        '
        'btnNUM_point
        '
        Me.btnNUM_point.AllowCheck = False
        Me.btnNUM_point.Checked = False
        Me.btnNUM_point.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_point.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_point.ForeColor = System.Drawing.Color.White
        Me.btnNUM_point.Image = Nothing
        Me.btnNUM_point.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_point.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_point.IsAltGr = False
        Me.btnNUM_point.IsUpper = False
        Me.btnNUM_point.Location = New System.Drawing.Point(89, 177)
        Me.btnNUM_point.MultiValues = "   "
        Me.btnNUM_point.Name = "btnNUM_point"
        Me.btnNUM_point.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_point.TabIndex = 71
        Me.btnNUM_point.Text = "."
        Me.btnNUM_point.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_point.Value = "."
        '
        'btnNUM_00
        '
        Me.btnNUM_00.AllowCheck = False
        Me.btnNUM_00.Checked = False
        Me.btnNUM_00.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_00.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_00.ForeColor = System.Drawing.Color.White
        Me.btnNUM_00.Image = Nothing
        Me.btnNUM_00.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_00.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_00.IsAltGr = False
        Me.btnNUM_00.IsUpper = False
        Me.btnNUM_00.Location = New System.Drawing.Point(45, 177)
        Me.btnNUM_00.MultiValues = "   "
        Me.btnNUM_00.Name = "btnNUM_00"
        Me.btnNUM_00.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_00.TabIndex = 70
        Me.btnNUM_00.Text = "00"
        Me.btnNUM_00.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_00.Value = "00"
        '
        'btnNUM_0
        '
        Me.btnNUM_0.AllowCheck = False
        Me.btnNUM_0.Checked = False
        Me.btnNUM_0.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_0.ForeColor = System.Drawing.Color.White
        Me.btnNUM_0.Image = Nothing
        Me.btnNUM_0.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_0.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_0.IsAltGr = False
        Me.btnNUM_0.IsUpper = False
        Me.btnNUM_0.Location = New System.Drawing.Point(1, 177)
        Me.btnNUM_0.MultiValues = "   "
        Me.btnNUM_0.Name = "btnNUM_0"
        Me.btnNUM_0.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_0.TabIndex = 69
        Me.btnNUM_0.Text = "0"
        Me.btnNUM_0.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_0.Value = "0"
        '
        'btnNUM_3
        '
        Me.btnNUM_3.AllowCheck = False
        Me.btnNUM_3.Checked = False
        Me.btnNUM_3.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_3.ForeColor = System.Drawing.Color.White
        Me.btnNUM_3.Image = Nothing
        Me.btnNUM_3.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_3.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_3.IsAltGr = False
        Me.btnNUM_3.IsUpper = False
        Me.btnNUM_3.Location = New System.Drawing.Point(89, 133)
        Me.btnNUM_3.MultiValues = "   "
        Me.btnNUM_3.Name = "btnNUM_3"
        Me.btnNUM_3.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_3.TabIndex = 68
        Me.btnNUM_3.Text = "3"
        Me.btnNUM_3.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_3.Value = "3"
        '
        'btnNUM_2
        '
        Me.btnNUM_2.AllowCheck = False
        Me.btnNUM_2.Checked = False
        Me.btnNUM_2.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_2.ForeColor = System.Drawing.Color.White
        Me.btnNUM_2.Image = Nothing
        Me.btnNUM_2.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_2.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_2.IsAltGr = False
        Me.btnNUM_2.IsUpper = False
        Me.btnNUM_2.Location = New System.Drawing.Point(45, 133)
        Me.btnNUM_2.MultiValues = "   "
        Me.btnNUM_2.Name = "btnNUM_2"
        Me.btnNUM_2.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_2.TabIndex = 67
        Me.btnNUM_2.Text = "2"
        Me.btnNUM_2.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_2.Value = "2"
        '
        'btnNUM_1
        '
        Me.btnNUM_1.AllowCheck = False
        Me.btnNUM_1.Checked = False
        Me.btnNUM_1.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_1.ForeColor = System.Drawing.Color.White
        Me.btnNUM_1.Image = Nothing
        Me.btnNUM_1.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_1.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_1.IsAltGr = False
        Me.btnNUM_1.IsUpper = False
        Me.btnNUM_1.Location = New System.Drawing.Point(1, 133)
        Me.btnNUM_1.MultiValues = "   "
        Me.btnNUM_1.Name = "btnNUM_1"
        Me.btnNUM_1.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_1.TabIndex = 66
        Me.btnNUM_1.Text = "1"
        Me.btnNUM_1.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_1.Value = "1"
        '
        'btnNUM_6
        '
        Me.btnNUM_6.AllowCheck = False
        Me.btnNUM_6.Checked = False
        Me.btnNUM_6.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_6.ForeColor = System.Drawing.Color.White
        Me.btnNUM_6.Image = Nothing
        Me.btnNUM_6.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_6.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_6.IsAltGr = False
        Me.btnNUM_6.IsUpper = False
        Me.btnNUM_6.Location = New System.Drawing.Point(89, 89)
        Me.btnNUM_6.MultiValues = "   "
        Me.btnNUM_6.Name = "btnNUM_6"
        Me.btnNUM_6.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_6.TabIndex = 65
        Me.btnNUM_6.Text = "6"
        Me.btnNUM_6.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_6.Value = "6"
        '
        'btnNUM_5
        '
        Me.btnNUM_5.AllowCheck = False
        Me.btnNUM_5.Checked = False
        Me.btnNUM_5.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_5.ForeColor = System.Drawing.Color.White
        Me.btnNUM_5.Image = Nothing
        Me.btnNUM_5.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_5.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_5.IsAltGr = False
        Me.btnNUM_5.IsUpper = False
        Me.btnNUM_5.Location = New System.Drawing.Point(45, 89)
        Me.btnNUM_5.MultiValues = "   "
        Me.btnNUM_5.Name = "btnNUM_5"
        Me.btnNUM_5.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_5.TabIndex = 64
        Me.btnNUM_5.Text = "5"
        Me.btnNUM_5.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_5.Value = "5"
        '
        'btnNUM_4
        '
        Me.btnNUM_4.AllowCheck = False
        Me.btnNUM_4.Checked = False
        Me.btnNUM_4.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_4.ForeColor = System.Drawing.Color.White
        Me.btnNUM_4.Image = Nothing
        Me.btnNUM_4.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_4.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_4.IsAltGr = False
        Me.btnNUM_4.IsUpper = False
        Me.btnNUM_4.Location = New System.Drawing.Point(1, 89)
        Me.btnNUM_4.MultiValues = "   "
        Me.btnNUM_4.Name = "btnNUM_4"
        Me.btnNUM_4.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_4.TabIndex = 63
        Me.btnNUM_4.Text = "4"
        Me.btnNUM_4.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_4.Value = "4"
        '
        'btnNUM_9
        '
        Me.btnNUM_9.AllowCheck = False
        Me.btnNUM_9.Checked = False
        Me.btnNUM_9.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_9.ForeColor = System.Drawing.Color.White
        Me.btnNUM_9.Image = Nothing
        Me.btnNUM_9.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_9.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_9.IsAltGr = False
        Me.btnNUM_9.IsUpper = False
        Me.btnNUM_9.Location = New System.Drawing.Point(89, 45)
        Me.btnNUM_9.MultiValues = "   "
        Me.btnNUM_9.Name = "btnNUM_9"
        Me.btnNUM_9.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_9.TabIndex = 62
        Me.btnNUM_9.Text = "9"
        Me.btnNUM_9.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_9.Value = "9"
        '
        'btnNUM_8
        '
        Me.btnNUM_8.AllowCheck = False
        Me.btnNUM_8.Checked = False
        Me.btnNUM_8.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_8.ForeColor = System.Drawing.Color.White
        Me.btnNUM_8.Image = Nothing
        Me.btnNUM_8.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_8.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_8.IsAltGr = False
        Me.btnNUM_8.IsUpper = False
        Me.btnNUM_8.Location = New System.Drawing.Point(45, 45)
        Me.btnNUM_8.MultiValues = "   "
        Me.btnNUM_8.Name = "btnNUM_8"
        Me.btnNUM_8.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_8.TabIndex = 61
        Me.btnNUM_8.Text = "8"
        Me.btnNUM_8.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_8.Value = "8"
        '
        'btnNUM_7
        '
        Me.btnNUM_7.AllowCheck = False
        Me.btnNUM_7.Checked = False
        Me.btnNUM_7.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_7.ForeColor = System.Drawing.Color.White
        Me.btnNUM_7.Image = Nothing
        Me.btnNUM_7.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_7.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_7.IsAltGr = False
        Me.btnNUM_7.IsUpper = False
        Me.btnNUM_7.Location = New System.Drawing.Point(1, 45)
        Me.btnNUM_7.MultiValues = "   "
        Me.btnNUM_7.Name = "btnNUM_7"
        Me.btnNUM_7.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_7.TabIndex = 60
        Me.btnNUM_7.Text = "7"
        Me.btnNUM_7.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_7.Value = "7"
        '
        'btnNUM_MINUS
        '
        Me.btnNUM_MINUS.AllowCheck = False
        Me.btnNUM_MINUS.Checked = False
        Me.btnNUM_MINUS.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_MINUS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_MINUS.ForeColor = System.Drawing.Color.White
        Me.btnNUM_MINUS.Image = Nothing
        Me.btnNUM_MINUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_MINUS.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_MINUS.IsAltGr = False
        Me.btnNUM_MINUS.IsUpper = False
        Me.btnNUM_MINUS.Location = New System.Drawing.Point(133, 1)
        Me.btnNUM_MINUS.MultiValues = "   "
        Me.btnNUM_MINUS.Name = "btnNUM_MINUS"
        Me.btnNUM_MINUS.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_MINUS.TabIndex = 59
        Me.btnNUM_MINUS.Text = "-"
        Me.btnNUM_MINUS.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_MINUS.Value = "-"
        '
        'btnNUM_MOLTIPLICA
        '
        Me.btnNUM_MOLTIPLICA.AllowCheck = False
        Me.btnNUM_MOLTIPLICA.Checked = False
        Me.btnNUM_MOLTIPLICA.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_MOLTIPLICA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_MOLTIPLICA.ForeColor = System.Drawing.Color.White
        Me.btnNUM_MOLTIPLICA.Image = Nothing
        Me.btnNUM_MOLTIPLICA.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_MOLTIPLICA.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_MOLTIPLICA.IsAltGr = False
        Me.btnNUM_MOLTIPLICA.IsUpper = False
        Me.btnNUM_MOLTIPLICA.Location = New System.Drawing.Point(89, 1)
        Me.btnNUM_MOLTIPLICA.MultiValues = "   "
        Me.btnNUM_MOLTIPLICA.Name = "btnNUM_MOLTIPLICA"
        Me.btnNUM_MOLTIPLICA.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_MOLTIPLICA.TabIndex = 58
        Me.btnNUM_MOLTIPLICA.Text = "*"
        Me.btnNUM_MOLTIPLICA.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_MOLTIPLICA.Value = "*"
        '
        'btnNUM_DIVISO
        '
        Me.btnNUM_DIVISO.AllowCheck = False
        Me.btnNUM_DIVISO.Checked = False
        Me.btnNUM_DIVISO.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnNUM_DIVISO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNUM_DIVISO.ForeColor = System.Drawing.Color.White
        Me.btnNUM_DIVISO.Image = Nothing
        Me.btnNUM_DIVISO.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNUM_DIVISO.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnNUM_DIVISO.IsAltGr = False
        Me.btnNUM_DIVISO.IsUpper = False
        Me.btnNUM_DIVISO.Location = New System.Drawing.Point(45, 1)
        Me.btnNUM_DIVISO.MultiValues = "   "
        Me.btnNUM_DIVISO.Name = "btnNUM_DIVISO"
        Me.btnNUM_DIVISO.Size = New System.Drawing.Size(44, 44)
        Me.btnNUM_DIVISO.TabIndex = 57
        Me.btnNUM_DIVISO.Text = "/"
        Me.btnNUM_DIVISO.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Normal
        Me.btnNUM_DIVISO.Value = "/"
        '
        'btnLettere
        '
        Me.btnLettere.AllowCheck = True
        Me.btnLettere.Checked = False
        Me.btnLettere.DisableForeColor = System.Drawing.Color.CadetBlue
        Me.btnLettere.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLettere.ForeColor = System.Drawing.Color.White
        Me.btnLettere.Image = CType(resources.GetObject("btnLettere.Image"), System.Drawing.Image)
        Me.btnLettere.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLettere.InactiveForeColor = System.Drawing.Color.LightSteelBlue
        Me.btnLettere.IsAltGr = False
        Me.btnLettere.IsUpper = False
        Me.btnLettere.Location = New System.Drawing.Point(1, 1)
        Me.btnLettere.MultiValues = "   "
        Me.btnLettere.Name = "btnLettere"
        Me.btnLettere.Size = New System.Drawing.Size(44, 44)
        Me.btnLettere.TabIndex = 56
        Me.btnLettere.Text = "A"
        Me.btnLettere.TipoTasto = ClassiInterfaccia.clsTastoStandard.EnumTipoTasto.Special
        Me.btnLettere.Value = "BLOCKLETTER"
        '
        'TimerCAPSLOCK
        '
        Me.TimerCAPSLOCK.Enabled = True
        Me.TimerCAPSLOCK.Interval = 1000
        '
        'usrStandardKeyboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.pnlNUM)
        Me.Controls.Add(Me.pnlMID)
        Me.Controls.Add(Me.pnlKEY)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(983, 239)
        Me.MinimumSize = New System.Drawing.Size(983, 224)
        Me.Name = "usrStandardKeyboard"
        Me.Size = New System.Drawing.Size(983, 224)
        Me.pnlKEY.ResumeLayout(False)
        Me.pnlMID.ResumeLayout(False)
        Me.pnlNUM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnQ As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnW As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnR As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnT As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnY As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnU As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnI As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnO As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnP As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnE_acc As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnPLUS As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnA As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnS As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnD As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnH As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnG As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnF As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnL As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnK As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnJ As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnC As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnX As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btn As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnN As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnB As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnV As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnPUNTO As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnVIRGOLA As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnM As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnMINUS As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnU_acc As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnA_acc As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnO_acc As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnPIPE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnEXCL As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnVIRGOLETTE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnSTERLINA As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnDIV As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnEComm As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnPERC As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnDOLLARO As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnQuest As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnUGUALE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnCLOSE_PAR As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnOPEN_PAR As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnCirc As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnTAB As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnUPPER As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents ClsTastoStandard50 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnINVIO As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnMAGGIORE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnAltGr As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents ClsTastoStandard54 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnBACKSPACE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnINS As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnHOME As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnPGUP As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnPGDN As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnEND As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnCANC As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnARR_RGH As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnARR_BOT As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnARR_LFT As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnARR_TOP As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnMINORE As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents pnlKEY As System.Windows.Forms.Panel
    Friend WithEvents pnlMID As System.Windows.Forms.Panel
    Friend WithEvents pnlNUM As System.Windows.Forms.Panel
    Friend WithEvents btnNUM_ENTER As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_PLUS As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_point As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_00 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_0 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_3 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_2 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_1 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_6 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_5 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_4 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_9 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_8 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_7 As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_MINUS As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_MOLTIPLICA As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnNUM_DIVISO As ClassiInterfaccia.clsTastoStandard
    Friend WithEvents btnLettere As ClassiInterfaccia.clsTastoStandard
    Private WithEvents TimerCAPSLOCK As System.Windows.Forms.Timer
End Class
