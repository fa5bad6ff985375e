Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalend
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalend))
        Me.pnlDays = New System.Windows.Forms.Panel
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlMonth = New System.Windows.Forms.Panel
        Me.btnMonth = New ClassiInterfaccia.clsBoxButton
        Me.btnCloseCalendar = New ClassiInterfaccia.clsBoxButton
        Me.cmbMese = New System.Windows.Forms.ComboBox
        Me.cmbYear = New System.Windows.Forms.ComboBox
        Me.btnYear = New ClassiInterfaccia.clsBoxButton
        Me.pnlRightMonth = New System.Windows.Forms.Panel
        Me.btnNext = New ClassiInterfaccia.clsBoxButton
        Me.pnlLeftMonth = New System.Windows.Forms.Panel
        Me.btnPrev = New ClassiInterfaccia.clsBoxButton
        Me.pnlDayOfWeek = New System.Windows.Forms.Panel
        Me.lblDom = New ClassiInterfaccia.clsLabel
        Me.lblSab = New ClassiInterfaccia.clsLabel
        Me.lblVen = New ClassiInterfaccia.clsLabel
        Me.lblGio = New ClassiInterfaccia.clsLabel
        Me.lblMer = New ClassiInterfaccia.clsLabel
        Me.lblMar = New ClassiInterfaccia.clsLabel
        Me.lblLUN = New ClassiInterfaccia.clsLabel
        Me.pnlLineDaysBot = New System.Windows.Forms.Panel
        Me.pnlLineDaysTop = New System.Windows.Forms.Panel
        Me.pnlViewSelected = New System.Windows.Forms.Panel
        Me.lblSelected = New ClassiInterfaccia.clsLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblToday = New ClassiInterfaccia.clsLabel
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlDays.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMonth.SuspendLayout()
        Me.pnlRightMonth.SuspendLayout()
        Me.pnlLeftMonth.SuspendLayout()
        Me.pnlDayOfWeek.SuspendLayout()
        Me.pnlViewSelected.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDays
        '
        Me.pnlDays.Controls.Add(Me.TableLayoutPanel)
        Me.pnlDays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDays.Location = New System.Drawing.Point(0, 120)
        Me.pnlDays.Name = "pnlDays"
        Me.pnlDays.Size = New System.Drawing.Size(590, 269)
        Me.pnlDays.TabIndex = 5
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 7
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 6
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(590, 269)
        Me.TableLayoutPanel.TabIndex = 0
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlMonth)
        Me.pnlTop.Controls.Add(Me.pnlRightMonth)
        Me.pnlTop.Controls.Add(Me.pnlLeftMonth)
        Me.pnlTop.Controls.Add(Me.pnlDayOfWeek)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(590, 87)
        Me.pnlTop.TabIndex = 4
        '
        'pnlMonth
        '
        Me.pnlMonth.Controls.Add(Me.btnMonth)
        Me.pnlMonth.Controls.Add(Me.btnCloseCalendar)
        Me.pnlMonth.Controls.Add(Me.cmbMese)
        Me.pnlMonth.Controls.Add(Me.cmbYear)
        Me.pnlMonth.Controls.Add(Me.btnYear)
        Me.pnlMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMonth.Location = New System.Drawing.Point(45, 0)
        Me.pnlMonth.Name = "pnlMonth"
        Me.pnlMonth.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMonth.Size = New System.Drawing.Size(503, 40)
        Me.pnlMonth.TabIndex = 0
        '
        'btnMonth
        '
        Me.btnMonth.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnMonth.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnMonth.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnMonth.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnMonth.BorderColor = System.Drawing.Color.DimGray
        Me.btnMonth.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnMonth.BorderRoundRect = 10.0!
        Me.btnMonth.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnMonth.Debug = False
        Me.btnMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMonth.ForeColor = System.Drawing.Color.White
        Me.btnMonth.HotWhenPressed = True
        Me.btnMonth.LastPressed = False
        Me.btnMonth.Location = New System.Drawing.Point(52, 2)
        Me.btnMonth.Name = "btnMonth"
        Me.btnMonth.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnMonth.Size = New System.Drawing.Size(348, 36)
        Me.btnMonth.TabIndex = 0
        Me.btnMonth.Text = "Mese"
        Me.btnMonth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMonth.UseCompatibleTextRendering = True
        Me.btnMonth.UseVisualStyleBackColor = True
        Me.btnMonth.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'btnCloseCalendar
        '
        Me.btnCloseCalendar.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnCloseCalendar.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnCloseCalendar.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnCloseCalendar.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnCloseCalendar.BorderColor = System.Drawing.Color.DimGray
        Me.btnCloseCalendar.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnCloseCalendar.BorderRoundRect = 10.0!
        Me.btnCloseCalendar.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnCloseCalendar.Debug = False
        Me.btnCloseCalendar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCloseCalendar.ForeColor = System.Drawing.Color.White
        Me.btnCloseCalendar.HotWhenPressed = True
        Me.btnCloseCalendar.Image = CType(resources.GetObject("btnCloseCalendar.Image"), System.Drawing.Image)
        Me.btnCloseCalendar.LastPressed = False
        Me.btnCloseCalendar.Location = New System.Drawing.Point(2, 2)
        Me.btnCloseCalendar.Name = "btnCloseCalendar"
        Me.btnCloseCalendar.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnCloseCalendar.Size = New System.Drawing.Size(50, 36)
        Me.btnCloseCalendar.TabIndex = 4
        Me.btnCloseCalendar.UseCompatibleTextRendering = True
        Me.btnCloseCalendar.UseVisualStyleBackColor = True
        Me.btnCloseCalendar.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'cmbMese
        '
        Me.cmbMese.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMese.FormattingEnabled = True
        Me.cmbMese.Location = New System.Drawing.Point(42, 10)
        Me.cmbMese.Name = "cmbMese"
        Me.cmbMese.Size = New System.Drawing.Size(159, 24)
        Me.cmbMese.TabIndex = 3
        Me.cmbMese.Visible = False
        '
        'cmbYear
        '
        Me.cmbYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYear.FormattingEnabled = True
        Me.cmbYear.Location = New System.Drawing.Point(209, 9)
        Me.cmbYear.Name = "cmbYear"
        Me.cmbYear.Size = New System.Drawing.Size(91, 24)
        Me.cmbYear.TabIndex = 2
        Me.cmbYear.Visible = False
        '
        'btnYear
        '
        Me.btnYear.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnYear.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnYear.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnYear.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnYear.BorderColor = System.Drawing.Color.DimGray
        Me.btnYear.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnYear.BorderRoundRect = 10.0!
        Me.btnYear.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnYear.Debug = False
        Me.btnYear.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnYear.ForeColor = System.Drawing.Color.White
        Me.btnYear.HotWhenPressed = True
        Me.btnYear.LastPressed = False
        Me.btnYear.Location = New System.Drawing.Point(400, 2)
        Me.btnYear.MaximumSize = New System.Drawing.Size(101, 0)
        Me.btnYear.Name = "btnYear"
        Me.btnYear.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnYear.Size = New System.Drawing.Size(101, 36)
        Me.btnYear.TabIndex = 1
        Me.btnYear.Text = "Anno"
        Me.btnYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnYear.UseCompatibleTextRendering = True
        Me.btnYear.UseVisualStyleBackColor = True
        Me.btnYear.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'pnlRightMonth
        '
        Me.pnlRightMonth.Controls.Add(Me.btnNext)
        Me.pnlRightMonth.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRightMonth.Location = New System.Drawing.Point(548, 0)
        Me.pnlRightMonth.Name = "pnlRightMonth"
        Me.pnlRightMonth.Size = New System.Drawing.Size(42, 40)
        Me.pnlRightMonth.TabIndex = 2
        '
        'btnNext
        '
        Me.btnNext.AutoSize = True
        Me.btnNext.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNext.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNext.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNext.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNext.BorderColor = System.Drawing.Color.DimGray
        Me.btnNext.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNext.BorderRoundRect = 10.0!
        Me.btnNext.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnNext.Debug = False
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.HotWhenPressed = True
        Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
        Me.btnNext.LastPressed = False
        Me.btnNext.Location = New System.Drawing.Point(0, 2)
        Me.btnNext.MaximumSize = New System.Drawing.Size(40, 40)
        Me.btnNext.MinimumSize = New System.Drawing.Size(40, 40)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNext.Size = New System.Drawing.Size(40, 40)
        Me.btnNext.TabIndex = 3
        Me.btnNext.UseCompatibleTextRendering = True
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'pnlLeftMonth
        '
        Me.pnlLeftMonth.AutoSize = True
        Me.pnlLeftMonth.Controls.Add(Me.btnPrev)
        Me.pnlLeftMonth.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeftMonth.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeftMonth.Name = "pnlLeftMonth"
        Me.pnlLeftMonth.Size = New System.Drawing.Size(45, 40)
        Me.pnlLeftMonth.TabIndex = 1
        '
        'btnPrev
        '
        Me.btnPrev.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnPrev.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPrev.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnPrev.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnPrev.BorderColor = System.Drawing.Color.DimGray
        Me.btnPrev.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnPrev.BorderRoundRect = 10.0!
        Me.btnPrev.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnPrev.Debug = False
        Me.btnPrev.ForeColor = System.Drawing.Color.White
        Me.btnPrev.HotWhenPressed = True
        Me.btnPrev.Image = CType(resources.GetObject("btnPrev.Image"), System.Drawing.Image)
        Me.btnPrev.LastPressed = False
        Me.btnPrev.Location = New System.Drawing.Point(2, 2)
        Me.btnPrev.MaximumSize = New System.Drawing.Size(40, 40)
        Me.btnPrev.MinimumSize = New System.Drawing.Size(40, 40)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnPrev.Size = New System.Drawing.Size(40, 40)
        Me.btnPrev.TabIndex = 4
        Me.btnPrev.UseCompatibleTextRendering = True
        Me.btnPrev.UseVisualStyleBackColor = True
        Me.btnPrev.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'pnlDayOfWeek
        '
        Me.pnlDayOfWeek.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDayOfWeek.Controls.Add(Me.lblDom)
        Me.pnlDayOfWeek.Controls.Add(Me.lblSab)
        Me.pnlDayOfWeek.Controls.Add(Me.lblVen)
        Me.pnlDayOfWeek.Controls.Add(Me.lblGio)
        Me.pnlDayOfWeek.Controls.Add(Me.lblMer)
        Me.pnlDayOfWeek.Controls.Add(Me.lblMar)
        Me.pnlDayOfWeek.Controls.Add(Me.lblLUN)
        Me.pnlDayOfWeek.Controls.Add(Me.pnlLineDaysBot)
        Me.pnlDayOfWeek.Controls.Add(Me.pnlLineDaysTop)
        Me.pnlDayOfWeek.Controls.Add(Me.pnlViewSelected)
        Me.pnlDayOfWeek.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDayOfWeek.Location = New System.Drawing.Point(0, 40)
        Me.pnlDayOfWeek.Name = "pnlDayOfWeek"
        Me.pnlDayOfWeek.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlDayOfWeek.Size = New System.Drawing.Size(590, 47)
        Me.pnlDayOfWeek.TabIndex = 3
        '
        'lblDom
        '
        Me.lblDom.AutoEllipsis = True
        Me.lblDom.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDom.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDom.Location = New System.Drawing.Point(247, 19)
        Me.lblDom.Name = "lblDom"
        Me.lblDom.Size = New System.Drawing.Size(41, 24)
        Me.lblDom.TabIndex = 6
        Me.lblDom.Tag = "7"
        Me.lblDom.Text = "dom"
        Me.lblDom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSab
        '
        Me.lblSab.AutoEllipsis = True
        Me.lblSab.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSab.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSab.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSab.Location = New System.Drawing.Point(206, 19)
        Me.lblSab.Name = "lblSab"
        Me.lblSab.Size = New System.Drawing.Size(41, 24)
        Me.lblSab.TabIndex = 5
        Me.lblSab.Tag = "6"
        Me.lblSab.Text = "sab"
        Me.lblSab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVen
        '
        Me.lblVen.AutoEllipsis = True
        Me.lblVen.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblVen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVen.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVen.Location = New System.Drawing.Point(165, 19)
        Me.lblVen.Name = "lblVen"
        Me.lblVen.Size = New System.Drawing.Size(41, 24)
        Me.lblVen.TabIndex = 4
        Me.lblVen.Tag = "5"
        Me.lblVen.Text = "ven"
        Me.lblVen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGio
        '
        Me.lblGio.AutoEllipsis = True
        Me.lblGio.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblGio.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGio.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblGio.Location = New System.Drawing.Point(124, 19)
        Me.lblGio.Name = "lblGio"
        Me.lblGio.Size = New System.Drawing.Size(41, 24)
        Me.lblGio.TabIndex = 3
        Me.lblGio.Tag = "4"
        Me.lblGio.Text = "gio"
        Me.lblGio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMer
        '
        Me.lblMer.AutoEllipsis = True
        Me.lblMer.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMer.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMer.Location = New System.Drawing.Point(83, 19)
        Me.lblMer.Name = "lblMer"
        Me.lblMer.Size = New System.Drawing.Size(41, 24)
        Me.lblMer.TabIndex = 2
        Me.lblMer.Tag = "3"
        Me.lblMer.Text = "mer"
        Me.lblMer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMar
        '
        Me.lblMar.AutoEllipsis = True
        Me.lblMar.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMar.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMar.Location = New System.Drawing.Point(42, 19)
        Me.lblMar.Name = "lblMar"
        Me.lblMar.Size = New System.Drawing.Size(41, 24)
        Me.lblMar.TabIndex = 1
        Me.lblMar.Tag = "2"
        Me.lblMar.Text = "mar"
        Me.lblMar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLUN
        '
        Me.lblLUN.AutoEllipsis = True
        Me.lblLUN.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLUN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLUN.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLUN.Location = New System.Drawing.Point(1, 19)
        Me.lblLUN.Name = "lblLUN"
        Me.lblLUN.Size = New System.Drawing.Size(41, 24)
        Me.lblLUN.TabIndex = 0
        Me.lblLUN.Tag = "1"
        Me.lblLUN.Text = "lun"
        Me.lblLUN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLineDaysBot
        '
        Me.pnlLineDaysBot.BackColor = System.Drawing.Color.DimGray
        Me.pnlLineDaysBot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLineDaysBot.Location = New System.Drawing.Point(1, 43)
        Me.pnlLineDaysBot.Name = "pnlLineDaysBot"
        Me.pnlLineDaysBot.Size = New System.Drawing.Size(586, 1)
        Me.pnlLineDaysBot.TabIndex = 7
        '
        'pnlLineDaysTop
        '
        Me.pnlLineDaysTop.BackColor = System.Drawing.Color.DimGray
        Me.pnlLineDaysTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLineDaysTop.Location = New System.Drawing.Point(1, 18)
        Me.pnlLineDaysTop.Name = "pnlLineDaysTop"
        Me.pnlLineDaysTop.Size = New System.Drawing.Size(586, 1)
        Me.pnlLineDaysTop.TabIndex = 8
        '
        'pnlViewSelected
        '
        Me.pnlViewSelected.Controls.Add(Me.lblSelected)
        Me.pnlViewSelected.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlViewSelected.Location = New System.Drawing.Point(1, 1)
        Me.pnlViewSelected.Name = "pnlViewSelected"
        Me.pnlViewSelected.Size = New System.Drawing.Size(586, 17)
        Me.pnlViewSelected.TabIndex = 9
        '
        'lblSelected
        '
        Me.lblSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelected.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelected.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSelected.Location = New System.Drawing.Point(0, 0)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(586, 17)
        Me.lblSelected.TabIndex = 0
        Me.lblSelected.Text = "Giorno"
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.lblToday)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 389)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(590, 66)
        Me.Panel1.TabIndex = 6
        '
        'lblToday
        '
        Me.lblToday.AutoEllipsis = True
        Me.lblToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblToday.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToday.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblToday.Location = New System.Drawing.Point(0, 1)
        Me.lblToday.Name = "lblToday"
        Me.lblToday.Size = New System.Drawing.Size(507, 65)
        Me.lblToday.TabIndex = 1
        Me.lblToday.Tag = "1"
        Me.lblToday.Text = "oggi"
        Me.lblToday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.StraightLine
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(507, 1)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(83, 65)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Normal
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(590, 1)
        Me.Panel2.TabIndex = 9
        '
        'frmCalend
        '
        Me.ButtonsFormEnabled = False
        Me.ButtonsFormMaximizeEnabled = False
        Me.ButtonsFormMinimizeEnabled = False
        Me.ClientSize = New System.Drawing.Size(590, 455)
        Me.Controls.Add(Me.pnlDays)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(401, 266)
        Me.Name = "frmCalend"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.TextForm = "Calendario"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlDays, 0)
        Me.pnlDays.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlMonth.ResumeLayout(False)
        Me.pnlRightMonth.ResumeLayout(False)
        Me.pnlRightMonth.PerformLayout()
        Me.pnlLeftMonth.ResumeLayout(False)
        Me.pnlDayOfWeek.ResumeLayout(False)
        Me.pnlViewSelected.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDays As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMonth As System.Windows.Forms.Panel
    Friend WithEvents btnMonth As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlRightMonth As System.Windows.Forms.Panel
    Friend WithEvents btnNext As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlLeftMonth As System.Windows.Forms.Panel
    Friend WithEvents btnPrev As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlDayOfWeek As System.Windows.Forms.Panel
    Friend WithEvents lblDom As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSab As ClassiInterfaccia.clsLabel
    Friend WithEvents lblVen As ClassiInterfaccia.clsLabel
    Friend WithEvents lblGio As ClassiInterfaccia.clsLabel
    Friend WithEvents lblMer As ClassiInterfaccia.clsLabel
    Friend WithEvents lblMar As ClassiInterfaccia.clsLabel
    Friend WithEvents lblLUN As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblToday As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlLineDaysBot As System.Windows.Forms.Panel
    Friend WithEvents pnlLineDaysTop As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnYear As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbYear As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMese As System.Windows.Forms.ComboBox
    Friend WithEvents pnlViewSelected As System.Windows.Forms.Panel
    Friend WithEvents lblSelected As ClassiInterfaccia.clsLabel
    Friend WithEvents btnCloseCalendar As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton

End Class
End Namespace
