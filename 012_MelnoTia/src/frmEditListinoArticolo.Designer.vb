<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditListinoArticolo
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditListinoArticolo))
        Me.pnlMenuTop = New System.Windows.Forms.Panel()
        Me.btnSave = New ClassiInterfaccia.clsBoxButton()
        Me.btnViewDelete = New ClassiInterfaccia.clsBoxButton()
        Me.btnViewStorage = New ClassiInterfaccia.clsBoxButton()
        Me.btnViewDetails = New ClassiInterfaccia.clsBoxButton()
        Me.btnRemove = New ClassiInterfaccia.clsBoxButton()
        Me.btnAdd = New ClassiInterfaccia.clsBoxButton()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.pnlTipoListino = New System.Windows.Forms.Panel()
        Me.Label6 = New ClassiInterfaccia.clsLabel()
        Me.Label2 = New ClassiInterfaccia.clsLabel()
        Me.cmbTipoListino = New System.Windows.Forms.ComboBox()
        Me.cmbValuta = New System.Windows.Forms.ComboBox()
        Me.pnlGridListino = New System.Windows.Forms.Panel()
        Me.pnlScrollRows = New System.Windows.Forms.Panel()
        Me.pnlRows = New System.Windows.Forms.Panel()
        Me.pnlHeaderListino = New System.Windows.Forms.Panel()
        Me.pnlHeaderRows = New System.Windows.Forms.Panel()
        Me.btnRINNOVO = New ClassiInterfaccia.clsBoxButton()
        Me.btnCOPY = New ClassiInterfaccia.clsBoxButton()
        Me.cmbIVA = New System.Windows.Forms.ComboBox()
        Me.lblIVA = New ClassiInterfaccia.clsLabel()
        Me.cmbAnagrafica = New System.Windows.Forms.ComboBox()
        Me.lblAnagrafica = New ClassiInterfaccia.clsLabel()
        Me.pnlMenuTop.SuspendLayout()
        Me.pnlTipoListino.SuspendLayout()
        Me.pnlGridListino.SuspendLayout()
        Me.pnlScrollRows.SuspendLayout()
        Me.pnlHeaderListino.SuspendLayout()
        Me.pnlHeaderRows.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenuTop
        '
        Me.pnlMenuTop.Controls.Add(Me.btnSave)
        Me.pnlMenuTop.Controls.Add(Me.btnViewDelete)
        Me.pnlMenuTop.Controls.Add(Me.btnViewStorage)
        Me.pnlMenuTop.Controls.Add(Me.btnViewDetails)
        Me.pnlMenuTop.Controls.Add(Me.btnRemove)
        Me.pnlMenuTop.Controls.Add(Me.btnAdd)
        Me.pnlMenuTop.Controls.Add(Me.btnExit)
        Me.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenuTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlMenuTop.Name = "pnlMenuTop"
        Me.pnlMenuTop.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMenuTop.Size = New System.Drawing.Size(794, 74)
        Me.pnlMenuTop.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSave.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSave.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSave.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.DimGray
        Me.btnSave.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSave.BorderRoundRect = 10.0!
        Me.btnSave.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnSave.Debug = False
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSave.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSave.HotWhenPressed = True
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.LastPressed = False
        Me.btnSave.Location = New System.Drawing.Point(686, 2)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSave.Size = New System.Drawing.Size(106, 70)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Conferma"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.TranslateObject = True
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnViewDelete
        '
        Me.btnViewDelete.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewDelete.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewDelete.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnViewDelete.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnViewDelete.BorderColor = System.Drawing.Color.DimGray
        Me.btnViewDelete.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewDelete.BorderRoundRect = 10.0!
        Me.btnViewDelete.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnViewDelete.Debug = False
        Me.btnViewDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnViewDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewDelete.ForeColor = System.Drawing.Color.White
        Me.btnViewDelete.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnViewDelete.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnViewDelete.HotWhenPressed = True
        Me.btnViewDelete.Image = CType(resources.GetObject("btnViewDelete.Image"), System.Drawing.Image)
        Me.btnViewDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewDelete.LastPressed = False
        Me.btnViewDelete.Location = New System.Drawing.Point(569, 2)
        Me.btnViewDelete.Name = "btnViewDelete"
        Me.btnViewDelete.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewDelete.Size = New System.Drawing.Size(117, 70)
        Me.btnViewDelete.TabIndex = 10
        Me.btnViewDelete.Text = "Visualizza Eliminati"
        Me.btnViewDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnViewDelete.TranslateObject = True
        Me.btnViewDelete.UseCompatibleTextRendering = True
        Me.btnViewDelete.UseVisualStyleBackColor = True
        Me.btnViewDelete.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnViewStorage
        '
        Me.btnViewStorage.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewStorage.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewStorage.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnViewStorage.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnViewStorage.BorderColor = System.Drawing.Color.DimGray
        Me.btnViewStorage.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewStorage.BorderRoundRect = 10.0!
        Me.btnViewStorage.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnViewStorage.Debug = False
        Me.btnViewStorage.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnViewStorage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewStorage.ForeColor = System.Drawing.Color.White
        Me.btnViewStorage.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnViewStorage.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnViewStorage.HotWhenPressed = True
        Me.btnViewStorage.Image = CType(resources.GetObject("btnViewStorage.Image"), System.Drawing.Image)
        Me.btnViewStorage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewStorage.LastPressed = False
        Me.btnViewStorage.Location = New System.Drawing.Point(452, 2)
        Me.btnViewStorage.Name = "btnViewStorage"
        Me.btnViewStorage.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewStorage.Size = New System.Drawing.Size(117, 70)
        Me.btnViewStorage.TabIndex = 9
        Me.btnViewStorage.Text = "Visualizza Storico"
        Me.btnViewStorage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnViewStorage.TranslateObject = True
        Me.btnViewStorage.UseCompatibleTextRendering = True
        Me.btnViewStorage.UseVisualStyleBackColor = True
        Me.btnViewStorage.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnViewDetails
        '
        Me.btnViewDetails.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnViewDetails.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnViewDetails.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnViewDetails.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnViewDetails.BorderColor = System.Drawing.Color.DimGray
        Me.btnViewDetails.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnViewDetails.BorderRoundRect = 10.0!
        Me.btnViewDetails.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnViewDetails.Debug = False
        Me.btnViewDetails.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnViewDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewDetails.ForeColor = System.Drawing.Color.White
        Me.btnViewDetails.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnViewDetails.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnViewDetails.HotWhenPressed = True
        Me.btnViewDetails.Image = CType(resources.GetObject("btnViewDetails.Image"), System.Drawing.Image)
        Me.btnViewDetails.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnViewDetails.LastPressed = False
        Me.btnViewDetails.Location = New System.Drawing.Point(335, 2)
        Me.btnViewDetails.Name = "btnViewDetails"
        Me.btnViewDetails.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnViewDetails.Size = New System.Drawing.Size(117, 70)
        Me.btnViewDetails.TabIndex = 8
        Me.btnViewDetails.Text = "Visualizza Dettagli"
        Me.btnViewDetails.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnViewDetails.TranslateObject = True
        Me.btnViewDetails.UseCompatibleTextRendering = True
        Me.btnViewDetails.UseVisualStyleBackColor = True
        Me.btnViewDetails.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnRemove
        '
        Me.btnRemove.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRemove.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRemove.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnRemove.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnRemove.BorderColor = System.Drawing.Color.DimGray
        Me.btnRemove.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRemove.BorderRoundRect = 10.0!
        Me.btnRemove.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRemove.Debug = False
        Me.btnRemove.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.ForeColor = System.Drawing.Color.White
        Me.btnRemove.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRemove.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRemove.HotWhenPressed = True
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRemove.LastPressed = False
        Me.btnRemove.Location = New System.Drawing.Point(224, 2)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRemove.Size = New System.Drawing.Size(111, 70)
        Me.btnRemove.TabIndex = 6
        Me.btnRemove.Text = "Elimina Riga"
        Me.btnRemove.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemove.TranslateObject = True
        Me.btnRemove.UseCompatibleTextRendering = True
        Me.btnRemove.UseVisualStyleBackColor = True
        Me.btnRemove.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnAdd
        '
        Me.btnAdd.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAdd.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAdd.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnAdd.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnAdd.BorderColor = System.Drawing.Color.DimGray
        Me.btnAdd.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAdd.BorderRoundRect = 10.0!
        Me.btnAdd.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnAdd.Debug = False
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAdd.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAdd.HotWhenPressed = True
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdd.LastPressed = False
        Me.btnAdd.Location = New System.Drawing.Point(113, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAdd.Size = New System.Drawing.Size(111, 70)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "Aggiungi Riga"
        Me.btnAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAdd.TranslateObject = True
        Me.btnAdd.UseCompatibleTextRendering = True
        Me.btnAdd.UseVisualStyleBackColor = True
        Me.btnAdd.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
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
        Me.btnExit.Location = New System.Drawing.Point(2, 2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(111, 70)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = True
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'pnlTipoListino
        '
        Me.pnlTipoListino.Controls.Add(Me.Label6)
        Me.pnlTipoListino.Controls.Add(Me.Label2)
        Me.pnlTipoListino.Controls.Add(Me.cmbTipoListino)
        Me.pnlTipoListino.Controls.Add(Me.cmbValuta)
        Me.pnlTipoListino.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTipoListino.Location = New System.Drawing.Point(0, 0)
        Me.pnlTipoListino.Name = "pnlTipoListino"
        Me.pnlTipoListino.Size = New System.Drawing.Size(286, 73)
        Me.pnlTipoListino.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(6, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Tipo Listino"
        Me.Label6.TranslateObject = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(6, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Valuta"
        Me.Label2.TranslateObject = True
        '
        'cmbTipoListino
        '
        Me.cmbTipoListino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoListino.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoListino.FormattingEnabled = True
        Me.cmbTipoListino.Location = New System.Drawing.Point(78, 37)
        Me.cmbTipoListino.Name = "cmbTipoListino"
        Me.cmbTipoListino.Size = New System.Drawing.Size(201, 22)
        Me.cmbTipoListino.TabIndex = 24
        '
        'cmbValuta
        '
        Me.cmbValuta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValuta.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbValuta.FormattingEnabled = True
        Me.cmbValuta.Location = New System.Drawing.Point(78, 6)
        Me.cmbValuta.Name = "cmbValuta"
        Me.cmbValuta.Size = New System.Drawing.Size(201, 22)
        Me.cmbValuta.TabIndex = 23
        '
        'pnlGridListino
        '
        Me.pnlGridListino.BackColor = System.Drawing.Color.Silver
        Me.pnlGridListino.Controls.Add(Me.pnlScrollRows)
        Me.pnlGridListino.Controls.Add(Me.pnlHeaderListino)
        Me.pnlGridListino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGridListino.Location = New System.Drawing.Point(0, 107)
        Me.pnlGridListino.Name = "pnlGridListino"
        Me.pnlGridListino.Size = New System.Drawing.Size(794, 487)
        Me.pnlGridListino.TabIndex = 3
        '
        'pnlScrollRows
        '
        Me.pnlScrollRows.AutoScroll = True
        Me.pnlScrollRows.BackColor = System.Drawing.Color.DimGray
        Me.pnlScrollRows.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlScrollRows.Controls.Add(Me.pnlRows)
        Me.pnlScrollRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollRows.Location = New System.Drawing.Point(0, 77)
        Me.pnlScrollRows.Name = "pnlScrollRows"
        Me.pnlScrollRows.Size = New System.Drawing.Size(794, 410)
        Me.pnlScrollRows.TabIndex = 1
        '
        'pnlRows
        '
        Me.pnlRows.BackColor = System.Drawing.Color.DimGray
        Me.pnlRows.Location = New System.Drawing.Point(2, 2)
        Me.pnlRows.Name = "pnlRows"
        Me.pnlRows.Size = New System.Drawing.Size(162, 76)
        Me.pnlRows.TabIndex = 1
        '
        'pnlHeaderListino
        '
        Me.pnlHeaderListino.Controls.Add(Me.pnlHeaderRows)
        Me.pnlHeaderListino.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderListino.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaderListino.Name = "pnlHeaderListino"
        Me.pnlHeaderListino.Size = New System.Drawing.Size(794, 77)
        Me.pnlHeaderListino.TabIndex = 0
        '
        'pnlHeaderRows
        '
        Me.pnlHeaderRows.BackColor = System.Drawing.Color.DimGray
        Me.pnlHeaderRows.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHeaderRows.Controls.Add(Me.btnRINNOVO)
        Me.pnlHeaderRows.Controls.Add(Me.btnCOPY)
        Me.pnlHeaderRows.Controls.Add(Me.cmbIVA)
        Me.pnlHeaderRows.Controls.Add(Me.lblIVA)
        Me.pnlHeaderRows.Controls.Add(Me.cmbAnagrafica)
        Me.pnlHeaderRows.Controls.Add(Me.lblAnagrafica)
        Me.pnlHeaderRows.Controls.Add(Me.pnlTipoListino)
        Me.pnlHeaderRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeaderRows.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaderRows.Name = "pnlHeaderRows"
        Me.pnlHeaderRows.Size = New System.Drawing.Size(794, 77)
        Me.pnlHeaderRows.TabIndex = 1
        '
        'btnRINNOVO
        '
        Me.btnRINNOVO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnRINNOVO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnRINNOVO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnRINNOVO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnRINNOVO.BorderColor = System.Drawing.Color.DimGray
        Me.btnRINNOVO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnRINNOVO.BorderRoundRect = 10.0!
        Me.btnRINNOVO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnRINNOVO.Debug = False
        Me.btnRINNOVO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRINNOVO.ForeColor = System.Drawing.Color.White
        Me.btnRINNOVO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnRINNOVO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnRINNOVO.HotWhenPressed = True
        Me.btnRINNOVO.Image = CType(resources.GetObject("btnRINNOVO.Image"), System.Drawing.Image)
        Me.btnRINNOVO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRINNOVO.LastPressed = False
        Me.btnRINNOVO.Location = New System.Drawing.Point(370, 4)
        Me.btnRINNOVO.Name = "btnRINNOVO"
        Me.btnRINNOVO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnRINNOVO.Size = New System.Drawing.Size(72, 65)
        Me.btnRINNOVO.TabIndex = 33
        Me.btnRINNOVO.Text = "Rinnovo"
        Me.btnRINNOVO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRINNOVO.TranslateObject = False
        Me.btnRINNOVO.UseCompatibleTextRendering = True
        Me.btnRINNOVO.UseVisualStyleBackColor = True
        Me.btnRINNOVO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'btnCOPY
        '
        Me.btnCOPY.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCOPY.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCOPY.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCOPY.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCOPY.BorderColor = System.Drawing.Color.DimGray
        Me.btnCOPY.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCOPY.BorderRoundRect = 10.0!
        Me.btnCOPY.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCOPY.Debug = False
        Me.btnCOPY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCOPY.ForeColor = System.Drawing.Color.White
        Me.btnCOPY.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnCOPY.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnCOPY.HotWhenPressed = True
        Me.btnCOPY.Image = CType(resources.GetObject("btnCOPY.Image"), System.Drawing.Image)
        Me.btnCOPY.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCOPY.LastPressed = False
        Me.btnCOPY.Location = New System.Drawing.Point(292, 4)
        Me.btnCOPY.Name = "btnCOPY"
        Me.btnCOPY.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCOPY.Size = New System.Drawing.Size(72, 65)
        Me.btnCOPY.TabIndex = 32
        Me.btnCOPY.Text = "Duplica"
        Me.btnCOPY.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCOPY.TranslateObject = False
        Me.btnCOPY.UseCompatibleTextRendering = True
        Me.btnCOPY.UseVisualStyleBackColor = True
        Me.btnCOPY.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoColorsVertical
        '
        'cmbIVA
        '
        Me.cmbIVA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIVA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIVA.FormattingEnabled = True
        Me.cmbIVA.Location = New System.Drawing.Point(526, 32)
        Me.cmbIVA.Name = "cmbIVA"
        Me.cmbIVA.Size = New System.Drawing.Size(242, 22)
        Me.cmbIVA.TabIndex = 30
        '
        'lblIVA
        '
        Me.lblIVA.AutoSize = True
        Me.lblIVA.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblIVA.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblIVA.Location = New System.Drawing.Point(443, 36)
        Me.lblIVA.Name = "lblIVA"
        Me.lblIVA.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblIVA.Size = New System.Drawing.Size(77, 13)
        Me.lblIVA.TabIndex = 29
        Me.lblIVA.Text = "Aliquota IVA"
        Me.lblIVA.TranslateObject = True
        '
        'cmbAnagrafica
        '
        Me.cmbAnagrafica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnagrafica.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAnagrafica.FormattingEnabled = True
        Me.cmbAnagrafica.Location = New System.Drawing.Point(526, 6)
        Me.cmbAnagrafica.Name = "cmbAnagrafica"
        Me.cmbAnagrafica.Size = New System.Drawing.Size(242, 22)
        Me.cmbAnagrafica.TabIndex = 28
        '
        'lblAnagrafica
        '
        Me.lblAnagrafica.AutoSize = True
        Me.lblAnagrafica.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblAnagrafica.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAnagrafica.Location = New System.Drawing.Point(443, 10)
        Me.lblAnagrafica.Name = "lblAnagrafica"
        Me.lblAnagrafica.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.lblAnagrafica.Size = New System.Drawing.Size(68, 13)
        Me.lblAnagrafica.TabIndex = 27
        Me.lblAnagrafica.Text = "Anagrafica"
        Me.lblAnagrafica.TranslateObject = True
        '
        'frmEditListinoArticolo
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(794, 594)
        Me.Controls.Add(Me.pnlGridListino)
        Me.Controls.Add(Me.pnlMenuTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditListinoArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Modifica Listino Articolo"
        Me.Controls.SetChildIndex(Me.pnlMenuTop, 0)
        Me.Controls.SetChildIndex(Me.pnlGridListino, 0)
        Me.pnlMenuTop.ResumeLayout(False)
        Me.pnlTipoListino.ResumeLayout(False)
        Me.pnlTipoListino.PerformLayout()
        Me.pnlGridListino.ResumeLayout(False)
        Me.pnlScrollRows.ResumeLayout(False)
        Me.pnlHeaderListino.ResumeLayout(False)
        Me.pnlHeaderRows.ResumeLayout(False)
        Me.pnlHeaderRows.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenuTop As Panel
    Friend WithEvents pnlGridListino As Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRemove As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAdd As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlTipoListino As Panel
    Friend WithEvents Label6 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbTipoListino As ComboBox
    Friend WithEvents cmbValuta As ComboBox
    Friend WithEvents pnlScrollRows As Panel
    Friend WithEvents pnlHeaderListino As Panel
    Friend WithEvents pnlHeaderRows As Panel
    Friend WithEvents pnlRows As Panel
    Friend WithEvents btnViewStorage As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnViewDetails As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbIVA As ComboBox
    Friend WithEvents lblIVA As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbAnagrafica As ComboBox
    Friend WithEvents lblAnagrafica As ClassiInterfaccia.clsLabel
    Friend WithEvents btnRINNOVO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCOPY As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnViewDelete As ClassiInterfaccia.clsBoxButton
End Class
