' Models a currency with an id, a description, a symbol, a fixed exchange rate (default 1) and a
' rounding value (default 2). The connection constructor fills the shared "VALUTA" registry with
' every row of valuta whenever that list is missing or empty. It then copies fields from the
' cached entry, and on a miss it loads the single row through InitValuta. The other constructors
' and Clone build instances directly, without the registry or the database. GetValutaDefault keeps
' one shared instance chosen through ANAGRAFICA.
Namespace ClassiArticoli
Public Class clsValuta
    Private cIdValuta As String = ""
    Private cDescr As String = ""
    Private cSimbolo As String = ""
    Private nCambioFisso As Decimal = 1
    Private nArrotondamento As Decimal = 2
    Private oConnection As Priradex.Data.IConnection

    Private Shared oValutaDefault As clsValuta = Nothing

    Public Sub New(ByVal idValuta As String, ByVal Connection As Priradex.Data.IConnection)
        Dim oValuta As clsValuta = Nothing

        Try

            Dim oListValute As SortedList = clsSingletonCollection.CollectionObject("VALUTA")
            ' If valuta has no rows the list stays empty, so every call to this constructor
            ' repeats the query.
            If oListValute Is Nothing OrElse oListValute.Count = 0 Then
                ' A failure here is swallowed; rows already added stay registered and the lookup
                ' below still runs.
                Try
                    ' NVL maps NULLs to '' and to the defaults. A NULL CAMBIO_FISSO therefore loads
                    ' as the default 1, and a NULL ARROTONDAMENTO as 2.
                    Dim cSQL As String = "select IDVALUTA, NVL(DESCR, '') AS DESCR, NVL(SIMBOLO,'') AS SIMBOLO, NVL(ARROTONDAMENTO, 2) AS ARROTONDAMENTO, NVL(CAMBIO_FISSO,1) AS CAMBIO_FISSO from valuta order by idvaluta"
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
                    While Not oRs.EOF
                        ' Uses the five-argument constructor so the bulk load does not re-enter
                        ' this constructor and its registry lookup.
                        Dim OV As New clsValuta(oRs.Fields("idvaluta").Value, oRs.Fields("descr").Value.ToString, oRs.Fields("simbolo").Value.ToString, CDec(oRs.Fields("cambio_fisso").Value), CDec(oRs.Fields("arrotondamento").Value))
                        OV.Connection = Connection
                        clsSingletonCollection.Objects("VALUTA", OV.cIdValuta) = OV
                        oRs.MoveNext()
                    End While
                    oRs.Close()
                Catch ex As Exception

                End Try
            End If

            ' An exception from the lookup leaves oValuta as Nothing and takes the miss path.
            oValuta = clsSingletonCollection.Objects("VALUTA", idValuta)
        Catch ex As Exception

        End Try

        ' On a miss this instance is cached only when InitValuta finds the row. Otherwise it holds
        ' only its id and the defaults 1 and 2.
        If oValuta Is Nothing Then
            cIdValuta = idValuta
            oConnection = Connection
            If InitValuta() Then
                clsSingletonCollection.Objects("VALUTA", idValuta) = Me
            End If
        Else
            ' On a hit the Connection argument is ignored and the cached instance's connection is
            ' kept.
            cIdValuta = oValuta.cIdValuta : oConnection = oValuta.oConnection : cDescr = oValuta.cDescr : nCambioFisso = oValuta.nCambioFisso : cSimbolo = oValuta.cSimbolo : nArrotondamento = oValuta.nArrotondamento
        End If

    End Sub

    ''' <summary>
    ''' The symbol stays empty and the exchange rate stays at the default 1.
    ''' </summary>
    Public Sub New(ByVal IdValuta As String, ByVal Descr As String, ByVal nArrotondamento As Decimal)
        cIdValuta = IdValuta : cDescr = Descr : Me.nArrotondamento = nArrotondamento
    End Sub

    Public Sub New(ByVal IdValuta As String, ByVal Descr As String, ByVal Simbolo As String, ByVal nArrotondamento As Decimal)
        cIdValuta = IdValuta : cDescr = Descr : cSimbolo = Simbolo : Me.nArrotondamento = nArrotondamento
    End Sub

    Public Sub New(ByVal IdValuta As String, ByVal Descr As String, ByVal Simbolo As String, ByVal CambioFisso As Decimal, ByVal nArrotondamento As Decimal)
        cIdValuta = IdValuta : cDescr = Descr : cSimbolo = Simbolo : nCambioFisso = CambioFisso : Me.nArrotondamento = nArrotondamento
    End Sub

    ''' <summary>
    ''' Copies every field field by field, connection included; the copy is not registered.
    ''' </summary>
    Public Sub New(ByVal Valuta As clsValuta)
        cIdValuta = Valuta.IdValuta
        cDescr = Valuta.Descr
        cSimbolo = Valuta.Simbolo
        nCambioFisso = Valuta.CambioFisso
        nArrotondamento = Valuta.nArrotondamento
        oConnection = Valuta.Connection
    End Sub
    Public Function Clone() As clsValuta
        ' The object initializer sets the same five fields again and adds oConnection, which the
        ' constructor does not take.
        Return New clsValuta(cIdValuta, cDescr, cSimbolo, nCambioFisso, nArrotondamento) With {.cIdValuta = cIdValuta, .cDescr = cDescr, .cSimbolo = cSimbolo, .nCambioFisso = nCambioFisso, .nArrotondamento = nArrotondamento, .oConnection = oConnection}
    End Function
    ''' <summary>
    ''' Resolves the currency once and then returns the shared instance, ignoring the Connection of
    ''' later calls. The id comes from IDVALUTA of ANAGRAFICA row 1. "EUR" is used only when that
    ''' row or value is absent, because the connection constructor returns an instance even for an
    ''' id missing from valuta. On an exception the current field value, possibly Nothing, is
    ''' returned.
    ''' </summary>
    Public Shared Function GetValutaDefault(ByVal Connection As Priradex.Data.IConnection) As clsValuta
        Try
            If oValutaDefault Is Nothing Then
                Dim cSQL As String = "SELECT IDVALUTA FROM ANAGRAFICA WHERE IDANAGRAFICA = 1"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
                If Not oRs.EOF AndAlso Not oRs.Fields("IDVALUTA").IsNull Then
                    oValutaDefault = New clsValuta(oRs.Fields("IDVALUTA").Value.ToString, Connection)
                End If
                oRs.Close()
            End If
            If oValutaDefault Is Nothing Then
                oValutaDefault = New clsValuta("EUR", Connection)
            End If
        Catch ex As Exception

        End Try
        Return oValutaDefault
    End Function
    ''' <summary>
    ''' Returns True only when the row is found; it returns False without a connection, when no row
    ''' matches, or on any exception.
    ''' </summary>
    Private Function InitValuta() As Boolean
        Dim lRet As Boolean = False
        Dim cSQL As String = ""
        Dim oRs As Priradex.Data.IRecordSet

        Try
            If Connection IsNot Nothing Then
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then
                    ' Single quotes in the id are doubled so the id stays inside the SQL string
                    ' literal; for example, A'B becomes 'A''B'.
                    cSQL = "select * from valuta where idvaluta = '" & Me.IdValuta.ToString.Replace("'", "''") & "'"
                    oRs = Connection.ExecuteQuery(cSQL)
                    If Not oRs.EOF Then
                        lRet = True
                        ' A NULL column keeps the current value: the defaults 1 and 2 unless
                        ' already set. The bulk load above maps NULL to the same defaults.
                        If Not oRs.Fields("descr").IsNull Then
                            cDescr = oRs.Fields("descr").Value.ToString
                        End If
                        If Not oRs.Fields("simbolo").IsNull Then
                            cSimbolo = oRs.Fields("simbolo").Value.ToString
                        End If
                        If Not oRs.Fields("cambio_fisso").IsNull Then
                            nCambioFisso = oRs.Fields("cambio_fisso").Value
                        End If
                        If Not oRs.Fields("arrotondamento").IsNull Then
                            nArrotondamento = oRs.Fields("arrotondamento").Value
                        End If
                    End If
                    oRs.Close()
                End If
            End If
        Catch ex As Exception
            lRet = False
        End Try

        Return lRet
    End Function

    Public ReadOnly Property IdValuta() As String
        Get
            Return cIdValuta
        End Get
    End Property

    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    Public ReadOnly Property Simbolo() As String
        Get
            Return cSimbolo
        End Get
    End Property

    Public ReadOnly Property CambioFisso() As Decimal
        Get
            Return nCambioFisso
        End Get
    End Property

    Public ReadOnly Property Arrotondamento() As Decimal
        Get
            Return nArrotondamento
        End Get
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    ''' <summary>
    ''' Displays as the id rather than the description, unlike clsUDM and clsScalaUDM.
    ''' </summary>
    Public Overrides Function toString() As String
        Return IdValuta
    End Function
End Class
End Namespace
