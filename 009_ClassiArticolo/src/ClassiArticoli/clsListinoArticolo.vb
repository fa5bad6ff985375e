' Represents one article's price list: a listini_articoli row identified by IdListino, its dated
' price rows from the listino table, and its discount from sconti_listino. An instance can be
' built from given ids, copied from another instance, loaded by IdListino, or created after a
' lookup that finds the IdListino for an article, anagrafica, list type, currency and variant.
' Both loading paths go through InitListinoArticolo, which fills the header fields, the Listini
' collection and Sconto. The GetCurrentListino family walks Listini in load order and returns the
' first row whose validity window contains a given moment; that moment defaults to the database
' clock from GetSysdate. Database errors are swallowed, so the object keeps whatever state it had
' reached.
Imports Priradex.Data

Namespace ClassiArticoli
Public Class clsListinoArticolo

    ''' <summary>
    ''' Shared with the child objects built from it (TipoListino, Valuta, Sconto and every loaded
    ''' clsListino), so they all query through the same connection.
    ''' </summary>
    Private oConnection As IConnection
    Private nIdArticolo As Long = 0
    Private nIdListino As Long = 0
    Private oTipoListino As clsTipoListino
    Private nIdAnagrafica As Long = 0
    Private nIdVariante As Long = 0
    Private oValuta As clsValuta
    Private oScontoListino As clsScontoListino = Nothing

    ''' <summary>
    ''' Holds the clsListino price rows keyed by IdPrezzo.ToString, in insertion order. That order
    ''' is the query's order, and the GetCurrentListino lookups rely on it. Adding a second row with
    ''' the same key throws.
    ''' </summary>
    Private oListini As New Collection

    Public Shared ConnectionString As String = ""
    ''' <summary>
    ''' Only sets ids; nothing is read from listini_articoli or listino. Listini stays empty and
    ''' Sconto stays Nothing until InitListinoArticolo is called. TipoListino and Valuta resolve
    ''' themselves through the connection.
    ''' </summary>
    Sub New(ByVal IdListino As Long, ByVal IdTipoListino As Long, ByVal IdAnagrafica As Long, ByVal IdVariante As Long, ByVal IdValuta As String, ByVal Connection As IConnection)
        Me.oConnection = Connection
        Me.nIdListino = IdListino
        Me.oTipoListino = New clsTipoListino(IdTipoListino, Me.Connection)
        Me.nIdAnagrafica = IdAnagrafica
        Me.nIdVariante = IdVariante
        Me.oValuta = New clsValuta(IdValuta, Me.oConnection)
    End Sub

    ''' <summary>
    ''' No connection is taken, so Connection stays Nothing and InitListinoArticolo would do nothing
    ''' until one is assigned. The currency is rebuilt from the given object's values rather than
    ''' keeping that reference.
    ''' </summary>
    Sub New(ByVal IdListino As Long, ByVal IdTipoListino As Long, ByVal IdAnagrafica As Long, ByVal IdVariante As Long, ByVal oValuta As clsValuta)
        Me.nIdListino = IdListino
        Me.oTipoListino = New clsTipoListino(IdTipoListino, Me.Connection)
        Me.nIdAnagrafica = IdAnagrafica
        Me.nIdVariante = IdVariante
        Me.oValuta = New clsValuta(oValuta.IdValuta, oValuta.Descr, oValuta.Simbolo, oValuta.CambioFisso)
    End Sub

    ''' <summary>
    ''' Everything other than the id comes from the database through InitListinoArticolo.
    ''' </summary>
    Sub New(ByVal IdListino As Long, ByVal Connection As IConnection)
        Me.nIdListino = IdListino
        Me.oConnection = Connection
        Me.InitListinoArticolo()
    End Sub

    ''' <summary>
    ''' Copy constructor: it creates new type, currency, discount and price-row objects, so editing
    ''' the copy does not touch the source's children. The connection itself is shared.
    ''' </summary>
    Sub New(ByVal ListinoArticolo As clsListinoArticolo)
        Me.oConnection = ListinoArticolo.Connection
        Me.nIdArticolo = ListinoArticolo.IdArticolo
        ' Sconto is copied only when the source has one, which only InitListinoArticolo or this
        ' constructor assign.
        If ListinoArticolo.Sconto IsNot Nothing Then
            Me.Sconto = New clsScontoListino(ListinoArticolo.Sconto.IdListino, ListinoArticolo.Sconto.Percentuale, ListinoArticolo.Sconto.Connection)
        End If
        Me.nIdListino = ListinoArticolo.IdListino
        Me.oTipoListino = New clsTipoListino(ListinoArticolo.TipoListino)
        Me.nIdAnagrafica = ListinoArticolo.IdAnagrafica
        Me.nIdVariante = ListinoArticolo.IdVariante
        Me.oValuta = New clsValuta(ListinoArticolo.Valuta)
        ' Keys are rebuilt from IdPrezzo, so keyed access on the copy matches the source.
        For Each oListino As clsListino In ListinoArticolo.Listini()
            Me.Listini.Add(New clsListino(oListino), oListino.IdPrezzo.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Looks up the IdListino for this combination of article, anagrafica, list type, currency and
    ''' variant, then loads it. Only types whose tipo_listino.tipo is 0
    ''' (TipologiaTipoListino.Vendita) qualify. If several rows match, the first one returned is
    ''' used. If none match, IdListino stays 0 and nothing more is loaded.
    ''' </summary>
    Sub New(ByVal IdAnagrafica As Long, ByVal IdArticolo As Long, ByVal IdTipoListino As Long, ByVal IdValuta As String, ByVal IdVariante As Long, ByVal Connection As IConnection)
        Me.oConnection = Connection
        Me.nIdAnagrafica = IdAnagrafica
        Me.nIdArticolo = IdArticolo
        Me.oTipoListino = New clsTipoListino(IdTipoListino, Connection)
        Me.oValuta = New clsValuta(IdValuta, Connection)
        Me.nIdVariante = IdVariante
        Try
            Dim cQuery As String = ""
            Dim rs As IRecordSet = Nothing
            cQuery = "select "
            cQuery &= " la.idlistino "
            cQuery &= " from"
            cQuery &= " listini_articoli la, tipo_listino tl"
            cQuery &= " where"
            cQuery &= " la.idarticolo = " & Me.IdArticolo.ToString
            cQuery &= " and"
            cQuery &= " tl.tipo = 0" '0 = Articoli in vendita
            cQuery &= " and"
            cQuery &= " la.idanagrafica = " & Me.IdAnagrafica.ToString
            cQuery &= " and"
            cQuery &= " la.idtipo_listino = " & Me.TipoListino.IdTipoListino.ToString
            cQuery &= " and"
            ' Single quotes are doubled so the currency code stays a single SQL literal. The
            ' numeric ids come from Long values and need no quoting.
            cQuery &= " la.idvaluta = '" & Me.Valuta.IdValuta.Replace("'", "''") & "'"
            cQuery &= " and"
            cQuery &= " la.idvariante = " & Me.IdVariante.ToString
            cQuery &= " and"
            cQuery &= " la.idtipo_listino = tl.idtipo_listino"
            rs = Me.Connection.ExecuteQuery(cQuery)
            If Not rs.EOF Then
                Me.IdListino = rs.Fields("idlistino").Value
            End If
            rs.Close()
            ' A zero id means no match was found, so the load is skipped and Listini stays empty.
            If Me.IdListino > 0 Then
                Me.InitListinoArticolo()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passes variant 0, so the lookup only matches rows stored with idvariante = 0.
    ''' </summary>
    Sub New(ByVal IdAnagrafica As Long, ByVal IdArticolo As Long, ByVal IdTipoListino As Long, ByVal IdValuta As String, ByVal Connection As IConnection)
        Me.New(IdAnagrafica, IdArticolo, IdTipoListino, IdValuta, 0, Connection)
    End Sub

    ''' <summary>
    ''' Order: open the connection if needed, read the header row, load the price rows, then the
    ''' discount. Calling it again replaces the contents of Listini.
    ''' </summary>
    Public Sub InitListinoArticolo()
        Try
            If Not Connection Is Nothing Then
                If Connection.State <> ConnectionState.Open Then Connection.Open()
                If Connection.State = ConnectionState.Open Then
                    Dim cQuery As String = "select * from listini_articoli where idlistino = :pIDLISTINO"
                    Dim rs As IRecordSet = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDLISTINO", IdListino))

                    ' Listini is cleared before the header check, so a reload always drops old
                    ' rows, even when the id has no header row.
                    Listini.Clear()
                    If Not rs.EOF Then

                        If Not rs.Fields("idtipo_listino").IsNull Then
                            oTipoListino = New clsTipoListino(rs.Fields("idtipo_listino").Value, Connection)
                        Else
                            oTipoListino = New clsTipoListino(0, Connection)
                        End If

                        If Not rs.Fields("idanagrafica").IsNull Then
                            Me.nIdAnagrafica = rs.Fields("idanagrafica").Value
                        Else
                            Me.nIdAnagrafica = 0
                        End If

                        If Not rs.Fields("idvariante").IsNull Then
                            Me.nIdVariante = rs.Fields("idvariante").Value
                        Else
                            Me.nIdVariante = 0
                        End If

                        ' When the column is null, the currency and the article keep their
                        ' previous values. By contrast, type, anagrafica and variant fall back to
                        ' 0.
                        If Not rs.Fields("idvaluta").IsNull Then
                            oValuta = New clsValuta(rs.Fields("idvaluta").Value.ToString, Connection)
                        End If

                        If Not rs.Fields("idarticolo").IsNull Then
                            Me.nIdArticolo = rs.Fields("idarticolo").Value
                        End If
                    End If
                    rs.Close()

                    cQuery = "select * from listino"
                    cQuery &= " where "
                    cQuery &= " idlistino = :pIDLISTINO"
                    ' With the archive flag off, only rows valid at the database's current time
                    ' are loaded. With it on, past and future rows are loaded too, and the lookups
                    ' below apply the date filter themselves.
                    If clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = False Then
                        cQuery &= " and "
                        cQuery &= " sysdate >= inizio_idprezzo"
                        cQuery &= " and"
                        cQuery &= " (fine_idprezzo is null or sysdate <= fine_idprezzo)"
                    End If
                    ' Rows are sorted by earliest start first. For equal starts, rows with an end
                    ' date come before open-ended ones, because decode gives 0 versus 1. Then come
                    ' end date and quantity band. Since the lookups return the first match, two
                    ' open-ended rows starting at S1 < S2 that both cover the moment yield the S1
                    ' row.
                    cQuery &= " order by inizio_idprezzo, decode(fine_idprezzo,null,1,0), fine_idprezzo, qta_min, qta_max"
                    rs = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDLISTINO", IdListino))
                    While Not rs.EOF
                        Dim oListino As New clsListino(rs, Connection)
                        ' A repeated IdPrezzo makes Add throw. The catch then ends the load,
                        ' leaving Listini partly filled and Sconto not refreshed.
                        Listini.Add(oListino, oListino.IdPrezzo.ToString)
                        rs.MoveNext()
                    End While
                    rs.Close()

                    ' Read last, from sconti_listino. If the list has no row there, Percentuale
                    ' stays 0.
                    Me.Sconto = New clsScontoListino(Me.IdListino, Me.Connection)

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal vNewValue As IConnection)
            Me.oConnection = vNewValue
        End Set
    End Property

    Public Property IdListino() As Long
        Get
            Return Me.nIdListino
        End Get
        Set(ByVal vNewValue As Long)
            Me.nIdListino = vNewValue
        End Set
    End Property

    Public Property IdArticolo() As Long
        Get
            Return nIdArticolo
        End Get
        Set(ByVal vNewValue As Long)
            nIdArticolo = vNewValue
        End Set
    End Property

    Public Property TipoListino() As clsTipoListino
        Get
            Return Me.oTipoListino
        End Get
        Set(ByVal vNewValue As clsTipoListino)
            Me.oTipoListino = vNewValue
        End Set
    End Property

    Public Property Valuta() As clsValuta
        Get
            Return Me.oValuta
        End Get
        Set(ByVal vNewValue As clsValuta)
            Me.oValuta = vNewValue
        End Set
    End Property

    Public Property IdAnagrafica() As Long
        Get
            Return Me.nIdAnagrafica
        End Get
        Set(ByVal vNewValue As Long)
            Me.nIdAnagrafica = vNewValue
        End Set
    End Property

    Public Property IdVariante() As Long
        Get
            Return Me.nIdVariante
        End Get
        Set(ByVal vNewValue As Long)
            Me.nIdVariante = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the whole collection, and every lookup below iterates whatever
    ''' collection is set.
    ''' </summary>
    Public Property Listini() As Collection
        Get
            Return oListini
        End Get
        Set(ByVal vNewValue As Collection)
            oListini = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' An omitted DataOra is the default DateTime, which equals Nothing, so it is replaced by the
    ''' database time. Only rows with IdStato 0 are considered. A row matches when it has no end
    ''' date and started at or before the moment, or when start &lt;= moment &lt;= end, both ends
    ''' inclusive. Returns Nothing when no row matches.
    ''' </summary>
    ReadOnly Property GetCurrentListino(Optional ByVal DataOra As DateTime = Nothing) As clsListino
        Get
            Dim oCurList As clsListino = Nothing
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.IdStato = 0 Then ' lista ATTIVA
                        ' Comparing FineIdPrezzo with Nothing tests for the default DateTime,
                        ' which marks a row without an end date.
                        If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo Then
                            oCurList = oList
                            Exit For
                        ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo Then
                            oCurList = oList
                            Exit For
                        End If
                    End If
                Next
            End If
            Return oCurList
        End Get
    End Property

    ''' <summary>
    ''' Applies exactly the same selection as GetCurrentListino, including the IdStato 0 check.
    ''' </summary>
    ReadOnly Property GetCurrentListinoATTIVO(Optional ByVal DataOra As DateTime = Nothing) As clsListino
        Get
            Dim oCurList As clsListino = Nothing
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.IdStato = 0 Then ' lista ATTIVA
                        If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo Then
                            oCurList = oList
                            Exit For
                        ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo Then
                            oCurList = oList
                            Exit For
                        End If
                    End If
                Next
            End If
            Return oCurList
        End Get
    End Property

    ''' <summary>
    ''' Ignores IdStato and also requires an Iva whose IdIva equals nIdIva. A row that is in its
    ''' window but has a different VAT is skipped, so a later row in load order can still be
    ''' returned.
    ''' </summary>
    ReadOnly Property GetCurrentListinoIVA(ByVal nIdIva As Long, Optional ByVal DataOra As DateTime = Nothing) As clsListino
        Get
            Dim oCurList As clsListino = Nothing
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo Then
                        If oList.Iva Is Nothing OrElse oList.Iva.IdIva <> nIdIva Then
                            Continue For
                        End If
                        oCurList = oList
                        Exit For
                    ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo Then
                        If oList.Iva IsNot Nothing AndAlso oList.Iva.IdIva = nIdIva Then
                            oCurList = oList
                            Exit For
                        End If
                    End If
                Next
            End If
            Return oCurList
        End Get
    End Property

    ''' <summary>
    ''' Same as GetCurrentListinoIVA, plus an exact Decimal match of Lordo.
    ''' </summary>
    ReadOnly Property GetCurrentListinoIVAeLordo(ByVal nIdIva As Long, ByVal nLordo As Decimal, Optional ByVal DataOra As DateTime = Nothing) As clsListino
        Get
            Dim oCurList As clsListino = Nothing
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo Then
                        If oList.Iva Is Nothing OrElse oList.Iva.IdIva <> nIdIva OrElse oList.Lordo <> nLordo Then
                            Continue For
                        End If
                        oCurList = oList
                        Exit For
                    ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo Then
                        If oList.Iva IsNot Nothing AndAlso oList.Iva.IdIva = nIdIva AndAlso oList.Lordo = nLordo Then
                            oCurList = oList
                            Exit For
                        End If
                    End If
                Next
            End If
            Return oCurList
        End Get
    End Property

    ''' <summary>
    ''' Same as GetCurrentListinoIVA, plus an exact Decimal match of Netto, here folded into the
    ''' date tests.
    ''' </summary>
    ReadOnly Property GetCurrentListinoIVAeNetto(ByVal nIdIva As Long, ByVal nNetto As Decimal, Optional ByVal DataOra As DateTime = Nothing) As clsListino
        Get
            Dim oCurList As clsListino = Nothing
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo AndAlso oList.Netto = nNetto Then
                        If oList.Iva Is Nothing OrElse oList.Iva.IdIva <> nIdIva Then
                            Continue For
                        End If
                        oCurList = oList
                        Exit For
                    ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo AndAlso oList.Netto = nNetto AndAlso oList.Iva IsNot Nothing AndAlso oList.Iva.IdIva = nIdIva Then
                        oCurList = oList
                        Exit For
                    End If
                Next
            End If
            Return oCurList
        End Get
    End Property

    ''' <summary>
    ''' Returns the first row in its window whose IdPrezzo is 0 or negative, without looking at
    ''' IdStato.
    ''' </summary>
    ReadOnly Property GetCurrentListinoIdPrezzoZero(Optional ByVal DataOra As DateTime = Nothing) As clsListino
        Get
            Dim oCurList As clsListino = Nothing
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo Then
                        If oList.IdPrezzo > 0 Then
                            Continue For
                        End If
                        oCurList = oList
                        Exit For
                    ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo Then
                        If oList.IdPrezzo <= 0 Then
                            oCurList = oList
                            Exit For
                        End If
                    End If
                Next
            End If
            Return oCurList
        End Get
    End Property

    ''' <summary>
    ''' Reads the database's sysdate so that date windows are compared on the same clock the load
    ''' filter uses. Falls back to the local Now if the query fails or returns no value.
    ''' </summary>
    Public Function GetSysdate() As Date
        Dim ret As Date = Now
        Try
            Dim rs As IRecordSet
            Dim cQuery As String
            cQuery = "select sysdate as data_di_sistema from dual"
            rs = Connection.ExecuteQuery(cQuery)
            If Not rs.EOF AndAlso Not rs.Fields("data_di_sistema").IsNull Then
                ret = rs.Fields("data_di_sistema").Value
            End If
            rs.Close()
        Catch ex As Exception

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Nothing until InitListinoArticolo completes its load or the copy constructor copies a source
    ''' discount.
    ''' </summary>
    Public Property Sconto() As clsScontoListino
        Get
            Return oScontoListino
        End Get
        Set(ByVal vNewValue As clsScontoListino)
            oScontoListino = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Counts rows that are current at the moment or start at or after it; rows that have already
    ''' ended are ignored, and IdStato is not checked. Returns True as soon as a second such row is
    ''' found. For example, an open-ended current row plus a row starting later gives 2, so True. A
    ''' current row plus an expired one gives 1, so False.
    ''' </summary>
    ReadOnly Property MultiListino(Optional ByVal DataOra As DateTime = Nothing) As Boolean
        Get
            Dim ret As Boolean = False
            Dim nCntList As Long = 0
            If Me.Listini.Count > 0 Then
                If DataOra = Nothing Then
                    DataOra = Me.GetSysdate()
                End If
                For Each oList As clsListino In Me.Listini
                    If oList.FineIdPrezzo = Nothing And DataOra >= oList.InizioIdPrezzo Then
                        nCntList += 1
                        ret = (nCntList > 1)
                    ElseIf DataOra >= oList.InizioIdPrezzo And DataOra <= oList.FineIdPrezzo Then
                        nCntList += 1
                        ret = (nCntList > 1)
                    ElseIf oList.InizioIdPrezzo >= DataOra Then
                        nCntList += 1
                        ret = (nCntList > 1)
                    End If
                    If ret Then
                        Exit For
                    End If
                Next
            End If
            Return ret
        End Get
    End Property

End Class
End Namespace
