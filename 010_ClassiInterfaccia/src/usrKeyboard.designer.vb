<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrKeyboard
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.UsrTastoSymbol = New ClassiInterfaccia.usrTasto()
        Me.UsrTastoTAB = New ClassiInterfaccia.usrTasto()
        Me.UsrTastoCANC = New ClassiInterfaccia.usrTasto()
        Me.UsrTastoSPACE = New ClassiInterfaccia.usrTasto()
        Me.usrTastoCAPSLOCK = New ClassiInterfaccia.usrTasto()
        Me.UsrTastoENTER = New ClassiInterfaccia.usrTasto()
        Me.usrTastoM = New ClassiInterfaccia.usrTasto()
        Me.usrTastoN = New ClassiInterfaccia.usrTasto()
        Me.usrTastoB = New ClassiInterfaccia.usrTasto()
        Me.usrTastoV = New ClassiInterfaccia.usrTasto()
        Me.usrTastoC = New ClassiInterfaccia.usrTasto()
        Me.usrTastoX = New ClassiInterfaccia.usrTasto()
        Me.usrTastoZ = New ClassiInterfaccia.usrTasto()
        Me.usrTastoL = New ClassiInterfaccia.usrTasto()
        Me.usrTastoK = New ClassiInterfaccia.usrTasto()
        Me.usrTastoJ = New ClassiInterfaccia.usrTasto()
        Me.usrTastoH = New ClassiInterfaccia.usrTasto()
        Me.usrTastoG = New ClassiInterfaccia.usrTasto()
        Me.usrTastoQ = New ClassiInterfaccia.usrTasto()
        Me.usrTastoF = New ClassiInterfaccia.usrTasto()
        Me.usrTasto0 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto7 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto8 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto9 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto4 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto3 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto5 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto2 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto6 = New ClassiInterfaccia.usrTasto()
        Me.usrTasto1 = New ClassiInterfaccia.usrTasto()
        Me.usrTastoD = New ClassiInterfaccia.usrTasto()
        Me.usrTastoS = New ClassiInterfaccia.usrTasto()
        Me.usrTastoA = New ClassiInterfaccia.usrTasto()
        Me.usrTastoP = New ClassiInterfaccia.usrTasto()
        Me.usrTastoO = New ClassiInterfaccia.usrTasto()
        Me.usrTastoI = New ClassiInterfaccia.usrTasto()
        Me.usrTastoU = New ClassiInterfaccia.usrTasto()
        Me.usrTastoY = New ClassiInterfaccia.usrTasto()
        Me.usrTastoT = New ClassiInterfaccia.usrTasto()
        Me.usrTastoR = New ClassiInterfaccia.usrTasto()
        Me.usrTastoE = New ClassiInterfaccia.usrTasto()
        Me.usrTastoW = New ClassiInterfaccia.usrTasto()
        Me.UsrTasto10 = New ClassiInterfaccia.usrTasto()
        Me.UsrTasto11 = New ClassiInterfaccia.usrTasto()
        Me.UsrTasto12 = New ClassiInterfaccia.usrTasto()
        Me.UsrTasto13 = New ClassiInterfaccia.usrTasto()
        Me.SuspendLayout()
        '
        'UsrTastoSymbol
        '
        Me.UsrTastoSymbol.AllowCheck = False
        Me.UsrTastoSymbol.AllowUpperLower = False
        Me.UsrTastoSymbol.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastoSymbol.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTastoSymbol.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTastoSymbol.BorderRoundRect = 10.0!
        Me.UsrTastoSymbol.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTastoSymbol.Checked = False
        Me.UsrTastoSymbol.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastoSymbol.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoSymbol.IsUpper = True
        Me.UsrTastoSymbol.Location = New System.Drawing.Point(536, 133)
        Me.UsrTastoSymbol.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTastoSymbol.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTastoSymbol.Name = "UsrTastoSymbol"
        Me.UsrTastoSymbol.Size = New System.Drawing.Size(88, 44)
        Me.UsrTastoSymbol.TabIndex = 125
        Me.UsrTastoSymbol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoSymbol.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTastoSymbol.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.UsrTastoSymbol.TranslateObject = False
        Me.UsrTastoSymbol.UseBackgroundImage = False
        Me.UsrTastoSymbol.ValueChar = "SYMBOL"
        Me.UsrTastoSymbol.ValueCharSecondary = "SYMBOL"
        Me.UsrTastoSymbol.ValueImage = Nothing
        Me.UsrTastoSymbol.ValueText = "@#!"
        Me.UsrTastoSymbol.ValueTextSecondary = "ABC"
        '
        'UsrTastoTAB
        '
        Me.UsrTastoTAB.AllowCheck = False
        Me.UsrTastoTAB.AllowUpperLower = False
        Me.UsrTastoTAB.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastoTAB.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTastoTAB.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTastoTAB.BorderRoundRect = 10.0!
        Me.UsrTastoTAB.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTastoTAB.Checked = False
        Me.UsrTastoTAB.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastoTAB.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoTAB.IsUpper = True
        Me.UsrTastoTAB.Location = New System.Drawing.Point(0, 89)
        Me.UsrTastoTAB.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTastoTAB.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTastoTAB.Name = "UsrTastoTAB"
        Me.UsrTastoTAB.Size = New System.Drawing.Size(65, 44)
        Me.UsrTastoTAB.TabIndex = 124
        Me.UsrTastoTAB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoTAB.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTastoTAB.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special
        Me.UsrTastoTAB.TranslateObject = False
        Me.UsrTastoTAB.UseBackgroundImage = False
        Me.UsrTastoTAB.ValueChar = "TAB"
        Me.UsrTastoTAB.ValueCharSecondary = "TAB"
        Me.UsrTastoTAB.ValueImage = Nothing
        Me.UsrTastoTAB.ValueText = "TAB"
        Me.UsrTastoTAB.ValueTextSecondary = "TAB"
        '
        'UsrTastoCANC
        '
        Me.UsrTastoCANC.AllowCheck = False
        Me.UsrTastoCANC.AllowUpperLower = False
        Me.UsrTastoCANC.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastoCANC.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTastoCANC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTastoCANC.BorderRoundRect = 10.0!
        Me.UsrTastoCANC.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTastoCANC.Checked = False
        Me.UsrTastoCANC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastoCANC.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoCANC.IsUpper = True
        Me.UsrTastoCANC.Location = New System.Drawing.Point(624, 1)
        Me.UsrTastoCANC.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTastoCANC.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTastoCANC.Name = "UsrTastoCANC"
        Me.UsrTastoCANC.Size = New System.Drawing.Size(48, 44)
        Me.UsrTastoCANC.TabIndex = 123
        Me.UsrTastoCANC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoCANC.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTastoCANC.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special
        Me.UsrTastoCANC.TranslateObject = False
        Me.UsrTastoCANC.UseBackgroundImage = False
        Me.UsrTastoCANC.ValueChar = "DELETE"
        Me.UsrTastoCANC.ValueCharSecondary = "DELETE"
        Me.UsrTastoCANC.ValueImage = Nothing
        Me.UsrTastoCANC.ValueText = "Canc"
        Me.UsrTastoCANC.ValueTextSecondary = "Canc"
        '
        'UsrTastoSPACE
        '
        Me.UsrTastoSPACE.AllowCheck = False
        Me.UsrTastoSPACE.AllowUpperLower = False
        Me.UsrTastoSPACE.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastoSPACE.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTastoSPACE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTastoSPACE.BorderRoundRect = 10.0!
        Me.UsrTastoSPACE.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTastoSPACE.Checked = False
        Me.UsrTastoSPACE.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastoSPACE.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoSPACE.IsUpper = True
        Me.UsrTastoSPACE.Location = New System.Drawing.Point(73, 133)
        Me.UsrTastoSPACE.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTastoSPACE.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTastoSPACE.Name = "UsrTastoSPACE"
        Me.UsrTastoSPACE.Size = New System.Drawing.Size(367, 44)
        Me.UsrTastoSPACE.TabIndex = 122
        Me.UsrTastoSPACE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoSPACE.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTastoSPACE.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.UsrTastoSPACE.TranslateObject = False
        Me.UsrTastoSPACE.UseBackgroundImage = False
        Me.UsrTastoSPACE.ValueChar = " "
        Me.UsrTastoSPACE.ValueCharSecondary = " "
        Me.UsrTastoSPACE.ValueImage = Nothing
        Me.UsrTastoSPACE.ValueText = "SPAZIO"
        Me.UsrTastoSPACE.ValueTextSecondary = "SPAZIO"
        '
        'usrTastoCAPSLOCK
        '
        Me.usrTastoCAPSLOCK.AllowCheck = True
        Me.usrTastoCAPSLOCK.AllowUpperLower = False
        Me.usrTastoCAPSLOCK.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoCAPSLOCK.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoCAPSLOCK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoCAPSLOCK.BorderRoundRect = 10.0!
        Me.usrTastoCAPSLOCK.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoCAPSLOCK.Checked = False
        Me.usrTastoCAPSLOCK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoCAPSLOCK.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoCAPSLOCK.IsUpper = True
        Me.usrTastoCAPSLOCK.Location = New System.Drawing.Point(0, 133)
        Me.usrTastoCAPSLOCK.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoCAPSLOCK.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoCAPSLOCK.Name = "usrTastoCAPSLOCK"
        Me.usrTastoCAPSLOCK.Size = New System.Drawing.Size(73, 44)
        Me.usrTastoCAPSLOCK.TabIndex = 121
        Me.usrTastoCAPSLOCK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoCAPSLOCK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoCAPSLOCK.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special
        Me.usrTastoCAPSLOCK.TranslateObject = False
        Me.usrTastoCAPSLOCK.UseBackgroundImage = False
        Me.usrTastoCAPSLOCK.ValueChar = "CAPSLOCK"
        Me.usrTastoCAPSLOCK.ValueCharSecondary = "CAPSLOCK"
        Me.usrTastoCAPSLOCK.ValueImage = Nothing
        Me.usrTastoCAPSLOCK.ValueText = "Caps lock"
        Me.usrTastoCAPSLOCK.ValueTextSecondary = "Caps lock"
        '
        'UsrTastoENTER
        '
        Me.UsrTastoENTER.AllowCheck = False
        Me.UsrTastoENTER.AllowUpperLower = False
        Me.UsrTastoENTER.BackColor = System.Drawing.Color.Transparent
        Me.UsrTastoENTER.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTastoENTER.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTastoENTER.BorderRoundRect = 10.0!
        Me.UsrTastoENTER.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTastoENTER.Checked = False
        Me.UsrTastoENTER.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTastoENTER.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoENTER.IsUpper = True
        Me.UsrTastoENTER.Location = New System.Drawing.Point(624, 45)
        Me.UsrTastoENTER.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTastoENTER.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTastoENTER.Name = "UsrTastoENTER"
        Me.UsrTastoENTER.Size = New System.Drawing.Size(48, 132)
        Me.UsrTastoENTER.TabIndex = 120
        Me.UsrTastoENTER.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTastoENTER.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTastoENTER.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special
        Me.UsrTastoENTER.TranslateObject = False
        Me.UsrTastoENTER.UseBackgroundImage = False
        Me.UsrTastoENTER.ValueChar = "ENTER"
        Me.UsrTastoENTER.ValueCharSecondary = "ENTER"
        Me.UsrTastoENTER.ValueImage = Nothing
        Me.UsrTastoENTER.ValueText = "Invio"
        Me.UsrTastoENTER.ValueTextSecondary = "Invio"
        '
        'usrTastoM
        '
        Me.usrTastoM.AllowCheck = False
        Me.usrTastoM.AllowUpperLower = True
        Me.usrTastoM.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoM.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoM.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoM.BorderRoundRect = 10.0!
        Me.usrTastoM.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoM.Checked = False
        Me.usrTastoM.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoM.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoM.IsUpper = True
        Me.usrTastoM.Location = New System.Drawing.Point(329, 89)
        Me.usrTastoM.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoM.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoM.Name = "usrTastoM"
        Me.usrTastoM.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoM.TabIndex = 109
        Me.usrTastoM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoM.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoM.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoM.TranslateObject = False
        Me.usrTastoM.UseBackgroundImage = False
        Me.usrTastoM.ValueChar = "m"
        Me.usrTastoM.ValueCharSecondary = ";"
        Me.usrTastoM.ValueImage = Nothing
        Me.usrTastoM.ValueText = "m"
        Me.usrTastoM.ValueTextSecondary = ";"
        '
        'usrTastoN
        '
        Me.usrTastoN.AllowCheck = False
        Me.usrTastoN.AllowUpperLower = True
        Me.usrTastoN.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoN.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoN.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoN.BorderRoundRect = 10.0!
        Me.usrTastoN.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoN.Checked = False
        Me.usrTastoN.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoN.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoN.IsUpper = True
        Me.usrTastoN.Location = New System.Drawing.Point(285, 89)
        Me.usrTastoN.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoN.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoN.Name = "usrTastoN"
        Me.usrTastoN.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoN.TabIndex = 108
        Me.usrTastoN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoN.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoN.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoN.TranslateObject = False
        Me.usrTastoN.UseBackgroundImage = False
        Me.usrTastoN.ValueChar = "n"
        Me.usrTastoN.ValueCharSecondary = ","
        Me.usrTastoN.ValueImage = Nothing
        Me.usrTastoN.ValueText = "n"
        Me.usrTastoN.ValueTextSecondary = ","
        '
        'usrTastoB
        '
        Me.usrTastoB.AllowCheck = False
        Me.usrTastoB.AllowUpperLower = True
        Me.usrTastoB.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoB.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoB.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoB.BorderRoundRect = 10.0!
        Me.usrTastoB.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoB.Checked = False
        Me.usrTastoB.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoB.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoB.IsUpper = True
        Me.usrTastoB.Location = New System.Drawing.Point(241, 89)
        Me.usrTastoB.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoB.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoB.Name = "usrTastoB"
        Me.usrTastoB.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoB.TabIndex = 107
        Me.usrTastoB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoB.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoB.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoB.TranslateObject = False
        Me.usrTastoB.UseBackgroundImage = False
        Me.usrTastoB.ValueChar = "b"
        Me.usrTastoB.ValueCharSecondary = ":"
        Me.usrTastoB.ValueImage = Nothing
        Me.usrTastoB.ValueText = "b"
        Me.usrTastoB.ValueTextSecondary = ":"
        '
        'usrTastoV
        '
        Me.usrTastoV.AllowCheck = False
        Me.usrTastoV.AllowUpperLower = True
        Me.usrTastoV.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoV.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoV.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoV.BorderRoundRect = 10.0!
        Me.usrTastoV.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoV.Checked = False
        Me.usrTastoV.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoV.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoV.IsUpper = True
        Me.usrTastoV.Location = New System.Drawing.Point(197, 89)
        Me.usrTastoV.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoV.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoV.Name = "usrTastoV"
        Me.usrTastoV.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoV.TabIndex = 106
        Me.usrTastoV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoV.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoV.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoV.TranslateObject = False
        Me.usrTastoV.UseBackgroundImage = False
        Me.usrTastoV.ValueChar = "v"
        Me.usrTastoV.ValueCharSecondary = "."
        Me.usrTastoV.ValueImage = Nothing
        Me.usrTastoV.ValueText = "v"
        Me.usrTastoV.ValueTextSecondary = "."
        '
        'usrTastoC
        '
        Me.usrTastoC.AllowCheck = False
        Me.usrTastoC.AllowUpperLower = True
        Me.usrTastoC.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoC.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoC.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoC.BorderRoundRect = 10.0!
        Me.usrTastoC.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoC.Checked = False
        Me.usrTastoC.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoC.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoC.IsUpper = True
        Me.usrTastoC.Location = New System.Drawing.Point(153, 89)
        Me.usrTastoC.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoC.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoC.Name = "usrTastoC"
        Me.usrTastoC.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoC.TabIndex = 105
        Me.usrTastoC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoC.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoC.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoC.TranslateObject = False
        Me.usrTastoC.UseBackgroundImage = False
        Me.usrTastoC.ValueChar = "c"
        Me.usrTastoC.ValueCharSecondary = "ç"
        Me.usrTastoC.ValueImage = Nothing
        Me.usrTastoC.ValueText = "c"
        Me.usrTastoC.ValueTextSecondary = "ç"
        '
        'usrTastoX
        '
        Me.usrTastoX.AllowCheck = False
        Me.usrTastoX.AllowUpperLower = True
        Me.usrTastoX.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoX.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoX.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoX.BorderRoundRect = 10.0!
        Me.usrTastoX.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoX.Checked = False
        Me.usrTastoX.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoX.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoX.IsUpper = True
        Me.usrTastoX.Location = New System.Drawing.Point(109, 89)
        Me.usrTastoX.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoX.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoX.Name = "usrTastoX"
        Me.usrTastoX.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoX.TabIndex = 104
        Me.usrTastoX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoX.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoX.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoX.TranslateObject = False
        Me.usrTastoX.UseBackgroundImage = False
        Me.usrTastoX.ValueChar = "x"
        Me.usrTastoX.ValueCharSecondary = ">"
        Me.usrTastoX.ValueImage = Nothing
        Me.usrTastoX.ValueText = "x"
        Me.usrTastoX.ValueTextSecondary = ">"
        '
        'usrTastoZ
        '
        Me.usrTastoZ.AllowCheck = False
        Me.usrTastoZ.AllowUpperLower = True
        Me.usrTastoZ.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoZ.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoZ.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoZ.BorderRoundRect = 10.0!
        Me.usrTastoZ.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoZ.Checked = False
        Me.usrTastoZ.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoZ.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoZ.IsUpper = True
        Me.usrTastoZ.Location = New System.Drawing.Point(65, 89)
        Me.usrTastoZ.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoZ.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoZ.Name = "usrTastoZ"
        Me.usrTastoZ.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoZ.TabIndex = 103
        Me.usrTastoZ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoZ.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoZ.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoZ.TranslateObject = False
        Me.usrTastoZ.UseBackgroundImage = False
        Me.usrTastoZ.ValueChar = "z"
        Me.usrTastoZ.ValueCharSecondary = "<"
        Me.usrTastoZ.ValueImage = Nothing
        Me.usrTastoZ.ValueText = "z"
        Me.usrTastoZ.ValueTextSecondary = "<"
        '
        'usrTastoL
        '
        Me.usrTastoL.AllowCheck = False
        Me.usrTastoL.AllowUpperLower = True
        Me.usrTastoL.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoL.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoL.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoL.BorderRoundRect = 10.0!
        Me.usrTastoL.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoL.Checked = False
        Me.usrTastoL.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoL.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoL.IsUpper = True
        Me.usrTastoL.Location = New System.Drawing.Point(364, 45)
        Me.usrTastoL.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoL.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoL.Name = "usrTastoL"
        Me.usrTastoL.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoL.TabIndex = 102
        Me.usrTastoL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoL.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoL.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoL.TranslateObject = False
        Me.usrTastoL.UseBackgroundImage = False
        Me.usrTastoL.ValueChar = "l"
        Me.usrTastoL.ValueCharSecondary = "é"
        Me.usrTastoL.ValueImage = Nothing
        Me.usrTastoL.ValueText = "l"
        Me.usrTastoL.ValueTextSecondary = "é"
        '
        'usrTastoK
        '
        Me.usrTastoK.AllowCheck = False
        Me.usrTastoK.AllowUpperLower = True
        Me.usrTastoK.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoK.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoK.BorderRoundRect = 10.0!
        Me.usrTastoK.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoK.Checked = False
        Me.usrTastoK.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoK.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoK.IsUpper = True
        Me.usrTastoK.Location = New System.Drawing.Point(320, 45)
        Me.usrTastoK.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoK.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoK.Name = "usrTastoK"
        Me.usrTastoK.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoK.TabIndex = 101
        Me.usrTastoK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoK.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoK.TranslateObject = False
        Me.usrTastoK.UseBackgroundImage = False
        Me.usrTastoK.ValueChar = "k"
        Me.usrTastoK.ValueCharSecondary = "è"
        Me.usrTastoK.ValueImage = Nothing
        Me.usrTastoK.ValueText = "k"
        Me.usrTastoK.ValueTextSecondary = "è"
        '
        'usrTastoJ
        '
        Me.usrTastoJ.AllowCheck = False
        Me.usrTastoJ.AllowUpperLower = True
        Me.usrTastoJ.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoJ.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoJ.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoJ.BorderRoundRect = 10.0!
        Me.usrTastoJ.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoJ.Checked = False
        Me.usrTastoJ.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoJ.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoJ.IsUpper = True
        Me.usrTastoJ.Location = New System.Drawing.Point(276, 45)
        Me.usrTastoJ.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoJ.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoJ.Name = "usrTastoJ"
        Me.usrTastoJ.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoJ.TabIndex = 100
        Me.usrTastoJ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoJ.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoJ.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoJ.TranslateObject = False
        Me.usrTastoJ.UseBackgroundImage = False
        Me.usrTastoJ.ValueChar = "j"
        Me.usrTastoJ.ValueCharSecondary = "]"
        Me.usrTastoJ.ValueImage = Nothing
        Me.usrTastoJ.ValueText = "j"
        Me.usrTastoJ.ValueTextSecondary = "]"
        '
        'usrTastoH
        '
        Me.usrTastoH.AllowCheck = False
        Me.usrTastoH.AllowUpperLower = True
        Me.usrTastoH.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoH.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoH.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoH.BorderRoundRect = 10.0!
        Me.usrTastoH.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoH.Checked = False
        Me.usrTastoH.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoH.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoH.IsUpper = True
        Me.usrTastoH.Location = New System.Drawing.Point(232, 45)
        Me.usrTastoH.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoH.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoH.Name = "usrTastoH"
        Me.usrTastoH.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoH.TabIndex = 99
        Me.usrTastoH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoH.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoH.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoH.TranslateObject = False
        Me.usrTastoH.UseBackgroundImage = False
        Me.usrTastoH.ValueChar = "h"
        Me.usrTastoH.ValueCharSecondary = "["
        Me.usrTastoH.ValueImage = Nothing
        Me.usrTastoH.ValueText = "h"
        Me.usrTastoH.ValueTextSecondary = "["
        '
        'usrTastoG
        '
        Me.usrTastoG.AllowCheck = False
        Me.usrTastoG.AllowUpperLower = True
        Me.usrTastoG.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoG.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoG.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoG.BorderRoundRect = 10.0!
        Me.usrTastoG.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoG.Checked = False
        Me.usrTastoG.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoG.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoG.IsUpper = True
        Me.usrTastoG.Location = New System.Drawing.Point(188, 45)
        Me.usrTastoG.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoG.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoG.Name = "usrTastoG"
        Me.usrTastoG.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoG.TabIndex = 98
        Me.usrTastoG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoG.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoG.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoG.TranslateObject = False
        Me.usrTastoG.UseBackgroundImage = False
        Me.usrTastoG.ValueChar = "g"
        Me.usrTastoG.ValueCharSecondary = "g"
        Me.usrTastoG.ValueImage = Nothing
        Me.usrTastoG.ValueText = "g"
        Me.usrTastoG.ValueTextSecondary = "g"
        '
        'usrTastoQ
        '
        Me.usrTastoQ.AllowCheck = False
        Me.usrTastoQ.AllowUpperLower = True
        Me.usrTastoQ.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoQ.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoQ.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoQ.BorderRoundRect = 10.0!
        Me.usrTastoQ.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoQ.Checked = False
        Me.usrTastoQ.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoQ.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoQ.IsUpper = True
        Me.usrTastoQ.Location = New System.Drawing.Point(0, 1)
        Me.usrTastoQ.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoQ.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoQ.Name = "usrTastoQ"
        Me.usrTastoQ.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoQ.TabIndex = 84
        Me.usrTastoQ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoQ.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoQ.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoQ.TranslateObject = False
        Me.usrTastoQ.UseBackgroundImage = False
        Me.usrTastoQ.ValueChar = "q"
        Me.usrTastoQ.ValueCharSecondary = "|"
        Me.usrTastoQ.ValueImage = Nothing
        Me.usrTastoQ.ValueText = "q"
        Me.usrTastoQ.ValueTextSecondary = "|"
        '
        'usrTastoF
        '
        Me.usrTastoF.AllowCheck = False
        Me.usrTastoF.AllowUpperLower = True
        Me.usrTastoF.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoF.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoF.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoF.BorderRoundRect = 10.0!
        Me.usrTastoF.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoF.Checked = False
        Me.usrTastoF.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoF.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoF.IsUpper = True
        Me.usrTastoF.Location = New System.Drawing.Point(144, 45)
        Me.usrTastoF.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoF.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoF.Name = "usrTastoF"
        Me.usrTastoF.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoF.TabIndex = 97
        Me.usrTastoF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoF.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoF.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoF.TranslateObject = False
        Me.usrTastoF.UseBackgroundImage = False
        Me.usrTastoF.ValueChar = "f"
        Me.usrTastoF.ValueCharSecondary = "f"
        Me.usrTastoF.ValueImage = Nothing
        Me.usrTastoF.ValueText = "f"
        Me.usrTastoF.ValueTextSecondary = "f"
        '
        'usrTasto0
        '
        Me.usrTasto0.AllowCheck = False
        Me.usrTasto0.AllowUpperLower = False
        Me.usrTasto0.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto0.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto0.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto0.BorderRoundRect = 10.0!
        Me.usrTasto0.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto0.Checked = False
        Me.usrTasto0.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto0.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto0.IsUpper = True
        Me.usrTasto0.Location = New System.Drawing.Point(492, 133)
        Me.usrTasto0.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto0.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto0.Name = "usrTasto0"
        Me.usrTasto0.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto0.TabIndex = 110
        Me.usrTasto0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto0.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto0.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto0.TranslateObject = False
        Me.usrTasto0.UseBackgroundImage = False
        Me.usrTasto0.ValueChar = "0"
        Me.usrTasto0.ValueCharSecondary = "="
        Me.usrTasto0.ValueImage = Nothing
        Me.usrTasto0.ValueText = "0"
        Me.usrTasto0.ValueTextSecondary = "="
        '
        'usrTasto7
        '
        Me.usrTasto7.AllowCheck = False
        Me.usrTasto7.AllowUpperLower = False
        Me.usrTasto7.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto7.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto7.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto7.BorderRoundRect = 10.0!
        Me.usrTasto7.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto7.Checked = False
        Me.usrTasto7.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto7.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto7.IsUpper = True
        Me.usrTasto7.Location = New System.Drawing.Point(492, 1)
        Me.usrTasto7.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto7.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto7.Name = "usrTasto7"
        Me.usrTasto7.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto7.TabIndex = 111
        Me.usrTasto7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto7.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto7.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto7.TranslateObject = False
        Me.usrTasto7.UseBackgroundImage = False
        Me.usrTasto7.ValueChar = "7"
        Me.usrTasto7.ValueCharSecondary = "/"
        Me.usrTasto7.ValueImage = Nothing
        Me.usrTasto7.ValueText = "7"
        Me.usrTasto7.ValueTextSecondary = "/"
        '
        'usrTasto8
        '
        Me.usrTasto8.AllowCheck = False
        Me.usrTasto8.AllowUpperLower = False
        Me.usrTasto8.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto8.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto8.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto8.BorderRoundRect = 10.0!
        Me.usrTasto8.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto8.Checked = False
        Me.usrTasto8.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto8.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto8.IsUpper = True
        Me.usrTasto8.Location = New System.Drawing.Point(536, 1)
        Me.usrTasto8.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto8.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto8.Name = "usrTasto8"
        Me.usrTasto8.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto8.TabIndex = 112
        Me.usrTasto8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto8.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto8.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto8.TranslateObject = False
        Me.usrTasto8.UseBackgroundImage = False
        Me.usrTasto8.ValueChar = "8"
        Me.usrTasto8.ValueCharSecondary = "("
        Me.usrTasto8.ValueImage = Nothing
        Me.usrTasto8.ValueText = "8"
        Me.usrTasto8.ValueTextSecondary = "("
        '
        'usrTasto9
        '
        Me.usrTasto9.AllowCheck = False
        Me.usrTasto9.AllowUpperLower = False
        Me.usrTasto9.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto9.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto9.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto9.BorderRoundRect = 10.0!
        Me.usrTasto9.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto9.Checked = False
        Me.usrTasto9.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto9.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto9.IsUpper = True
        Me.usrTasto9.Location = New System.Drawing.Point(580, 1)
        Me.usrTasto9.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto9.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto9.Name = "usrTasto9"
        Me.usrTasto9.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto9.TabIndex = 113
        Me.usrTasto9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto9.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto9.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto9.TranslateObject = False
        Me.usrTasto9.UseBackgroundImage = False
        Me.usrTasto9.ValueChar = "9"
        Me.usrTasto9.ValueCharSecondary = ")"
        Me.usrTasto9.ValueImage = Nothing
        Me.usrTasto9.ValueText = "9"
        Me.usrTasto9.ValueTextSecondary = ")"
        '
        'usrTasto4
        '
        Me.usrTasto4.AllowCheck = False
        Me.usrTasto4.AllowUpperLower = False
        Me.usrTasto4.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto4.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto4.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto4.BorderRoundRect = 10.0!
        Me.usrTasto4.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto4.Checked = False
        Me.usrTasto4.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto4.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto4.IsUpper = True
        Me.usrTasto4.Location = New System.Drawing.Point(492, 45)
        Me.usrTasto4.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto4.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto4.Name = "usrTasto4"
        Me.usrTasto4.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto4.TabIndex = 114
        Me.usrTasto4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto4.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto4.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto4.TranslateObject = False
        Me.usrTasto4.UseBackgroundImage = False
        Me.usrTasto4.ValueChar = "4"
        Me.usrTasto4.ValueCharSecondary = "$"
        Me.usrTasto4.ValueImage = Nothing
        Me.usrTasto4.ValueText = "4"
        Me.usrTasto4.ValueTextSecondary = "$"
        '
        'usrTasto3
        '
        Me.usrTasto3.AllowCheck = False
        Me.usrTasto3.AllowUpperLower = False
        Me.usrTasto3.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto3.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto3.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto3.BorderRoundRect = 10.0!
        Me.usrTasto3.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto3.Checked = False
        Me.usrTasto3.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto3.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto3.IsUpper = True
        Me.usrTasto3.Location = New System.Drawing.Point(580, 89)
        Me.usrTasto3.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto3.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto3.Name = "usrTasto3"
        Me.usrTasto3.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto3.TabIndex = 119
        Me.usrTasto3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto3.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto3.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto3.TranslateObject = False
        Me.usrTasto3.UseBackgroundImage = False
        Me.usrTasto3.ValueChar = "3"
        Me.usrTasto3.ValueCharSecondary = "£"
        Me.usrTasto3.ValueImage = Nothing
        Me.usrTasto3.ValueText = "3"
        Me.usrTasto3.ValueTextSecondary = "£"
        '
        'usrTasto5
        '
        Me.usrTasto5.AllowCheck = False
        Me.usrTasto5.AllowUpperLower = False
        Me.usrTasto5.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto5.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto5.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto5.BorderRoundRect = 10.0!
        Me.usrTasto5.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto5.Checked = False
        Me.usrTasto5.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto5.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto5.IsUpper = True
        Me.usrTasto5.Location = New System.Drawing.Point(536, 45)
        Me.usrTasto5.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto5.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto5.Name = "usrTasto5"
        Me.usrTasto5.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto5.TabIndex = 115
        Me.usrTasto5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto5.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto5.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto5.TranslateObject = False
        Me.usrTasto5.UseBackgroundImage = False
        Me.usrTasto5.ValueChar = "5"
        Me.usrTasto5.ValueCharSecondary = "%"
        Me.usrTasto5.ValueImage = Nothing
        Me.usrTasto5.ValueText = "5"
        Me.usrTasto5.ValueTextSecondary = "%"
        '
        'usrTasto2
        '
        Me.usrTasto2.AllowCheck = False
        Me.usrTasto2.AllowUpperLower = False
        Me.usrTasto2.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto2.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto2.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto2.BorderRoundRect = 10.0!
        Me.usrTasto2.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto2.Checked = False
        Me.usrTasto2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto2.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto2.IsUpper = True
        Me.usrTasto2.Location = New System.Drawing.Point(536, 89)
        Me.usrTasto2.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto2.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto2.Name = "usrTasto2"
        Me.usrTasto2.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto2.TabIndex = 118
        Me.usrTasto2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto2.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto2.TranslateObject = False
        Me.usrTasto2.UseBackgroundImage = False
        Me.usrTasto2.ValueChar = "2"
        Me.usrTasto2.ValueCharSecondary = """"
        Me.usrTasto2.ValueImage = Nothing
        Me.usrTasto2.ValueText = "2"
        Me.usrTasto2.ValueTextSecondary = """"
        '
        'usrTasto6
        '
        Me.usrTasto6.AllowCheck = False
        Me.usrTasto6.AllowUpperLower = False
        Me.usrTasto6.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto6.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto6.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto6.BorderRoundRect = 10.0!
        Me.usrTasto6.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto6.Checked = False
        Me.usrTasto6.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto6.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto6.IsUpper = True
        Me.usrTasto6.Location = New System.Drawing.Point(580, 45)
        Me.usrTasto6.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto6.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto6.Name = "usrTasto6"
        Me.usrTasto6.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto6.TabIndex = 116
        Me.usrTasto6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto6.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto6.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto6.TranslateObject = False
        Me.usrTasto6.UseBackgroundImage = False
        Me.usrTasto6.ValueChar = "6"
        Me.usrTasto6.ValueCharSecondary = "&"
        Me.usrTasto6.ValueImage = Nothing
        Me.usrTasto6.ValueText = "6"
        Me.usrTasto6.ValueTextSecondary = "&"
        '
        'usrTasto1
        '
        Me.usrTasto1.AllowCheck = False
        Me.usrTasto1.AllowUpperLower = False
        Me.usrTasto1.BackColor = System.Drawing.Color.Transparent
        Me.usrTasto1.BorderColor = System.Drawing.Color.DimGray
        Me.usrTasto1.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTasto1.BorderRoundRect = 10.0!
        Me.usrTasto1.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTasto1.Checked = False
        Me.usrTasto1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTasto1.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto1.IsUpper = True
        Me.usrTasto1.Location = New System.Drawing.Point(492, 89)
        Me.usrTasto1.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTasto1.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTasto1.Name = "usrTasto1"
        Me.usrTasto1.Size = New System.Drawing.Size(44, 44)
        Me.usrTasto1.TabIndex = 117
        Me.usrTasto1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTasto1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTasto1.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTasto1.TranslateObject = False
        Me.usrTasto1.UseBackgroundImage = False
        Me.usrTasto1.ValueChar = "1"
        Me.usrTasto1.ValueCharSecondary = "!"
        Me.usrTasto1.ValueImage = Nothing
        Me.usrTasto1.ValueText = "1"
        Me.usrTasto1.ValueTextSecondary = "!"
        '
        'usrTastoD
        '
        Me.usrTastoD.AllowCheck = False
        Me.usrTastoD.AllowUpperLower = True
        Me.usrTastoD.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoD.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoD.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoD.BorderRoundRect = 10.0!
        Me.usrTastoD.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoD.Checked = False
        Me.usrTastoD.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoD.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoD.IsUpper = True
        Me.usrTastoD.Location = New System.Drawing.Point(100, 45)
        Me.usrTastoD.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoD.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoD.Name = "usrTastoD"
        Me.usrTastoD.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoD.TabIndex = 96
        Me.usrTastoD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoD.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoD.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoD.TranslateObject = False
        Me.usrTastoD.UseBackgroundImage = False
        Me.usrTastoD.ValueChar = "d"
        Me.usrTastoD.ValueCharSecondary = "d"
        Me.usrTastoD.ValueImage = Nothing
        Me.usrTastoD.ValueText = "d"
        Me.usrTastoD.ValueTextSecondary = "d"
        '
        'usrTastoS
        '
        Me.usrTastoS.AllowCheck = False
        Me.usrTastoS.AllowUpperLower = True
        Me.usrTastoS.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoS.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoS.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoS.BorderRoundRect = 10.0!
        Me.usrTastoS.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoS.Checked = False
        Me.usrTastoS.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoS.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoS.IsUpper = True
        Me.usrTastoS.Location = New System.Drawing.Point(56, 45)
        Me.usrTastoS.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoS.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoS.Name = "usrTastoS"
        Me.usrTastoS.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoS.TabIndex = 95
        Me.usrTastoS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoS.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoS.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoS.TranslateObject = False
        Me.usrTastoS.UseBackgroundImage = False
        Me.usrTastoS.ValueChar = "s"
        Me.usrTastoS.ValueCharSecondary = "§"
        Me.usrTastoS.ValueImage = Nothing
        Me.usrTastoS.ValueText = "s"
        Me.usrTastoS.ValueTextSecondary = "§"
        '
        'usrTastoA
        '
        Me.usrTastoA.AllowCheck = False
        Me.usrTastoA.AllowUpperLower = True
        Me.usrTastoA.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoA.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoA.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoA.BorderRoundRect = 10.0!
        Me.usrTastoA.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoA.Checked = False
        Me.usrTastoA.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoA.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoA.IsUpper = True
        Me.usrTastoA.Location = New System.Drawing.Point(12, 45)
        Me.usrTastoA.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoA.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoA.Name = "usrTastoA"
        Me.usrTastoA.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoA.TabIndex = 94
        Me.usrTastoA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoA.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoA.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoA.TranslateObject = False
        Me.usrTastoA.UseBackgroundImage = False
        Me.usrTastoA.ValueChar = "a"
        Me.usrTastoA.ValueCharSecondary = "à"
        Me.usrTastoA.ValueImage = Nothing
        Me.usrTastoA.ValueText = "a"
        Me.usrTastoA.ValueTextSecondary = "à"
        '
        'usrTastoP
        '
        Me.usrTastoP.AllowCheck = False
        Me.usrTastoP.AllowUpperLower = True
        Me.usrTastoP.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoP.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoP.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoP.BorderRoundRect = 10.0!
        Me.usrTastoP.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoP.Checked = False
        Me.usrTastoP.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoP.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoP.IsUpper = True
        Me.usrTastoP.Location = New System.Drawing.Point(396, 1)
        Me.usrTastoP.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoP.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoP.Name = "usrTastoP"
        Me.usrTastoP.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoP.TabIndex = 93
        Me.usrTastoP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoP.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoP.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoP.TranslateObject = False
        Me.usrTastoP.UseBackgroundImage = False
        Me.usrTastoP.ValueChar = "p"
        Me.usrTastoP.ValueCharSecondary = "p"
        Me.usrTastoP.ValueImage = Nothing
        Me.usrTastoP.ValueText = "p"
        Me.usrTastoP.ValueTextSecondary = "p"
        '
        'usrTastoO
        '
        Me.usrTastoO.AllowCheck = False
        Me.usrTastoO.AllowUpperLower = True
        Me.usrTastoO.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoO.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoO.BorderRoundRect = 10.0!
        Me.usrTastoO.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoO.Checked = False
        Me.usrTastoO.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoO.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoO.IsUpper = True
        Me.usrTastoO.Location = New System.Drawing.Point(352, 1)
        Me.usrTastoO.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoO.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoO.Name = "usrTastoO"
        Me.usrTastoO.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoO.TabIndex = 92
        Me.usrTastoO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoO.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoO.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoO.TranslateObject = False
        Me.usrTastoO.UseBackgroundImage = False
        Me.usrTastoO.ValueChar = "o"
        Me.usrTastoO.ValueCharSecondary = "ò"
        Me.usrTastoO.ValueImage = Nothing
        Me.usrTastoO.ValueText = "o"
        Me.usrTastoO.ValueTextSecondary = "ò"
        '
        'usrTastoI
        '
        Me.usrTastoI.AllowCheck = False
        Me.usrTastoI.AllowUpperLower = True
        Me.usrTastoI.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoI.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoI.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoI.BorderRoundRect = 10.0!
        Me.usrTastoI.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoI.Checked = False
        Me.usrTastoI.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoI.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoI.IsUpper = True
        Me.usrTastoI.Location = New System.Drawing.Point(308, 1)
        Me.usrTastoI.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoI.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoI.Name = "usrTastoI"
        Me.usrTastoI.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoI.TabIndex = 91
        Me.usrTastoI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoI.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoI.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoI.TranslateObject = False
        Me.usrTastoI.UseBackgroundImage = False
        Me.usrTastoI.ValueChar = "i"
        Me.usrTastoI.ValueCharSecondary = "ì"
        Me.usrTastoI.ValueImage = Nothing
        Me.usrTastoI.ValueText = "i"
        Me.usrTastoI.ValueTextSecondary = "ì"
        '
        'usrTastoU
        '
        Me.usrTastoU.AllowCheck = False
        Me.usrTastoU.AllowUpperLower = True
        Me.usrTastoU.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoU.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoU.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoU.BorderRoundRect = 10.0!
        Me.usrTastoU.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoU.Checked = False
        Me.usrTastoU.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoU.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoU.IsUpper = True
        Me.usrTastoU.Location = New System.Drawing.Point(264, 1)
        Me.usrTastoU.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoU.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoU.Name = "usrTastoU"
        Me.usrTastoU.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoU.TabIndex = 90
        Me.usrTastoU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoU.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoU.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoU.TranslateObject = False
        Me.usrTastoU.UseBackgroundImage = False
        Me.usrTastoU.ValueChar = "u"
        Me.usrTastoU.ValueCharSecondary = "ù"
        Me.usrTastoU.ValueImage = Nothing
        Me.usrTastoU.ValueText = "u"
        Me.usrTastoU.ValueTextSecondary = "ù"
        '
        'usrTastoY
        '
        Me.usrTastoY.AllowCheck = False
        Me.usrTastoY.AllowUpperLower = True
        Me.usrTastoY.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoY.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoY.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoY.BorderRoundRect = 10.0!
        Me.usrTastoY.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoY.Checked = False
        Me.usrTastoY.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoY.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoY.IsUpper = True
        Me.usrTastoY.Location = New System.Drawing.Point(220, 1)
        Me.usrTastoY.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoY.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoY.Name = "usrTastoY"
        Me.usrTastoY.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoY.TabIndex = 89
        Me.usrTastoY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoY.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoY.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoY.TranslateObject = False
        Me.usrTastoY.UseBackgroundImage = False
        Me.usrTastoY.ValueChar = "y"
        Me.usrTastoY.ValueCharSecondary = "y"
        Me.usrTastoY.ValueImage = Nothing
        Me.usrTastoY.ValueText = "y"
        Me.usrTastoY.ValueTextSecondary = "y"
        '
        'usrTastoT
        '
        Me.usrTastoT.AllowCheck = False
        Me.usrTastoT.AllowUpperLower = True
        Me.usrTastoT.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoT.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoT.BorderRoundRect = 10.0!
        Me.usrTastoT.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoT.Checked = False
        Me.usrTastoT.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoT.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoT.IsUpper = True
        Me.usrTastoT.Location = New System.Drawing.Point(176, 1)
        Me.usrTastoT.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoT.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoT.Name = "usrTastoT"
        Me.usrTastoT.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoT.TabIndex = 88
        Me.usrTastoT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoT.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoT.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoT.TranslateObject = False
        Me.usrTastoT.UseBackgroundImage = False
        Me.usrTastoT.ValueChar = "t"
        Me.usrTastoT.ValueCharSecondary = "t"
        Me.usrTastoT.ValueImage = Nothing
        Me.usrTastoT.ValueText = "t"
        Me.usrTastoT.ValueTextSecondary = "t"
        '
        'usrTastoR
        '
        Me.usrTastoR.AllowCheck = False
        Me.usrTastoR.AllowUpperLower = True
        Me.usrTastoR.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoR.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoR.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoR.BorderRoundRect = 10.0!
        Me.usrTastoR.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoR.Checked = False
        Me.usrTastoR.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoR.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoR.IsUpper = True
        Me.usrTastoR.Location = New System.Drawing.Point(132, 1)
        Me.usrTastoR.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoR.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoR.Name = "usrTastoR"
        Me.usrTastoR.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoR.TabIndex = 87
        Me.usrTastoR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoR.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoR.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoR.TranslateObject = False
        Me.usrTastoR.UseBackgroundImage = False
        Me.usrTastoR.ValueChar = "r"
        Me.usrTastoR.ValueCharSecondary = "°"
        Me.usrTastoR.ValueImage = Nothing
        Me.usrTastoR.ValueText = "r"
        Me.usrTastoR.ValueTextSecondary = "°"
        '
        'usrTastoE
        '
        Me.usrTastoE.AllowCheck = False
        Me.usrTastoE.AllowUpperLower = True
        Me.usrTastoE.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoE.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoE.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoE.BorderRoundRect = 10.0!
        Me.usrTastoE.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoE.Checked = False
        Me.usrTastoE.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoE.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoE.IsUpper = True
        Me.usrTastoE.Location = New System.Drawing.Point(88, 1)
        Me.usrTastoE.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoE.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoE.Name = "usrTastoE"
        Me.usrTastoE.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoE.TabIndex = 86
        Me.usrTastoE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoE.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoE.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoE.TranslateObject = False
        Me.usrTastoE.UseBackgroundImage = False
        Me.usrTastoE.ValueChar = "e"
        Me.usrTastoE.ValueCharSecondary = "€"
        Me.usrTastoE.ValueImage = Nothing
        Me.usrTastoE.ValueText = "e"
        Me.usrTastoE.ValueTextSecondary = "€"
        '
        'usrTastoW
        '
        Me.usrTastoW.AllowCheck = False
        Me.usrTastoW.AllowUpperLower = True
        Me.usrTastoW.BackColor = System.Drawing.Color.Transparent
        Me.usrTastoW.BorderColor = System.Drawing.Color.DimGray
        Me.usrTastoW.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.usrTastoW.BorderRoundRect = 10.0!
        Me.usrTastoW.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.usrTastoW.Checked = False
        Me.usrTastoW.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrTastoW.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoW.IsUpper = True
        Me.usrTastoW.Location = New System.Drawing.Point(44, 1)
        Me.usrTastoW.Margin = New System.Windows.Forms.Padding(0)
        Me.usrTastoW.MinimumSize = New System.Drawing.Size(32, 32)
        Me.usrTastoW.Name = "usrTastoW"
        Me.usrTastoW.Size = New System.Drawing.Size(44, 44)
        Me.usrTastoW.TabIndex = 85
        Me.usrTastoW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.usrTastoW.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.usrTastoW.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.usrTastoW.TranslateObject = False
        Me.usrTastoW.UseBackgroundImage = False
        Me.usrTastoW.ValueChar = "w"
        Me.usrTastoW.ValueCharSecondary = "\"
        Me.usrTastoW.ValueImage = Nothing
        Me.usrTastoW.ValueText = "w"
        Me.usrTastoW.ValueTextSecondary = "\"
        '
        'UsrTasto10
        '
        Me.UsrTasto10.AllowCheck = False
        Me.UsrTasto10.AllowUpperLower = True
        Me.UsrTasto10.BackColor = System.Drawing.Color.Transparent
        Me.UsrTasto10.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTasto10.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTasto10.BorderRoundRect = 10.0!
        Me.UsrTasto10.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTasto10.Checked = False
        Me.UsrTasto10.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTasto10.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto10.IsUpper = True
        Me.UsrTasto10.Location = New System.Drawing.Point(440, 1)
        Me.UsrTasto10.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTasto10.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTasto10.Name = "UsrTasto10"
        Me.UsrTasto10.Size = New System.Drawing.Size(44, 44)
        Me.UsrTasto10.TabIndex = 126
        Me.UsrTasto10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto10.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTasto10.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.UsrTasto10.TranslateObject = False
        Me.UsrTasto10.UseBackgroundImage = False
        Me.UsrTasto10.ValueChar = "?"
        Me.UsrTasto10.ValueCharSecondary = "^"
        Me.UsrTasto10.ValueImage = Nothing
        Me.UsrTasto10.ValueText = "?"
        Me.UsrTasto10.ValueTextSecondary = "^"
        '
        'UsrTasto11
        '
        Me.UsrTasto11.AllowCheck = False
        Me.UsrTasto11.AllowUpperLower = True
        Me.UsrTasto11.BackColor = System.Drawing.Color.Transparent
        Me.UsrTasto11.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTasto11.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTasto11.BorderRoundRect = 10.0!
        Me.UsrTasto11.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTasto11.Checked = False
        Me.UsrTasto11.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTasto11.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto11.IsUpper = True
        Me.UsrTasto11.Location = New System.Drawing.Point(440, 45)
        Me.UsrTasto11.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTasto11.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTasto11.Name = "UsrTasto11"
        Me.UsrTasto11.Size = New System.Drawing.Size(44, 44)
        Me.UsrTasto11.TabIndex = 127
        Me.UsrTasto11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto11.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTasto11.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.UsrTasto11.TranslateObject = False
        Me.UsrTasto11.UseBackgroundImage = False
        Me.UsrTasto11.ValueChar = "+"
        Me.UsrTasto11.ValueCharSecondary = "*"
        Me.UsrTasto11.ValueImage = Nothing
        Me.UsrTasto11.ValueText = "+"
        Me.UsrTasto11.ValueTextSecondary = "*"
        '
        'UsrTasto12
        '
        Me.UsrTasto12.AllowCheck = False
        Me.UsrTasto12.AllowUpperLower = True
        Me.UsrTasto12.BackColor = System.Drawing.Color.Transparent
        Me.UsrTasto12.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTasto12.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTasto12.BorderRoundRect = 10.0!
        Me.UsrTasto12.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTasto12.Checked = False
        Me.UsrTasto12.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTasto12.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto12.IsUpper = True
        Me.UsrTasto12.Location = New System.Drawing.Point(440, 89)
        Me.UsrTasto12.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTasto12.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTasto12.Name = "UsrTasto12"
        Me.UsrTasto12.Size = New System.Drawing.Size(44, 44)
        Me.UsrTasto12.TabIndex = 128
        Me.UsrTasto12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto12.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTasto12.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.UsrTasto12.TranslateObject = False
        Me.UsrTasto12.UseBackgroundImage = False
        Me.UsrTasto12.ValueChar = "-"
        Me.UsrTasto12.ValueCharSecondary = "_"
        Me.UsrTasto12.ValueImage = Nothing
        Me.UsrTasto12.ValueText = "-"
        Me.UsrTasto12.ValueTextSecondary = "_"
        '
        'UsrTasto13
        '
        Me.UsrTasto13.AllowCheck = False
        Me.UsrTasto13.AllowUpperLower = True
        Me.UsrTasto13.BackColor = System.Drawing.Color.Transparent
        Me.UsrTasto13.BorderColor = System.Drawing.Color.DimGray
        Me.UsrTasto13.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.UsrTasto13.BorderRoundRect = 10.0!
        Me.UsrTasto13.BorderStyleDraw = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.UsrTasto13.Checked = False
        Me.UsrTasto13.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrTasto13.ImageAling = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto13.IsUpper = True
        Me.UsrTasto13.Location = New System.Drawing.Point(440, 133)
        Me.UsrTasto13.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrTasto13.MinimumSize = New System.Drawing.Size(32, 32)
        Me.UsrTasto13.Name = "UsrTasto13"
        Me.UsrTasto13.Size = New System.Drawing.Size(44, 44)
        Me.UsrTasto13.TabIndex = 129
        Me.UsrTasto13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UsrTasto13.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.UsrTasto13.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal
        Me.UsrTasto13.TranslateObject = False
        Me.UsrTasto13.UseBackgroundImage = False
        Me.UsrTasto13.ValueChar = "@"
        Me.UsrTasto13.ValueCharSecondary = "#"
        Me.UsrTasto13.ValueImage = Nothing
        Me.UsrTasto13.ValueText = "@"
        Me.UsrTasto13.ValueTextSecondary = "#"
        '
        'usrKeyboard
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.UsrTasto13)
        Me.Controls.Add(Me.UsrTasto12)
        Me.Controls.Add(Me.UsrTasto11)
        Me.Controls.Add(Me.UsrTasto10)
        Me.Controls.Add(Me.UsrTastoSymbol)
        Me.Controls.Add(Me.UsrTastoTAB)
        Me.Controls.Add(Me.UsrTastoCANC)
        Me.Controls.Add(Me.UsrTastoSPACE)
        Me.Controls.Add(Me.usrTastoCAPSLOCK)
        Me.Controls.Add(Me.UsrTastoENTER)
        Me.Controls.Add(Me.usrTastoM)
        Me.Controls.Add(Me.usrTastoN)
        Me.Controls.Add(Me.usrTastoB)
        Me.Controls.Add(Me.usrTastoV)
        Me.Controls.Add(Me.usrTastoC)
        Me.Controls.Add(Me.usrTastoX)
        Me.Controls.Add(Me.usrTastoZ)
        Me.Controls.Add(Me.usrTastoL)
        Me.Controls.Add(Me.usrTastoK)
        Me.Controls.Add(Me.usrTastoJ)
        Me.Controls.Add(Me.usrTastoH)
        Me.Controls.Add(Me.usrTastoG)
        Me.Controls.Add(Me.usrTastoQ)
        Me.Controls.Add(Me.usrTastoF)
        Me.Controls.Add(Me.usrTasto0)
        Me.Controls.Add(Me.usrTasto7)
        Me.Controls.Add(Me.usrTasto8)
        Me.Controls.Add(Me.usrTasto9)
        Me.Controls.Add(Me.usrTasto4)
        Me.Controls.Add(Me.usrTasto3)
        Me.Controls.Add(Me.usrTasto5)
        Me.Controls.Add(Me.usrTasto2)
        Me.Controls.Add(Me.usrTasto6)
        Me.Controls.Add(Me.usrTasto1)
        Me.Controls.Add(Me.usrTastoD)
        Me.Controls.Add(Me.usrTastoS)
        Me.Controls.Add(Me.usrTastoA)
        Me.Controls.Add(Me.usrTastoP)
        Me.Controls.Add(Me.usrTastoO)
        Me.Controls.Add(Me.usrTastoI)
        Me.Controls.Add(Me.usrTastoU)
        Me.Controls.Add(Me.usrTastoY)
        Me.Controls.Add(Me.usrTastoT)
        Me.Controls.Add(Me.usrTastoR)
        Me.Controls.Add(Me.usrTastoE)
        Me.Controls.Add(Me.usrTastoW)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrKeyboard"
        Me.Size = New System.Drawing.Size(674, 179)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrTastoM As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoN As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoB As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoV As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoC As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoX As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoZ As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoL As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoK As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoJ As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoH As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoG As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoQ As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoF As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto0 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto7 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto8 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto9 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto4 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto3 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto5 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto2 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto6 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTasto1 As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoD As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoS As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoA As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoP As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoO As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoI As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoU As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoY As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoT As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoR As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoE As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoW As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTastoENTER As ClassiInterfaccia.usrTasto
    Friend WithEvents usrTastoCAPSLOCK As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTastoSPACE As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTastoCANC As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTastoTAB As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTastoSymbol As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTasto10 As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTasto11 As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTasto12 As ClassiInterfaccia.usrTasto
    Friend WithEvents UsrTasto13 As ClassiInterfaccia.usrTasto

End Class
