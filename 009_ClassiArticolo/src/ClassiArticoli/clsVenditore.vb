' Holds one seller record from the VENDITORI table: id, first name, surname, code and a private
' extended code. It loads through the connection it is given, either by id or by a code that may
' match CODICE or CODICE_ESTESO, and only the first matching row is read. A load that finds no row
' leaves the defaults in place, apart from the value it searched with. Clone copies the public
' fields and shares the same connection.
Imports Priradex.Data

Namespace ClassiArticoli
Public Class clsVenditore

#Region "Variabili"
    Private nIdVenditore As Long = 0
    Private cNome As String = ""
    Private cCognome As String = ""
    Private cCodice As String = ""
    Private cCodiceEsteso As String = ""
    Private oConn As IConnection = Nothing
#End Region

#Region "Costruttore"
    ''' <summary>
    ''' Empty seller with id 0 and no connection; nothing is loaded.
    ''' </summary>
    Public Sub New()
        IdVenditore = 0
        Nome = ""
        Cognome = ""
        Codice = ""
        oConn = Nothing
    End Sub

    ''' <summary>
    ''' Loads by id; database errors reach the caller, and a missing row leaves the given id with
    ''' empty names.
    ''' </summary>
    Public Sub New(ByVal IdVenditore As Long, ByVal Connection As IConnection)
        Me.IdVenditore = IdVenditore
        oConn = Connection
        InitVenditore()
    End Sub

    ''' <summary>
    ''' Loads by code; database errors are swallowed, and no match leaves IdVenditore at 0.
    ''' </summary>
    Public Sub New(ByVal Codice As String, ByVal Connection As IConnection)
        Me.Codice = Codice
        oConn = Connection
        InitVenditoreConCodice()
    End Sub
#End Region

#Region "Property"
    Public Property IdVenditore() As Long
        Get
            Return nIdVenditore
        End Get
        Set(ByVal value As Long)
            nIdVenditore = value
        End Set
    End Property

    Public Property Nome() As String
        Get
            Return cNome
        End Get
        Set(ByVal value As String)
            cNome = value
        End Set
    End Property


    Public Property Cognome() As String
        Get
            Return cCognome
        End Get
        Set(ByVal value As String)
            cCognome = value
        End Set
    End Property


    Public Property Codice() As String
        Get
            Return cCodice
        End Get
        Set(ByVal value As String)
            cCodice = value
        End Set
    End Property
    ''' <summary>
    ''' Set only when loading, and used as an alternative to Codice in the code lookup.
    ''' </summary>
    Private Property CodiceEsteso() As String
        Get
            Return cCodiceEsteso
        End Get
        Set(ByVal value As String)
            cCodiceEsteso = value
        End Set
    End Property
#End Region

#Region "Inizializzazione"
    Private Sub InitVenditore()
        Try
            Dim cQuery As String = "SELECT * FROM VENDITORI WHERE IDVENDITORE = :pIDVENDITORE"
            Dim oRs As IRecordSet = oConn.ExecuteQuery(cQuery, New clsParameters(":pIDVENDITORE", IdVenditore))
            If Not (oRs.EOF) Then
                If Not (oRs.Fields("idvenditore").IsNull) Then
                    ' Same id as searched, but read back so the field holds the stored value.
                    IdVenditore = CLng(oRs.Fields("idvenditore").Value.ToString())
                End If
                If Not (oRs.Fields("nome").IsNull) Then
                    Nome = oRs.Fields("nome").Value.ToString()
                End If
                If Not (oRs.Fields("cognome").IsNull) Then
                    Cognome = oRs.Fields("cognome").Value.ToString()
                End If
                If Not (oRs.Fields("codice").IsNull) Then
                    Codice = oRs.Fields("codice").Value.ToString()
                End If
                If Not (oRs.Fields("codice_esteso").IsNull) Then
                    CodiceEsteso = oRs.Fields("codice_esteso").Value.ToString()
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub InitVenditoreConCodice()
        Try
            ' One parameter is matched against both columns, so a seller can be found by either
            ' its short or its extended code.
            Dim cQuery As String = "SELECT * FROM VENDITORI WHERE (CODICE = :pCODICE OR CODICE_ESTESO = :pCODICE)"
            Dim oRs As IRecordSet = oConn.ExecuteQuery(cQuery, New clsParameters(":pCODICE", Codice))
            If Not (oRs.EOF) Then
                If Not (oRs.Fields("idvenditore").IsNull) Then
                    ' The id comes from the matching row, so a seller found by extended code gets
                    ' its real id.
                    IdVenditore = CLng(oRs.Fields("idvenditore").Value.ToString())
                End If
                If Not (oRs.Fields("nome").IsNull) Then
                    Nome = oRs.Fields("nome").Value.ToString()
                End If
                If Not (oRs.Fields("cognome").IsNull) Then
                    Cognome = oRs.Fields("cognome").Value.ToString()
                End If
                If Not (oRs.Fields("codice").IsNull) Then
                    Codice = oRs.Fields("codice").Value.ToString()
                End If
                If Not (oRs.Fields("codice_esteso").IsNull) Then
                    CodiceEsteso = oRs.Fields("codice_esteso").Value.ToString()
                End If
            End If
            oRs.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The copy shares the same connection object, not a new one.
    ''' </summary>
    Public Function Clone() As clsVenditore
        Return New clsVenditore() With {
            .IdVenditore = Me.IdVenditore,
            .Nome = Me.Nome,
            .Cognome = Me.Cognome,
            .Codice = Me.Codice,
            .oConn = Me.oConn
        }
    End Function

End Class
End Namespace
