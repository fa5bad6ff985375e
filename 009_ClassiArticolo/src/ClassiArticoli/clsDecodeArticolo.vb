' Holds one article's id, its anagrafica id, and its external, catalogue and barcode codes. The
' two ids are fixed at construction and exposed read-only. The three codes can be changed through
' their properties.
Imports System.Data.SqlClient

Imports ClassiInterfaccia.Library.Configurazione
Namespace ClassiArticoli
Public Class clsDecodeArticolo

    Private nIdArticolo      As Long     = 0
    Private nIdAnagrafica   As Long     = 0
    Private cCodExtern      As String   = ""
    Private cCodCatalogo    As String   = ""
    Private cBarCode        As String   = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The codes are assigned through their property setters, and the ids straight into their
    ''' fields. With the empty constructor both ids stay 0 and every code is an empty string.
    ''' </summary>
    Public Sub New(ByVal nIdArticolo As Long, ByVal nIdAnagrafica As Long, ByVal cCodExtern As String, ByVal cCodCatalogo As String, ByVal cBarCode As String)
        Me.nIdArticolo      = nIdArticolo
        Me.nIdAnagrafica    = nIdAnagrafica
        Me.CodExtern        = cCodExtern
        Me.CodCatalogo      = cCodCatalogo
        Me.BarCode          = cBarCode
    End Sub

#Region "Get/Set"
    Public ReadOnly Property IdArticolo() As Long
        Get
            Return Me.nIdArticolo
        End Get
    End Property

    Public ReadOnly Property IdAnagrafica() As Long
        Get
            Return Me.nIdAnagrafica
        End Get
    End Property

    Public Property CodExtern() As String
        Get
            Return Me.cCodExtern
        End Get
        Set
            Me.cCodExtern = Value
        End Set
    End Property

    Public Property CodCatalogo() As String
        Get
            Return Me.cCodCatalogo
        End Get
        Set
            Me.cCodCatalogo = Value
        End Set
    End Property

    Public Property BarCode() As String
        Get
            Return Me.cBarCode
        End Get
        Set
            Me.cBarCode = Value
        End Set
    End Property
#End Region

End Class
End Namespace
