' Represents a payment method: description, one-letter type code, percentage, external code, a
' borsellino flag, an image and a linked discount code. It can be built from plain values, from
' values plus a connection (which also fetches the image and the discount code), or from an id
' alone. In the id case, InitModPag either copies an instance cached under "MOD_PAG" or reads the
' mod_pag row and caches itself. The type code drives the Is* properties, and the shared helpers
' find the lowest-id cash method and a method's provider code for a workstation.
Imports System.Text
Imports Priradex.Data
Namespace ClassiArticoli
Public Class clsModPag
        'Costruttore
    Public Sub New(ByVal IdModPag As Long, ByVal Descr As String, ByVal Tipo As String)
        nIdModPag = IdModPag
        cDescr = Descr
        cTipo = Tipo
    End Sub

    Public Sub New(ByVal IdModPag As Long, ByVal Descr As String, ByVal Tipo As String, ByVal Percentuale As Decimal, ByVal CodiceEsterno As String, ByVal lBorsellino As Boolean, ByVal IdSconto As Long, ByVal Connection As Priradex.Data.IConnection)
        nIdModPag = IdModPag
        cDescr = Descr
        cTipo = Tipo
        nPercentuale = Percentuale
        cCodiceEsterno = CodiceEsterno
        oConnection = Connection
        If Not IsNothing(oConnection) Then
            ' The image comes from the shared image store for this connection; without a
            ' connection it stays Nothing.
            oImage = clsSingletonModPagImage.ImageModPag(oConnection).GetImageModPag(IdModPag)
        End If
        Me.lBorsellino = lBorsellino
        ' The discount code is always built, whatever IdSconto holds, and receives the connection
        ' exactly as passed.
        oCodiceSconto = New clsCodiceSconto(IdSconto, Connection)
    End Sub

    Public Sub New(ByVal IdModPag As Long, ByVal Connection As Priradex.Data.IConnection, Optional ByVal ReloadImage As Boolean = False)
        nIdModPag = IdModPag
        oConnection = Connection
        ' Loading errors are swallowed inside InitModPag, so an unknown or unreadable id leaves
        ' default values instead of throwing.
        InitModPag(ReloadImage)
    End Sub



    Public Function Clone() As clsModPag
        Dim oRet As New clsModPag(nIdModPag, cDescr, cTipo)
        ' The connection is shared, but the image is copied into a new Bitmap and the discount
        ' code is cloned. Changing or disposing either of them on the clone therefore leaves the
        ' original intact.
        oRet.oConnection = Me.oConnection
        oRet.nIdModPag = Me.nIdModPag
        oRet.cDescr = Me.cDescr
        oRet.cTipo = Me.cTipo
        oRet.nPercentuale = Me.nPercentuale
        oRet.cCodiceEsterno = Me.cCodiceEsterno
        oRet.lBorsellino = Me.lBorsellino

        If Not Me.oImage Is Nothing Then
            oRet.oImage = New System.Drawing.Bitmap(Me.oImage)
        End If
        If Not Me.oCodiceSconto Is Nothing Then
            oRet.oCodiceSconto = Me.oCodiceSconto.Clone
        End If

        Return oRet
    End Function

    'Metodi Privati
    Private Sub InitModPag(Optional ByVal ReloadImage As Boolean = False)
        Dim oModPag As clsModPag = Nothing
        Try
            ' The cache key is the id as text, and a lookup that throws counts as a miss.
            oModPag = clsSingletonCollection.Objects("MOD_PAG", Me.IdModPag.ToString)
        Catch ex As Exception
        End Try
        ' On a cache hit the fields are copied, using a new Bitmap and a cloned discount code so
        ' this instance shares neither; ReloadImage has no effect on this path.
        If Not oModPag Is Nothing Then
            cDescr = oModPag.cDescr
            cTipo = oModPag.cTipo
            If Not oModPag.oImage Is Nothing Then
                oImage = New System.Drawing.Bitmap(oModPag.oImage)
            End If
            nPercentuale = oModPag.nPercentuale
            cCodiceEsterno = oModPag.cCodiceEsterno
            lBorsellino = oModPag.lBorsellino
            If Not oModPag.oCodiceSconto Is Nothing Then
                oCodiceSconto = oModPag.oCodiceSconto.Clone
                Exit Sub
            End If
        Else
            Try
                Dim cSql As String = "select * from mod_pag where idmod_pag = :pIDMOD_PAG"
                Dim oParameters As New Priradex.Data.clsParameters(":pIDMOD_PAG", Me.IdModPag)
                Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSql, oParameters)

                If Not oRs.EOF Then
                    cDescr = oRs.Fields("descr").Value.ToString
                    cTipo = oRs.Fields("tipo").Value.ToString
                    nPercentuale = oRs.Fields("percentuale").Value
                    ' The optional columns are read in order inside their own Try. If one fails,
                    ' the later ones are skipped and the external code is reset to empty, while
                    ' the description, type and percentage already read are kept.
                    Try
                        If Not oRs.Fields("codice_esterno").IsNull Then
                            cCodiceEsterno = oRs.Fields("codice_esterno").Value.ToString
                        Else
                            cCodiceEsterno = ""
                        End If
                        If Not oRs.Fields("borsellino").IsNull Then
                            ' Any non-zero value counts as true.
                            lBorsellino = oRs.Fields("borsellino").Value <> 0
                        Else
                            lBorsellino = False
                        End If
                        If Not oRs.Fields("idsconto").IsNull Then
                            Me.CodiceSconto = New clsCodiceSconto(oRs.Fields("idsconto").Value, Me.oConnection)
                        End If
                    Catch ex As Exception
                        cCodiceEsterno = ""
                    End Try
                    ' When requested, the shared image store for this connection is reset before
                    ' the image is fetched.
                    If ReloadImage Then
                        clsSingletonModPagImage.Reset(oConnection)
                    End If
                    oImage = clsSingletonModPagImage.ImageModPag(oConnection).GetImageModPag(nIdModPag)
                End If
                oRs.Close()

                ' The instance is cached even when no row matched, so later lookups of that id
                ' copy its empty values; an exception anywhere above skips this registration.
                clsSingletonCollection.Objects("MOD_PAG", Me.IdModPag.ToString) = Me

            Catch ex As Exception

            End Try
        End If
    End Sub

    'Proprieta Pubbliche
    Private oConnection As Priradex.Data.IConnection

    Private nIdModPag As Long = 0
    Public Property IdModPag() As Long
        Get
            Return nIdModPag
        End Get
        Set(ByVal Value As Long)
            nIdModPag = Value
        End Set
    End Property

    Private cDescr As String = ""
    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal Value As String)
            cDescr = Value
        End Set
    End Property

    Private cTipo As String = ""
    Public Property Tipo() As String
        Get
            Return cTipo
        End Get
        Set(ByVal Value As String)
            cTipo = Value
        End Set
    End Property

    Private oImage As System.Drawing.Image = Nothing
    Public ReadOnly Property Image() As System.Drawing.Image
        Get
            Return oImage
        End Get
    End Property

    Private nPercentuale As Decimal = 0
    Public ReadOnly Property Percentuale() As Decimal
        Get
            Return nPercentuale
        End Get
    End Property

    ''' <summary>
    ''' Each Is* property compares Tipo with a single letter, so at most one of them is true and an
    ''' unlisted code makes all of them false.
    ''' </summary>
    Public ReadOnly Property IsCash() As Boolean
        Get
            Return Tipo = "C"
        End Get
    End Property
    Public ReadOnly Property IsVirtual() As Boolean
        Get
            Return Tipo = "V"
        End Get
    End Property

    Public ReadOnly Property IsTicketRestaurant() As Boolean
        Get
            Return Tipo = "R"
        End Get
    End Property

    Public ReadOnly Property IsPrepagato() As Boolean
        Get
            Return Tipo = "P"
        End Get
    End Property

    Public ReadOnly Property IsCoupon() As Boolean
        Get
            Return Tipo = "X"
        End Get
    End Property

    Public ReadOnly Property IsACredito() As Boolean
        Get
            Return Tipo = "A"
        End Get
    End Property

    Private cCodiceEsterno As String = ""

    Private lBorsellino As Boolean = False
    Public ReadOnly Property Borsellino() As Boolean
        Get
            Return lBorsellino
        End Get
    End Property

    ''' <summary>
    ''' Returns the description, so string conversion and list displays show it.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descr
    End Function

    ''' <summary>
    ''' This property is untyped, so reads and writes go through Object, and the value is converted
    ''' to String on assignment.
    ''' </summary>
    Public Property CodiceEsterno()
        Get
            Return cCodiceEsterno
        End Get
        Set(ByVal value)
            cCodiceEsterno = value
        End Set
    End Property

    Private oCodiceSconto As clsCodiceSconto = Nothing


    Public Property CodiceSconto() As clsCodiceSconto
        Get
            Return oCodiceSconto
        End Get
        Set(ByVal value As clsCodiceSconto)
            oCodiceSconto = value
        End Set
    End Property

    Public Shared Function GetFirstCashModPag(ByVal Connection As Priradex.Data.IConnection) As clsModPag
        Dim oRet As clsModPag = Nothing
        Try
            Dim cSql As String
            Dim oRs As Priradex.Data.IRecordSet
            ' nvl turns "no cash method" into 0, which the > 0 test below turns into Nothing.
            ' Otherwise the lowest cash id is loaded through the id constructor, and so through
            ' the cache.
            cSql = "select nvl(min(idmod_pag),0) as idmod_pag" _
                 & " from mod_pag" _
                 & " where tipo = 'C'"
            oRs = Connection.ExecuteQuery(cSql)
            If Not oRs.EOF Then
                If Not oRs.Fields("idmod_pag").IsNull Then
                    If oRs.Fields("idmod_pag").Value > 0 Then
                        oRet = New clsModPag(oRs.Fields("idmod_pag").Value, Connection)
                    End If
                End If
            End If
        Catch ex As Exception
            oRet = Nothing
        End Try

        Return oRet
    End Function

    ''' <summary>
    ''' Joins this method's provider links for the workstation to their providers and returns the
    ''' first code read. No link, a null code or any error gives an empty string.
    ''' </summary>
    Public Shared Function GetCodModPagProviderPostazione(ByVal Connection As IConnection, ByVal IdModPag As Long, ByVal IdPostazione As Long) As String
        Dim oRet As String = ""
        Try
            Dim oSql As New StringBuilder
            oSql.Append("SELECT ")
            oSql.Append(" MODPAG_PROVIDERS.CODICE")
            oSql.Append(" FROM MODPAG_PROVIDERS, MODPAG_PROVIDERS_LINK")
            oSql.Append(" WHERE")
            oSql.Append(" MODPAG_PROVIDERS_LINK.IDMOD_PAG = :pIDMOD_PAG")
            oSql.Append(" AND")
            oSql.Append(" MODPAG_PROVIDERS_LINK.IDPOSTAZIONE = :pIDPOSTAZIONE")
            oSql.Append(" AND")
            oSql.Append(" MODPAG_PROVIDERS_LINK.CODICE = MODPAG_PROVIDERS.CODICE")

            Dim oParameters As New Priradex.Data.clsParameters
            oParameters.Add(":pIDMOD_PAG", IdModPag)
            oParameters.Add(":pIDPOSTAZIONE", IdPostazione)
            Dim oRs As IRecordSet = Connection.ExecuteQuery(oSql.ToString, oParameters)
            If Not oRs.EOF Then
                If Not oRs.Fields("codice").IsNull Then
                    oRet = oRs.Fields("codice").Value.ToString
                End If
            End If
            oRs.Close()

        Catch ex As Exception
            oRet = ""
        End Try
        Return oRet
    End Function
End Class
End Namespace
