Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrSelectSingleAnagrafica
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrSelectSingleAnagrafica))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.grpLocalita = New System.Windows.Forms.GroupBox
        Me.btnCheckPI = New ClassiInterfaccia.clsBoxButton
        Me.btnCorreggiProvincia = New ClassiInterfaccia.clsBoxButton
        Me.lblDescNazione = New ClassiInterfaccia.clsLabel
        Me.lblDescProvincia = New ClassiInterfaccia.clsLabel
        Me.btnCorreggiCap = New ClassiInterfaccia.clsBoxButton
        Me.btnCap = New ClassiInterfaccia.clsAnimatedGifBoxButton
        Me.btnProvincia = New ClassiInterfaccia.clsAnimatedGifBoxButton
        Me.dgvNazione = New System.Windows.Forms.DataGridView
        Me.btnNazione = New ClassiInterfaccia.clsAnimatedGifBoxButton
        Me.btnLocalita = New ClassiInterfaccia.clsAnimatedGifBoxButton
        Me.btnSearchIndirizzo = New ClassiInterfaccia.clsAnimatedGifBoxButton
        Me.dgvIndirizzo = New System.Windows.Forms.DataGridView
        Me.dgvLocalita = New System.Windows.Forms.DataGridView
        Me.txtNazione = New System.Windows.Forms.TextBox
        Me.dgvCAP = New System.Windows.Forms.DataGridView
        Me.txtCap = New System.Windows.Forms.TextBox
        Me.txtLocalita = New System.Windows.Forms.TextBox
        Me.txtProvincia = New System.Windows.Forms.TextBox
        Me.dgvPROVINCIA = New System.Windows.Forms.DataGridView
        Me.txtIndirizzo = New System.Windows.Forms.TextBox
        Me.lblPIazienda = New ClassiInterfaccia.clsLabel
        Me.lblCFazienda = New ClassiInterfaccia.clsLabel
        Me.txtCivico = New System.Windows.Forms.TextBox
        Me.lblCivico = New ClassiInterfaccia.clsLabel
        Me.txtCFazienda = New System.Windows.Forms.TextBox
        Me.txtPIazienda = New System.Windows.Forms.TextBox
        Me.lblindirizzo = New ClassiInterfaccia.clsLabel
        Me.lblLocalita = New ClassiInterfaccia.clsLabel
        Me.lblProvincia = New ClassiInterfaccia.clsLabel
        Me.lblCap = New ClassiInterfaccia.clsLabel
        Me.lblNazione = New ClassiInterfaccia.clsLabel
        Me.txtRagSoc = New System.Windows.Forms.TextBox
        Me.TimerBlink = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipCorreggi = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblNuovo = New ClassiInterfaccia.clsLabel
        Me.lblRagSoc = New ClassiInterfaccia.clsLabel
        Me.btnAnagrafica = New ClassiInterfaccia.clsAnimatedGifBoxButton
        Me.dgvAnagrafica = New System.Windows.Forms.DataGridView
        Me.grpLocalita.SuspendLayout()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAnagrafica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpLocalita
        '
        Me.grpLocalita.Controls.Add(Me.btnCheckPI)
        Me.grpLocalita.Controls.Add(Me.btnCorreggiProvincia)
        Me.grpLocalita.Controls.Add(Me.lblDescNazione)
        Me.grpLocalita.Controls.Add(Me.lblDescProvincia)
        Me.grpLocalita.Controls.Add(Me.btnCorreggiCap)
        Me.grpLocalita.Controls.Add(Me.btnCap)
        Me.grpLocalita.Controls.Add(Me.btnProvincia)
        Me.grpLocalita.Controls.Add(Me.dgvNazione)
        Me.grpLocalita.Controls.Add(Me.btnNazione)
        Me.grpLocalita.Controls.Add(Me.btnLocalita)
        Me.grpLocalita.Controls.Add(Me.btnSearchIndirizzo)
        Me.grpLocalita.Controls.Add(Me.dgvIndirizzo)
        Me.grpLocalita.Controls.Add(Me.dgvLocalita)
        Me.grpLocalita.Controls.Add(Me.txtNazione)
        Me.grpLocalita.Controls.Add(Me.dgvCAP)
        Me.grpLocalita.Controls.Add(Me.txtCap)
        Me.grpLocalita.Controls.Add(Me.txtLocalita)
        Me.grpLocalita.Controls.Add(Me.txtProvincia)
        Me.grpLocalita.Controls.Add(Me.dgvPROVINCIA)
        Me.grpLocalita.Controls.Add(Me.txtIndirizzo)
        Me.grpLocalita.Controls.Add(Me.lblPIazienda)
        Me.grpLocalita.Controls.Add(Me.lblCFazienda)
        Me.grpLocalita.Controls.Add(Me.txtCivico)
        Me.grpLocalita.Controls.Add(Me.lblCivico)
        Me.grpLocalita.Controls.Add(Me.txtCFazienda)
        Me.grpLocalita.Controls.Add(Me.txtPIazienda)
        Me.grpLocalita.Controls.Add(Me.lblindirizzo)
        Me.grpLocalita.Controls.Add(Me.lblLocalita)
        Me.grpLocalita.Controls.Add(Me.lblProvincia)
        Me.grpLocalita.Controls.Add(Me.lblCap)
        Me.grpLocalita.Controls.Add(Me.lblNazione)
        Me.grpLocalita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.grpLocalita.Location = New System.Drawing.Point(6, 48)
        Me.grpLocalita.Name = "grpLocalita"
        Me.grpLocalita.Size = New System.Drawing.Size(396, 227)
        Me.grpLocalita.TabIndex = 3
        Me.grpLocalita.TabStop = False
        Me.grpLocalita.Text = "Dati anagrafici"
        '
        'btnCheckPI
        '
        Me.btnCheckPI.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCheckPI.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCheckPI.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCheckPI.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCheckPI.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCheckPI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCheckPI.BorderRoundRect = 10.0!
        Me.btnCheckPI.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnCheckPI.Debug = False
        Me.btnCheckPI.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckPI.ForeColor = System.Drawing.Color.White
        Me.btnCheckPI.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCheckPI.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCheckPI.HotWhenPressed = True
        Me.btnCheckPI.Image = CType(resources.GetObject("btnCheckPI.Image"), System.Drawing.Image)
        Me.btnCheckPI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckPI.LastPressed = False
        Me.btnCheckPI.Location = New System.Drawing.Point(176, 194)
        Me.btnCheckPI.Name = "btnCheckPI"
        Me.btnCheckPI.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCheckPI.Size = New System.Drawing.Size(29, 26)
        Me.btnCheckPI.TabIndex = 25
        Me.btnCheckPI.TabStop = False
        Me.btnCheckPI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipCorreggi.SetToolTip(Me.btnCheckPI, "Controlla La Partita Iva")
        Me.btnCheckPI.TranslateObject = False
        Me.btnCheckPI.UseCompatibleTextRendering = True
        Me.btnCheckPI.UseVisualStyleBackColor = True
        Me.btnCheckPI.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'btnCorreggiProvincia
        '
        Me.btnCorreggiProvincia.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCorreggiProvincia.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCorreggiProvincia.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCorreggiProvincia.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCorreggiProvincia.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCorreggiProvincia.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCorreggiProvincia.BorderRoundRect = 10.0!
        Me.btnCorreggiProvincia.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnCorreggiProvincia.Debug = False
        Me.btnCorreggiProvincia.Enabled = False
        Me.btnCorreggiProvincia.ForeColor = System.Drawing.Color.White
        Me.btnCorreggiProvincia.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCorreggiProvincia.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCorreggiProvincia.HotWhenPressed = True
        Me.btnCorreggiProvincia.Image = CType(resources.GetObject("btnCorreggiProvincia.Image"), System.Drawing.Image)
        Me.btnCorreggiProvincia.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCorreggiProvincia.LastPressed = False
        Me.btnCorreggiProvincia.Location = New System.Drawing.Point(233, 128)
        Me.btnCorreggiProvincia.Name = "btnCorreggiProvincia"
        Me.btnCorreggiProvincia.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCorreggiProvincia.Size = New System.Drawing.Size(41, 26)
        Me.btnCorreggiProvincia.TabIndex = 15
        Me.btnCorreggiProvincia.TabStop = False
        Me.btnCorreggiProvincia.Text = "AA"
        Me.btnCorreggiProvincia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipCorreggi.SetToolTip(Me.btnCorreggiProvincia, "Correggi Provincia")
        Me.btnCorreggiProvincia.TranslateObject = False
        Me.btnCorreggiProvincia.UseCompatibleTextRendering = True
        Me.btnCorreggiProvincia.UseVisualStyleBackColor = True
        Me.btnCorreggiProvincia.Visible = False
        Me.btnCorreggiProvincia.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'lblDescNazione
        '
        Me.lblDescNazione.AutoEllipsis = True
        Me.lblDescNazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescNazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescNazione.Location = New System.Drawing.Point(285, 156)
        Me.lblDescNazione.Name = "lblDescNazione"
        Me.lblDescNazione.Size = New System.Drawing.Size(102, 18)
        Me.lblDescNazione.TabIndex = 20
        Me.lblDescNazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescNazione.TranslateObject = False
        '
        'lblDescProvincia
        '
        Me.lblDescProvincia.AutoEllipsis = True
        Me.lblDescProvincia.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescProvincia.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDescProvincia.Location = New System.Drawing.Point(166, 156)
        Me.lblDescProvincia.Name = "lblDescProvincia"
        Me.lblDescProvincia.Size = New System.Drawing.Size(113, 18)
        Me.lblDescProvincia.TabIndex = 19
        Me.lblDescProvincia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescProvincia.TranslateObject = False
        '
        'btnCorreggiCap
        '
        Me.btnCorreggiCap.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCorreggiCap.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCorreggiCap.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCorreggiCap.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCorreggiCap.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCorreggiCap.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCorreggiCap.BorderRoundRect = 10.0!
        Me.btnCorreggiCap.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnCorreggiCap.Debug = False
        Me.btnCorreggiCap.Enabled = False
        Me.btnCorreggiCap.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCorreggiCap.ForeColor = System.Drawing.Color.White
        Me.btnCorreggiCap.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCorreggiCap.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCorreggiCap.HotWhenPressed = True
        Me.btnCorreggiCap.Image = CType(resources.GetObject("btnCorreggiCap.Image"), System.Drawing.Image)
        Me.btnCorreggiCap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCorreggiCap.LastPressed = False
        Me.btnCorreggiCap.Location = New System.Drawing.Point(93, 128)
        Me.btnCorreggiCap.Name = "btnCorreggiCap"
        Me.btnCorreggiCap.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCorreggiCap.Size = New System.Drawing.Size(62, 26)
        Me.btnCorreggiCap.TabIndex = 11
        Me.btnCorreggiCap.TabStop = False
        Me.btnCorreggiCap.Text = "00000"
        Me.btnCorreggiCap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipCorreggi.SetToolTip(Me.btnCorreggiCap, "Correggi CAP")
        Me.btnCorreggiCap.TranslateObject = False
        Me.btnCorreggiCap.UseCompatibleTextRendering = True
        Me.btnCorreggiCap.UseVisualStyleBackColor = True
        Me.btnCorreggiCap.Visible = False
        Me.btnCorreggiCap.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'btnCap
        '
        Me.btnCap.AnimationInerval = 100
        Me.btnCap.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCap.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnCap.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCap.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnCap.BorderColor = System.Drawing.Color.DarkGray
        Me.btnCap.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCap.BorderRoundRect = 10.0!
        Me.btnCap.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnCap.Debug = False
        Me.btnCap.Enabled = False
        Me.btnCap.ForeColor = System.Drawing.Color.White
        Me.btnCap.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCap.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCap.HotWhenPressed = True
        Me.btnCap.Image = Nothing
        Me.btnCap.ImageIndex = 0
        Me.btnCap.LastPressed = False
        Me.btnCap.Location = New System.Drawing.Point(66, 128)
        Me.btnCap.Name = "btnCap"
        Me.btnCap.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCap.Size = New System.Drawing.Size(24, 26)
        Me.btnCap.TabIndex = 10
        Me.btnCap.TabStop = False
        Me.btnCap.TranslateObject = False
        Me.btnCap.UseCompatibleTextRendering = True
        Me.btnCap.UseVisualStyleBackColor = True
        Me.btnCap.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'btnProvincia
        '
        Me.btnProvincia.AnimationInerval = 100
        Me.btnProvincia.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnProvincia.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnProvincia.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnProvincia.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnProvincia.BorderColor = System.Drawing.Color.DarkGray
        Me.btnProvincia.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnProvincia.BorderRoundRect = 10.0!
        Me.btnProvincia.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnProvincia.Debug = False
        Me.btnProvincia.Enabled = False
        Me.btnProvincia.ForeColor = System.Drawing.Color.White
        Me.btnProvincia.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnProvincia.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnProvincia.HotWhenPressed = True
        Me.btnProvincia.Image = Nothing
        Me.btnProvincia.ImageIndex = 0
        Me.btnProvincia.LastPressed = False
        Me.btnProvincia.Location = New System.Drawing.Point(207, 128)
        Me.btnProvincia.Name = "btnProvincia"
        Me.btnProvincia.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnProvincia.Size = New System.Drawing.Size(24, 26)
        Me.btnProvincia.TabIndex = 14
        Me.btnProvincia.TabStop = False
        Me.btnProvincia.TranslateObject = False
        Me.btnProvincia.UseCompatibleTextRendering = True
        Me.btnProvincia.UseVisualStyleBackColor = True
        Me.btnProvincia.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'dgvNazione
        '
        Me.dgvNazione.AllowUserToAddRows = False
        Me.dgvNazione.AllowUserToDeleteRows = False
        Me.dgvNazione.AllowUserToResizeColumns = False
        Me.dgvNazione.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvNazione.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvNazione.ColumnHeadersVisible = False
        Me.dgvNazione.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvNazione.Location = New System.Drawing.Point(201, 12)
        Me.dgvNazione.MaximumSize = New System.Drawing.Size(188, 110)
        Me.dgvNazione.MultiSelect = False
        Me.dgvNazione.Name = "dgvNazione"
        Me.dgvNazione.ReadOnly = True
        Me.dgvNazione.RowHeadersVisible = False
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvNazione.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvNazione.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNazione.Size = New System.Drawing.Size(10, 10)
        Me.dgvNazione.TabIndex = 16
        Me.dgvNazione.TabStop = False
        Me.dgvNazione.Visible = False
        '
        'btnNazione
        '
        Me.btnNazione.AnimationInerval = 100
        Me.btnNazione.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNazione.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnNazione.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNazione.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnNazione.BorderColor = System.Drawing.Color.DarkGray
        Me.btnNazione.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNazione.BorderRoundRect = 10.0!
        Me.btnNazione.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnNazione.Debug = False
        Me.btnNazione.Enabled = False
        Me.btnNazione.ForeColor = System.Drawing.Color.White
        Me.btnNazione.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNazione.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNazione.HotWhenPressed = True
        Me.btnNazione.Image = Nothing
        Me.btnNazione.ImageIndex = 0
        Me.btnNazione.LastPressed = False
        Me.btnNazione.Location = New System.Drawing.Point(363, 128)
        Me.btnNazione.Name = "btnNazione"
        Me.btnNazione.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNazione.Size = New System.Drawing.Size(24, 26)
        Me.btnNazione.TabIndex = 18
        Me.btnNazione.TabStop = False
        Me.btnNazione.TranslateObject = False
        Me.btnNazione.UseCompatibleTextRendering = True
        Me.btnNazione.UseVisualStyleBackColor = True
        Me.btnNazione.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'btnLocalita
        '
        Me.btnLocalita.AnimationInerval = 100
        Me.btnLocalita.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLocalita.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnLocalita.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLocalita.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnLocalita.BorderColor = System.Drawing.Color.DarkGray
        Me.btnLocalita.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLocalita.BorderRoundRect = 10.0!
        Me.btnLocalita.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnLocalita.Debug = False
        Me.btnLocalita.Enabled = False
        Me.btnLocalita.ForeColor = System.Drawing.Color.White
        Me.btnLocalita.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLocalita.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLocalita.HotWhenPressed = True
        Me.btnLocalita.Image = Nothing
        Me.btnLocalita.ImageIndex = 0
        Me.btnLocalita.LastPressed = False
        Me.btnLocalita.Location = New System.Drawing.Point(303, 76)
        Me.btnLocalita.Name = "btnLocalita"
        Me.btnLocalita.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLocalita.Size = New System.Drawing.Size(24, 26)
        Me.btnLocalita.TabIndex = 5
        Me.btnLocalita.TabStop = False
        Me.btnLocalita.TranslateObject = False
        Me.btnLocalita.UseCompatibleTextRendering = True
        Me.btnLocalita.UseVisualStyleBackColor = True
        Me.btnLocalita.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'btnSearchIndirizzo
        '
        Me.btnSearchIndirizzo.AnimationInerval = 100
        Me.btnSearchIndirizzo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnSearchIndirizzo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearchIndirizzo.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnSearchIndirizzo.BorderColor = System.Drawing.Color.DarkGray
        Me.btnSearchIndirizzo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSearchIndirizzo.BorderRoundRect = 10.0!
        Me.btnSearchIndirizzo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnSearchIndirizzo.Debug = False
        Me.btnSearchIndirizzo.Enabled = False
        Me.btnSearchIndirizzo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchIndirizzo.ForeColor = System.Drawing.Color.White
        Me.btnSearchIndirizzo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearchIndirizzo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearchIndirizzo.HotWhenPressed = True
        Me.btnSearchIndirizzo.Image = Nothing
        Me.btnSearchIndirizzo.ImageIndex = 0
        Me.btnSearchIndirizzo.LastPressed = False
        Me.btnSearchIndirizzo.Location = New System.Drawing.Point(366, 34)
        Me.btnSearchIndirizzo.Name = "btnSearchIndirizzo"
        Me.btnSearchIndirizzo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearchIndirizzo.Size = New System.Drawing.Size(24, 26)
        Me.btnSearchIndirizzo.TabIndex = 2
        Me.btnSearchIndirizzo.TabStop = False
        Me.btnSearchIndirizzo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSearchIndirizzo.TranslateObject = True
        Me.btnSearchIndirizzo.UseCompatibleTextRendering = True
        Me.btnSearchIndirizzo.UseVisualStyleBackColor = True
        Me.btnSearchIndirizzo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'dgvIndirizzo
        '
        Me.dgvIndirizzo.AllowUserToAddRows = False
        Me.dgvIndirizzo.AllowUserToDeleteRows = False
        Me.dgvIndirizzo.AllowUserToResizeColumns = False
        Me.dgvIndirizzo.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvIndirizzo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvIndirizzo.ColumnHeadersVisible = False
        Me.dgvIndirizzo.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvIndirizzo.Location = New System.Drawing.Point(6, 57)
        Me.dgvIndirizzo.MaximumSize = New System.Drawing.Size(393, 134)
        Me.dgvIndirizzo.MultiSelect = False
        Me.dgvIndirizzo.Name = "dgvIndirizzo"
        Me.dgvIndirizzo.RowHeadersVisible = False
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvIndirizzo.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvIndirizzo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndirizzo.Size = New System.Drawing.Size(10, 10)
        Me.dgvIndirizzo.TabIndex = 3
        Me.dgvIndirizzo.TabStop = False
        Me.dgvIndirizzo.Visible = False
        '
        'dgvLocalita
        '
        Me.dgvLocalita.AllowUserToAddRows = False
        Me.dgvLocalita.AllowUserToDeleteRows = False
        Me.dgvLocalita.AllowUserToResizeColumns = False
        Me.dgvLocalita.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvLocalita.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvLocalita.ColumnHeadersVisible = False
        Me.dgvLocalita.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvLocalita.Location = New System.Drawing.Point(6, 99)
        Me.dgvLocalita.MaximumSize = New System.Drawing.Size(383, 94)
        Me.dgvLocalita.MultiSelect = False
        Me.dgvLocalita.Name = "dgvLocalita"
        Me.dgvLocalita.RowHeadersVisible = False
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLocalita.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvLocalita.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLocalita.Size = New System.Drawing.Size(10, 10)
        Me.dgvLocalita.TabIndex = 7
        Me.dgvLocalita.TabStop = False
        Me.dgvLocalita.Visible = False
        '
        'txtNazione
        '
        Me.txtNazione.CausesValidation = False
        Me.txtNazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNazione.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNazione.Location = New System.Drawing.Point(285, 128)
        Me.txtNazione.MaxLength = 2
        Me.txtNazione.Name = "txtNazione"
        Me.txtNazione.Size = New System.Drawing.Size(78, 26)
        Me.txtNazione.TabIndex = 17
        '
        'dgvCAP
        '
        Me.dgvCAP.AllowUserToAddRows = False
        Me.dgvCAP.AllowUserToDeleteRows = False
        Me.dgvCAP.AllowUserToResizeColumns = False
        Me.dgvCAP.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvCAP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCAP.ColumnHeadersVisible = False
        Me.dgvCAP.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCAP.Location = New System.Drawing.Point(6, 12)
        Me.dgvCAP.MaximumSize = New System.Drawing.Size(102, 110)
        Me.dgvCAP.MultiSelect = False
        Me.dgvCAP.Name = "dgvCAP"
        Me.dgvCAP.RowHeadersVisible = False
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCAP.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvCAP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCAP.Size = New System.Drawing.Size(10, 10)
        Me.dgvCAP.TabIndex = 2
        Me.dgvCAP.TabStop = False
        Me.dgvCAP.Visible = False
        '
        'txtCap
        '
        Me.txtCap.CausesValidation = False
        Me.txtCap.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCap.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCap.Location = New System.Drawing.Point(6, 128)
        Me.txtCap.MaxLength = 10
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(60, 26)
        Me.txtCap.TabIndex = 9
        '
        'txtLocalita
        '
        Me.txtLocalita.CausesValidation = False
        Me.txtLocalita.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLocalita.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalita.Location = New System.Drawing.Point(6, 76)
        Me.txtLocalita.MaxLength = 100
        Me.txtLocalita.Name = "txtLocalita"
        Me.txtLocalita.Size = New System.Drawing.Size(297, 26)
        Me.txtLocalita.TabIndex = 4
        '
        'txtProvincia
        '
        Me.txtProvincia.CausesValidation = False
        Me.txtProvincia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProvincia.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvincia.Location = New System.Drawing.Point(166, 128)
        Me.txtProvincia.MaxLength = 2
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Size = New System.Drawing.Size(41, 26)
        Me.txtProvincia.TabIndex = 13
        '
        'dgvPROVINCIA
        '
        Me.dgvPROVINCIA.AllowUserToAddRows = False
        Me.dgvPROVINCIA.AllowUserToDeleteRows = False
        Me.dgvPROVINCIA.AllowUserToResizeColumns = False
        Me.dgvPROVINCIA.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvPROVINCIA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvPROVINCIA.ColumnHeadersVisible = False
        Me.dgvPROVINCIA.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvPROVINCIA.Location = New System.Drawing.Point(112, 12)
        Me.dgvPROVINCIA.MaximumSize = New System.Drawing.Size(167, 110)
        Me.dgvPROVINCIA.MultiSelect = False
        Me.dgvPROVINCIA.Name = "dgvPROVINCIA"
        Me.dgvPROVINCIA.RowHeadersVisible = False
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPROVINCIA.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPROVINCIA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPROVINCIA.Size = New System.Drawing.Size(10, 10)
        Me.dgvPROVINCIA.TabIndex = 13
        Me.dgvPROVINCIA.TabStop = False
        Me.dgvPROVINCIA.Visible = False
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.CausesValidation = False
        Me.txtIndirizzo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIndirizzo.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzo.Location = New System.Drawing.Point(6, 34)
        Me.txtIndirizzo.MaxLength = 100
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.txtIndirizzo.Size = New System.Drawing.Size(360, 26)
        Me.txtIndirizzo.TabIndex = 1
        '
        'lblPIazienda
        '
        Me.lblPIazienda.AutoSize = True
        Me.lblPIazienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPIazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPIazienda.Location = New System.Drawing.Point(5, 176)
        Me.lblPIazienda.Name = "lblPIazienda"
        Me.lblPIazienda.Size = New System.Drawing.Size(81, 16)
        Me.lblPIazienda.TabIndex = 21
        Me.lblPIazienda.Text = "Partita IVA"
        Me.lblPIazienda.TranslateObject = False
        '
        'lblCFazienda
        '
        Me.lblCFazienda.AutoSize = True
        Me.lblCFazienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFazienda.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCFazienda.Location = New System.Drawing.Point(215, 176)
        Me.lblCFazienda.Name = "lblCFazienda"
        Me.lblCFazienda.Size = New System.Drawing.Size(96, 16)
        Me.lblCFazienda.TabIndex = 23
        Me.lblCFazienda.Text = "Codice Fiscale"
        Me.lblCFazienda.TranslateObject = False
        '
        'txtCivico
        '
        Me.txtCivico.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCivico.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCivico.Location = New System.Drawing.Point(332, 76)
        Me.txtCivico.MaxLength = 20
        Me.txtCivico.Name = "txtCivico"
        Me.txtCivico.Size = New System.Drawing.Size(58, 26)
        Me.txtCivico.TabIndex = 7
        '
        'lblCivico
        '
        Me.lblCivico.AutoSize = True
        Me.lblCivico.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCivico.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCivico.Location = New System.Drawing.Point(333, 61)
        Me.lblCivico.Name = "lblCivico"
        Me.lblCivico.Size = New System.Drawing.Size(45, 16)
        Me.lblCivico.TabIndex = 6
        Me.lblCivico.Text = "Civico"
        Me.lblCivico.TranslateObject = False
        '
        'txtCFazienda
        '
        Me.txtCFazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCFazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFazienda.Location = New System.Drawing.Point(218, 194)
        Me.txtCFazienda.MaxLength = 16
        Me.txtCFazienda.Name = "txtCFazienda"
        Me.txtCFazienda.Size = New System.Drawing.Size(169, 26)
        Me.txtCFazienda.TabIndex = 24
        '
        'txtPIazienda
        '
        Me.txtPIazienda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPIazienda.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIazienda.Location = New System.Drawing.Point(6, 194)
        Me.txtPIazienda.MaxLength = 15
        Me.txtPIazienda.Name = "txtPIazienda"
        Me.txtPIazienda.Size = New System.Drawing.Size(170, 26)
        Me.txtPIazienda.TabIndex = 22
        '
        'lblindirizzo
        '
        Me.lblindirizzo.AutoSize = True
        Me.lblindirizzo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblindirizzo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblindirizzo.Location = New System.Drawing.Point(3, 15)
        Me.lblindirizzo.Name = "lblindirizzo"
        Me.lblindirizzo.Size = New System.Drawing.Size(63, 16)
        Me.lblindirizzo.TabIndex = 0
        Me.lblindirizzo.Text = "Indirizzo"
        Me.lblindirizzo.TranslateObject = False
        '
        'lblLocalita
        '
        Me.lblLocalita.AutoSize = True
        Me.lblLocalita.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalita.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLocalita.Location = New System.Drawing.Point(3, 61)
        Me.lblLocalita.Name = "lblLocalita"
        Me.lblLocalita.Size = New System.Drawing.Size(58, 16)
        Me.lblLocalita.TabIndex = 3
        Me.lblLocalita.Text = "Località"
        Me.lblLocalita.TranslateObject = False
        '
        'lblProvincia
        '
        Me.lblProvincia.AutoSize = True
        Me.lblProvincia.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvincia.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProvincia.Location = New System.Drawing.Point(164, 112)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.Size = New System.Drawing.Size(67, 16)
        Me.lblProvincia.TabIndex = 12
        Me.lblProvincia.Text = "Provincia"
        Me.lblProvincia.TranslateObject = False
        '
        'lblCap
        '
        Me.lblCap.AutoSize = True
        Me.lblCap.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCap.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCap.Location = New System.Drawing.Point(3, 112)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(34, 16)
        Me.lblCap.TabIndex = 8
        Me.lblCap.Text = "CAP"
        Me.lblCap.TranslateObject = False
        '
        'lblNazione
        '
        Me.lblNazione.AutoSize = True
        Me.lblNazione.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNazione.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblNazione.Location = New System.Drawing.Point(282, 112)
        Me.lblNazione.Name = "lblNazione"
        Me.lblNazione.Size = New System.Drawing.Size(58, 16)
        Me.lblNazione.TabIndex = 16
        Me.lblNazione.Text = "Nazione"
        Me.lblNazione.TranslateObject = False
        '
        'txtRagSoc
        '
        Me.txtRagSoc.CausesValidation = False
        Me.txtRagSoc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRagSoc.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRagSoc.Location = New System.Drawing.Point(6, 18)
        Me.txtRagSoc.MaxLength = 100
        Me.txtRagSoc.Name = "txtRagSoc"
        Me.txtRagSoc.Size = New System.Drawing.Size(366, 26)
        Me.txtRagSoc.TabIndex = 2
        '
        'TimerBlink
        '
        Me.TimerBlink.Enabled = True
        Me.TimerBlink.Interval = 1000
        '
        'lblNuovo
        '
        Me.lblNuovo.BackColor = System.Drawing.Color.Transparent
        Me.lblNuovo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNuovo.ForeColor = System.Drawing.Color.Red
        Me.lblNuovo.Location = New System.Drawing.Point(251, 0)
        Me.lblNuovo.Name = "lblNuovo"
        Me.lblNuovo.Size = New System.Drawing.Size(145, 14)
        Me.lblNuovo.TabIndex = 1
        Me.lblNuovo.Text = "Nuovo"
        Me.lblNuovo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNuovo.TranslateObject = False
        Me.lblNuovo.Visible = False
        '
        'lblRagSoc
        '
        Me.lblRagSoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRagSoc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRagSoc.Location = New System.Drawing.Point(3, 1)
        Me.lblRagSoc.Name = "lblRagSoc"
        Me.lblRagSoc.Size = New System.Drawing.Size(242, 14)
        Me.lblRagSoc.TabIndex = 0
        Me.lblRagSoc.Text = "Ragione Sociale"
        Me.lblRagSoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRagSoc.TranslateObject = False
        '
        'btnAnagrafica
        '
        Me.btnAnagrafica.AnimationInerval = 100
        Me.btnAnagrafica.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAnagrafica.BackColorFillOneEnd = System.Drawing.Color.Black
        Me.btnAnagrafica.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAnagrafica.BackColorFillTwoEnd = System.Drawing.Color.Black
        Me.btnAnagrafica.BorderColor = System.Drawing.Color.DarkGray
        Me.btnAnagrafica.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAnagrafica.BorderRoundRect = 10.0!
        Me.btnAnagrafica.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Curved
        Me.btnAnagrafica.Debug = False
        Me.btnAnagrafica.Enabled = False
        Me.btnAnagrafica.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnagrafica.ForeColor = System.Drawing.Color.White
        Me.btnAnagrafica.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAnagrafica.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAnagrafica.HotWhenPressed = True
        Me.btnAnagrafica.Image = Nothing
        Me.btnAnagrafica.ImageIndex = 0
        Me.btnAnagrafica.LastPressed = False
        Me.btnAnagrafica.Location = New System.Drawing.Point(372, 18)
        Me.btnAnagrafica.Name = "btnAnagrafica"
        Me.btnAnagrafica.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnagrafica.Size = New System.Drawing.Size(24, 26)
        Me.btnAnagrafica.TabIndex = 8
        Me.btnAnagrafica.TabStop = False
        Me.btnAnagrafica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAnagrafica.TranslateObject = True
        Me.btnAnagrafica.UseCompatibleTextRendering = True
        Me.btnAnagrafica.UseVisualStyleBackColor = True
        Me.btnAnagrafica.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WhiteArrow
        '
        'dgvAnagrafica
        '
        Me.dgvAnagrafica.AllowUserToAddRows = False
        Me.dgvAnagrafica.AllowUserToDeleteRows = False
        Me.dgvAnagrafica.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvAnagrafica.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvAnagrafica.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAnagrafica.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvAnagrafica.Location = New System.Drawing.Point(6, 48)
        Me.dgvAnagrafica.MaximumSize = New System.Drawing.Size(394, 189)
        Me.dgvAnagrafica.MultiSelect = False
        Me.dgvAnagrafica.Name = "dgvAnagrafica"
        Me.dgvAnagrafica.ReadOnly = True
        Me.dgvAnagrafica.RowHeadersVisible = False
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.DarkOrange
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvAnagrafica.RowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvAnagrafica.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAnagrafica.Size = New System.Drawing.Size(10, 10)
        Me.dgvAnagrafica.TabIndex = 17
        Me.dgvAnagrafica.TabStop = False
        Me.dgvAnagrafica.Visible = False
        '
        'usrSelectSingleAnagrafica
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.dgvAnagrafica)
        Me.Controls.Add(Me.btnAnagrafica)
        Me.Controls.Add(Me.grpLocalita)
        Me.Controls.Add(Me.lblNuovo)
        Me.Controls.Add(Me.lblRagSoc)
        Me.Controls.Add(Me.txtRagSoc)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(408, 282)
        Me.MinimumSize = New System.Drawing.Size(408, 282)
        Me.Name = "usrSelectSingleAnagrafica"
        Me.Size = New System.Drawing.Size(406, 280)
        Me.grpLocalita.ResumeLayout(False)
        Me.grpLocalita.PerformLayout()
        CType(Me.dgvNazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLocalita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPROVINCIA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAnagrafica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpLocalita As System.Windows.Forms.GroupBox
    Friend WithEvents btnSearchIndirizzo As ClassiInterfaccia.clsAnimatedGifBoxButton
    Private WithEvents dgvIndirizzo As Windows.Forms.DataGridView
    Private WithEvents dgvNazione As Windows.Forms.DataGridView
    Private WithEvents dgvLocalita As Windows.Forms.DataGridView
    Friend WithEvents txtNazione As System.Windows.Forms.TextBox
    Private WithEvents dgvCAP As Windows.Forms.DataGridView
    Friend WithEvents txtCap As System.Windows.Forms.TextBox
    Friend WithEvents txtLocalita As System.Windows.Forms.TextBox
    Friend WithEvents txtProvincia As System.Windows.Forms.TextBox
    Private WithEvents dgvPROVINCIA As Windows.Forms.DataGridView
    Friend WithEvents txtIndirizzo As System.Windows.Forms.TextBox
    Friend WithEvents lblPIazienda As ClassiInterfaccia.clsLabel
    Friend WithEvents lblCFazienda As ClassiInterfaccia.clsLabel
    Friend WithEvents txtCivico As System.Windows.Forms.TextBox
    Friend WithEvents lblCivico As ClassiInterfaccia.clsLabel
    Friend WithEvents txtCFazienda As System.Windows.Forms.TextBox
    Friend WithEvents txtPIazienda As System.Windows.Forms.TextBox
    Friend WithEvents lblindirizzo As ClassiInterfaccia.clsLabel
    Friend WithEvents lblLocalita As ClassiInterfaccia.clsLabel
    Friend WithEvents lblProvincia As ClassiInterfaccia.clsLabel
    Friend WithEvents lblCap As ClassiInterfaccia.clsLabel
    Friend WithEvents lblNazione As ClassiInterfaccia.clsLabel
    Friend WithEvents txtRagSoc As System.Windows.Forms.TextBox
    Friend WithEvents lblRagSoc As ClassiInterfaccia.clsLabel
    Friend WithEvents TimerBlink As System.Windows.Forms.Timer
    Friend WithEvents lblNuovo As ClassiInterfaccia.clsLabel
    Friend WithEvents btnNazione As ClassiInterfaccia.clsAnimatedGifBoxButton
    Friend WithEvents btnLocalita As ClassiInterfaccia.clsAnimatedGifBoxButton
    Friend WithEvents btnCap As ClassiInterfaccia.clsAnimatedGifBoxButton
    Friend WithEvents btnProvincia As ClassiInterfaccia.clsAnimatedGifBoxButton
    Friend WithEvents btnCorreggiCap As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCorreggiProvincia As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblDescNazione As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescProvincia As ClassiInterfaccia.clsLabel
    Friend WithEvents ToolTipCorreggi As System.Windows.Forms.ToolTip
    Friend WithEvents btnAnagrafica As ClassiInterfaccia.clsAnimatedGifBoxButton
    Private WithEvents dgvAnagrafica As Windows.Forms.DataGridView
    Friend WithEvents btnCheckPI As ClassiInterfaccia.clsBoxButton

End Class
