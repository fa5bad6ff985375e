' Declares two contracts for article properties. One describes a property definition: its data
' type, format, whether it is a range, whether it is printable and its re-propose flag. The other
' holds a value that refers to such a definition through NomeProprieta and is keyed by IdLink.
Namespace ClassiArticoli


    Public Interface iNomeProprietaBase

        Property Connection() As Priradex.Data.IConnection
        Property Table() As String
        Property IdProprieta() As Long
        Property Descrizione() As String
        Property TipoDato() As clsTipoDato
        Property Intervallo() As Boolean
        Property Format() As String
        Property FlagRiproponi() As DefFlagRiproponi
        Property Printable() As Boolean

        ''' <summary>
        ''' Returns the concrete class clsNomeProprietaBase rather than the interface, so every
        ''' implementer depends on that class.
        ''' </summary>
        Function Clone() As clsNomeProprietaBase

        ''' <summary>
        ''' Because this enum is nested, outside code must name it as
        ''' iNomeProprietaBase.DefFlagRiproponi.
        ''' </summary>
        Enum DefFlagRiproponi
            Nullo = 0
            Abilitato = 1
            AbilitatoConAutocodifica = 2
        End Enum

    End Interface

    Public Interface iProprietaBase

        Property Connection() As Priradex.Data.IConnection
        Property Table() As String
        Property Field() As String
        Property NomeProprieta() As iNomeProprietaBase
        Property IdLink() As Long

        Property Value() As Object
        Property StringValue() As String
        Function FormattedValue() As String
        Function GetDedaultValue() As Object
    End Interface
End Namespace
