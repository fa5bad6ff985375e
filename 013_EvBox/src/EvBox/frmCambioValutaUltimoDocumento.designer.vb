Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCambioValutaUltimoDocumento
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCambioValutaUltimoDocumento))
        Me.lblValutaDocumento = New ClassiInterfaccia.clsLabel
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.pnlValori = New System.Windows.Forms.Panel
        Me.btnSelectValuta = New ClassiInterfaccia.clsBoxButton
        Me.txtCalc = New System.Windows.Forms.TextBox
        Me.pnlCalc = New System.Windows.Forms.Panel
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.btnChange = New ClassiInterfaccia.clsBoxButton
        Me.pnlValuta = New System.Windows.Forms.Panel
        Me.dgvValuta = New System.Windows.Forms.DataGridView
        Me.pnlScroll = New System.Windows.Forms.Panel
        Me.btnDown = New ClassiInterfaccia.clsBoxButton
        Me.btnUP = New ClassiInterfaccia.clsBoxButton
        Me.pnlValueTOP = New System.Windows.Forms.Panel
        Me.pnlValueCHANGE = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.UsrCalculator = New EvBox.usrCalculator
        Me.pnlValori.SuspendLayout()
        Me.pnlCalc.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlValuta.SuspendLayout()
        CType(Me.dgvValuta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScroll.SuspendLayout()
        Me.pnlValueTOP.SuspendLayout()
        Me.pnlValueCHANGE.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblValutaDocumento
        '
        Me.lblValutaDocumento.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblValutaDocumento.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValutaDocumento.ForeColor = System.Drawing.Color.White
        Me.lblValutaDocumento.Location = New System.Drawing.Point(5, 0)
        Me.lblValutaDocumento.Name = "lblValutaDocumento"
        Me.lblValutaDocumento.Size = New System.Drawing.Size(239, 55)
        Me.lblValutaDocumento.TabIndex = 2
        Me.lblValutaDocumento.Text = "Totale EUR"
        Me.lblValutaDocumento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblValutaDocumento.TranslateObject = False
        '
        'txtValue
        '
        Me.txtValue.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtValue.Enabled = False
        Me.txtValue.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValue.Location = New System.Drawing.Point(5, 55)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(239, 43)
        Me.txtValue.TabIndex = 3
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlValori
        '
        Me.pnlValori.Controls.Add(Me.pnlValueCHANGE)
        Me.pnlValori.Controls.Add(Me.pnlValueTOP)
        Me.pnlValori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValori.Location = New System.Drawing.Point(0, 33)
        Me.pnlValori.Name = "pnlValori"
        Me.pnlValori.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlValori.Size = New System.Drawing.Size(257, 265)
        Me.pnlValori.TabIndex = 5
        '
        'btnSelectValuta
        '
        Me.btnSelectValuta.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSelectValuta.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSelectValuta.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSelectValuta.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSelectValuta.BorderColor = System.Drawing.Color.DimGray
        Me.btnSelectValuta.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSelectValuta.BorderRoundRect = 10.0!
        Me.btnSelectValuta.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderLeft Or ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderTop
        Me.btnSelectValuta.Debug = False
        Me.btnSelectValuta.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSelectValuta.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectValuta.ForeColor = System.Drawing.Color.White
        Me.btnSelectValuta.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSelectValuta.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSelectValuta.HotWhenPressed = True
        Me.btnSelectValuta.LastPressed = False
        Me.btnSelectValuta.Location = New System.Drawing.Point(4, 0)
        Me.btnSelectValuta.Name = "btnSelectValuta"
        Me.btnSelectValuta.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSelectValuta.Size = New System.Drawing.Size(241, 41)
        Me.btnSelectValuta.TabIndex = 6
        Me.btnSelectValuta.Text = "Totale EUR"
        Me.btnSelectValuta.TranslateObject = False
        Me.btnSelectValuta.UseCompatibleTextRendering = True
        Me.btnSelectValuta.UseVisualStyleBackColor = True
        Me.btnSelectValuta.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NeroArancio
        '
        'txtCalc
        '
        Me.txtCalc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCalc.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtCalc.Enabled = False
        Me.txtCalc.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalc.Location = New System.Drawing.Point(4, 64)
        Me.txtCalc.Name = "txtCalc"
        Me.txtCalc.Size = New System.Drawing.Size(241, 43)
        Me.txtCalc.TabIndex = 5
        Me.txtCalc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlCalc
        '
        Me.pnlCalc.BackColor = System.Drawing.Color.DimGray
        Me.pnlCalc.Controls.Add(Me.UsrCalculator)
        Me.pnlCalc.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlCalc.Location = New System.Drawing.Point(257, 33)
        Me.pnlCalc.Name = "pnlCalc"
        Me.pnlCalc.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlCalc.Size = New System.Drawing.Size(301, 383)
        Me.pnlCalc.TabIndex = 7
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.pnlButtons)
        Me.pnlMenu.Controls.Add(Me.pnlValuta)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMenu.Location = New System.Drawing.Point(0, 298)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(257, 118)
        Me.pnlMenu.TabIndex = 8
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnAbort)
        Me.pnlButtons.Controls.Add(Me.btnChange)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(73, 0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlButtons.Size = New System.Drawing.Size(184, 118)
        Me.pnlButtons.TabIndex = 1
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 10.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderLeft Or ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderTop
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(4, 4)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(51, 110)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Chiudi"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NeroArancio
        '
        'btnChange
        '
        Me.btnChange.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnChange.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnChange.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnChange.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnChange.BorderColor = System.Drawing.Color.DimGray
        Me.btnChange.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnChange.BorderRoundRect = 10.0!
        Me.btnChange.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderLeft Or ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderTop
        Me.btnChange.Debug = False
        Me.btnChange.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnChange.ForeColor = System.Drawing.Color.White
        Me.btnChange.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnChange.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnChange.HotWhenPressed = True
        Me.btnChange.Image = CType(resources.GetObject("btnChange.Image"), System.Drawing.Image)
        Me.btnChange.LastPressed = False
        Me.btnChange.Location = New System.Drawing.Point(55, 4)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnChange.Size = New System.Drawing.Size(125, 110)
        Me.btnChange.TabIndex = 1
        Me.btnChange.Text = "Paga in EUR"
        Me.btnChange.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnChange.TranslateObject = False
        Me.btnChange.UseCompatibleTextRendering = True
        Me.btnChange.UseVisualStyleBackColor = True
        Me.btnChange.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NeroArancio
        '
        'pnlValuta
        '
        Me.pnlValuta.Controls.Add(Me.dgvValuta)
        Me.pnlValuta.Controls.Add(Me.pnlScroll)
        Me.pnlValuta.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlValuta.Location = New System.Drawing.Point(0, 0)
        Me.pnlValuta.Name = "pnlValuta"
        Me.pnlValuta.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.pnlValuta.Size = New System.Drawing.Size(73, 118)
        Me.pnlValuta.TabIndex = 0
        '
        'dgvValuta
        '
        Me.dgvValuta.AllowUserToAddRows = False
        Me.dgvValuta.AllowUserToDeleteRows = False
        Me.dgvValuta.AllowUserToResizeColumns = False
        Me.dgvValuta.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.dgvValuta.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvValuta.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvValuta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvValuta.ColumnHeadersVisible = False
        Me.dgvValuta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvValuta.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvValuta.Location = New System.Drawing.Point(0, 0)
        Me.dgvValuta.Name = "dgvValuta"
        Me.dgvValuta.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvValuta.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvValuta.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvValuta.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvValuta.Size = New System.Drawing.Size(31, 118)
        Me.dgvValuta.TabIndex = 0
        '
        'pnlScroll
        '
        Me.pnlScroll.Controls.Add(Me.btnDown)
        Me.pnlScroll.Controls.Add(Me.btnUP)
        Me.pnlScroll.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlScroll.Location = New System.Drawing.Point(31, 0)
        Me.pnlScroll.Name = "pnlScroll"
        Me.pnlScroll.Size = New System.Drawing.Size(40, 118)
        Me.pnlScroll.TabIndex = 1
        '
        'btnDown
        '
        Me.btnDown.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnDown.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnDown.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnDown.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnDown.BorderColor = System.Drawing.Color.DimGray
        Me.btnDown.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnDown.BorderRoundRect = 10.0!
        Me.btnDown.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderLeft Or ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderTop
        Me.btnDown.Debug = False
        Me.btnDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnDown.ForeColor = System.Drawing.Color.White
        Me.btnDown.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnDown.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnDown.HotWhenPressed = True
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.LastPressed = False
        Me.btnDown.Location = New System.Drawing.Point(0, 70)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnDown.Size = New System.Drawing.Size(40, 48)
        Me.btnDown.TabIndex = 1
        Me.btnDown.TranslateObject = False
        Me.btnDown.UseCompatibleTextRendering = True
        Me.btnDown.UseVisualStyleBackColor = True
        Me.btnDown.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NeroArancio
        '
        'btnUP
        '
        Me.btnUP.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnUP.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnUP.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnUP.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnUP.BorderColor = System.Drawing.Color.DimGray
        Me.btnUP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnUP.BorderRoundRect = 10.0!
        Me.btnUP.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderLeft Or ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderTop
        Me.btnUP.Debug = False
        Me.btnUP.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnUP.ForeColor = System.Drawing.Color.White
        Me.btnUP.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnUP.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnUP.HotWhenPressed = True
        Me.btnUP.Image = CType(resources.GetObject("btnUP.Image"), System.Drawing.Image)
        Me.btnUP.LastPressed = False
        Me.btnUP.Location = New System.Drawing.Point(0, 0)
        Me.btnUP.Name = "btnUP"
        Me.btnUP.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnUP.Size = New System.Drawing.Size(40, 48)
        Me.btnUP.TabIndex = 0
        Me.btnUP.TranslateObject = False
        Me.btnUP.UseCompatibleTextRendering = True
        Me.btnUP.UseVisualStyleBackColor = True
        Me.btnUP.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.NeroArancio
        '
        'pnlValueTOP
        '
        Me.pnlValueTOP.BackColor = System.Drawing.Color.Transparent
        Me.pnlValueTOP.Controls.Add(Me.txtValue)
        Me.pnlValueTOP.Controls.Add(Me.lblValutaDocumento)
        Me.pnlValueTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlValueTOP.Location = New System.Drawing.Point(4, 0)
        Me.pnlValueTOP.Name = "pnlValueTOP"
        Me.pnlValueTOP.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.pnlValueTOP.Size = New System.Drawing.Size(249, 134)
        Me.pnlValueTOP.TabIndex = 10
        '
        'pnlValueCHANGE
        '
        Me.pnlValueCHANGE.Controls.Add(Me.txtCalc)
        Me.pnlValueCHANGE.Controls.Add(Me.Panel1)
        Me.pnlValueCHANGE.Controls.Add(Me.btnSelectValuta)
        Me.pnlValueCHANGE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValueCHANGE.Location = New System.Drawing.Point(4, 134)
        Me.pnlValueCHANGE.Name = "pnlValueCHANGE"
        Me.pnlValueCHANGE.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlValueCHANGE.Size = New System.Drawing.Size(249, 131)
        Me.pnlValueCHANGE.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(4, 41)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(241, 23)
        Me.Panel1.TabIndex = 7
        '
        'UsrCalculator
        '
        Me.UsrCalculator.BackColor = System.Drawing.Color.Black
        Me.UsrCalculator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrCalculator.CalcRows = CType(resources.GetObject("UsrCalculator.CalcRows"), Microsoft.VisualBasic.Collection)
        Me.UsrCalculator.CanOpenCalcForm = False
        Me.UsrCalculator.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrCalculator.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrCalculator.Location = New System.Drawing.Point(3, 3)
        Me.UsrCalculator.LockedNumberWriteToDisplay = False
        Me.UsrCalculator.Margin = New System.Windows.Forms.Padding(6)
        Me.UsrCalculator.Name = "UsrCalculator"
        Me.UsrCalculator.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.UsrCalculator.Size = New System.Drawing.Size(295, 379)
        Me.UsrCalculator.Symbol = "€"
        Me.UsrCalculator.SymbolDisplayed = False
        Me.UsrCalculator.TabIndex = 4
        '
        'frmCambioValutaUltimoDocumento
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(558, 416)
        Me.Controls.Add(Me.pnlValori)
        Me.Controls.Add(Me.pnlMenu)
        Me.Controls.Add(Me.pnlCalc)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCambioValutaUltimoDocumento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Cambio Valuta"
        Me.Controls.SetChildIndex(Me.pnlCalc, 0)
        Me.Controls.SetChildIndex(Me.pnlMenu, 0)
        Me.Controls.SetChildIndex(Me.pnlValori, 0)
        Me.pnlValori.ResumeLayout(False)
        Me.pnlCalc.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlValuta.ResumeLayout(False)
        CType(Me.dgvValuta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScroll.ResumeLayout(False)
        Me.pnlValueTOP.ResumeLayout(False)
        Me.pnlValueTOP.PerformLayout()
        Me.pnlValueCHANGE.ResumeLayout(False)
        Me.pnlValueCHANGE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblValutaDocumento As ClassiInterfaccia.clsLabel
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents UsrCalculator As EvBox.usrCalculator
    Friend WithEvents pnlValori As System.Windows.Forms.Panel
    Friend WithEvents pnlCalc As System.Windows.Forms.Panel
    Friend WithEvents txtCalc As System.Windows.Forms.TextBox
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlValuta As System.Windows.Forms.Panel
    Friend WithEvents dgvValuta As System.Windows.Forms.DataGridView
    Friend WithEvents btnChange As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSelectValuta As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlScroll As System.Windows.Forms.Panel
    Friend WithEvents btnDown As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlValueTOP As System.Windows.Forms.Panel
    Friend WithEvents pnlValueCHANGE As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
End Namespace
