Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetPrezzoPerOgniArticolo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetPrezzoPerOgniArticolo))
        Me.btnSconto = New ClassiInterfaccia.clsBoxButton
        Me.btnNetto = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.btnLordo = New ClassiInterfaccia.clsBoxButton
        Me.btnAbort = New ClassiInterfaccia.clsBoxButton
        Me.lblRESULT = New System.Windows.Forms.Label
        Me.usrCALC_NUMS = New usrCalculator
        Me.usrCALC_LIST = New usrCalculatorList
        Me.SuspendLayout()
        '
        'btnSconto
        '
        Me.btnSconto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSconto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSconto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSconto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSconto.BorderColor = System.Drawing.Color.DimGray
        Me.btnSconto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSconto.BorderRoundRect = 25.0!
        Me.btnSconto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sunken
        Me.btnSconto.Debug = False
        Me.btnSconto.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSconto.ForeColor = System.Drawing.Color.White
        Me.btnSconto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSconto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSconto.HotWhenPressed = True
        Me.btnSconto.LastPressed = False
        Me.btnSconto.Location = New System.Drawing.Point(528, 37)
        Me.btnSconto.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSconto.Name = "btnSconto"
        Me.btnSconto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSconto.Size = New System.Drawing.Size(138, 118)
        Me.btnSconto.TabIndex = 9
        Me.btnSconto.Text = "% Sconto"
        Me.btnSconto.TranslateObject = False
        Me.btnSconto.UseCompatibleTextRendering = True
        Me.btnSconto.UseVisualStyleBackColor = True
        Me.btnSconto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnNetto
        '
        Me.btnNetto.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNetto.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNetto.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNetto.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNetto.BorderColor = System.Drawing.Color.DimGray
        Me.btnNetto.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNetto.BorderRoundRect = 25.0!
        Me.btnNetto.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sunken
        Me.btnNetto.Debug = False
        Me.btnNetto.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNetto.ForeColor = System.Drawing.Color.White
        Me.btnNetto.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNetto.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNetto.HotWhenPressed = True
        Me.btnNetto.LastPressed = False
        Me.btnNetto.Location = New System.Drawing.Point(528, 166)
        Me.btnNetto.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNetto.Name = "btnNetto"
        Me.btnNetto.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNetto.Size = New System.Drawing.Size(138, 118)
        Me.btnNetto.TabIndex = 10
        Me.btnNetto.Text = "Netto"
        Me.btnNetto.TranslateObject = False
        Me.btnNetto.UseCompatibleTextRendering = True
        Me.btnNetto.UseVisualStyleBackColor = True
        Me.btnNetto.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 25.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sunken
        Me.btnOK.Debug = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(225, 422)
        Me.btnOK.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(441, 118)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "Conferma Prezzo"
        Me.btnOK.TranslateObject = False
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnLordo
        '
        Me.btnLordo.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnLordo.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnLordo.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnLordo.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnLordo.BorderColor = System.Drawing.Color.DimGray
        Me.btnLordo.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnLordo.BorderRoundRect = 25.0!
        Me.btnLordo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sunken
        Me.btnLordo.Debug = False
        Me.btnLordo.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLordo.ForeColor = System.Drawing.Color.White
        Me.btnLordo.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnLordo.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnLordo.HotWhenPressed = True
        Me.btnLordo.LastPressed = False
        Me.btnLordo.Location = New System.Drawing.Point(528, 296)
        Me.btnLordo.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLordo.Name = "btnLordo"
        Me.btnLordo.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnLordo.Size = New System.Drawing.Size(138, 118)
        Me.btnLordo.TabIndex = 12
        Me.btnLordo.Text = "Lordo"
        Me.btnLordo.TranslateObject = False
        Me.btnLordo.UseCompatibleTextRendering = True
        Me.btnLordo.UseVisualStyleBackColor = True
        Me.btnLordo.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'btnAbort
        '
        Me.btnAbort.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAbort.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAbort.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAbort.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAbort.BorderColor = System.Drawing.Color.DimGray
        Me.btnAbort.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAbort.BorderRoundRect = 25.0!
        Me.btnAbort.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Sunken
        Me.btnAbort.Debug = False
        Me.btnAbort.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.ForeColor = System.Drawing.Color.White
        Me.btnAbort.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnAbort.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnAbort.HotWhenPressed = True
        Me.btnAbort.LastPressed = False
        Me.btnAbort.Location = New System.Drawing.Point(5, 422)
        Me.btnAbort.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAbort.Size = New System.Drawing.Size(211, 118)
        Me.btnAbort.TabIndex = 13
        Me.btnAbort.Text = "Abbandona"
        Me.btnAbort.TranslateObject = False
        Me.btnAbort.UseCompatibleTextRendering = True
        Me.btnAbort.UseVisualStyleBackColor = True
        Me.btnAbort.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Style1
        '
        'lblRESULT
        '
        Me.lblRESULT.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblRESULT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRESULT.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRESULT.ForeColor = System.Drawing.Color.Black
        Me.lblRESULT.Location = New System.Drawing.Point(5, 369)
        Me.lblRESULT.Name = "lblRESULT"
        Me.lblRESULT.Size = New System.Drawing.Size(211, 44)
        Me.lblRESULT.TabIndex = 8
        Me.lblRESULT.Text = "0,00 €"
        Me.lblRESULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'usrCALC_NUMS
        '
        Me.usrCALC_NUMS.BackColor = System.Drawing.Color.Black
        Me.usrCALC_NUMS.Bilancia = Nothing
        Me.usrCALC_NUMS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrCALC_NUMS.CalcRows = CType(resources.GetObject("usrCALC_NUMS.CalcRows"), Microsoft.VisualBasic.Collection)
        Me.usrCALC_NUMS.CanOpenCalcForm = False
        Me.usrCALC_NUMS.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrCALC_NUMS.Location = New System.Drawing.Point(225, 37)
        Me.usrCALC_NUMS.LockedNumberWriteToDisplay = False
        Me.usrCALC_NUMS.Margin = New System.Windows.Forms.Padding(6)
        Me.usrCALC_NUMS.Name = "usrCALC_NUMS"
        Me.usrCALC_NUMS.PrezzoAlKg = New Decimal(New Integer() {0, 0, 0, 0})
        Me.usrCALC_NUMS.ScaleFactor = New System.Drawing.SizeF(0.0!, 0.0!)
        Me.usrCALC_NUMS.Size = New System.Drawing.Size(294, 376)
        Me.usrCALC_NUMS.Symbol = "€"
        Me.usrCALC_NUMS.SymbolDisplayed = True
        Me.usrCALC_NUMS.TabIndex = 5
        '
        'usrCALC_LIST
        '
        Me.usrCALC_LIST.BackColor = System.Drawing.Color.WhiteSmoke
        Me.usrCALC_LIST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrCALC_LIST.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrCALC_LIST.Location = New System.Drawing.Point(5, 37)
        Me.usrCALC_LIST.Name = "usrCALC_LIST"
        Me.usrCALC_LIST.Size = New System.Drawing.Size(211, 329)
        Me.usrCALC_LIST.TabIndex = 3
        '
        'frmGetPrezzoPerOgniArticolo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(672, 545)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnLordo)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnNetto)
        Me.Controls.Add(Me.btnSconto)
        Me.Controls.Add(Me.lblRESULT)
        Me.Controls.Add(Me.usrCALC_NUMS)
        Me.Controls.Add(Me.usrCALC_LIST)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGetPrezzoPerOgniArticolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Prezzo Manuale"
        Me.Controls.SetChildIndex(Me.usrCALC_LIST, 0)
        Me.Controls.SetChildIndex(Me.usrCALC_NUMS, 0)
        Me.Controls.SetChildIndex(Me.lblRESULT, 0)
        Me.Controls.SetChildIndex(Me.btnSconto, 0)
        Me.Controls.SetChildIndex(Me.btnNetto, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnLordo, 0)
        Me.Controls.SetChildIndex(Me.btnAbort, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrCALC_LIST As usrCalculatorList
    Friend WithEvents usrCALC_NUMS As usrCalculator
    Friend WithEvents btnSconto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNetto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnLordo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAbort As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblRESULT As System.Windows.Forms.Label
End Class
End Namespace
