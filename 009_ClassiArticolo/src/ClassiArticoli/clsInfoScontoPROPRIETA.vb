' Holds one discount-model property: its catalogue data (id, description, data type, column name,
' mandatory flag) and the value entered for it. StringValue is the text that CheckProprieta tests
' for blankness, produced by the type's CalcFormattedValue.
Namespace ClassiArticoli
Public Class clsInfoScontoPROPRIETA
    '-- DATI DOCUMENTALI --
    Private nIdProprieta As Long = 0
    Private cDescr As String = ""
    Private oTipoDato As clsTipoDato = Nothing
    Private cNomeCampo As String = ""
    Private cFormato As String = ""
    ''' <summary>
    ''' CheckProprieta treats 1 as mandatory and 2 as optional, and skips any other value.
    ''' </summary>
    Private nObbligatorio As Long = 0
    '-- DATI DEL VALORE --
    Private oValue As Object = Nothing
    Public Property IdProprieta() As Long
        Get
            Return nIdProprieta
        End Get
        Set(ByVal value As Long)
            nIdProprieta = value
        End Set
    End Property
    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property
    Public Property TipoDato() As clsTipoDato
        Get
            Return oTipoDato
        End Get
        Set(ByVal value As clsTipoDato)
            oTipoDato = value
        End Set
    End Property
    Public Property NomeCampo() As String
        Get
            Return cNomeCampo
        End Get
        Set(ByVal value As String)
            cNomeCampo = value
        End Set
    End Property
    Public Property Formato() As String
        Get
            Return cFormato
        End Get
        Set(ByVal value As String)
            cFormato = value
        End Set
    End Property
    Public Property Obbligatorio() As Long
        Get
            Return nObbligatorio
        End Get
        Set(ByVal value As Long)
            nObbligatorio = value
        End Set
    End Property
    Public Property Value() As Object
        Get
            Return oValue
        End Get
        Set(ByVal value As Object)
            oValue = value
        End Set
    End Property
    Public ReadOnly Property StringValue() As String
        Get
            Dim cRet As String = ""
            ' Gives an empty string when either the type or the value is missing, so such a
            ' property counts as unfilled in CheckProprieta.
            If Not oTipoDato Is Nothing AndAlso Not oValue Is Nothing Then
                cRet = TipoDato.CalcFormattedValue(oValue)
            End If
            Return cRet
        End Get
    End Property
End Class
End Namespace
