Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaDoc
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaDoc))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.btnNumeroDoc = New ClassiInterfaccia.clsBoxButton
        Me.btnOperatore = New ClassiInterfaccia.clsBoxButton
        Me.btnCassa = New ClassiInterfaccia.clsBoxButton
        Me.pctStorni = New System.Windows.Forms.PictureBox
        Me.lblGiorno = New ClassiInterfaccia.clsLabel
        Me.btnCalendario = New ClassiInterfaccia.clsBoxButton
        Me.btnOggi = New ClassiInterfaccia.clsBoxButton
        Me.btnIeri = New ClassiInterfaccia.clsBoxButton
        Me.btnUltimoScontrino = New ClassiInterfaccia.clsBoxButton
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.pnlMainScontrino = New System.Windows.Forms.Panel
        Me.pnlScontrino = New System.Windows.Forms.Panel
        Me.pnlHeaderScontrino = New System.Windows.Forms.Panel
        Me.lblTitART = New ClassiInterfaccia.clsLabel
        Me.Label7 = New ClassiInterfaccia.clsLabel
        Me.Label6 = New ClassiInterfaccia.clsLabel
        Me.lblTitVAL = New ClassiInterfaccia.clsLabel
        Me.lblTitQTA = New ClassiInterfaccia.clsLabel
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel
        Me.lblStorno = New ClassiInterfaccia.clsLabel
        Me.pnlScrollScontrino = New System.Windows.Forms.Panel
        Me.pnlScontrinoInside = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.vScrollScontrino = New ClassiInterfaccia.clsEvoVScrollbar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTotDoc = New ClassiInterfaccia.clsLabel
        Me.pnlTopScontrino = New System.Windows.Forms.Panel
        Me.pnlRifDoc = New System.Windows.Forms.Panel
        Me.Label4 = New ClassiInterfaccia.clsLabel
        Me.lblRifDatDoc = New ClassiInterfaccia.clsLabel
        Me.Label3 = New ClassiInterfaccia.clsLabel
        Me.lblRifOraDoc = New ClassiInterfaccia.clsLabel
        Me.lblRifNumDoc = New ClassiInterfaccia.clsLabel
        Me.lblTitNumDoc = New ClassiInterfaccia.clsLabel
        Me.lblTitDoc = New ClassiInterfaccia.clsLabel
        Me.pnlButtonsStorno = New System.Windows.Forms.Panel
        Me.btnSelectDoc = New ClassiInterfaccia.clsBoxButton
        Me.pnlDocs = New System.Windows.Forms.Panel
        Me.dgvDoc = New System.Windows.Forms.DataGridView
        Me.vScrollDoc = New ClassiInterfaccia.clsEvoVScrollbar
        Me.TimerAutoScrollScontrino = New System.Windows.Forms.Timer(Me.components)
        Me.pnlNumeroDoc = New System.Windows.Forms.Panel
        Me.lblSearchNumDoc = New System.Windows.Forms.Label
        Me.UsrKeyboardNumeric = New usrKeyboardNumeric
        Me.ImageListFlag = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlSearch.SuspendLayout()
        CType(Me.pctStorni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        Me.pnlMainScontrino.SuspendLayout()
        Me.pnlScontrino.SuspendLayout()
        Me.pnlHeaderScontrino.SuspendLayout()
        Me.pnlScrollScontrino.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTopScontrino.SuspendLayout()
        Me.pnlRifDoc.SuspendLayout()
        Me.pnlButtonsStorno.SuspendLayout()
        Me.pnlDocs.SuspendLayout()
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNumeroDoc.SuspendLayout()
        Me.SuspendLayout()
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(128, 4)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(121, 76)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.btnNumeroDoc)
        Me.pnlSearch.Controls.Add(Me.btnOperatore)
        Me.pnlSearch.Controls.Add(Me.btnCassa)
        Me.pnlSearch.Controls.Add(Me.pctStorni)
        Me.pnlSearch.Controls.Add(Me.lblGiorno)
        Me.pnlSearch.Controls.Add(Me.btnExit)
        Me.pnlSearch.Controls.Add(Me.btnCalendario)
        Me.pnlSearch.Controls.Add(Me.btnOggi)
        Me.pnlSearch.Controls.Add(Me.btnIeri)
        Me.pnlSearch.Controls.Add(Me.btnUltimoScontrino)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 33)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(792, 156)
        Me.pnlSearch.TabIndex = 3
        '
        'btnNumeroDoc
        '
        Me.btnNumeroDoc.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNumeroDoc.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNumeroDoc.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNumeroDoc.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNumeroDoc.BorderColor = System.Drawing.Color.DimGray
        Me.btnNumeroDoc.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNumeroDoc.BorderRoundRect = 10.0!
        Me.btnNumeroDoc.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNumeroDoc.Debug = False
        Me.btnNumeroDoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNumeroDoc.ForeColor = System.Drawing.Color.White
        Me.btnNumeroDoc.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNumeroDoc.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNumeroDoc.HotWhenPressed = True
        Me.btnNumeroDoc.Image = CType(resources.GetObject("btnNumeroDoc.Image"), System.Drawing.Image)
        Me.btnNumeroDoc.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNumeroDoc.LastPressed = False
        Me.btnNumeroDoc.Location = New System.Drawing.Point(663, 4)
        Me.btnNumeroDoc.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNumeroDoc.Name = "btnNumeroDoc"
        Me.btnNumeroDoc.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNumeroDoc.Size = New System.Drawing.Size(123, 76)
        Me.btnNumeroDoc.TabIndex = 14
        Me.btnNumeroDoc.Text = "Numero"
        Me.btnNumeroDoc.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNumeroDoc.TranslateObject = True
        Me.btnNumeroDoc.UseCompatibleTextRendering = True
        Me.btnNumeroDoc.UseVisualStyleBackColor = True
        Me.btnNumeroDoc.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'btnOperatore
        '
        Me.btnOperatore.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOperatore.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOperatore.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOperatore.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOperatore.BorderColor = System.Drawing.Color.DimGray
        Me.btnOperatore.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOperatore.BorderRoundRect = 10.0!
        Me.btnOperatore.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOperatore.Debug = False
        Me.btnOperatore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOperatore.ForeColor = System.Drawing.Color.White
        Me.btnOperatore.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOperatore.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOperatore.HotWhenPressed = True
        Me.btnOperatore.LastPressed = False
        Me.btnOperatore.Location = New System.Drawing.Point(491, 83)
        Me.btnOperatore.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOperatore.Name = "btnOperatore"
        Me.btnOperatore.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOperatore.Size = New System.Drawing.Size(242, 40)
        Me.btnOperatore.TabIndex = 13
        Me.btnOperatore.Text = "Tutti gli operatori"
        Me.btnOperatore.TranslateObject = False
        Me.btnOperatore.UseCompatibleTextRendering = True
        Me.btnOperatore.UseVisualStyleBackColor = True
        Me.btnOperatore.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'btnCassa
        '
        Me.btnCassa.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCassa.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCassa.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCassa.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCassa.BorderColor = System.Drawing.Color.DimGray
        Me.btnCassa.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCassa.BorderRoundRect = 10.0!
        Me.btnCassa.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCassa.Debug = False
        Me.btnCassa.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCassa.ForeColor = System.Drawing.Color.White
        Me.btnCassa.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCassa.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCassa.HotWhenPressed = True
        Me.btnCassa.LastPressed = False
        Me.btnCassa.Location = New System.Drawing.Point(249, 83)
        Me.btnCassa.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCassa.Name = "btnCassa"
        Me.btnCassa.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCassa.Size = New System.Drawing.Size(242, 40)
        Me.btnCassa.TabIndex = 12
        Me.btnCassa.Text = "Tutte le casse"
        Me.btnCassa.TranslateObject = False
        Me.btnCassa.UseCompatibleTextRendering = True
        Me.btnCassa.UseVisualStyleBackColor = True
        Me.btnCassa.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'pctStorni
        '
        Me.pctStorni.Image = CType(resources.GetObject("pctStorni.Image"), System.Drawing.Image)
        Me.pctStorni.Location = New System.Drawing.Point(7, 6)
        Me.pctStorni.Name = "pctStorni"
        Me.pctStorni.Size = New System.Drawing.Size(115, 74)
        Me.pctStorni.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctStorni.TabIndex = 9
        Me.pctStorni.TabStop = False
        '
        'lblGiorno
        '
        Me.lblGiorno.BackColor = System.Drawing.Color.Black
        Me.lblGiorno.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblGiorno.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGiorno.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblGiorno.Location = New System.Drawing.Point(0, 126)
        Me.lblGiorno.Name = "lblGiorno"
        Me.lblGiorno.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblGiorno.Size = New System.Drawing.Size(792, 30)
        Me.lblGiorno.TabIndex = 5
        Me.lblGiorno.Text = "DATA"
        Me.lblGiorno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblGiorno.TranslateObject = False
        '
        'btnCalendario
        '
        Me.btnCalendario.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCalendario.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCalendario.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCalendario.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCalendario.BorderColor = System.Drawing.Color.DimGray
        Me.btnCalendario.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCalendario.BorderRoundRect = 10.0!
        Me.btnCalendario.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCalendario.Debug = False
        Me.btnCalendario.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalendario.ForeColor = System.Drawing.Color.White
        Me.btnCalendario.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCalendario.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCalendario.HotWhenPressed = True
        Me.btnCalendario.Image = CType(resources.GetObject("btnCalendario.Image"), System.Drawing.Image)
        Me.btnCalendario.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCalendario.LastPressed = False
        Me.btnCalendario.Location = New System.Drawing.Point(577, 4)
        Me.btnCalendario.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCalendario.Name = "btnCalendario"
        Me.btnCalendario.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCalendario.Size = New System.Drawing.Size(85, 76)
        Me.btnCalendario.TabIndex = 8
        Me.btnCalendario.Text = "Calendario"
        Me.btnCalendario.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCalendario.TranslateObject = True
        Me.btnCalendario.UseCompatibleTextRendering = True
        Me.btnCalendario.UseVisualStyleBackColor = True
        Me.btnCalendario.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'btnOggi
        '
        Me.btnOggi.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOggi.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOggi.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOggi.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOggi.BorderColor = System.Drawing.Color.DimGray
        Me.btnOggi.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOggi.BorderRoundRect = 10.0!
        Me.btnOggi.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOggi.Debug = False
        Me.btnOggi.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOggi.ForeColor = System.Drawing.Color.White
        Me.btnOggi.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOggi.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOggi.HotWhenPressed = True
        Me.btnOggi.Image = CType(resources.GetObject("btnOggi.Image"), System.Drawing.Image)
        Me.btnOggi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOggi.LastPressed = False
        Me.btnOggi.Location = New System.Drawing.Point(370, 4)
        Me.btnOggi.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOggi.Name = "btnOggi"
        Me.btnOggi.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOggi.Size = New System.Drawing.Size(121, 76)
        Me.btnOggi.TabIndex = 5
        Me.btnOggi.Text = "Emissioni di Oggi"
        Me.btnOggi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOggi.TranslateObject = True
        Me.btnOggi.UseCompatibleTextRendering = True
        Me.btnOggi.UseVisualStyleBackColor = True
        Me.btnOggi.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'btnIeri
        '
        Me.btnIeri.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnIeri.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnIeri.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnIeri.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnIeri.BorderColor = System.Drawing.Color.DimGray
        Me.btnIeri.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnIeri.BorderRoundRect = 10.0!
        Me.btnIeri.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnIeri.Debug = False
        Me.btnIeri.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIeri.ForeColor = System.Drawing.Color.White
        Me.btnIeri.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnIeri.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnIeri.HotWhenPressed = True
        Me.btnIeri.Image = CType(resources.GetObject("btnIeri.Image"), System.Drawing.Image)
        Me.btnIeri.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIeri.LastPressed = False
        Me.btnIeri.Location = New System.Drawing.Point(491, 4)
        Me.btnIeri.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIeri.Name = "btnIeri"
        Me.btnIeri.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnIeri.Size = New System.Drawing.Size(85, 76)
        Me.btnIeri.TabIndex = 7
        Me.btnIeri.Text = "Ieri"
        Me.btnIeri.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIeri.TranslateObject = True
        Me.btnIeri.UseCompatibleTextRendering = True
        Me.btnIeri.UseVisualStyleBackColor = True
        Me.btnIeri.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'btnUltimoScontrino
        '
        Me.btnUltimoScontrino.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUltimoScontrino.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUltimoScontrino.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUltimoScontrino.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUltimoScontrino.BorderColor = System.Drawing.Color.DimGray
        Me.btnUltimoScontrino.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUltimoScontrino.BorderRoundRect = 10.0!
        Me.btnUltimoScontrino.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnUltimoScontrino.Debug = False
        Me.btnUltimoScontrino.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUltimoScontrino.ForeColor = System.Drawing.Color.White
        Me.btnUltimoScontrino.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUltimoScontrino.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUltimoScontrino.HotWhenPressed = True
        Me.btnUltimoScontrino.Image = CType(resources.GetObject("btnUltimoScontrino.Image"), System.Drawing.Image)
        Me.btnUltimoScontrino.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUltimoScontrino.LastPressed = False
        Me.btnUltimoScontrino.Location = New System.Drawing.Point(249, 4)
        Me.btnUltimoScontrino.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUltimoScontrino.Name = "btnUltimoScontrino"
        Me.btnUltimoScontrino.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUltimoScontrino.Size = New System.Drawing.Size(121, 76)
        Me.btnUltimoScontrino.TabIndex = 6
        Me.btnUltimoScontrino.Text = "Ultima emissione"
        Me.btnUltimoScontrino.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUltimoScontrino.TranslateObject = True
        Me.btnUltimoScontrino.UseCompatibleTextRendering = True
        Me.btnUltimoScontrino.UseVisualStyleBackColor = True
        Me.btnUltimoScontrino.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.pnlMainScontrino)
        Me.pnlGrid.Controls.Add(Me.pnlDocs)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 189)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlGrid.Size = New System.Drawing.Size(792, 403)
        Me.pnlGrid.TabIndex = 4
        '
        'pnlMainScontrino
        '
        Me.pnlMainScontrino.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMainScontrino.Controls.Add(Me.pnlScontrino)
        Me.pnlMainScontrino.Controls.Add(Me.Panel1)
        Me.pnlMainScontrino.Controls.Add(Me.pnlTopScontrino)
        Me.pnlMainScontrino.Controls.Add(Me.pnlButtonsStorno)
        Me.pnlMainScontrino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainScontrino.Location = New System.Drawing.Point(352, 3)
        Me.pnlMainScontrino.Name = "pnlMainScontrino"
        Me.pnlMainScontrino.Size = New System.Drawing.Size(437, 397)
        Me.pnlMainScontrino.TabIndex = 4
        '
        'pnlScontrino
        '
        Me.pnlScontrino.BackColor = System.Drawing.Color.Cornsilk
        Me.pnlScontrino.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScontrino.Controls.Add(Me.pnlHeaderScontrino)
        Me.pnlScontrino.Controls.Add(Me.pnlScrollScontrino)
        Me.pnlScontrino.Controls.Add(Me.Panel3)
        Me.pnlScontrino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScontrino.Location = New System.Drawing.Point(0, 43)
        Me.pnlScontrino.Name = "pnlScontrino"
        Me.pnlScontrino.Size = New System.Drawing.Size(433, 244)
        Me.pnlScontrino.TabIndex = 5
        '
        'pnlHeaderScontrino
        '
        Me.pnlHeaderScontrino.BackColor = System.Drawing.Color.Black
        Me.pnlHeaderScontrino.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHeaderScontrino.Controls.Add(Me.lblTitART)
        Me.pnlHeaderScontrino.Controls.Add(Me.Label7)
        Me.pnlHeaderScontrino.Controls.Add(Me.Label6)
        Me.pnlHeaderScontrino.Controls.Add(Me.lblTitVAL)
        Me.pnlHeaderScontrino.Controls.Add(Me.lblTitQTA)
        Me.pnlHeaderScontrino.Controls.Add(Me.ClsLabel1)
        Me.pnlHeaderScontrino.Controls.Add(Me.lblStorno)
        Me.pnlHeaderScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderScontrino.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaderScontrino.Name = "pnlHeaderScontrino"
        Me.pnlHeaderScontrino.Size = New System.Drawing.Size(377, 25)
        Me.pnlHeaderScontrino.TabIndex = 10
        '
        'lblTitART
        '
        Me.lblTitART.BackColor = System.Drawing.Color.Cornsilk
        Me.lblTitART.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitART.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitART.ForeColor = System.Drawing.Color.Black
        Me.lblTitART.Location = New System.Drawing.Point(76, 0)
        Me.lblTitART.Name = "lblTitART"
        Me.lblTitART.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitART.Size = New System.Drawing.Size(239, 23)
        Me.lblTitART.TabIndex = 8
        Me.lblTitART.Text = "Articolo"
        Me.lblTitART.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitART.TranslateObject = True
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label7.Location = New System.Drawing.Point(315, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label7.Size = New System.Drawing.Size(2, 23)
        Me.Label7.TabIndex = 2
        Me.Label7.TranslateObject = False
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Location = New System.Drawing.Point(74, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label6.Size = New System.Drawing.Size(2, 23)
        Me.Label6.TabIndex = 9
        Me.Label6.TranslateObject = False
        '
        'lblTitVAL
        '
        Me.lblTitVAL.BackColor = System.Drawing.Color.Cornsilk
        Me.lblTitVAL.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTitVAL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitVAL.ForeColor = System.Drawing.Color.Black
        Me.lblTitVAL.Location = New System.Drawing.Point(317, 0)
        Me.lblTitVAL.Name = "lblTitVAL"
        Me.lblTitVAL.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitVAL.Size = New System.Drawing.Size(58, 23)
        Me.lblTitVAL.TabIndex = 7
        Me.lblTitVAL.Text = "Importo"
        Me.lblTitVAL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitVAL.TranslateObject = True
        '
        'lblTitQTA
        '
        Me.lblTitQTA.BackColor = System.Drawing.Color.Cornsilk
        Me.lblTitQTA.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitQTA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitQTA.ForeColor = System.Drawing.Color.Black
        Me.lblTitQTA.Location = New System.Drawing.Point(34, 0)
        Me.lblTitQTA.Name = "lblTitQTA"
        Me.lblTitQTA.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitQTA.Size = New System.Drawing.Size(40, 23)
        Me.lblTitQTA.TabIndex = 6
        Me.lblTitQTA.Text = "Q.tà"
        Me.lblTitQTA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitQTA.TranslateObject = True
        '
        'ClsLabel1
        '
        Me.ClsLabel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClsLabel1.Location = New System.Drawing.Point(32, 0)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.ClsLabel1.Size = New System.Drawing.Size(2, 23)
        Me.ClsLabel1.TabIndex = 11
        Me.ClsLabel1.TranslateObject = False
        '
        'lblStorno
        '
        Me.lblStorno.BackColor = System.Drawing.Color.Cornsilk
        Me.lblStorno.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblStorno.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStorno.ForeColor = System.Drawing.Color.Black
        Me.lblStorno.Location = New System.Drawing.Point(0, 0)
        Me.lblStorno.Name = "lblStorno"
        Me.lblStorno.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblStorno.Size = New System.Drawing.Size(32, 23)
        Me.lblStorno.TabIndex = 10
        Me.lblStorno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStorno.TranslateObject = True
        '
        'pnlScrollScontrino
        '
        Me.pnlScrollScontrino.Controls.Add(Me.pnlScontrinoInside)
        Me.pnlScrollScontrino.Location = New System.Drawing.Point(21, 31)
        Me.pnlScrollScontrino.Name = "pnlScrollScontrino"
        Me.pnlScrollScontrino.Size = New System.Drawing.Size(162, 77)
        Me.pnlScrollScontrino.TabIndex = 8
        '
        'pnlScontrinoInside
        '
        Me.pnlScontrinoInside.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlScontrinoInside.Location = New System.Drawing.Point(0, 0)
        Me.pnlScontrinoInside.Name = "pnlScontrinoInside"
        Me.pnlScontrinoInside.Size = New System.Drawing.Size(116, 51)
        Me.pnlScontrinoInside.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.vScrollScontrino)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(377, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(54, 242)
        Me.Panel3.TabIndex = 6
        '
        'vScrollScontrino
        '
        Me.vScrollScontrino.ActiveMoveControl = True
        Me.vScrollScontrino.BackColor = System.Drawing.Color.DimGray
        Me.vScrollScontrino.Contaniner = Me.pnlScrollScontrino
        Me.vScrollScontrino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vScrollScontrino.Location = New System.Drawing.Point(0, 0)
        Me.vScrollScontrino.Manual = False
        Me.vScrollScontrino.Name = "vScrollScontrino"
        Me.vScrollScontrino.Size = New System.Drawing.Size(54, 242)
        Me.vScrollScontrino.SizeCtrl = 51.0!
        Me.vScrollScontrino.SizeView = 77.0!
        Me.vScrollScontrino.TabIndex = 1
        Me.vScrollScontrino.Text = "ClsEvoVScrollbar2"
        Me.vScrollScontrino.Value = 0.0!
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblTotDoc)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 287)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(433, 31)
        Me.Panel1.TabIndex = 9
        '
        'lblTotDoc
        '
        Me.lblTotDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotDoc.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotDoc.ForeColor = System.Drawing.Color.Gold
        Me.lblTotDoc.Location = New System.Drawing.Point(0, 0)
        Me.lblTotDoc.Name = "lblTotDoc"
        Me.lblTotDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTotDoc.Size = New System.Drawing.Size(433, 31)
        Me.lblTotDoc.TabIndex = 1
        Me.lblTotDoc.Text = "Totale"
        Me.lblTotDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTotDoc.TranslateObject = True
        '
        'pnlTopScontrino
        '
        Me.pnlTopScontrino.Controls.Add(Me.pnlRifDoc)
        Me.pnlTopScontrino.Controls.Add(Me.lblTitDoc)
        Me.pnlTopScontrino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopScontrino.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopScontrino.Name = "pnlTopScontrino"
        Me.pnlTopScontrino.Size = New System.Drawing.Size(433, 43)
        Me.pnlTopScontrino.TabIndex = 7
        '
        'pnlRifDoc
        '
        Me.pnlRifDoc.Controls.Add(Me.Label4)
        Me.pnlRifDoc.Controls.Add(Me.lblRifDatDoc)
        Me.pnlRifDoc.Controls.Add(Me.Label3)
        Me.pnlRifDoc.Controls.Add(Me.lblRifOraDoc)
        Me.pnlRifDoc.Controls.Add(Me.lblRifNumDoc)
        Me.pnlRifDoc.Controls.Add(Me.lblTitNumDoc)
        Me.pnlRifDoc.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRifDoc.Location = New System.Drawing.Point(0, 19)
        Me.pnlRifDoc.Name = "pnlRifDoc"
        Me.pnlRifDoc.Size = New System.Drawing.Size(433, 25)
        Me.pnlRifDoc.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(266, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label4.Size = New System.Drawing.Size(30, 25)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Data"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.TranslateObject = True
        '
        'lblRifDatDoc
        '
        Me.lblRifDatDoc.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRifDatDoc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRifDatDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRifDatDoc.Location = New System.Drawing.Point(296, 0)
        Me.lblRifDatDoc.Name = "lblRifDatDoc"
        Me.lblRifDatDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRifDatDoc.Size = New System.Drawing.Size(73, 25)
        Me.lblRifDatDoc.TabIndex = 2
        Me.lblRifDatDoc.Text = "00-00-0000"
        Me.lblRifDatDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRifDatDoc.TranslateObject = False
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(369, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label3.Size = New System.Drawing.Size(25, 25)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Ora"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.TranslateObject = True
        '
        'lblRifOraDoc
        '
        Me.lblRifOraDoc.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRifOraDoc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRifOraDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRifOraDoc.Location = New System.Drawing.Point(394, 0)
        Me.lblRifOraDoc.Name = "lblRifOraDoc"
        Me.lblRifOraDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRifOraDoc.Size = New System.Drawing.Size(39, 25)
        Me.lblRifOraDoc.TabIndex = 3
        Me.lblRifOraDoc.Text = "00.00"
        Me.lblRifOraDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRifOraDoc.TranslateObject = False
        '
        'lblRifNumDoc
        '
        Me.lblRifNumDoc.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRifNumDoc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRifNumDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRifNumDoc.Location = New System.Drawing.Point(19, 0)
        Me.lblRifNumDoc.Name = "lblRifNumDoc"
        Me.lblRifNumDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblRifNumDoc.Size = New System.Drawing.Size(71, 25)
        Me.lblRifNumDoc.TabIndex = 3
        Me.lblRifNumDoc.Text = "000000000"
        Me.lblRifNumDoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRifNumDoc.TranslateObject = False
        '
        'lblTitNumDoc
        '
        Me.lblTitNumDoc.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitNumDoc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitNumDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitNumDoc.Location = New System.Drawing.Point(0, 0)
        Me.lblTitNumDoc.Name = "lblTitNumDoc"
        Me.lblTitNumDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitNumDoc.Size = New System.Drawing.Size(19, 25)
        Me.lblTitNumDoc.TabIndex = 1
        Me.lblTitNumDoc.Text = "N°"
        Me.lblTitNumDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitNumDoc.TranslateObject = True
        '
        'lblTitDoc
        '
        Me.lblTitDoc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitDoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitDoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitDoc.Location = New System.Drawing.Point(0, 0)
        Me.lblTitDoc.Name = "lblTitDoc"
        Me.lblTitDoc.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitDoc.Size = New System.Drawing.Size(433, 19)
        Me.lblTitDoc.TabIndex = 0
        Me.lblTitDoc.Text = "Documento"
        Me.lblTitDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitDoc.TranslateObject = True
        '
        'pnlButtonsStorno
        '
        Me.pnlButtonsStorno.Controls.Add(Me.btnSelectDoc)
        Me.pnlButtonsStorno.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtonsStorno.Location = New System.Drawing.Point(0, 318)
        Me.pnlButtonsStorno.Name = "pnlButtonsStorno"
        Me.pnlButtonsStorno.Size = New System.Drawing.Size(433, 75)
        Me.pnlButtonsStorno.TabIndex = 10
        '
        'btnSelectDoc
        '
        Me.btnSelectDoc.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSelectDoc.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSelectDoc.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSelectDoc.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSelectDoc.BorderColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSelectDoc.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSelectDoc.BorderRoundRect = 10.0!
        Me.btnSelectDoc.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSelectDoc.Debug = False
        Me.btnSelectDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSelectDoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectDoc.ForeColor = System.Drawing.Color.White
        Me.btnSelectDoc.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSelectDoc.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSelectDoc.HotWhenPressed = True
        Me.btnSelectDoc.Image = CType(resources.GetObject("btnSelectDoc.Image"), System.Drawing.Image)
        Me.btnSelectDoc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectDoc.LastPressed = False
        Me.btnSelectDoc.Location = New System.Drawing.Point(0, 0)
        Me.btnSelectDoc.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelectDoc.Name = "btnSelectDoc"
        Me.btnSelectDoc.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelectDoc.Size = New System.Drawing.Size(433, 75)
        Me.btnSelectDoc.TabIndex = 6
        Me.btnSelectDoc.Text = "Seleziona"
        Me.btnSelectDoc.TranslateObject = True
        Me.btnSelectDoc.UseCompatibleTextRendering = True
        Me.btnSelectDoc.UseVisualStyleBackColor = True
        Me.btnSelectDoc.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ColorFillRect
        '
        'pnlDocs
        '
        Me.pnlDocs.BackColor = System.Drawing.Color.DimGray
        Me.pnlDocs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDocs.Controls.Add(Me.dgvDoc)
        Me.pnlDocs.Controls.Add(Me.vScrollDoc)
        Me.pnlDocs.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDocs.Location = New System.Drawing.Point(3, 3)
        Me.pnlDocs.Name = "pnlDocs"
        Me.pnlDocs.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlDocs.Size = New System.Drawing.Size(349, 397)
        Me.pnlDocs.TabIndex = 6
        '
        'dgvDoc
        '
        Me.dgvDoc.AllowUserToAddRows = False
        Me.dgvDoc.AllowUserToDeleteRows = False
        Me.dgvDoc.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvDoc.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDoc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDoc.Location = New System.Drawing.Point(2, 2)
        Me.dgvDoc.Name = "dgvDoc"
        Me.dgvDoc.ReadOnly = True
        Me.dgvDoc.RowHeadersVisible = False
        Me.dgvDoc.RowTemplate.Height = 40
        Me.dgvDoc.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvDoc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDoc.Size = New System.Drawing.Size(287, 389)
        Me.dgvDoc.TabIndex = 0
        '
        'vScrollDoc
        '
        Me.vScrollDoc.ActiveMoveControl = False
        Me.vScrollDoc.BackColor = System.Drawing.Color.DimGray
        Me.vScrollDoc.Contaniner = Nothing
        Me.vScrollDoc.Dock = System.Windows.Forms.DockStyle.Right
        Me.vScrollDoc.Location = New System.Drawing.Point(289, 2)
        Me.vScrollDoc.Manual = True
        Me.vScrollDoc.Name = "vScrollDoc"
        Me.vScrollDoc.Size = New System.Drawing.Size(54, 389)
        Me.vScrollDoc.SizeCtrl = 0.0!
        Me.vScrollDoc.SizeView = 0.0!
        Me.vScrollDoc.TabIndex = 2
        Me.vScrollDoc.Value = 0.0!
        '
        'pnlNumeroDoc
        '
        Me.pnlNumeroDoc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNumeroDoc.Controls.Add(Me.lblSearchNumDoc)
        Me.pnlNumeroDoc.Controls.Add(Me.UsrKeyboardNumeric)
        Me.pnlNumeroDoc.Location = New System.Drawing.Point(581, 115)
        Me.pnlNumeroDoc.Name = "pnlNumeroDoc"
        Me.pnlNumeroDoc.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlNumeroDoc.Size = New System.Drawing.Size(204, 310)
        Me.pnlNumeroDoc.TabIndex = 6
        Me.pnlNumeroDoc.Visible = False
        '
        'lblSearchNumDoc
        '
        Me.lblSearchNumDoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSearchNumDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearchNumDoc.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchNumDoc.Location = New System.Drawing.Point(2, 2)
        Me.lblSearchNumDoc.Name = "lblSearchNumDoc"
        Me.lblSearchNumDoc.Size = New System.Drawing.Size(196, 45)
        Me.lblSearchNumDoc.TabIndex = 6
        Me.lblSearchNumDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UsrKeyboardNumeric
        '
        Me.UsrKeyboardNumeric.BackColor = System.Drawing.Color.Silver
        Me.UsrKeyboardNumeric.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrKeyboardNumeric.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UsrKeyboardNumeric.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrKeyboardNumeric.Location = New System.Drawing.Point(2, 47)
        Me.UsrKeyboardNumeric.Name = "UsrKeyboardNumeric"
        Me.UsrKeyboardNumeric.Size = New System.Drawing.Size(196, 257)
        Me.UsrKeyboardNumeric.TabIndex = 5
        '
        'ImageListFlag
        '
        Me.ImageListFlag.ImageStream = CType(resources.GetObject("ImageListFlag.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFlag.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListFlag.Images.SetKeyName(0, "ok_32.png")
        '
        'frmListaDoc
        '
        Me.ButtonsFormEnabled = False
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(792, 592)
        Me.Controls.Add(Me.pnlNumeroDoc)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlSearch)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmListaDoc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ricerca"
        Me.Controls.SetChildIndex(Me.pnlSearch, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.Controls.SetChildIndex(Me.pnlNumeroDoc, 0)
        Me.pnlSearch.ResumeLayout(False)
        CType(Me.pctStorni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        Me.pnlMainScontrino.ResumeLayout(False)
        Me.pnlScontrino.ResumeLayout(False)
        Me.pnlHeaderScontrino.ResumeLayout(False)
        Me.pnlScrollScontrino.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlTopScontrino.ResumeLayout(False)
        Me.pnlRifDoc.ResumeLayout(False)
        Me.pnlButtonsStorno.ResumeLayout(False)
        Me.pnlDocs.ResumeLayout(False)
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNumeroDoc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents btnOggi As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUltimoScontrino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCalendario As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnIeri As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblGiorno As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlScontrino As System.Windows.Forms.Panel
    Friend WithEvents btnSelectDoc As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlScontrinoInside As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents vScrollScontrino As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlDocs As System.Windows.Forms.Panel
    Friend WithEvents vScrollDoc As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlMainScontrino As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollScontrino As System.Windows.Forms.Panel
    Private WithEvents dgvDoc As System.Windows.Forms.DataGridView
    Friend WithEvents pnlTopScontrino As System.Windows.Forms.Panel
    Friend WithEvents pnlRifDoc As System.Windows.Forms.Panel
    Friend WithEvents lblTitNumDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRifOraDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRifDatDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRifNumDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlHeaderScontrino As System.Windows.Forms.Panel
    Friend WithEvents lblTitVAL As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitART As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitQTA As ClassiInterfaccia.clsLabel
    Friend WithEvents Label7 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label6 As ClassiInterfaccia.clsLabel
    Private WithEvents TimerAutoScrollScontrino As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTotDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents pctStorni As System.Windows.Forms.PictureBox
    Friend WithEvents btnOperatore As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCassa As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNumeroDoc As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrKeyboardNumeric As usrKeyboardNumeric
    Friend WithEvents pnlNumeroDoc As System.Windows.Forms.Panel
    Friend WithEvents lblSearchNumDoc As System.Windows.Forms.Label
    Friend WithEvents pnlButtonsStorno As System.Windows.Forms.Panel
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblStorno As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageListFlag As System.Windows.Forms.ImageList
End Class
End Namespace
