<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayoutTagliValuta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLayoutTagliValuta))
        Me.pnlSelectValuta = New System.Windows.Forms.Panel()
        Me.pnlSelectValutaInside = New System.Windows.Forms.Panel()
        Me.TrackBarGrid = New System.Windows.Forms.TrackBar()
        Me.chkGrid = New ClassiInterfaccia.clsCheckBox()
        Me.cmbValuta = New System.Windows.Forms.ComboBox()
        Me.ClsLabel1 = New ClassiInterfaccia.clsLabel()
        Me.btnReset = New ClassiInterfaccia.clsBoxButton()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.ClsLabel2 = New ClassiInterfaccia.clsLabel()
        Me.pnlLayout = New System.Windows.Forms.Panel()
        Me.btnAuto = New ClassiInterfaccia.clsBoxButton()
        Me.pnlSelectValuta.SuspendLayout()
        Me.pnlSelectValutaInside.SuspendLayout()
        CType(Me.TrackBarGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSelectValuta
        '
        Me.pnlSelectValuta.Controls.Add(Me.pnlSelectValutaInside)
        Me.pnlSelectValuta.Controls.Add(Me.btnAuto)
        Me.pnlSelectValuta.Controls.Add(Me.btnReset)
        Me.pnlSelectValuta.Controls.Add(Me.btnAbort)
        Me.pnlSelectValuta.Controls.Add(Me.btnOK)
        Me.pnlSelectValuta.Controls.Add(Me.ClsLabel2)
        Me.pnlSelectValuta.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelectValuta.Location = New System.Drawing.Point(0, 33)
        Me.pnlSelectValuta.Name = "pnlSelectValuta"
        Me.pnlSelectValuta.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlSelectValuta.Size = New System.Drawing.Size(692, 130)
        Me.pnlSelectValuta.TabIndex = 2
        '
        'pnlSelectValutaInside
        '
        Me.pnlSelectValutaInside.Controls.Add(Me.TrackBarGrid)
        Me.pnlSelectValutaInside.Controls.Add(Me.chkGrid)
        Me.pnlSelectValutaInside.Controls.Add(Me.cmbValuta)
        Me.pnlSelectValutaInside.Controls.Add(Me.ClsLabel1)
        Me.pnlSelectValutaInside.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectValutaInside.Location = New System.Drawing.Point(189, 33)
        Me.pnlSelectValutaInside.Name = "pnlSelectValutaInside"
        Me.pnlSelectValutaInside.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSelectValutaInside.Size = New System.Drawing.Size(310, 94)
        Me.pnlSelectValutaInside.TabIndex = 0
        '
        'TrackBarGrid
        '
        Me.TrackBarGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBarGrid.Location = New System.Drawing.Point(76, 55)
        Me.TrackBarGrid.Maximum = 50
        Me.TrackBarGrid.Minimum = 10
        Me.TrackBarGrid.Name = "TrackBarGrid"
        Me.TrackBarGrid.Size = New System.Drawing.Size(224, 29)
        Me.TrackBarGrid.TabIndex = 7
        Me.TrackBarGrid.Value = 10
        '
        'chkGrid
        '
        Me.chkGrid.AutoSize = True
        Me.chkGrid.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkGrid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGrid.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkGrid.Location = New System.Drawing.Point(10, 55)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(66, 29)
        Me.chkGrid.TabIndex = 6
        Me.chkGrid.Text = "Griglia"
        Me.chkGrid.TranslateObject = False
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'cmbValuta
        '
        Me.cmbValuta.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbValuta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValuta.FormattingEnabled = True
        Me.cmbValuta.Location = New System.Drawing.Point(10, 31)
        Me.cmbValuta.Name = "cmbValuta"
        Me.cmbValuta.Size = New System.Drawing.Size(290, 24)
        Me.cmbValuta.TabIndex = 0
        '
        'ClsLabel1
        '
        Me.ClsLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClsLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel1.Location = New System.Drawing.Point(10, 10)
        Me.ClsLabel1.Name = "ClsLabel1"
        Me.ClsLabel1.Size = New System.Drawing.Size(290, 21)
        Me.ClsLabel1.TabIndex = 1
        Me.ClsLabel1.Text = "Valuta"
        Me.ClsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel1.TranslateObject = False
        '
        'btnReset
        '
        Me.btnReset.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnReset.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnReset.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnReset.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnReset.BorderColor = System.Drawing.Color.DimGray
        Me.btnReset.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnReset.BorderRoundRect = 10.0!
        Me.btnReset.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFull
        Me.btnReset.Debug = False
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ForeColor = System.Drawing.Color.White
        Me.btnReset.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnReset.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnReset.HotWhenPressed = True
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReset.LastPressed = False
        Me.btnReset.Location = New System.Drawing.Point(96, 33)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnReset.Size = New System.Drawing.Size(93, 94)
        Me.btnReset.TabIndex = 5
        Me.btnReset.Text = "Ricomincia"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReset.TranslateObject = False
        Me.btnReset.UseCompatibleTextRendering = True
        Me.btnReset.UseVisualStyleBackColor = True
        Me.btnReset.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualDefault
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFull
        Me.btnAbort.Debug = False
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(3, 33)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(93, 94)
        Me.btnAbort.TabIndex = 4
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualDefault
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
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFull
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(596, 33)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(93, 94)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualDefault
        '
        'ClsLabel2
        '
        Me.ClsLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClsLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClsLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClsLabel2.Location = New System.Drawing.Point(3, 3)
        Me.ClsLabel2.Name = "ClsLabel2"
        Me.ClsLabel2.Size = New System.Drawing.Size(686, 30)
        Me.ClsLabel2.TabIndex = 2
        Me.ClsLabel2.Text = "Selezionare la valuta e disporre i tagli a piacimento per l'utilizzo in cassa"
        Me.ClsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ClsLabel2.TranslateObject = False
        '
        'pnlLayout
        '
        Me.pnlLayout.AutoScroll = True
        Me.pnlLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLayout.Location = New System.Drawing.Point(0, 163)
        Me.pnlLayout.Name = "pnlLayout"
        Me.pnlLayout.Size = New System.Drawing.Size(692, 429)
        Me.pnlLayout.TabIndex = 3
        '
        'btnAuto
        '
        Me.btnAuto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAuto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAuto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAuto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAuto.BorderColor = System.Drawing.Color.DimGray
        Me.btnAuto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAuto.BorderRoundRect = 10.0!
        Me.btnAuto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFull
        Me.btnAuto.Debug = False
        Me.btnAuto.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAuto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuto.ForeColor = System.Drawing.Color.White
        Me.btnAuto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAuto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAuto.HotWhenPressed = True
        Me.btnAuto.Image = CType(resources.GetObject("btnAuto.Image"), System.Drawing.Image)
        Me.btnAuto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAuto.LastPressed = False
        Me.btnAuto.Location = New System.Drawing.Point(499, 33)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAuto.Size = New System.Drawing.Size(97, 94)
        Me.btnAuto.TabIndex = 6
        Me.btnAuto.Text = "  Modalità " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Automatica"
        Me.btnAuto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAuto.TranslateObject = False
        Me.btnAuto.UseCompatibleTextRendering = True
        Me.btnAuto.UseVisualStyleBackColor = True
        Me.btnAuto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.VisualDefault
        '
        'frmLayoutTagliValuta
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(692, 592)
        Me.Controls.Add(Me.pnlLayout)
        Me.Controls.Add(Me.pnlSelectValuta)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        Me.Name = "frmLayoutTagliValuta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Layout Tagli Valuta"
        Me.Controls.SetChildIndex(Me.pnlSelectValuta, 0)
        Me.Controls.SetChildIndex(Me.pnlLayout, 0)
        Me.pnlSelectValuta.ResumeLayout(False)
        Me.pnlSelectValutaInside.ResumeLayout(False)
        Me.pnlSelectValutaInside.PerformLayout()
        CType(Me.TrackBarGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlSelectValuta As System.Windows.Forms.Panel
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbValuta As System.Windows.Forms.ComboBox
    Friend WithEvents pnlLayout As System.Windows.Forms.Panel
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnReset As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkGrid As ClassiInterfaccia.clsCheckBox
    Friend WithEvents pnlSelectValutaInside As System.Windows.Forms.Panel
    Friend WithEvents TrackBarGrid As System.Windows.Forms.TrackBar
    Friend WithEvents btnAuto As ClassiInterfaccia.clsBoxButton
End Class
