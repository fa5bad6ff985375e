#If CASSA_XP Then
Imports HHNET_Fiscale_XP
#Else
Imports HHNET_Fiscale
#End If
Imports System.Printing
Imports libPrintDocuments
Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Imports HardwareInterfaces.XPrinter
Imports Microsoft.Win32
Imports XML.Utility

Namespace EvBox

Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoxBar))
        Me.pnlMAIN = New System.Windows.Forms.Panel()
        Me.pnlBarCode = New System.Windows.Forms.Panel()
        Me.clsPanelBarCodeARTICOLI = New ClassiInterfaccia.clsPanelBarCode()
        Me.txtBarCode = New System.Windows.Forms.TextBox()
        Me.lblBarCode = New ClassiInterfaccia.clsLabel()
        Me.btnCloseBarCode = New ClassiInterfaccia.clsBoxButton()
        Me.pctBarCodeFound = New System.Windows.Forms.PictureBox()
        Me.UsrVirtualModPagPanel = New EvBox.usrVirtualModPagPanel()
        Me.UsrMenuBeforePrint = New EvBox.usrMenuBeforePrint()
        Me.usrTagliValuta = New EvBox.usrTagliValuta()
        Me.UsrModPag = New EvBox.usrModPag()
        Me.PanelTASTIERA = New System.Windows.Forms.Panel()
        Me.usrTastieraBox = New EvBox.usrTastieraBox()
        Me.PanelCALCDOC = New System.Windows.Forms.Panel()
        Me.PanelDOC = New System.Windows.Forms.Panel()
        Me.pnlBtnEmissione = New System.Windows.Forms.Panel()
        Me.btnEMETTI = New EvBox.frmBoxBar.clsBtnEmetti()
        Me.btnEmiSubTotale = New ClassiInterfaccia.clsBoxButton()
        Me.btnProposizioneMenu = New ClassiInterfaccia.clsBoxButton()
        Me.ImageListProposizioneMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.usrViewScontrino = New EvBox.usrViewScontrino()
        Me.usrCALCList = New EvBox.usrCalculatorList()
        Me.PanelCALC = New System.Windows.Forms.Panel()
        Me.usrCALC = New EvBox.usrCalculator()
        Me.pnlRestartPausa = New EvBox.clsPanelMarginGradient()
        Me.lblVersione = New System.Windows.Forms.Label()
        Me.pctRestartPausa = New System.Windows.Forms.PictureBox()
        Me.PanelTOP = New System.Windows.Forms.Panel()
        Me.panelMenuTop = New System.Windows.Forms.Panel()
        Me.pnlMove = New System.Windows.Forms.Panel()
        Me.btnScrollRIGHT = New ClassiInterfaccia.clsBoxButton()
        Me.btnScrollLEFT = New ClassiInterfaccia.clsBoxButton()
        Me.btnIntegrazione = New ClassiInterfaccia.clsBoxButton()
        Me.btnOrdini = New ClassiInterfaccia.clsBoxButton()
        Me.btnCards = New ClassiInterfaccia.clsBoxButton()
        Me.btnRicercaFull = New ClassiInterfaccia.clsBoxButton()
        Me.btnRicerca = New ClassiInterfaccia.clsBoxButton()
        Me.btnIconize = New ClassiInterfaccia.clsBoxButton()
        Me.btnBarCode = New ClassiInterfaccia.clsBoxButton()
        Me.btnSconto = New ClassiInterfaccia.clsBoxButton()
        Me.btnOpenCashDrawer = New ClassiInterfaccia.clsBoxButton()
        Me.btnFunzioni = New ClassiInterfaccia.clsBoxButton()
        Me.btnPausa = New ClassiInterfaccia.clsTimeSpanBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.btnUNDO = New ClassiInterfaccia.clsBoxButton()
        Me.btnStorno = New ClassiInterfaccia.clsBoxButton()
        Me.btnMenuBACK = New ClassiInterfaccia.clsBoxButton()
        Me.PanelRESTO = New System.Windows.Forms.Panel()
        Me.PanelTopResto = New System.Windows.Forms.Panel()
        Me.pnlResto = New System.Windows.Forms.Panel()
        Me.lblResto = New EvBox.frmBoxBar.clsButtonResto()
        Me.pnlPagato = New System.Windows.Forms.Panel()
        Me.lblLastPag = New ClassiInterfaccia.clsLabel()
        Me.lblLastPagDesc = New ClassiInterfaccia.clsLabel()
        Me.PanelBotResto = New System.Windows.Forms.Panel()
        Me.PanelUltimoScontrino = New System.Windows.Forms.Panel()
        Me.lblLastImporto = New ClassiInterfaccia.clsLabel()
        Me.lblLastImportoDesc = New ClassiInterfaccia.clsLabel()
        Me.PanelBOT = New System.Windows.Forms.Panel()
        Me.lblBottomMessage = New ClassiInterfaccia.clsLabel()
        Me.TimerMessages = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDisplayDELAY = New System.Windows.Forms.Timer(Me.components)
        Me.TimerIntegrazione = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSessione = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClock = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListBarCodeSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerVenditeEsterne = New System.Windows.Forms.Timer(Me.components)
        Me.TimerBARCODE_Auto = New System.Windows.Forms.Timer(Me.components)
        Me.FileSystemWatcherCINEMA = New System.IO.FileSystemWatcher()
        Me.FileSystemWatcherCommand = New System.IO.FileSystemWatcher()
        Me.TimerDEBUG = New System.Windows.Forms.Timer(Me.components)
        Me.TimerProposizioneMenu = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMAIN.SuspendLayout()
        Me.pnlBarCode.SuspendLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTASTIERA.SuspendLayout()
        Me.PanelCALCDOC.SuspendLayout()
        Me.PanelDOC.SuspendLayout()
        Me.pnlBtnEmissione.SuspendLayout()
        Me.PanelCALC.SuspendLayout()
        Me.pnlRestartPausa.SuspendLayout()
        CType(Me.pctRestartPausa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTOP.SuspendLayout()
        Me.panelMenuTop.SuspendLayout()
        Me.pnlMove.SuspendLayout()
        Me.PanelRESTO.SuspendLayout()
        Me.PanelTopResto.SuspendLayout()
        Me.pnlResto.SuspendLayout()
        Me.pnlPagato.SuspendLayout()
        Me.PanelBotResto.SuspendLayout()
        Me.PanelUltimoScontrino.SuspendLayout()
        Me.PanelBOT.SuspendLayout()
        CType(Me.FileSystemWatcherCINEMA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcherCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMAIN
        '
        Me.pnlMAIN.BackColor = System.Drawing.Color.Transparent
        Me.pnlMAIN.Controls.Add(Me.pnlBarCode)
        Me.pnlMAIN.Controls.Add(Me.UsrVirtualModPagPanel)
        Me.pnlMAIN.Controls.Add(Me.UsrMenuBeforePrint)
        Me.pnlMAIN.Controls.Add(Me.usrTagliValuta)
        Me.pnlMAIN.Controls.Add(Me.UsrModPag)
        Me.pnlMAIN.Controls.Add(Me.PanelTASTIERA)
        Me.pnlMAIN.Controls.Add(Me.PanelCALCDOC)
        Me.pnlMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMAIN.Location = New System.Drawing.Point(0, 109)
        Me.pnlMAIN.Name = "pnlMAIN"
        Me.pnlMAIN.Size = New System.Drawing.Size(1291, 626)
        Me.pnlMAIN.TabIndex = 11
        '
        'pnlBarCode
        '
        Me.pnlBarCode.BackColor = System.Drawing.Color.Black
        Me.pnlBarCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBarCode.Controls.Add(Me.clsPanelBarCodeARTICOLI)
        Me.pnlBarCode.Controls.Add(Me.txtBarCode)
        Me.pnlBarCode.Controls.Add(Me.lblBarCode)
        Me.pnlBarCode.Controls.Add(Me.btnCloseBarCode)
        Me.pnlBarCode.Controls.Add(Me.pctBarCodeFound)
        Me.pnlBarCode.Enabled = False
        Me.pnlBarCode.Location = New System.Drawing.Point(115, 272)
        Me.pnlBarCode.Name = "pnlBarCode"
        Me.pnlBarCode.Size = New System.Drawing.Size(570, 123)
        Me.pnlBarCode.TabIndex = 20
        Me.pnlBarCode.Visible = False
        '
        'clsPanelBarCodeARTICOLI
        '
        Me.clsPanelBarCodeARTICOLI.BackColor = System.Drawing.Color.WhiteSmoke
        Me.clsPanelBarCodeARTICOLI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.clsPanelBarCodeARTICOLI.ControlLinked = Nothing
        Me.clsPanelBarCodeARTICOLI.Location = New System.Drawing.Point(134, 64)
        Me.clsPanelBarCodeARTICOLI.Name = "clsPanelBarCodeARTICOLI"
        Me.clsPanelBarCodeARTICOLI.Size = New System.Drawing.Size(310, 50)
        Me.clsPanelBarCodeARTICOLI.TabIndex = 6
        '
        'txtBarCode
        '
        Me.txtBarCode.AcceptsReturn = True
        Me.txtBarCode.Location = New System.Drawing.Point(134, 37)
        Me.txtBarCode.Multiline = True
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(310, 21)
        Me.txtBarCode.TabIndex = 4
        '
        'lblBarCode
        '
        Me.lblBarCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBarCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBarCode.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblBarCode.Location = New System.Drawing.Point(128, 0)
        Me.lblBarCode.Name = "lblBarCode"
        Me.lblBarCode.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblBarCode.Size = New System.Drawing.Size(322, 37)
        Me.lblBarCode.TabIndex = 5
        Me.lblBarCode.Text = "Selezione Articoli con Codici a Barre"
        Me.lblBarCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBarCode.TranslateObject = False
        '
        'btnCloseBarCode
        '
        Me.btnCloseBarCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseBarCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseBarCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseBarCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseBarCode.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseBarCode.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseBarCode.BorderRoundRect = 10.0!
        Me.btnCloseBarCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fill
        Me.btnCloseBarCode.Debug = False
        Me.btnCloseBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCloseBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseBarCode.ForeColor = System.Drawing.Color.White
        Me.btnCloseBarCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCloseBarCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCloseBarCode.HotWhenPressed = True
        Me.btnCloseBarCode.Image = CType(resources.GetObject("btnCloseBarCode.Image"), System.Drawing.Image)
        Me.btnCloseBarCode.LastPressed = False
        Me.btnCloseBarCode.Location = New System.Drawing.Point(0, 0)
        Me.btnCloseBarCode.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseBarCode.Name = "btnCloseBarCode"
        Me.btnCloseBarCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseBarCode.Size = New System.Drawing.Size(128, 119)
        Me.btnCloseBarCode.TabIndex = 7
        Me.btnCloseBarCode.Text = "Chiudi"
        Me.btnCloseBarCode.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnCloseBarCode.TranslateObject = False
        Me.btnCloseBarCode.UseCompatibleTextRendering = True
        Me.btnCloseBarCode.UseVisualStyleBackColor = True
        Me.btnCloseBarCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'pctBarCodeFound
        '
        Me.pctBarCodeFound.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctBarCodeFound.Image = CType(resources.GetObject("pctBarCodeFound.Image"), System.Drawing.Image)
        Me.pctBarCodeFound.Location = New System.Drawing.Point(450, 0)
        Me.pctBarCodeFound.Name = "pctBarCodeFound"
        Me.pctBarCodeFound.Size = New System.Drawing.Size(116, 119)
        Me.pctBarCodeFound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctBarCodeFound.TabIndex = 8
        Me.pctBarCodeFound.TabStop = False
        '
        'UsrVirtualModPagPanel
        '
        Me.UsrVirtualModPagPanel.BackColor = System.Drawing.Color.Black
        Me.UsrVirtualModPagPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrVirtualModPagPanel.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrVirtualModPagPanel.Location = New System.Drawing.Point(377, 227)
        Me.UsrVirtualModPagPanel.MinimumSize = New System.Drawing.Size(232, 144)
        Me.UsrVirtualModPagPanel.Name = "UsrVirtualModPagPanel"
        Me.UsrVirtualModPagPanel.Size = New System.Drawing.Size(232, 144)
        Me.UsrVirtualModPagPanel.TabIndex = 19
        Me.UsrVirtualModPagPanel.Visible = False
        '
        'UsrMenuBeforePrint
        '
        Me.UsrMenuBeforePrint.BackColor = System.Drawing.Color.DimGray
        Me.UsrMenuBeforePrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrMenuBeforePrint.Location = New System.Drawing.Point(74, 442)
        Me.UsrMenuBeforePrint.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.UsrMenuBeforePrint.MinimumSize = New System.Drawing.Size(257, 84)
        Me.UsrMenuBeforePrint.Name = "UsrMenuBeforePrint"
        Me.UsrMenuBeforePrint.Size = New System.Drawing.Size(400, 84)
        Me.UsrMenuBeforePrint.TabIndex = 18
        Me.UsrMenuBeforePrint.Visible = False
        '
        'usrTagliValuta
        '
        Me.usrTagliValuta.BackColor = System.Drawing.Color.Black
        Me.usrTagliValuta.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTagliValuta.Location = New System.Drawing.Point(520, 272)
        Me.usrTagliValuta.Name = "usrTagliValuta"
        Me.usrTagliValuta.Size = New System.Drawing.Size(159, 164)
        Me.usrTagliValuta.TabIndex = 5
        Me.usrTagliValuta.Visible = False
        '
        'UsrModPag
        '
        Me.UsrModPag.BackColor = System.Drawing.Color.Transparent
        Me.UsrModPag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrModPag.CanCloseModPag = False
        Me.UsrModPag.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrModPag.Location = New System.Drawing.Point(495, 442)
        Me.UsrModPag.MinimumSize = New System.Drawing.Size(0, 76)
        Me.UsrModPag.Name = "UsrModPag"
        Me.UsrModPag.Padding = New System.Windows.Forms.Padding(1)
        Me.UsrModPag.Size = New System.Drawing.Size(184, 86)
        Me.UsrModPag.TabIndex = 4
        Me.UsrModPag.Visible = False
        '
        'PanelTASTIERA
        '
        Me.PanelTASTIERA.BackColor = System.Drawing.Color.Transparent
        Me.PanelTASTIERA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelTASTIERA.Controls.Add(Me.usrTastieraBox)
        Me.PanelTASTIERA.Location = New System.Drawing.Point(25, 18)
        Me.PanelTASTIERA.Name = "PanelTASTIERA"
        Me.PanelTASTIERA.Size = New System.Drawing.Size(343, 391)
        Me.PanelTASTIERA.TabIndex = 0
        '
        'usrTastieraBox
        '
        Me.usrTastieraBox.ArrowMove = True
        Me.usrTastieraBox.BackColor = System.Drawing.Color.Transparent
        Me.usrTastieraBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrTastieraBox.EffettoMovimento = True
        Me.usrTastieraBox.Enabled = False
        Me.usrTastieraBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastieraBox.Location = New System.Drawing.Point(35, 34)
        Me.usrTastieraBox.Name = "usrTastieraBox"
        Me.usrTastieraBox.NodeParent = Nothing
        Me.usrTastieraBox.SelectedButton = Nothing
        Me.usrTastieraBox.Size = New System.Drawing.Size(241, 182)
        Me.usrTastieraBox.TabIndex = 0
        Me.usrTastieraBox.Tastiera = Nothing
        Me.usrTastieraBox.TextFilter = ""
        Me.usrTastieraBox.TouchMove = False
        Me.usrTastieraBox.TouchTollerance = 10.0!
        Me.usrTastieraBox.VelocitaEffettoMovimento = 50.0!
        '
        'PanelCALCDOC
        '
        Me.PanelCALCDOC.BackColor = System.Drawing.Color.Black
        Me.PanelCALCDOC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelCALCDOC.Controls.Add(Me.PanelDOC)
        Me.PanelCALCDOC.Controls.Add(Me.PanelCALC)
        Me.PanelCALCDOC.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelCALCDOC.Location = New System.Drawing.Point(993, 0)
        Me.PanelCALCDOC.MinimumSize = New System.Drawing.Size(255, 0)
        Me.PanelCALCDOC.Name = "PanelCALCDOC"
        Me.PanelCALCDOC.Size = New System.Drawing.Size(298, 626)
        Me.PanelCALCDOC.TabIndex = 3
        '
        'PanelDOC
        '
        Me.PanelDOC.BackColor = System.Drawing.Color.Cornsilk
        Me.PanelDOC.Controls.Add(Me.pnlBtnEmissione)
        Me.PanelDOC.Controls.Add(Me.usrViewScontrino)
        Me.PanelDOC.Controls.Add(Me.usrCALCList)
        Me.PanelDOC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDOC.Location = New System.Drawing.Point(0, 378)
        Me.PanelDOC.Name = "PanelDOC"
        Me.PanelDOC.Size = New System.Drawing.Size(296, 246)
        Me.PanelDOC.TabIndex = 1
        '
        'pnlBtnEmissione
        '
        Me.pnlBtnEmissione.Controls.Add(Me.btnEMETTI)
        Me.pnlBtnEmissione.Controls.Add(Me.btnEmiSubTotale)
        Me.pnlBtnEmissione.Controls.Add(Me.btnProposizioneMenu)
        Me.pnlBtnEmissione.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBtnEmissione.Location = New System.Drawing.Point(0, 162)
        Me.pnlBtnEmissione.MinimumSize = New System.Drawing.Size(296, 84)
        Me.pnlBtnEmissione.Name = "pnlBtnEmissione"
        Me.pnlBtnEmissione.Size = New System.Drawing.Size(296, 84)
        Me.pnlBtnEmissione.TabIndex = 11
        '
        'btnEMETTI
        '
        Me.btnEMETTI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEMETTI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEMETTI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEMETTI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEMETTI.BorderColor = System.Drawing.Color.DimGray
        Me.btnEMETTI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEMETTI.BorderRoundRect = 10.0!
        Me.btnEMETTI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnEMETTI.Debug = False
        Me.btnEMETTI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEMETTI.Enabled = False
        Me.btnEMETTI.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEMETTI.ForeColor = System.Drawing.Color.White
        Me.btnEMETTI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEMETTI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEMETTI.HotWhenPressed = True
        Me.btnEMETTI.LastPressed = False
        Me.btnEMETTI.Location = New System.Drawing.Point(194, 0)
        Me.btnEMETTI.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEMETTI.Name = "btnEMETTI"
        Me.btnEMETTI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEMETTI.Size = New System.Drawing.Size(102, 84)
        Me.btnEMETTI.TabIndex = 10
        Me.btnEMETTI.Text = "Emetti"
        Me.btnEMETTI.TranslateObject = True
        Me.btnEMETTI.UseCompatibleTextRendering = True
        Me.btnEMETTI.UseVisualStyleBackColor = True
        Me.btnEMETTI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnEmiSubTotale
        '
        Me.btnEmiSubTotale.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEmiSubTotale.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEmiSubTotale.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEmiSubTotale.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEmiSubTotale.BorderColor = System.Drawing.Color.DimGray
        Me.btnEmiSubTotale.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEmiSubTotale.BorderRoundRect = 10.0!
        Me.btnEmiSubTotale.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnEmiSubTotale.Debug = False
        Me.btnEmiSubTotale.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEmiSubTotale.Enabled = False
        Me.btnEmiSubTotale.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmiSubTotale.ForeColor = System.Drawing.Color.White
        Me.btnEmiSubTotale.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEmiSubTotale.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEmiSubTotale.HotWhenPressed = True
        Me.btnEmiSubTotale.LastPressed = False
        Me.btnEmiSubTotale.Location = New System.Drawing.Point(56, 0)
        Me.btnEmiSubTotale.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEmiSubTotale.Name = "btnEmiSubTotale"
        Me.btnEmiSubTotale.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEmiSubTotale.Size = New System.Drawing.Size(138, 84)
        Me.btnEmiSubTotale.TabIndex = 11
        Me.btnEmiSubTotale.Text = "Ordine"
        Me.btnEmiSubTotale.TranslateObject = True
        Me.btnEmiSubTotale.UseCompatibleTextRendering = True
        Me.btnEmiSubTotale.UseVisualStyleBackColor = True
        Me.btnEmiSubTotale.Visible = False
        Me.btnEmiSubTotale.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnProposizioneMenu
        '
        Me.btnProposizioneMenu.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnProposizioneMenu.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnProposizioneMenu.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnProposizioneMenu.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnProposizioneMenu.BorderColor = System.Drawing.Color.DimGray
        Me.btnProposizioneMenu.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnProposizioneMenu.BorderRoundRect = 10.0!
        Me.btnProposizioneMenu.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnProposizioneMenu.Debug = False
        Me.btnProposizioneMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnProposizioneMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProposizioneMenu.ForeColor = System.Drawing.Color.White
        Me.btnProposizioneMenu.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnProposizioneMenu.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnProposizioneMenu.HotWhenPressed = True
        Me.btnProposizioneMenu.ImageIndex = 0
        Me.btnProposizioneMenu.ImageList = Me.ImageListProposizioneMenu
        Me.btnProposizioneMenu.LastPressed = False
        Me.btnProposizioneMenu.Location = New System.Drawing.Point(0, 0)
        Me.btnProposizioneMenu.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProposizioneMenu.Name = "btnProposizioneMenu"
        Me.btnProposizioneMenu.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProposizioneMenu.Size = New System.Drawing.Size(56, 84)
        Me.btnProposizioneMenu.TabIndex = 12
        Me.btnProposizioneMenu.Text = "Menu"
        Me.btnProposizioneMenu.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProposizioneMenu.TranslateObject = False
        Me.btnProposizioneMenu.UseCompatibleTextRendering = True
        Me.btnProposizioneMenu.UseVisualStyleBackColor = True
        Me.btnProposizioneMenu.Visible = False
        Me.btnProposizioneMenu.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'ImageListProposizioneMenu
        '
        Me.ImageListProposizioneMenu.ImageStream = CType(resources.GetObject("ImageListProposizioneMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListProposizioneMenu.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListProposizioneMenu.Images.SetKeyName(0, "ProponiMenuOFF.png")
        Me.ImageListProposizioneMenu.Images.SetKeyName(1, "ProponiMenuON.png")
        '
        'usrViewScontrino
        '
        Me.usrViewScontrino.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.usrViewScontrino.BackGroundMessage = ""
        Me.usrViewScontrino.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrViewScontrino.CanViewRigaScontrino = True
        Me.usrViewScontrino.ColorTessera = System.Drawing.Color.Black
        Me.usrViewScontrino.CouponProxScontrino = Nothing
        Me.usrViewScontrino.DescTessera = ""
        Me.usrViewScontrino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrViewScontrino.IdTransactionUnita = CType(0, Long)
        Me.usrViewScontrino.ImageTessera = Nothing
        Me.usrViewScontrino.Location = New System.Drawing.Point(15, 52)
        Me.usrViewScontrino.Name = "usrViewScontrino"
        Me.usrViewScontrino.Obiettivi = Nothing
        Me.usrViewScontrino.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.usrViewScontrino.Scontrino = Nothing
        Me.usrViewScontrino.Size = New System.Drawing.Size(166, 141)
        Me.usrViewScontrino.TabIndex = 4
        Me.usrViewScontrino.ViewRigaScontrinoSelected = Nothing
        '
        'usrCALCList
        '
        Me.usrCALCList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.usrCALCList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrCALCList.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrCALCList.Location = New System.Drawing.Point(38, 7)
        Me.usrCALCList.Name = "usrCALCList"
        Me.usrCALCList.Size = New System.Drawing.Size(190, 133)
        Me.usrCALCList.TabIndex = 9
        Me.usrCALCList.Visible = False
        '
        'PanelCALC
        '
        Me.PanelCALC.Controls.Add(Me.usrCALC)
        Me.PanelCALC.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelCALC.Location = New System.Drawing.Point(0, 0)
        Me.PanelCALC.Name = "PanelCALC"
        Me.PanelCALC.Size = New System.Drawing.Size(296, 378)
        Me.PanelCALC.TabIndex = 0
        '
        'usrCALC
        '
        Me.usrCALC.BackColor = System.Drawing.Color.Black
        Me.usrCALC.Bilancia = Nothing
        Me.usrCALC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrCALC.CalcRows = CType(resources.GetObject("usrCALC.CalcRows"), Microsoft.VisualBasic.Collection)
        Me.usrCALC.CanOpenCalcForm = False
        Me.usrCALC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrCALC.Enabled = False
        Me.usrCALC.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrCALC.Location = New System.Drawing.Point(0, 0)
        Me.usrCALC.LockedNumberWriteToDisplay = False
        Me.usrCALC.Margin = New System.Windows.Forms.Padding(6)
        Me.usrCALC.Name = "usrCALC"
        Me.usrCALC.PrezzoAlKg = CType(0D, Decimal)
        Me.usrCALC.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.usrCALC.Size = New System.Drawing.Size(296, 378)
        Me.usrCALC.Symbol = "€"
        Me.usrCALC.SymbolDisplayed = False
        Me.usrCALC.TabIndex = 1
        '
        'pnlRestartPausa
        '
        Me.pnlRestartPausa.BackColor = System.Drawing.Color.Black
        Me.pnlRestartPausa.Controls.Add(Me.lblVersione)
        Me.pnlRestartPausa.Controls.Add(Me.pctRestartPausa)
        Me.pnlRestartPausa.Location = New System.Drawing.Point(456, 118)
        Me.pnlRestartPausa.Name = "pnlRestartPausa"
        Me.pnlRestartPausa.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlRestartPausa.Size = New System.Drawing.Size(223, 245)
        Me.pnlRestartPausa.TabIndex = 17
        Me.pnlRestartPausa.Visible = False
        '
        'lblVersione
        '
        Me.lblVersione.BackColor = System.Drawing.Color.Transparent
        Me.lblVersione.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblVersione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVersione.Location = New System.Drawing.Point(6, 218)
        Me.lblVersione.Name = "lblVersione"
        Me.lblVersione.Size = New System.Drawing.Size(211, 21)
        Me.lblVersione.TabIndex = 16
        Me.lblVersione.Text = "."
        Me.lblVersione.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'pctRestartPausa
        '
        Me.pctRestartPausa.BackColor = System.Drawing.Color.Black
        Me.pctRestartPausa.Image = CType(resources.GetObject("pctRestartPausa.Image"), System.Drawing.Image)
        Me.pctRestartPausa.Location = New System.Drawing.Point(4, 4)
        Me.pctRestartPausa.Name = "pctRestartPausa"
        Me.pctRestartPausa.Size = New System.Drawing.Size(128, 128)
        Me.pctRestartPausa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctRestartPausa.TabIndex = 15
        Me.pctRestartPausa.TabStop = False
        '
        'PanelTOP
        '
        Me.PanelTOP.Controls.Add(Me.panelMenuTop)
        Me.PanelTOP.Controls.Add(Me.PanelRESTO)
        Me.PanelTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTOP.Location = New System.Drawing.Point(0, 33)
        Me.PanelTOP.Name = "PanelTOP"
        Me.PanelTOP.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelTOP.Size = New System.Drawing.Size(1291, 76)
        Me.PanelTOP.TabIndex = 12
        '
        'panelMenuTop
        '
        Me.panelMenuTop.Controls.Add(Me.pnlMove)
        Me.panelMenuTop.Controls.Add(Me.btnIntegrazione)
        Me.panelMenuTop.Controls.Add(Me.btnOrdini)
        Me.panelMenuTop.Controls.Add(Me.btnCards)
        Me.panelMenuTop.Controls.Add(Me.btnRicercaFull)
        Me.panelMenuTop.Controls.Add(Me.btnRicerca)
        Me.panelMenuTop.Controls.Add(Me.btnIconize)
        Me.panelMenuTop.Controls.Add(Me.btnBarCode)
        Me.panelMenuTop.Controls.Add(Me.btnSconto)
        Me.panelMenuTop.Controls.Add(Me.btnOpenCashDrawer)
        Me.panelMenuTop.Controls.Add(Me.btnFunzioni)
        Me.panelMenuTop.Controls.Add(Me.btnPausa)
        Me.panelMenuTop.Controls.Add(Me.btnExit)
        Me.panelMenuTop.Controls.Add(Me.btnUNDO)
        Me.panelMenuTop.Controls.Add(Me.btnStorno)
        Me.panelMenuTop.Controls.Add(Me.btnMenuBACK)
        Me.panelMenuTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMenuTop.Location = New System.Drawing.Point(3, 3)
        Me.panelMenuTop.Name = "panelMenuTop"
        Me.panelMenuTop.Size = New System.Drawing.Size(990, 70)
        Me.panelMenuTop.TabIndex = 11
        '
        'pnlMove
        '
        Me.pnlMove.Controls.Add(Me.btnScrollRIGHT)
        Me.pnlMove.Controls.Add(Me.btnScrollLEFT)
        Me.pnlMove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMove.Location = New System.Drawing.Point(852, 0)
        Me.pnlMove.Name = "pnlMove"
        Me.pnlMove.Size = New System.Drawing.Size(138, 70)
        Me.pnlMove.TabIndex = 16
        '
        'btnScrollRIGHT
        '
        Me.btnScrollRIGHT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnScrollRIGHT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnScrollRIGHT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnScrollRIGHT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnScrollRIGHT.BorderColor = System.Drawing.Color.DimGray
        Me.btnScrollRIGHT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnScrollRIGHT.BorderRoundRect = 10.0!
        Me.btnScrollRIGHT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnScrollRIGHT.Debug = False
        Me.btnScrollRIGHT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnScrollRIGHT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScrollRIGHT.ForeColor = System.Drawing.Color.White
        Me.btnScrollRIGHT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnScrollRIGHT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnScrollRIGHT.HotWhenPressed = True
        Me.btnScrollRIGHT.Image = CType(resources.GetObject("btnScrollRIGHT.Image"), System.Drawing.Image)
        Me.btnScrollRIGHT.LastPressed = False
        Me.btnScrollRIGHT.Location = New System.Drawing.Point(60, 0)
        Me.btnScrollRIGHT.MinimumSize = New System.Drawing.Size(30, 70)
        Me.btnScrollRIGHT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScrollRIGHT.Name = "btnScrollRIGHT"
        Me.btnScrollRIGHT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScrollRIGHT.Size = New System.Drawing.Size(78, 70)
        Me.btnScrollRIGHT.TabIndex = 15
        Me.btnScrollRIGHT.TranslateObject = False
        Me.btnScrollRIGHT.UseCompatibleTextRendering = True
        Me.btnScrollRIGHT.UseVisualStyleBackColor = True
        Me.btnScrollRIGHT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnScrollLEFT
        '
        Me.btnScrollLEFT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnScrollLEFT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnScrollLEFT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnScrollLEFT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnScrollLEFT.BorderColor = System.Drawing.Color.DimGray
        Me.btnScrollLEFT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnScrollLEFT.BorderRoundRect = 10.0!
        Me.btnScrollLEFT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnScrollLEFT.Debug = False
        Me.btnScrollLEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnScrollLEFT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScrollLEFT.ForeColor = System.Drawing.Color.White
        Me.btnScrollLEFT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnScrollLEFT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnScrollLEFT.HotWhenPressed = True
        Me.btnScrollLEFT.Image = CType(resources.GetObject("btnScrollLEFT.Image"), System.Drawing.Image)
        Me.btnScrollLEFT.LastPressed = False
        Me.btnScrollLEFT.Location = New System.Drawing.Point(0, 0)
        Me.btnScrollLEFT.MinimumSize = New System.Drawing.Size(30, 70)
        Me.btnScrollLEFT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScrollLEFT.Name = "btnScrollLEFT"
        Me.btnScrollLEFT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnScrollLEFT.Size = New System.Drawing.Size(60, 70)
        Me.btnScrollLEFT.TabIndex = 14
        Me.btnScrollLEFT.TranslateObject = False
        Me.btnScrollLEFT.UseCompatibleTextRendering = True
        Me.btnScrollLEFT.UseVisualStyleBackColor = True
        Me.btnScrollLEFT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnIntegrazione
        '
        Me.btnIntegrazione.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIntegrazione.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIntegrazione.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIntegrazione.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIntegrazione.BorderColor = System.Drawing.Color.DimGray
        Me.btnIntegrazione.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIntegrazione.BorderRoundRect = 10.0!
        Me.btnIntegrazione.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnIntegrazione.Debug = False
        Me.btnIntegrazione.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnIntegrazione.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIntegrazione.ForeColor = System.Drawing.Color.White
        Me.btnIntegrazione.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIntegrazione.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIntegrazione.HotWhenPressed = True
        Me.btnIntegrazione.Image = CType(resources.GetObject("btnIntegrazione.Image"), System.Drawing.Image)
        Me.btnIntegrazione.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIntegrazione.LastPressed = False
        Me.btnIntegrazione.Location = New System.Drawing.Point(797, 0)
        Me.btnIntegrazione.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIntegrazione.Name = "btnIntegrazione"
        Me.btnIntegrazione.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIntegrazione.Size = New System.Drawing.Size(55, 70)
        Me.btnIntegrazione.TabIndex = 10
        Me.btnIntegrazione.Text = "+€"
        Me.btnIntegrazione.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIntegrazione.TranslateObject = False
        Me.btnIntegrazione.UseCompatibleTextRendering = True
        Me.btnIntegrazione.UseVisualStyleBackColor = True
        Me.btnIntegrazione.Visible = False
        Me.btnIntegrazione.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnOrdini
        '
        Me.btnOrdini.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOrdini.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOrdini.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOrdini.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOrdini.BorderColor = System.Drawing.Color.DimGray
        Me.btnOrdini.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOrdini.BorderRoundRect = 10.0!
        Me.btnOrdini.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnOrdini.Debug = False
        Me.btnOrdini.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOrdini.Enabled = False
        Me.btnOrdini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdini.ForeColor = System.Drawing.Color.White
        Me.btnOrdini.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOrdini.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOrdini.HotWhenPressed = True
        Me.btnOrdini.Image = CType(resources.GetObject("btnOrdini.Image"), System.Drawing.Image)
        Me.btnOrdini.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOrdini.LastPressed = False
        Me.btnOrdini.Location = New System.Drawing.Point(742, 0)
        Me.btnOrdini.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdini.Name = "btnOrdini"
        Me.btnOrdini.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdini.Size = New System.Drawing.Size(55, 70)
        Me.btnOrdini.TabIndex = 20
        Me.btnOrdini.Text = "Ordini"
        Me.btnOrdini.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOrdini.TranslateObject = True
        Me.btnOrdini.UseCompatibleTextRendering = True
        Me.btnOrdini.UseVisualStyleBackColor = True
        Me.btnOrdini.Visible = False
        Me.btnOrdini.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnCards
        '
        Me.btnCards.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCards.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCards.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCards.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCards.BorderColor = System.Drawing.Color.DimGray
        Me.btnCards.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCards.BorderRoundRect = 10.0!
        Me.btnCards.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnCards.Debug = False
        Me.btnCards.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCards.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCards.ForeColor = System.Drawing.Color.White
        Me.btnCards.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCards.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCards.HotWhenPressed = True
        Me.btnCards.Image = CType(resources.GetObject("btnCards.Image"), System.Drawing.Image)
        Me.btnCards.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCards.LastPressed = False
        Me.btnCards.Location = New System.Drawing.Point(687, 0)
        Me.btnCards.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCards.Name = "btnCards"
        Me.btnCards.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCards.Size = New System.Drawing.Size(55, 70)
        Me.btnCards.TabIndex = 23
        Me.btnCards.Text = "Carte"
        Me.btnCards.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCards.TranslateObject = True
        Me.btnCards.UseCompatibleTextRendering = True
        Me.btnCards.UseVisualStyleBackColor = True
        Me.btnCards.Visible = False
        Me.btnCards.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnRicercaFull
        '
        Me.btnRicercaFull.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRicercaFull.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRicercaFull.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRicercaFull.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRicercaFull.BorderColor = System.Drawing.Color.DimGray
        Me.btnRicercaFull.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRicercaFull.BorderRoundRect = 10.0!
        Me.btnRicercaFull.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnRicercaFull.Debug = False
        Me.btnRicercaFull.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRicercaFull.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRicercaFull.ForeColor = System.Drawing.Color.White
        Me.btnRicercaFull.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRicercaFull.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRicercaFull.HotWhenPressed = True
        Me.btnRicercaFull.Image = CType(resources.GetObject("btnRicercaFull.Image"), System.Drawing.Image)
        Me.btnRicercaFull.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRicercaFull.LastPressed = False
        Me.btnRicercaFull.Location = New System.Drawing.Point(632, 0)
        Me.btnRicercaFull.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRicercaFull.Name = "btnRicercaFull"
        Me.btnRicercaFull.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRicercaFull.Size = New System.Drawing.Size(55, 70)
        Me.btnRicercaFull.TabIndex = 24
        Me.btnRicercaFull.Text = "Ricerca"
        Me.btnRicercaFull.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRicercaFull.TranslateObject = True
        Me.btnRicercaFull.UseCompatibleTextRendering = True
        Me.btnRicercaFull.UseVisualStyleBackColor = True
        Me.btnRicercaFull.Visible = False
        Me.btnRicercaFull.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnRicerca
        '
        Me.btnRicerca.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRicerca.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRicerca.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRicerca.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRicerca.BorderColor = System.Drawing.Color.DimGray
        Me.btnRicerca.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRicerca.BorderRoundRect = 10.0!
        Me.btnRicerca.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnRicerca.Debug = False
        Me.btnRicerca.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRicerca.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRicerca.ForeColor = System.Drawing.Color.White
        Me.btnRicerca.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRicerca.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRicerca.HotWhenPressed = True
        Me.btnRicerca.Image = CType(resources.GetObject("btnRicerca.Image"), System.Drawing.Image)
        Me.btnRicerca.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRicerca.LastPressed = False
        Me.btnRicerca.Location = New System.Drawing.Point(577, 0)
        Me.btnRicerca.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRicerca.Name = "btnRicerca"
        Me.btnRicerca.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRicerca.Size = New System.Drawing.Size(55, 70)
        Me.btnRicerca.TabIndex = 22
        Me.btnRicerca.Text = "Ricerca"
        Me.btnRicerca.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRicerca.TranslateObject = True
        Me.btnRicerca.UseCompatibleTextRendering = True
        Me.btnRicerca.UseVisualStyleBackColor = True
        Me.btnRicerca.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnIconize
        '
        Me.btnIconize.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIconize.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIconize.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIconize.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIconize.BorderColor = System.Drawing.Color.DimGray
        Me.btnIconize.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIconize.BorderRoundRect = 10.0!
        Me.btnIconize.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnIconize.Debug = False
        Me.btnIconize.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnIconize.Enabled = False
        Me.btnIconize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIconize.ForeColor = System.Drawing.Color.White
        Me.btnIconize.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIconize.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIconize.HotWhenPressed = True
        Me.btnIconize.Image = CType(resources.GetObject("btnIconize.Image"), System.Drawing.Image)
        Me.btnIconize.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIconize.LastPressed = False
        Me.btnIconize.Location = New System.Drawing.Point(522, 0)
        Me.btnIconize.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIconize.Name = "btnIconize"
        Me.btnIconize.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIconize.Size = New System.Drawing.Size(55, 70)
        Me.btnIconize.TabIndex = 21
        Me.btnIconize.Tag = "ICONIZE"
        Me.btnIconize.Text = "Iconizza"
        Me.btnIconize.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIconize.TranslateObject = True
        Me.btnIconize.UseCompatibleTextRendering = True
        Me.btnIconize.UseVisualStyleBackColor = True
        Me.btnIconize.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnBarCode
        '
        Me.btnBarCode.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnBarCode.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBarCode.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnBarCode.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnBarCode.BorderColor = System.Drawing.Color.DimGray
        Me.btnBarCode.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnBarCode.BorderRoundRect = 10.0!
        Me.btnBarCode.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnBarCode.Debug = False
        Me.btnBarCode.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBarCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBarCode.ForeColor = System.Drawing.Color.White
        Me.btnBarCode.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnBarCode.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnBarCode.HotWhenPressed = True
        Me.btnBarCode.Image = CType(resources.GetObject("btnBarCode.Image"), System.Drawing.Image)
        Me.btnBarCode.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnBarCode.LastPressed = False
        Me.btnBarCode.Location = New System.Drawing.Point(467, 0)
        Me.btnBarCode.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBarCode.Name = "btnBarCode"
        Me.btnBarCode.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnBarCode.Size = New System.Drawing.Size(55, 70)
        Me.btnBarCode.TabIndex = 19
        Me.btnBarCode.Text = "Barcode"
        Me.btnBarCode.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBarCode.TranslateObject = False
        Me.btnBarCode.UseCompatibleTextRendering = True
        Me.btnBarCode.UseVisualStyleBackColor = True
        Me.btnBarCode.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnSconto
        '
        Me.btnSconto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSconto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSconto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSconto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSconto.BorderColor = System.Drawing.Color.DimGray
        Me.btnSconto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSconto.BorderRoundRect = 10.0!
        Me.btnSconto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnSconto.Debug = False
        Me.btnSconto.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSconto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSconto.ForeColor = System.Drawing.Color.White
        Me.btnSconto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSconto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSconto.HotWhenPressed = True
        Me.btnSconto.Image = CType(resources.GetObject("btnSconto.Image"), System.Drawing.Image)
        Me.btnSconto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSconto.LastPressed = False
        Me.btnSconto.Location = New System.Drawing.Point(412, 0)
        Me.btnSconto.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSconto.Name = "btnSconto"
        Me.btnSconto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSconto.Size = New System.Drawing.Size(55, 70)
        Me.btnSconto.TabIndex = 18
        Me.btnSconto.Text = "Sconto"
        Me.btnSconto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSconto.TranslateObject = True
        Me.btnSconto.UseCompatibleTextRendering = True
        Me.btnSconto.UseVisualStyleBackColor = True
        Me.btnSconto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnOpenCashDrawer
        '
        Me.btnOpenCashDrawer.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOpenCashDrawer.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOpenCashDrawer.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOpenCashDrawer.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOpenCashDrawer.BorderColor = System.Drawing.Color.DimGray
        Me.btnOpenCashDrawer.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOpenCashDrawer.BorderRoundRect = 10.0!
        Me.btnOpenCashDrawer.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnOpenCashDrawer.Debug = False
        Me.btnOpenCashDrawer.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOpenCashDrawer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenCashDrawer.ForeColor = System.Drawing.Color.White
        Me.btnOpenCashDrawer.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOpenCashDrawer.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOpenCashDrawer.HotWhenPressed = True
        Me.btnOpenCashDrawer.Image = CType(resources.GetObject("btnOpenCashDrawer.Image"), System.Drawing.Image)
        Me.btnOpenCashDrawer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOpenCashDrawer.LastPressed = False
        Me.btnOpenCashDrawer.Location = New System.Drawing.Point(355, 0)
        Me.btnOpenCashDrawer.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenCashDrawer.Name = "btnOpenCashDrawer"
        Me.btnOpenCashDrawer.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOpenCashDrawer.Size = New System.Drawing.Size(57, 70)
        Me.btnOpenCashDrawer.TabIndex = 12
        Me.btnOpenCashDrawer.Text = "cassetto"
        Me.btnOpenCashDrawer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpenCashDrawer.TranslateObject = True
        Me.btnOpenCashDrawer.UseCompatibleTextRendering = True
        Me.btnOpenCashDrawer.UseVisualStyleBackColor = True
        Me.btnOpenCashDrawer.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnFunzioni
        '
        Me.btnFunzioni.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFunzioni.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFunzioni.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFunzioni.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFunzioni.BorderColor = System.Drawing.Color.DimGray
        Me.btnFunzioni.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFunzioni.BorderRoundRect = 10.0!
        Me.btnFunzioni.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnFunzioni.Debug = False
        Me.btnFunzioni.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFunzioni.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFunzioni.ForeColor = System.Drawing.Color.White
        Me.btnFunzioni.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFunzioni.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFunzioni.HotWhenPressed = True
        Me.btnFunzioni.Image = CType(resources.GetObject("btnFunzioni.Image"), System.Drawing.Image)
        Me.btnFunzioni.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFunzioni.LastPressed = False
        Me.btnFunzioni.Location = New System.Drawing.Point(295, 0)
        Me.btnFunzioni.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunzioni.Name = "btnFunzioni"
        Me.btnFunzioni.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFunzioni.Size = New System.Drawing.Size(60, 70)
        Me.btnFunzioni.TabIndex = 8
        Me.btnFunzioni.Text = "Services"
        Me.btnFunzioni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFunzioni.TranslateObject = True
        Me.btnFunzioni.UseCompatibleTextRendering = True
        Me.btnFunzioni.UseVisualStyleBackColor = True
        Me.btnFunzioni.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnPausa
        '
        Me.btnPausa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPausa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPausa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPausa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPausa.BarColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPausa.BorderColor = System.Drawing.Color.DimGray
        Me.btnPausa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPausa.BorderRoundRect = 10.0!
        Me.btnPausa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnPausa.Debug = False
        Me.btnPausa.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPausa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPausa.ForeColor = System.Drawing.Color.White
        Me.btnPausa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnPausa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnPausa.HotWhenPressed = True
        Me.btnPausa.Image = CType(resources.GetObject("btnPausa.Image"), System.Drawing.Image)
        Me.btnPausa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPausa.LastPressed = False
        Me.btnPausa.LastTime = New Date(2013, 3, 19, 17, 43, 58, 792)
        Me.btnPausa.Location = New System.Drawing.Point(240, 0)
        Me.btnPausa.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPausa.Name = "btnPausa"
        Me.btnPausa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPausa.Size = New System.Drawing.Size(55, 70)
        Me.btnPausa.TabIndex = 9
        Me.btnPausa.Text = "PAUSA"
        Me.btnPausa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPausa.TotalTime = 0.0R
        Me.btnPausa.TranslateObject = True
        Me.btnPausa.TypeAnimation = ClassiInterfaccia.clsTimeSpanBoxButton.DefTypeAnimation.Circle
        Me.btnPausa.TypeAnimationAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPausa.TypeAnimationBorderSize = 3.0!
        Me.btnPausa.TypeAnimationSize = New System.Drawing.Size(40, 40)
        Me.btnPausa.UseCompatibleTextRendering = True
        Me.btnPausa.UseVisualStyleBackColor = True
        Me.btnPausa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(185, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(55, 70)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Tag = "EXIT_APPLICATION"
        Me.btnExit.Text = "ESCI"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnUNDO
        '
        Me.btnUNDO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUNDO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUNDO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUNDO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUNDO.BorderColor = System.Drawing.Color.DimGray
        Me.btnUNDO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUNDO.BorderRoundRect = 10.0!
        Me.btnUNDO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnUNDO.Debug = False
        Me.btnUNDO.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUNDO.Enabled = False
        Me.btnUNDO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUNDO.ForeColor = System.Drawing.Color.White
        Me.btnUNDO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUNDO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUNDO.HotWhenPressed = True
        Me.btnUNDO.Image = CType(resources.GetObject("btnUNDO.Image"), System.Drawing.Image)
        Me.btnUNDO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUNDO.LastPressed = False
        Me.btnUNDO.Location = New System.Drawing.Point(130, 0)
        Me.btnUNDO.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUNDO.Name = "btnUNDO"
        Me.btnUNDO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUNDO.Size = New System.Drawing.Size(55, 70)
        Me.btnUNDO.TabIndex = 1
        Me.btnUNDO.Tag = "UNDO"
        Me.btnUNDO.Text = "Annulla"
        Me.btnUNDO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUNDO.TranslateObject = True
        Me.btnUNDO.UseCompatibleTextRendering = True
        Me.btnUNDO.UseVisualStyleBackColor = True
        Me.btnUNDO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnStorno
        '
        Me.btnStorno.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnStorno.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnStorno.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnStorno.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnStorno.BorderColor = System.Drawing.Color.DimGray
        Me.btnStorno.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnStorno.BorderRoundRect = 10.0!
        Me.btnStorno.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnStorno.Debug = False
        Me.btnStorno.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnStorno.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStorno.ForeColor = System.Drawing.Color.White
        Me.btnStorno.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnStorno.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnStorno.HotWhenPressed = True
        Me.btnStorno.Image = CType(resources.GetObject("btnStorno.Image"), System.Drawing.Image)
        Me.btnStorno.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStorno.LastPressed = False
        Me.btnStorno.Location = New System.Drawing.Point(60, 0)
        Me.btnStorno.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStorno.Name = "btnStorno"
        Me.btnStorno.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnStorno.Size = New System.Drawing.Size(70, 70)
        Me.btnStorno.TabIndex = 17
        Me.btnStorno.Text = "storni/resi"
        Me.btnStorno.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStorno.TranslateObject = True
        Me.btnStorno.UseCompatibleTextRendering = True
        Me.btnStorno.UseVisualStyleBackColor = True
        Me.btnStorno.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'btnMenuBACK
        '
        Me.btnMenuBACK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMenuBACK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMenuBACK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMenuBACK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMenuBACK.BorderColor = System.Drawing.Color.DimGray
        Me.btnMenuBACK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMenuBACK.BorderRoundRect = 10.0!
        Me.btnMenuBACK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFill
        Me.btnMenuBACK.Debug = False
        Me.btnMenuBACK.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnMenuBACK.Enabled = False
        Me.btnMenuBACK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenuBACK.ForeColor = System.Drawing.Color.White
        Me.btnMenuBACK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnMenuBACK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnMenuBACK.HotWhenPressed = True
        Me.btnMenuBACK.Image = CType(resources.GetObject("btnMenuBACK.Image"), System.Drawing.Image)
        Me.btnMenuBACK.LastPressed = False
        Me.btnMenuBACK.Location = New System.Drawing.Point(0, 0)
        Me.btnMenuBACK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMenuBACK.Name = "btnMenuBACK"
        Me.btnMenuBACK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMenuBACK.Size = New System.Drawing.Size(60, 70)
        Me.btnMenuBACK.TabIndex = 13
        Me.btnMenuBACK.TranslateObject = False
        Me.btnMenuBACK.UseCompatibleTextRendering = True
        Me.btnMenuBACK.UseVisualStyleBackColor = True
        Me.btnMenuBACK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'PanelRESTO
        '
        Me.PanelRESTO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRESTO.Controls.Add(Me.PanelTopResto)
        Me.PanelRESTO.Controls.Add(Me.PanelBotResto)
        Me.PanelRESTO.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelRESTO.Location = New System.Drawing.Point(993, 3)
        Me.PanelRESTO.Name = "PanelRESTO"
        Me.PanelRESTO.Size = New System.Drawing.Size(295, 70)
        Me.PanelRESTO.TabIndex = 7
        '
        'PanelTopResto
        '
        Me.PanelTopResto.Controls.Add(Me.pnlResto)
        Me.PanelTopResto.Controls.Add(Me.pnlPagato)
        Me.PanelTopResto.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelTopResto.Location = New System.Drawing.Point(0, 25)
        Me.PanelTopResto.Name = "PanelTopResto"
        Me.PanelTopResto.Size = New System.Drawing.Size(293, 43)
        Me.PanelTopResto.TabIndex = 7
        '
        'pnlResto
        '
        Me.pnlResto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlResto.Controls.Add(Me.lblResto)
        Me.pnlResto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResto.Location = New System.Drawing.Point(146, 0)
        Me.pnlResto.Name = "pnlResto"
        Me.pnlResto.Size = New System.Drawing.Size(147, 43)
        Me.pnlResto.TabIndex = 11
        '
        'lblResto
        '
        Me.lblResto.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblResto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.lblResto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblResto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.lblResto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.lblResto.BorderColor = System.Drawing.Color.DimGray
        Me.lblResto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblResto.BorderRoundRect = 10.0!
        Me.lblResto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Fill
        Me.lblResto.Debug = False
        Me.lblResto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblResto.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResto.ForeColor = System.Drawing.Color.Gold
        Me.lblResto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.lblResto.ForeColorEnabled = System.Drawing.Color.Gold
        Me.lblResto.HotWhenPressed = True
        Me.lblResto.LastPressed = False
        Me.lblResto.Location = New System.Drawing.Point(0, 0)
        Me.lblResto.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.lblResto.Name = "lblResto"
        Me.lblResto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.lblResto.Size = New System.Drawing.Size(145, 41)
        Me.lblResto.TabIndex = 7
        Me.lblResto.Text = "0,00"
        Me.lblResto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblResto.TranslateObject = False
        Me.lblResto.UseCompatibleTextRendering = True
        Me.lblResto.UseVisualStyleBackColor = False
        Me.lblResto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NOTIFICATION
        '
        'pnlPagato
        '
        Me.pnlPagato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPagato.Controls.Add(Me.lblLastPag)
        Me.pnlPagato.Controls.Add(Me.lblLastPagDesc)
        Me.pnlPagato.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPagato.Location = New System.Drawing.Point(0, 0)
        Me.pnlPagato.Name = "pnlPagato"
        Me.pnlPagato.Size = New System.Drawing.Size(146, 43)
        Me.pnlPagato.TabIndex = 12
        '
        'lblLastPag
        '
        Me.lblLastPag.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblLastPag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLastPag.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLastPag.ForeColor = System.Drawing.Color.PaleGoldenrod
        Me.lblLastPag.Location = New System.Drawing.Point(0, 14)
        Me.lblLastPag.Name = "lblLastPag"
        Me.lblLastPag.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblLastPag.Size = New System.Drawing.Size(144, 27)
        Me.lblLastPag.TabIndex = 3
        Me.lblLastPag.Text = "0,00"
        Me.lblLastPag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLastPag.TranslateObject = False
        '
        'lblLastPagDesc
        '
        Me.lblLastPagDesc.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblLastPagDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLastPagDesc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLastPagDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLastPagDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblLastPagDesc.Name = "lblLastPagDesc"
        Me.lblLastPagDesc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblLastPagDesc.Size = New System.Drawing.Size(144, 14)
        Me.lblLastPagDesc.TabIndex = 2
        Me.lblLastPagDesc.Text = "Pagato"
        Me.lblLastPagDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLastPagDesc.TranslateObject = True
        '
        'PanelBotResto
        '
        Me.PanelBotResto.Controls.Add(Me.PanelUltimoScontrino)
        Me.PanelBotResto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBotResto.Location = New System.Drawing.Point(0, 0)
        Me.PanelBotResto.Name = "PanelBotResto"
        Me.PanelBotResto.Size = New System.Drawing.Size(293, 68)
        Me.PanelBotResto.TabIndex = 5
        '
        'PanelUltimoScontrino
        '
        Me.PanelUltimoScontrino.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelUltimoScontrino.Controls.Add(Me.lblLastImporto)
        Me.PanelUltimoScontrino.Controls.Add(Me.lblLastImportoDesc)
        Me.PanelUltimoScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUltimoScontrino.Location = New System.Drawing.Point(0, 0)
        Me.PanelUltimoScontrino.Name = "PanelUltimoScontrino"
        Me.PanelUltimoScontrino.Size = New System.Drawing.Size(293, 25)
        Me.PanelUltimoScontrino.TabIndex = 10
        '
        'lblLastImporto
        '
        Me.lblLastImporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblLastImporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLastImporto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLastImporto.ForeColor = System.Drawing.Color.YellowGreen
        Me.lblLastImporto.Location = New System.Drawing.Point(159, 0)
        Me.lblLastImporto.Name = "lblLastImporto"
        Me.lblLastImporto.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblLastImporto.Size = New System.Drawing.Size(132, 23)
        Me.lblLastImporto.TabIndex = 11
        Me.lblLastImporto.Text = "0,00"
        Me.lblLastImporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLastImporto.TranslateObject = False
        '
        'lblLastImportoDesc
        '
        Me.lblLastImportoDesc.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblLastImportoDesc.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLastImportoDesc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLastImportoDesc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLastImportoDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblLastImportoDesc.Name = "lblLastImportoDesc"
        Me.lblLastImportoDesc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblLastImportoDesc.Size = New System.Drawing.Size(159, 23)
        Me.lblLastImportoDesc.TabIndex = 10
        Me.lblLastImportoDesc.Text = "Tot. Ultimo scontrino"
        Me.lblLastImportoDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLastImportoDesc.TranslateObject = True
        '
        'PanelBOT
        '
        Me.PanelBOT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelBOT.Controls.Add(Me.lblBottomMessage)
        Me.PanelBOT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBOT.Location = New System.Drawing.Point(0, 735)
        Me.PanelBOT.Name = "PanelBOT"
        Me.PanelBOT.Size = New System.Drawing.Size(1291, 27)
        Me.PanelBOT.TabIndex = 13
        '
        'lblBottomMessage
        '
        Me.lblBottomMessage.AutoEllipsis = True
        Me.lblBottomMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBottomMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBottomMessage.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBottomMessage.ForeColor = System.Drawing.Color.Yellow
        Me.lblBottomMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblBottomMessage.Name = "lblBottomMessage"
        Me.lblBottomMessage.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblBottomMessage.Size = New System.Drawing.Size(1289, 25)
        Me.lblBottomMessage.TabIndex = 0
        Me.lblBottomMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBottomMessage.TranslateObject = False
        '
        'TimerMessages
        '
        Me.TimerMessages.Interval = 2000
        '
        'TimerDisplayDELAY
        '
        '
        'TimerIntegrazione
        '
        Me.TimerIntegrazione.Interval = 1000
        '
        'TimerSessione
        '
        Me.TimerSessione.Interval = 10000
        '
        'TimerClock
        '
        Me.TimerClock.Enabled = True
        Me.TimerClock.Interval = 1000
        '
        'ImageListBarCodeSearch
        '
        Me.ImageListBarCodeSearch.ImageStream = CType(resources.GetObject("ImageListBarCodeSearch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBarCodeSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBarCodeSearch.Images.SetKeyName(0, "question.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(1, "ok_128.png")
        Me.ImageListBarCodeSearch.Images.SetKeyName(2, "exclamation.png")
        '
        'TimerVenditeEsterne
        '
        Me.TimerVenditeEsterne.Interval = 500
        '
        'TimerBARCODE_Auto
        '
        Me.TimerBARCODE_Auto.Interval = 500
        '
        'FileSystemWatcherCINEMA
        '
        Me.FileSystemWatcherCINEMA.EnableRaisingEvents = True
        Me.FileSystemWatcherCINEMA.SynchronizingObject = Me
        '
        'FileSystemWatcherCommand
        '
        Me.FileSystemWatcherCommand.EnableRaisingEvents = True
        Me.FileSystemWatcherCommand.SynchronizingObject = Me
        '
        'TimerDEBUG
        '
        '
        'TimerProposizioneMenu
        '
        Me.TimerProposizioneMenu.Interval = 800
        '
        'frmBoxBar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(1291, 762)
        Me.ClockAlign = ClassiInterfaccia.clsPanelTopForm.DefClockAlign.Right
        Me.Controls.Add(Me.pnlRestartPausa)
        Me.Controls.Add(Me.pnlMAIN)
        Me.Controls.Add(Me.PanelTOP)
        Me.Controls.Add(Me.PanelBOT)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmBoxBar"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TranslateObject = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.PanelBOT, 0)
        Me.Controls.SetChildIndex(Me.PanelTOP, 0)
        Me.Controls.SetChildIndex(Me.pnlMAIN, 0)
        Me.Controls.SetChildIndex(Me.pnlRestartPausa, 0)
        Me.pnlMAIN.ResumeLayout(False)
        Me.pnlBarCode.ResumeLayout(False)
        Me.pnlBarCode.PerformLayout()
        CType(Me.pctBarCodeFound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTASTIERA.ResumeLayout(False)
        Me.PanelCALCDOC.ResumeLayout(False)
        Me.PanelDOC.ResumeLayout(False)
        Me.pnlBtnEmissione.ResumeLayout(False)
        Me.PanelCALC.ResumeLayout(False)
        Me.pnlRestartPausa.ResumeLayout(False)
        Me.pnlRestartPausa.PerformLayout()
        CType(Me.pctRestartPausa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTOP.ResumeLayout(False)
        Me.panelMenuTop.ResumeLayout(False)
        Me.pnlMove.ResumeLayout(False)
        Me.PanelRESTO.ResumeLayout(False)
        Me.PanelTopResto.ResumeLayout(False)
        Me.pnlResto.ResumeLayout(False)
        Me.pnlPagato.ResumeLayout(False)
        Me.PanelBotResto.ResumeLayout(False)
        Me.PanelUltimoScontrino.ResumeLayout(False)
        Me.PanelBOT.ResumeLayout(False)
        CType(Me.FileSystemWatcherCINEMA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcherCommand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

End Namespace
