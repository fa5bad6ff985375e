' Models a stock-handling type (an id and a description) and a plain record of stock quantities
' for one component. The constructors that take a connection consult clsSingletonCollection under
' "TIPO_GIACENZA", keyed by the id as text. On a hit they copy the cached instance's fields. On a
' miss they fill the fields from their arguments or from the database and register the new
' instance. The connection must be assigned before InitTipoGiacenza runs, because the query reads
' it through the Connection property.
Imports Priradex.Data
Namespace ClassiArticoli
Public Class clsTipoGiacenza

    ''' <summary>TIPO_GIACENZA ids: 0 not tracked, 1 tracked stock.</summary>
    Public Enum DefTipiGiacenza As Long
        NESSUNA = 0
        STOCK = 1
    End Enum
    ''' <summary>
    ''' -1 is left only by the parameterless constructor, so such an instance has an empty
    ''' description and Gestibile is False.
    ''' </summary>
    Private nIdTipoGiacenza As Long = -1
    Private cDescr As String = ""
    Private bLetturaFallita As Boolean = False
    Private oConnection As Priradex.Data.IConnection

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Uses neither the cache nor the database: ids 0 and 1 get fixed descriptions, and any other
    ''' id, such as 5, keeps an empty description.
    ''' </summary>
    Public Sub New(ByVal IdTipoGiacenza As Long)
        nIdTipoGiacenza = IdTipoGiacenza
        Select Case nIdTipoGiacenza
            Case 0
                cDescr = "Non Gestita"
            Case 1
                cDescr = "Gestita"
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A failing cache lookup is treated as a miss. On a hit the Descr and Connection arguments are
    ''' ignored, and this object becomes a separate copy of the cached one. On a miss this object
    ''' itself becomes the cached entry.
    ''' </summary>
    Public Sub New(ByVal IdTipoGiacenza As Long, ByVal Descr As String, ByVal Connection As Priradex.Data.IConnection)
        Dim oTmp As clsTipoGiacenza = Nothing
        Try
            oTmp = clsSingletonCollection.Objects("TIPO_GIACENZA", IdTipoGiacenza.ToString)
        Catch ex As Exception

        End Try
        If oTmp Is Nothing Then
            nIdTipoGiacenza = IdTipoGiacenza
            Me.Connection = Connection
            cDescr = Descr
            clsSingletonCollection.Objects("TIPO_GIACENZA", IdTipoGiacenza.ToString) = Me
        Else
            nIdTipoGiacenza = oTmp.IdTipoGiacenza
            cDescr = oTmp.cDescr
            oConnection = oTmp.oConnection
        End If
    End Sub

    Sub New(ByVal IdTipoGiacenza As Long, ByVal Connection As Priradex.Data.IConnection)
        Dim oTmp As clsTipoGiacenza = Nothing
        Try
            oTmp = clsSingletonCollection.Objects("TIPO_GIACENZA", IdTipoGiacenza.ToString)
        Catch ex As Exception
        End Try
        If oTmp Is Nothing Then
            nIdTipoGiacenza = IdTipoGiacenza
            Me.Connection = Connection
            ' After a read error the instance is not cached, so the id is read again next time.
            ' It is cached even when no row was found, with an empty description.
            InitTipoGiacenza()
            If Not bLetturaFallita Then
                clsSingletonCollection.Objects("TIPO_GIACENZA", IdTipoGiacenza.ToString) = Me
            End If
        Else
            nIdTipoGiacenza = oTmp.IdTipoGiacenza
            cDescr = oTmp.cDescr
            oConnection = oTmp.oConnection
        End If
    End Sub

    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    ''' <summary>
    ''' True only for id 1, so 0, -1 or any unknown id gives False.
    ''' </summary>
    Public ReadOnly Property Gestibile() As Boolean
        Get
            Return nIdTipoGiacenza = 1
        End Get
    End Property

    Public ReadOnly Property IdTipoGiacenza() As Long
        Get
            Return nIdTipoGiacenza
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
    ''' Opens the connection if needed and reads only the first matching row. A null descr leaves
    ''' the description unchanged. With no connection nothing is read and no failure is flagged, so
    ''' the caller still caches the instance.
    ''' </summary>
    Private Sub InitTipoGiacenza()
        Try
            If Not Connection Is Nothing Then
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then
                    Dim cSQL As String = "select * from tipo_giacenza where idtipo_giacenza = :pIDTIPO_GIACENZA"
                    Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDTIPO_GIACENZA", IdTipoGiacenza))
                    If Not oRs.EOF Then
                        If oRs.Fields("descr").IsNull = False Then cDescr = oRs.Fields("descr").Value.ToString
                    End If
                    oRs.Close()
                    oRs = Nothing
                End If
            End If
        Catch ex As Exception
            bLetturaFallita = True
        End Try
    End Sub

    ''' <summary>
    ''' Built through the parameterless constructor, so the copy is not registered in the cache; it
    ''' shares the same connection reference.
    ''' </summary>
    Public Function Clone() As clsTipoGiacenza
        Dim oTemp As New clsTipoGiacenza

        oTemp.nIdTipoGiacenza = Me.nIdTipoGiacenza
        oTemp.cDescr = Me.cDescr
        oTemp.oConnection = Me.oConnection

        Return oTemp
    End Function
End Class

''' <summary>
''' Holds data only: the constructor assigns each argument to the matching public field and computes
''' nothing.
''' </summary>
Public Class clsItemCheckGiacenza
    Public Descrizione As String = ""
    Public IdComponennte As Long = 0
    Public IdUdm As Long = 0
    Public ScalaUdm As Long = 0
    Public Sigla As String = ""
    Public QtaDaAggiungere As Decimal = 0
    Public QtaInGiacenza As Decimal = 0
    Public QtaOrdinata As Decimal = 0
    Public QtaImpegnata As Decimal = 0
    Public QtaEccedente As Decimal = 0
    Public SaldoQta As Decimal = 0

    Sub New()

    End Sub

    Sub New(ByVal cDescrizione As String, ByVal nIdComponente As Long, ByVal nIdUdm As Long, ByVal nScalaUdm As Long,
            ByVal cSigla As String, ByVal nQtaDaAggiungere As Decimal, ByVal nQtaInGiacenza As Decimal, ByVal nQtaOrdinata As Decimal, _
            ByVal nQtaImpegnata As Decimal, ByVal nQtaEccedente As Decimal, ByVal nSaldoQta As Decimal)
        Descrizione = cDescrizione
        IdComponennte = nIdComponente
        IdUdm = nIdUdm
        ScalaUdm = nScalaUdm
        Sigla = cSigla
        QtaDaAggiungere = nQtaDaAggiungere
        QtaInGiacenza = nQtaInGiacenza
        QtaOrdinata = nQtaOrdinata
        QtaImpegnata = nQtaImpegnata
        QtaEccedente = nQtaEccedente
        SaldoQta = nSaldoQta
    End Sub
End Class
End Namespace
