''' <summary>
''' Describes how a user gains access: the input method, as an enum, and whether a password is also
''' required. TipoAccessoDescription turns a method into display text through the translation
''' helper.
''' </summary>
<Serializable()> _
Public Class clsTipoAccesso


    ''' <summary>
    ''' Members take the implicit values 0 to 5, in order from Manual.
    ''' </summary>
    Public Enum DefTipoAccesso As Long
        Manual
        BarCode
        Magnet
        FingerPrint
        IrisEye
        PIN
    End Enum
    Public Tipo As DefTipoAccesso = DefTipoAccesso.Manual
    Public RichiediPassword As Boolean = False


    Public Sub New(ByVal TipoAccesso As DefTipoAccesso)
        Tipo = TipoAccesso
    End Sub

    ''' <summary>
    ''' VB names ignore case, so the parameter hides the field, and Me is what makes this assign the
    ''' field.
    ''' </summary>
    Public Sub New(ByVal TipoAccesso As DefTipoAccesso, ByVal Richiedipassword As Boolean)
        Tipo = TipoAccesso
        Me.RichiediPassword = Richiedipassword
    End Sub

    ''' <summary>
    ''' A value outside the six members, which a Long-based enum can hold, matches no case and gives
    ''' "".
    ''' </summary>
    Public Shared Function TipoAccessoDescription(ByVal Tipo As DefTipoAccesso) As String
        Dim sRet As String = ""
        Select Case Tipo
            Case DefTipoAccesso.Manual : sRet = clsCulturMessages.Translate("Manuale")
            Case DefTipoAccesso.BarCode : sRet = clsCulturMessages.Translate("BarCode")
            Case DefTipoAccesso.Magnet : sRet = clsCulturMessages.Translate("Banda magnetica")
            Case DefTipoAccesso.FingerPrint : sRet = clsCulturMessages.Translate("Impronte Digitali")
            Case DefTipoAccesso.IrisEye : sRet = clsCulturMessages.Translate("Iride Oculare")
            Case DefTipoAccesso.PIN : sRet = clsCulturMessages.Translate("PIN")
        End Select
        Return sRet
    End Function

End Class
