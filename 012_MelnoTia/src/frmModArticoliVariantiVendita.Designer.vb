<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModArticoliVariantiVendita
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModArticoliVariantiVendita))
        Me.lblQtaMin = New ClassiInterfaccia.clsLabel()
        Me.lblQtaMax = New ClassiInterfaccia.clsLabel()
        Me.numMINIMO = New System.Windows.Forms.NumericUpDown()
        Me.numMASSIMO = New System.Windows.Forms.NumericUpDown()
        Me.btnSAVE = New ClassiInterfaccia.clsBoxButton()
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton()
        CType(Me.numMINIMO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMASSIMO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblQtaMin
        '
        Me.lblQtaMin.AutoSize = True
        Me.lblQtaMin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQtaMin.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaMin.Location = New System.Drawing.Point(12, 52)
        Me.lblQtaMin.Name = "lblQtaMin"
        Me.lblQtaMin.Size = New System.Drawing.Size(83, 16)
        Me.lblQtaMin.TabIndex = 2
        Me.lblQtaMin.Text = "Q.tà Minima"
        Me.lblQtaMin.TranslateObject = True
        '
        'lblQtaMax
        '
        Me.lblQtaMax.AutoSize = True
        Me.lblQtaMax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQtaMax.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaMax.Location = New System.Drawing.Point(12, 86)
        Me.lblQtaMax.Name = "lblQtaMax"
        Me.lblQtaMax.Size = New System.Drawing.Size(94, 16)
        Me.lblQtaMax.TabIndex = 3
        Me.lblQtaMax.Text = "Q.tà Massima"
        Me.lblQtaMax.TranslateObject = True
        '
        'numMINIMO
        '
        Me.numMINIMO.Location = New System.Drawing.Point(156, 50)
        Me.numMINIMO.Name = "numMINIMO"
        Me.numMINIMO.Size = New System.Drawing.Size(122, 23)
        Me.numMINIMO.TabIndex = 4
        Me.numMINIMO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numMASSIMO
        '
        Me.numMASSIMO.Location = New System.Drawing.Point(156, 84)
        Me.numMASSIMO.Name = "numMASSIMO"
        Me.numMASSIMO.Size = New System.Drawing.Size(122, 23)
        Me.numMASSIMO.TabIndex = 5
        Me.numMASSIMO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnSAVE
        '
        Me.btnSAVE.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSAVE.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSAVE.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSAVE.BorderColor = System.Drawing.Color.DimGray
        Me.btnSAVE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSAVE.BorderRoundRect = 10.0!
        Me.btnSAVE.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.WithBorder
        Me.btnSAVE.Debug = False
        Me.btnSAVE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.White
        Me.btnSAVE.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSAVE.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSAVE.HotWhenPressed = True
        Me.btnSAVE.Image = CType(resources.GetObject("btnSAVE.Image"), System.Drawing.Image)
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSAVE.LastPressed = False
        Me.btnSAVE.Location = New System.Drawing.Point(156, 122)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSAVE.Size = New System.Drawing.Size(122, 56)
        Me.btnSAVE.TabIndex = 6
        Me.btnSAVE.Text = "Conferma"
        Me.btnSAVE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSAVE.TranslateObject = True
        Me.btnSAVE.UseCompatibleTextRendering = True
        Me.btnSAVE.UseVisualStyleBackColor = True
        Me.btnSAVE.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonStandard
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
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.WithBorder
        Me.btnAbort.Debug = False
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.Image = CType(resources.GetObject("btnAbort.Image"), System.Drawing.Image)
        Me.btnAbort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(12, 122)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(127, 56)
        Me.btnAbort.TabIndex = 7
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAbort.TranslateObject = True
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.ButtonStandard
        '
        'frmModArticoliVariantiVendita
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(293, 190)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnSAVE)
        Me.Controls.Add(Me.numMASSIMO)
        Me.Controls.Add(Me.numMINIMO)
        Me.Controls.Add(Me.lblQtaMax)
        Me.Controls.Add(Me.lblQtaMin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HeaderVisible = True
        Me.Name = "frmModArticoliVariantiVendita"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Modalità Utilizzo Varianti in Vendita"
        Me.Controls.SetChildIndex(Me.lblQtaMin, 0)
        Me.Controls.SetChildIndex(Me.lblQtaMax, 0)
        Me.Controls.SetChildIndex(Me.numMINIMO, 0)
        Me.Controls.SetChildIndex(Me.numMASSIMO, 0)
        Me.Controls.SetChildIndex(Me.btnSAVE, 0)
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        CType(Me.numMINIMO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMASSIMO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQtaMin As ClassiInterfaccia.clsLabel
    Friend WithEvents lblQtaMax As ClassiInterfaccia.clsLabel
    Friend WithEvents numMINIMO As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMASSIMO As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton

End Class
