Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicevutaFatturaRipartizioneScontiRiga
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicevutaFatturaRipartizioneScontiRiga))
        Me.pnlTotDocumento = New System.Windows.Forms.Panel()
        Me.lblTOT_SCONTATO = New ClassiInterfaccia.clsLabel()
        Me.lblTitTOTALE_SCONTATO = New ClassiInterfaccia.clsLabel()
        Me.lblSCONTO_RESIDUO = New ClassiInterfaccia.clsLabel()
        Me.lblTitSCONTO_RESIDUO = New ClassiInterfaccia.clsLabel()
        Me.lblTOT_SCONTO = New ClassiInterfaccia.clsLabel()
        Me.lblTitSCONTO = New ClassiInterfaccia.clsLabel()
        Me.lblTOT_DOCUMENTO = New ClassiInterfaccia.clsLabel()
        Me.lblTitTOTALE_DOC = New ClassiInterfaccia.clsLabel()
        Me.lblSCONTO_DESIDERATO = New ClassiInterfaccia.clsLabel()
        Me.pnlBottomButtons = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnABORT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlHeaders = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblHeaderQTA = New ClassiInterfaccia.clsLabel()
        Me.lblHeaderART = New ClassiInterfaccia.clsLabel()
        Me.lblHeaderPREZZO = New ClassiInterfaccia.clsLabel()
        Me.lblHeaderTOT = New ClassiInterfaccia.clsLabel()
        Me.lblHeaderSCONTO = New ClassiInterfaccia.clsLabel()
        Me.lblHeaderFLAG_SCONTO = New ClassiInterfaccia.clsLabel()
        Me.lblHeaderTOT_RIGA_SCONTATO = New ClassiInterfaccia.clsLabel()
        Me.ImageListItems = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlMainContainer = New ClassiInterfaccia.clsPanelMainContainer()
        Me.pnlItems = New ClassiInterfaccia.clsPanelScroll()
        Me.pnlTotDocumento.SuspendLayout()
        Me.pnlBottomButtons.SuspendLayout()
        Me.pnlHeaders.SuspendLayout()
        Me.pnlMainContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTotDocumento
        '
        Me.pnlTotDocumento.BackColor = System.Drawing.Color.Gray
        Me.pnlTotDocumento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTotDocumento.Controls.Add(Me.lblTOT_SCONTATO)
        Me.pnlTotDocumento.Controls.Add(Me.lblTitTOTALE_SCONTATO)
        Me.pnlTotDocumento.Controls.Add(Me.lblSCONTO_RESIDUO)
        Me.pnlTotDocumento.Controls.Add(Me.lblTitSCONTO_RESIDUO)
        Me.pnlTotDocumento.Controls.Add(Me.lblTOT_SCONTO)
        Me.pnlTotDocumento.Controls.Add(Me.lblTitSCONTO)
        Me.pnlTotDocumento.Controls.Add(Me.lblTOT_DOCUMENTO)
        Me.pnlTotDocumento.Controls.Add(Me.lblTitTOTALE_DOC)
        Me.pnlTotDocumento.Controls.Add(Me.lblSCONTO_DESIDERATO)
        Me.pnlTotDocumento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTotDocumento.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTotDocumento.Location = New System.Drawing.Point(0, 33)
        Me.pnlTotDocumento.Name = "pnlTotDocumento"
        Me.pnlTotDocumento.Size = New System.Drawing.Size(979, 71)
        Me.pnlTotDocumento.TabIndex = 2
        '
        'lblTOT_SCONTATO
        '
        Me.lblTOT_SCONTATO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTOT_SCONTATO.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOT_SCONTATO.ForeColor = System.Drawing.Color.Gold
        Me.lblTOT_SCONTATO.Location = New System.Drawing.Point(806, 28)
        Me.lblTOT_SCONTATO.Name = "lblTOT_SCONTATO"
        Me.lblTOT_SCONTATO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTOT_SCONTATO.Size = New System.Drawing.Size(169, 39)
        Me.lblTOT_SCONTATO.TabIndex = 5
        Me.lblTOT_SCONTATO.Text = "999.999.999,99 €"
        Me.lblTOT_SCONTATO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTOT_SCONTATO.TranslateObject = False
        '
        'lblTitTOTALE_SCONTATO
        '
        Me.lblTitTOTALE_SCONTATO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitTOTALE_SCONTATO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblTitTOTALE_SCONTATO.Location = New System.Drawing.Point(690, 28)
        Me.lblTitTOTALE_SCONTATO.Name = "lblTitTOTALE_SCONTATO"
        Me.lblTitTOTALE_SCONTATO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitTOTALE_SCONTATO.Size = New System.Drawing.Size(116, 39)
        Me.lblTitTOTALE_SCONTATO.TabIndex = 4
        Me.lblTitTOTALE_SCONTATO.Text = "Totale Scontato:"
        Me.lblTitTOTALE_SCONTATO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTitTOTALE_SCONTATO.TranslateObject = False
        '
        'lblSCONTO_RESIDUO
        '
        Me.lblSCONTO_RESIDUO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSCONTO_RESIDUO.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTO_RESIDUO.ForeColor = System.Drawing.Color.Gold
        Me.lblSCONTO_RESIDUO.Location = New System.Drawing.Point(530, 28)
        Me.lblSCONTO_RESIDUO.Name = "lblSCONTO_RESIDUO"
        Me.lblSCONTO_RESIDUO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSCONTO_RESIDUO.Size = New System.Drawing.Size(160, 39)
        Me.lblSCONTO_RESIDUO.TabIndex = 7
        Me.lblSCONTO_RESIDUO.Text = "999.999.999,99 €"
        Me.lblSCONTO_RESIDUO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSCONTO_RESIDUO.TranslateObject = False
        '
        'lblTitSCONTO_RESIDUO
        '
        Me.lblTitSCONTO_RESIDUO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitSCONTO_RESIDUO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblTitSCONTO_RESIDUO.Location = New System.Drawing.Point(429, 28)
        Me.lblTitSCONTO_RESIDUO.Name = "lblTitSCONTO_RESIDUO"
        Me.lblTitSCONTO_RESIDUO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitSCONTO_RESIDUO.Size = New System.Drawing.Size(101, 39)
        Me.lblTitSCONTO_RESIDUO.TabIndex = 6
        Me.lblTitSCONTO_RESIDUO.Text = "Sconto Residuo"
        Me.lblTitSCONTO_RESIDUO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTitSCONTO_RESIDUO.TranslateObject = False
        '
        'lblTOT_SCONTO
        '
        Me.lblTOT_SCONTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTOT_SCONTO.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOT_SCONTO.ForeColor = System.Drawing.Color.Gold
        Me.lblTOT_SCONTO.Location = New System.Drawing.Point(269, 28)
        Me.lblTOT_SCONTO.Name = "lblTOT_SCONTO"
        Me.lblTOT_SCONTO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTOT_SCONTO.Size = New System.Drawing.Size(160, 39)
        Me.lblTOT_SCONTO.TabIndex = 3
        Me.lblTOT_SCONTO.Text = "999.999.999,99 €"
        Me.lblTOT_SCONTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTOT_SCONTO.TranslateObject = False
        '
        'lblTitSCONTO
        '
        Me.lblTitSCONTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitSCONTO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblTitSCONTO.Location = New System.Drawing.Point(209, 28)
        Me.lblTitSCONTO.Name = "lblTitSCONTO"
        Me.lblTitSCONTO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitSCONTO.Size = New System.Drawing.Size(60, 39)
        Me.lblTitSCONTO.TabIndex = 2
        Me.lblTitSCONTO.Text = "Sconto:"
        Me.lblTitSCONTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTitSCONTO.TranslateObject = False
        '
        'lblTOT_DOCUMENTO
        '
        Me.lblTOT_DOCUMENTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTOT_DOCUMENTO.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOT_DOCUMENTO.ForeColor = System.Drawing.Color.Gold
        Me.lblTOT_DOCUMENTO.Location = New System.Drawing.Point(49, 28)
        Me.lblTOT_DOCUMENTO.Name = "lblTOT_DOCUMENTO"
        Me.lblTOT_DOCUMENTO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTOT_DOCUMENTO.Size = New System.Drawing.Size(160, 39)
        Me.lblTOT_DOCUMENTO.TabIndex = 1
        Me.lblTOT_DOCUMENTO.Text = "999.999.999,99 €"
        Me.lblTOT_DOCUMENTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTOT_DOCUMENTO.TranslateObject = False
        '
        'lblTitTOTALE_DOC
        '
        Me.lblTitTOTALE_DOC.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTitTOTALE_DOC.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblTitTOTALE_DOC.Location = New System.Drawing.Point(0, 28)
        Me.lblTitTOTALE_DOC.Name = "lblTitTOTALE_DOC"
        Me.lblTitTOTALE_DOC.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblTitTOTALE_DOC.Size = New System.Drawing.Size(49, 39)
        Me.lblTitTOTALE_DOC.TabIndex = 0
        Me.lblTitTOTALE_DOC.Text = "Totale:"
        Me.lblTitTOTALE_DOC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTitTOTALE_DOC.TranslateObject = False
        '
        'lblSCONTO_DESIDERATO
        '
        Me.lblSCONTO_DESIDERATO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSCONTO_DESIDERATO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSCONTO_DESIDERATO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCONTO_DESIDERATO.ForeColor = System.Drawing.Color.Gold
        Me.lblSCONTO_DESIDERATO.Location = New System.Drawing.Point(0, 0)
        Me.lblSCONTO_DESIDERATO.Name = "lblSCONTO_DESIDERATO"
        Me.lblSCONTO_DESIDERATO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblSCONTO_DESIDERATO.Size = New System.Drawing.Size(975, 28)
        Me.lblSCONTO_DESIDERATO.TabIndex = 8
        Me.lblSCONTO_DESIDERATO.Text = "Sconto che si vorrebbe applicare:"
        Me.lblSCONTO_DESIDERATO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSCONTO_DESIDERATO.TranslateObject = False
        '
        'pnlBottomButtons
        '
        Me.pnlBottomButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBottomButtons.Controls.Add(Me.lblMessage)
        Me.pnlBottomButtons.Controls.Add(Me.btnOK)
        Me.pnlBottomButtons.Controls.Add(Me.btnABORT)
        Me.pnlBottomButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomButtons.Location = New System.Drawing.Point(0, 635)
        Me.pnlBottomButtons.Name = "pnlBottomButtons"
        Me.pnlBottomButtons.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlBottomButtons.Size = New System.Drawing.Size(979, 81)
        Me.pnlBottomButtons.TabIndex = 3
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Location = New System.Drawing.Point(172, 3)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(631, 71)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Selezionare le righe a cui applicare lo sconto"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnOK.Debug = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(803, 3)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(169, 71)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.OneLine
        '
        'btnABORT
        '
        Me.btnABORT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnABORT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnABORT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnABORT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnABORT.BorderColor = System.Drawing.Color.DimGray
        Me.btnABORT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnABORT.BorderRoundRect = 10.0!
        Me.btnABORT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnABORT.Debug = False
        Me.btnABORT.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnABORT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnABORT.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnABORT.ForeColor = System.Drawing.Color.White
        Me.btnABORT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnABORT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnABORT.HotWhenPressed = True
        Me.btnABORT.Image = CType(resources.GetObject("btnABORT.Image"), System.Drawing.Image)
        Me.btnABORT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnABORT.LastPressed = False
        Me.btnABORT.Location = New System.Drawing.Point(3, 3)
        Me.btnABORT.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Name = "btnABORT"
        Me.btnABORT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnABORT.Size = New System.Drawing.Size(169, 71)
        Me.btnABORT.TabIndex = 0
        Me.btnABORT.Text = "Abbandona"
        Me.btnABORT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnABORT.TranslateObject = False
        Me.btnABORT.UseCompatibleTextRendering = True
        Me.btnABORT.UseVisualStyleBackColor = True
        Me.btnABORT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.OneLine
        '
        'pnlHeaders
        '
        Me.pnlHeaders.BackColor = System.Drawing.Color.DimGray
        Me.pnlHeaders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeaders.Controls.Add(Me.lblHeaderQTA)
        Me.pnlHeaders.Controls.Add(Me.lblHeaderART)
        Me.pnlHeaders.Controls.Add(Me.lblHeaderPREZZO)
        Me.pnlHeaders.Controls.Add(Me.lblHeaderTOT)
        Me.pnlHeaders.Controls.Add(Me.lblHeaderSCONTO)
        Me.pnlHeaders.Controls.Add(Me.lblHeaderFLAG_SCONTO)
        Me.pnlHeaders.Controls.Add(Me.lblHeaderTOT_RIGA_SCONTATO)
        Me.pnlHeaders.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaders.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.pnlHeaders.Location = New System.Drawing.Point(0, 104)
        Me.pnlHeaders.Margin = New System.Windows.Forms.Padding(1)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(979, 52)
        Me.pnlHeaders.TabIndex = 5
        '
        'lblHeaderQTA
        '
        Me.lblHeaderQTA.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderQTA.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderQTA.Location = New System.Drawing.Point(1, 1)
        Me.lblHeaderQTA.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderQTA.Name = "lblHeaderQTA"
        Me.lblHeaderQTA.Padding = New System.Windows.Forms.Padding(2)
        Me.lblHeaderQTA.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderQTA.Size = New System.Drawing.Size(75, 45)
        Me.lblHeaderQTA.TabIndex = 7
        Me.lblHeaderQTA.Tag = "QTA"
        Me.lblHeaderQTA.Text = "Q.tà"
        Me.lblHeaderQTA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderQTA.TranslateObject = False
        '
        'lblHeaderART
        '
        Me.lblHeaderART.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderART.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderART.Location = New System.Drawing.Point(78, 1)
        Me.lblHeaderART.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderART.Name = "lblHeaderART"
        Me.lblHeaderART.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderART.Size = New System.Drawing.Size(384, 45)
        Me.lblHeaderART.TabIndex = 1
        Me.lblHeaderART.Tag = "ART"
        Me.lblHeaderART.Text = "Prodotto"
        Me.lblHeaderART.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderART.TranslateObject = False
        '
        'lblHeaderPREZZO
        '
        Me.lblHeaderPREZZO.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderPREZZO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderPREZZO.Location = New System.Drawing.Point(464, 1)
        Me.lblHeaderPREZZO.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderPREZZO.Name = "lblHeaderPREZZO"
        Me.lblHeaderPREZZO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderPREZZO.Size = New System.Drawing.Size(100, 45)
        Me.lblHeaderPREZZO.TabIndex = 6
        Me.lblHeaderPREZZO.Tag = "PRZ"
        Me.lblHeaderPREZZO.Text = "Prezzo"
        Me.lblHeaderPREZZO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderPREZZO.TranslateObject = False
        '
        'lblHeaderTOT
        '
        Me.lblHeaderTOT.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderTOT.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderTOT.Location = New System.Drawing.Point(566, 1)
        Me.lblHeaderTOT.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderTOT.Name = "lblHeaderTOT"
        Me.lblHeaderTOT.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderTOT.Size = New System.Drawing.Size(100, 45)
        Me.lblHeaderTOT.TabIndex = 5
        Me.lblHeaderTOT.Tag = "TOT"
        Me.lblHeaderTOT.Text = "Totale"
        Me.lblHeaderTOT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderTOT.TranslateObject = False
        '
        'lblHeaderSCONTO
        '
        Me.lblHeaderSCONTO.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderSCONTO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderSCONTO.Location = New System.Drawing.Point(668, 1)
        Me.lblHeaderSCONTO.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderSCONTO.Name = "lblHeaderSCONTO"
        Me.lblHeaderSCONTO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderSCONTO.Size = New System.Drawing.Size(100, 45)
        Me.lblHeaderSCONTO.TabIndex = 4
        Me.lblHeaderSCONTO.Tag = "SCO"
        Me.lblHeaderSCONTO.Text = "Valore Sconto "
        Me.lblHeaderSCONTO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderSCONTO.TranslateObject = False
        '
        'lblHeaderFLAG_SCONTO
        '
        Me.lblHeaderFLAG_SCONTO.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderFLAG_SCONTO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderFLAG_SCONTO.Location = New System.Drawing.Point(770, 1)
        Me.lblHeaderFLAG_SCONTO.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderFLAG_SCONTO.Name = "lblHeaderFLAG_SCONTO"
        Me.lblHeaderFLAG_SCONTO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderFLAG_SCONTO.Size = New System.Drawing.Size(80, 45)
        Me.lblHeaderFLAG_SCONTO.TabIndex = 3
        Me.lblHeaderFLAG_SCONTO.Tag = "FLG"
        Me.lblHeaderFLAG_SCONTO.Text = "Applica Sconto"
        Me.lblHeaderFLAG_SCONTO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderFLAG_SCONTO.TranslateObject = False
        '
        'lblHeaderTOT_RIGA_SCONTATO
        '
        Me.lblHeaderTOT_RIGA_SCONTATO.BackColor = System.Drawing.Color.Gray
        Me.lblHeaderTOT_RIGA_SCONTATO.Font = New System.Drawing.Font("Tahoma", 8.53125!)
        Me.lblHeaderTOT_RIGA_SCONTATO.Location = New System.Drawing.Point(852, 1)
        Me.lblHeaderTOT_RIGA_SCONTATO.Margin = New System.Windows.Forms.Padding(1)
        Me.lblHeaderTOT_RIGA_SCONTATO.Name = "lblHeaderTOT_RIGA_SCONTATO"
        Me.lblHeaderTOT_RIGA_SCONTATO.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblHeaderTOT_RIGA_SCONTATO.Size = New System.Drawing.Size(120, 45)
        Me.lblHeaderTOT_RIGA_SCONTATO.TabIndex = 2
        Me.lblHeaderTOT_RIGA_SCONTATO.Tag = "TOTSCO"
        Me.lblHeaderTOT_RIGA_SCONTATO.Text = "Totale Riga Scontato"
        Me.lblHeaderTOT_RIGA_SCONTATO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeaderTOT_RIGA_SCONTATO.TranslateObject = False
        '
        'ImageListItems
        '
        Me.ImageListItems.ImageStream = CType(resources.GetObject("ImageListItems.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListItems.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListItems.Images.SetKeyName(0, "ok.png")
        Me.ImageListItems.Images.SetKeyName(1, "ko.png")
        '
        'pnlMainContainer
        '
        Me.pnlMainContainer.Controls.Add(Me.pnlItems)
        Me.pnlMainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainContainer.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlMainContainer.IsFlow = False
        Me.pnlMainContainer.IsMainPanel = True
        Me.pnlMainContainer.Location = New System.Drawing.Point(0, 156)
        Me.pnlMainContainer.Name = "pnlMainContainer"
        Me.pnlMainContainer.Size = New System.Drawing.Size(979, 479)
        Me.pnlMainContainer.TabIndex = 6
        '
        'pnlItems
        '
        Me.pnlItems.BackColor = System.Drawing.Color.Gray
        Me.pnlItems.BackGroundText = ""
        Me.pnlItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlItems.DestinationPoint = New System.Drawing.Point(0, 0)
        Me.pnlItems.ExtendControlInside = False
        Me.pnlItems.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.pnlItems.IsComplexControlInside = True
        Me.pnlItems.IsFlow = True
        Me.pnlItems.IsMainPanel = False
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
        Me.pnlItems.Size = New System.Drawing.Size(50, 50)
        Me.pnlItems.TabIndex = 4
        Me.pnlItems.TouchScroll = True
        Me.pnlItems.TouchTollerance = 10.0!
        '
        'frmRicevutaFatturaRipartizioneScontiRiga
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(979, 716)
        Me.Controls.Add(Me.pnlMainContainer)
        Me.Controls.Add(Me.pnlHeaders)
        Me.Controls.Add(Me.pnlBottomButtons)
        Me.Controls.Add(Me.pnlTotDocumento)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRicevutaFatturaRipartizioneScontiRiga"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Applicazione Sconto Documento sulle righe"
        Me.Controls.SetChildIndex(Me.pnlTotDocumento, 0)
        Me.Controls.SetChildIndex(Me.pnlBottomButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlHeaders, 0)
        Me.Controls.SetChildIndex(Me.pnlMainContainer, 0)
        Me.pnlTotDocumento.ResumeLayout(False)
        Me.pnlBottomButtons.ResumeLayout(False)
        Me.pnlHeaders.ResumeLayout(False)
        Me.pnlMainContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTotDocumento As System.Windows.Forms.Panel
    Friend WithEvents lblTitTOTALE_DOC As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTOT_SCONTATO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitTOTALE_SCONTATO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTOT_SCONTO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitSCONTO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTOT_DOCUMENTO As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlBottomButtons As System.Windows.Forms.Panel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlHeaders As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblHeaderART As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeaderQTA As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeaderPREZZO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeaderTOT As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeaderSCONTO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeaderFLAG_SCONTO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblHeaderTOT_RIGA_SCONTATO As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageListItems As System.Windows.Forms.ImageList
    Friend WithEvents lblSCONTO_RESIDUO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitSCONTO_RESIDUO As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlMainContainer As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlItems As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents lblSCONTO_DESIDERATO As ClassiInterfaccia.clsLabel
End Class
End Namespace
