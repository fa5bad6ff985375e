Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFatturazione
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFatturazione))
        Me.pnlMenuFatture = New System.Windows.Forms.Panel
        Me.btnCreaFattura = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliWAIT_CONTO = New ClassiInterfaccia.clsBoxButton
        Me.btnTavoliALL = New ClassiInterfaccia.clsBoxButton
        Me.btnViewOrdini = New ClassiInterfaccia.clsBoxButton
        Me.btnViewSala = New ClassiInterfaccia.clsBoxButton
        Me.btnOrdini = New ClassiInterfaccia.clsBoxButton
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.pnlMappa = New System.Windows.Forms.Panel
        Me.UsrVenditaUbicazioni = New EvBox.usrVenditaUbicazioni
        Me.pnlListaOrdini = New System.Windows.Forms.Panel
        Me.pnlMenuFatture.SuspendLayout()
        Me.pnlMappa.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenuFatture
        '
        Me.pnlMenuFatture.Controls.Add(Me.btnCreaFattura)
        Me.pnlMenuFatture.Controls.Add(Me.btnTavoliWAIT_CONTO)
        Me.pnlMenuFatture.Controls.Add(Me.btnTavoliALL)
        Me.pnlMenuFatture.Controls.Add(Me.btnViewOrdini)
        Me.pnlMenuFatture.Controls.Add(Me.btnViewSala)
        Me.pnlMenuFatture.Controls.Add(Me.btnOrdini)
        Me.pnlMenuFatture.Controls.Add(Me.btnExit)
        Me.pnlMenuFatture.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuFatture.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuFatture.Name = "pnlMenuFatture"
        Me.pnlMenuFatture.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlMenuFatture.Size = New System.Drawing.Size(809, 72)
        Me.pnlMenuFatture.TabIndex = 2
        '
        'btnCreaFattura
        '
        Me.btnCreaFattura.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCreaFattura.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCreaFattura.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCreaFattura.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCreaFattura.BorderColor = System.Drawing.Color.DimGray
        Me.btnCreaFattura.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCreaFattura.BorderRoundRect = 10.0!
        Me.btnCreaFattura.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnCreaFattura.Debug = False
        Me.btnCreaFattura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCreaFattura.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreaFattura.ForeColor = System.Drawing.Color.White
        Me.btnCreaFattura.HotWhenPressed = True
        Me.btnCreaFattura.Image = CType(resources.GetObject("btnCreaFattura.Image"), System.Drawing.Image)
        Me.btnCreaFattura.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCreaFattura.LastPressed = False
        Me.btnCreaFattura.Location = New System.Drawing.Point(601, 1)
        Me.btnCreaFattura.Name = "btnCreaFattura"
        Me.btnCreaFattura.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCreaFattura.Size = New System.Drawing.Size(87, 70)
        Me.btnCreaFattura.TabIndex = 9
        Me.btnCreaFattura.Text = "Emetti Ricevuta/Fattura"
        Me.btnCreaFattura.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCreaFattura.TranslateObject = True
        Me.btnCreaFattura.UseCompatibleTextRendering = True
        Me.btnCreaFattura.UseVisualStyleBackColor = True
        Me.btnCreaFattura.Visible = False
        Me.btnCreaFattura.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
        '
        'btnTavoliWAIT_CONTO
        '
        Me.btnTavoliWAIT_CONTO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BorderColor = System.Drawing.Color.DimGray
        Me.btnTavoliWAIT_CONTO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliWAIT_CONTO.BorderRoundRect = 10.0!
        Me.btnTavoliWAIT_CONTO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnTavoliWAIT_CONTO.Debug = False
        Me.btnTavoliWAIT_CONTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliWAIT_CONTO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliWAIT_CONTO.ForeColor = System.Drawing.Color.White
        Me.btnTavoliWAIT_CONTO.HotWhenPressed = True
        Me.btnTavoliWAIT_CONTO.Image = CType(resources.GetObject("btnTavoliWAIT_CONTO.Image"), System.Drawing.Image)
        Me.btnTavoliWAIT_CONTO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliWAIT_CONTO.LastPressed = False
        Me.btnTavoliWAIT_CONTO.Location = New System.Drawing.Point(481, 1)
        Me.btnTavoliWAIT_CONTO.Name = "btnTavoliWAIT_CONTO"
        Me.btnTavoliWAIT_CONTO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliWAIT_CONTO.Size = New System.Drawing.Size(120, 70)
        Me.btnTavoliWAIT_CONTO.TabIndex = 8
        Me.btnTavoliWAIT_CONTO.Text = "In Attesa Conto"
        Me.btnTavoliWAIT_CONTO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliWAIT_CONTO.TranslateObject = True
        Me.btnTavoliWAIT_CONTO.UseCompatibleTextRendering = True
        Me.btnTavoliWAIT_CONTO.UseVisualStyleBackColor = True
        Me.btnTavoliWAIT_CONTO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
        '
        'btnTavoliALL
        '
        Me.btnTavoliALL.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnTavoliALL.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnTavoliALL.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnTavoliALL.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnTavoliALL.BorderColor = System.Drawing.Color.DimGray
        Me.btnTavoliALL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnTavoliALL.BorderRoundRect = 10.0!
        Me.btnTavoliALL.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnTavoliALL.Debug = False
        Me.btnTavoliALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTavoliALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTavoliALL.ForeColor = System.Drawing.Color.White
        Me.btnTavoliALL.HotWhenPressed = True
        Me.btnTavoliALL.Image = CType(resources.GetObject("btnTavoliALL.Image"), System.Drawing.Image)
        Me.btnTavoliALL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTavoliALL.LastPressed = False
        Me.btnTavoliALL.Location = New System.Drawing.Point(361, 1)
        Me.btnTavoliALL.Name = "btnTavoliALL"
        Me.btnTavoliALL.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnTavoliALL.Size = New System.Drawing.Size(120, 70)
        Me.btnTavoliALL.TabIndex = 7
        Me.btnTavoliALL.Text = "Tavoli Occupati"
        Me.btnTavoliALL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTavoliALL.TranslateObject = True
        Me.btnTavoliALL.UseCompatibleTextRendering = True
        Me.btnTavoliALL.UseVisualStyleBackColor = True
        Me.btnTavoliALL.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
        '
        'btnViewOrdini
        '
        Me.btnViewOrdini.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewOrdini.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewOrdini.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnViewOrdini.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnViewOrdini.BorderColor = System.Drawing.Color.DimGray
        Me.btnViewOrdini.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewOrdini.BorderRoundRect = 10.0!
        Me.btnViewOrdini.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnViewOrdini.Debug = False
        Me.btnViewOrdini.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnViewOrdini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewOrdini.ForeColor = System.Drawing.Color.White
        Me.btnViewOrdini.HotWhenPressed = True
        Me.btnViewOrdini.Image = CType(resources.GetObject("btnViewOrdini.Image"), System.Drawing.Image)
        Me.btnViewOrdini.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewOrdini.LastPressed = False
        Me.btnViewOrdini.Location = New System.Drawing.Point(241, 1)
        Me.btnViewOrdini.Name = "btnViewOrdini"
        Me.btnViewOrdini.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewOrdini.Size = New System.Drawing.Size(120, 70)
        Me.btnViewOrdini.TabIndex = 6
        Me.btnViewOrdini.Text = "Ordini da fatturare"
        Me.btnViewOrdini.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnViewOrdini.TranslateObject = True
        Me.btnViewOrdini.UseCompatibleTextRendering = True
        Me.btnViewOrdini.UseVisualStyleBackColor = True
        Me.btnViewOrdini.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
        '
        'btnViewSala
        '
        Me.btnViewSala.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewSala.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewSala.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnViewSala.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnViewSala.BorderColor = System.Drawing.Color.DimGray
        Me.btnViewSala.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewSala.BorderRoundRect = 10.0!
        Me.btnViewSala.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnViewSala.Debug = False
        Me.btnViewSala.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnViewSala.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewSala.ForeColor = System.Drawing.Color.White
        Me.btnViewSala.HotWhenPressed = True
        Me.btnViewSala.Image = CType(resources.GetObject("btnViewSala.Image"), System.Drawing.Image)
        Me.btnViewSala.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewSala.LastPressed = False
        Me.btnViewSala.Location = New System.Drawing.Point(121, 1)
        Me.btnViewSala.Name = "btnViewSala"
        Me.btnViewSala.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewSala.Size = New System.Drawing.Size(120, 70)
        Me.btnViewSala.TabIndex = 5
        Me.btnViewSala.Text = "Tavoli da fatturare"
        Me.btnViewSala.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnViewSala.TranslateObject = True
        Me.btnViewSala.UseCompatibleTextRendering = True
        Me.btnViewSala.UseVisualStyleBackColor = True
        Me.btnViewSala.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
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
        Me.btnOrdini.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnOrdini.Debug = False
        Me.btnOrdini.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOrdini.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdini.ForeColor = System.Drawing.Color.White
        Me.btnOrdini.HotWhenPressed = True
        Me.btnOrdini.Image = CType(resources.GetObject("btnOrdini.Image"), System.Drawing.Image)
        Me.btnOrdini.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOrdini.LastPressed = False
        Me.btnOrdini.Location = New System.Drawing.Point(1, 1)
        Me.btnOrdini.Name = "btnOrdini"
        Me.btnOrdini.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOrdini.Size = New System.Drawing.Size(120, 70)
        Me.btnOrdini.TabIndex = 4
        Me.btnOrdini.Text = "Gestione Ordini"
        Me.btnOrdini.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOrdini.TranslateObject = True
        Me.btnOrdini.UseCompatibleTextRendering = True
        Me.btnOrdini.UseVisualStyleBackColor = True
        Me.btnOrdini.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(688, 1)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(120, 70)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Buttons
        '
        'pnlMappa
        '
        Me.pnlMappa.Controls.Add(Me.UsrVenditaUbicazioni)
        Me.pnlMappa.Location = New System.Drawing.Point(37, 111)
        Me.pnlMappa.Name = "pnlMappa"
        Me.pnlMappa.Size = New System.Drawing.Size(462, 128)
        Me.pnlMappa.TabIndex = 4
        '
        'UsrVenditaUbicazioni
        '
        Me.UsrVenditaUbicazioni.BackColor = System.Drawing.Color.Black
        Me.UsrVenditaUbicazioni.Connection = Nothing
        Me.UsrVenditaUbicazioni.DataLocked = True
        Me.UsrVenditaUbicazioni.FiltroStatoOrdine = CType(resources.GetObject("UsrVenditaUbicazioni.FiltroStatoOrdine"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.FiltroStatoTavoli = CType(resources.GetObject("UsrVenditaUbicazioni.FiltroStatoTavoli"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrVenditaUbicazioni.IdOrdineModificaTavoli = CType(0, Long)
        Me.UsrVenditaUbicazioni.Location = New System.Drawing.Point(16, 16)
        Me.UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.LOAD_CHILDS_RESULTS
        Me.UsrVenditaUbicazioni.Name = "UsrVenditaUbicazioni"
        Me.UsrVenditaUbicazioni.Size = New System.Drawing.Size(438, 88)
        Me.UsrVenditaUbicazioni.TabIndex = 3
        Me.UsrVenditaUbicazioni.UbicazioneParent = Nothing
        Me.UsrVenditaUbicazioni.UbicazioneRoot = Nothing
        Me.UsrVenditaUbicazioni.UbicazioniSelected = CType(resources.GetObject("UsrVenditaUbicazioni.UbicazioniSelected"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.ViewOrari = False
        '
        'pnlListaOrdini
        '
        Me.pnlListaOrdini.Location = New System.Drawing.Point(385, 341)
        Me.pnlListaOrdini.Name = "pnlListaOrdini"
        Me.pnlListaOrdini.Size = New System.Drawing.Size(172, 84)
        Me.pnlListaOrdini.TabIndex = 5
        '
        'frmFatturazione
        '
        Me.ClientSize = New System.Drawing.Size(809, 473)
        Me.Controls.Add(Me.pnlListaOrdini)
        Me.Controls.Add(Me.pnlMappa)
        Me.Controls.Add(Me.pnlMenuFatture)
        Me.HeaderVisible = True
        Me.Name = "frmFatturazione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ricevute Fiscali/Fatture"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlMenuFatture, 0)
        Me.Controls.SetChildIndex(Me.pnlMappa, 0)
        Me.Controls.SetChildIndex(Me.pnlListaOrdini, 0)
        Me.pnlMenuFatture.ResumeLayout(False)
        Me.pnlMappa.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuFatture As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOrdini As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnViewOrdini As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnViewSala As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrVenditaUbicazioni As EvBox.usrVenditaUbicazioni
    Friend WithEvents pnlMappa As System.Windows.Forms.Panel
    Friend WithEvents btnTavoliWAIT_CONTO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliALL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlListaOrdini As System.Windows.Forms.Panel
    Friend WithEvents btnCreaFattura As ClassiInterfaccia.clsBoxButton

End Class
End Namespace
