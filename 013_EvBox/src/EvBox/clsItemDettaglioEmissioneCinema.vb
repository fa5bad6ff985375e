' Holds one detail row as a row type, a description, a quantity and a value, each read and written
' through a property and starting as empty text or zero.
Imports Microsoft.VisualBasic

Namespace EvBox
Public Class clsItemDettaglioEmissioneCinema
    Private cTipoRiga As String = ""
    Private cDescRiga As String = ""
    Private nTotQtaRi As Decimal = 0
    Private nTotValRi As Decimal = 0
    Private nIdModPag As Long = 0


    ''' <summary>
    ''' Leaves all four properties at their defaults: empty text and zero.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns through the properties, so any check later added to a setter also covers rows built
    ''' here.
    ''' </summary>
    Public Sub New(ByVal TipoRiga As String, ByVal Descrizione As String, ByVal Qta As Decimal, ByVal Valore As Decimal)
        Me.TipoRiga = TipoRiga
        Me.Descrizione = Descrizione
        Me.Qta = Qta
        Me.Valore = Valore
    End Sub

    Public Property TipoRiga() As String
        Get
            Return cTipoRiga
        End Get
        Set(ByVal Value As String)
            cTipoRiga = Value
        End Set
    End Property

    Public Property Descrizione() As String
        Get
            Return cDescRiga
        End Get
        Set(ByVal Value As String)
            cDescRiga = Value
        End Set
    End Property

    Public Property Qta() As Decimal
        Get
            Return nTotQtaRi
        End Get
        Set(ByVal Value As Decimal)
            nTotQtaRi = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Decimal, so adding 0.10 ten times gives exactly 1.00.
    ''' </summary>
    Public Property Valore() As Decimal
        Get
            Return nTotValRi
        End Get
        Set(ByVal Value As Decimal)
            nTotValRi = Value
        End Set
    End Property
End Class
End Namespace
