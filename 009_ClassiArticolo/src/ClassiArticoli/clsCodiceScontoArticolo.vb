' Links an article to a discount code together with a per-article maximum percentage, and loads
' every such link for one article. GetCodiciScontoArticolo runs a single query that outer-joins
' the discount codes in force now or starting later with the article's open-ended overrides, then
' builds one instance per discount id, each holding a clsCodiceSconto created from that id and the
' same connection. PercMaxApplicabile turns the stored maximum into the usable percentage, using
' -1 and -2 as sentinels.
Namespace ClassiArticoli
Public Class clsCodiceScontoArticolo
#Region " Variabili Membro "
    Private nIdArticolo As Long = 0
    Private oCodiceSconto As clsCodiceSconto = Nothing
    ''' <summary>
    ''' Besides a real percentage this may hold -1, meaning the code's own Perc applies, or -2,
    ''' meaning no discount; the query below yields -2 when the article has no override row.
    ''' </summary>
    Private nPercMax As Decimal = 0
#End Region

#Region " Costruttori "
    Public Sub New()

    End Sub
    Public Sub New(ByVal nIdArticolo As Long, ByVal oCodiceSconto As clsCodiceSconto, ByVal nPercMax As Decimal)
        Me.IdArticolo = nIdArticolo
        Me.CodiceSconto = oCodiceSconto
        Me.PercMax = nPercMax
    End Sub
#End Region

#Region " Proprieta "
#Region " IdArticolo "
    Public Property IdArticolo() As Long
        Get
            Return Me.nIdArticolo
        End Get
        Set(ByVal Value As Long)
            Me.nIdArticolo = Value
        End Set
    End Property
#End Region

#Region " CodiceSconto "
    Public Property CodiceSconto() As clsCodiceSconto
        Get
            Return Me.oCodiceSconto
        End Get
        Set(ByVal Value As clsCodiceSconto)
            Me.oCodiceSconto = Value
        End Set
    End Property
#End Region

#Region " PercMax "
    Public Property PercMax() As Decimal
        Get
            Return Me.nPercMax
        End Get
        Set(ByVal Value As Decimal)
            Me.nPercMax = Value
        End Set
    End Property
#End Region

#Region " PercMaxApplicabile "
    ''' <summary>
    ''' Returns 0 when no code is set. Examples: PercMax -1 with code Perc 10 gives 10; PercMax -2
    ''' gives 0; PercMax 5 gives 5. Other negative values fall through to the last branch and are
    ''' returned unchanged.
    ''' </summary>
    Public ReadOnly Property PercMaxApplicabile As Decimal
        Get
            Dim nPerc As Decimal = 0
            If Not Me.CodiceSconto Is Nothing Then
                If Me.PercMax = -1 Then
                    nPerc = Me.CodiceSconto.Perc
                ElseIf Me.PercMax = -2 Then
                    nPerc = 0
                Else
                    nPerc = Me.PercMax
                End If
            End If
            Return nPerc
        End Get
    End Property
#End Region
#End Region

#Region " Funzioni di utilità "
#Region " GetCodiciScontoArticolo "
    ''' <summary>
    ''' The SortedList is keyed by the discount id as Long, so entries come out in ascending id
    ''' order; any exception is rethrown as is.
    ''' </summary>
    Public Shared Function GetCodiciScontoArticolo(ByVal IdArticolo As Long, ByVal Connection As Priradex.Data.IConnection) As SortedList
        Dim ht As New SortedList
        Try
            Dim sql As New System.Text.StringBuilder
            sql.Append("SELECT")
            sql.Append(" IDSCONTO, DESCR, PERC, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA FROM ")
            sql.Append(" (")
            sql.Append(" SELECT")
            sql.Append(" CODICI_SCONTO.IDSCONTO,")
            sql.Append(" CODICI_SCONTO.DESCR,")
            sql.Append(" CODICI_SCONTO.PERC,")
            sql.Append(" NVL(CODICI_SCONTO_ARTICOLI.PERC_MAX, -2) AS PERC_MAX,")
            sql.Append(" CODICI_SCONTO_ARTICOLI.INIZIO_VALIDITA,")
            sql.Append(" CODICI_SCONTO_ARTICOLI.FINE_VALIDITA")
            sql.Append(" FROM")
            ' Keeps only codes with QTA_MIN and QTA_SCONTATA both 0 that are either valid now or
            ' start later. It also stamps every row with the requested article id so the outer
            ' join can match on both columns.
            sql.Append(" (SELECT IDSCONTO, DESCR, PERC, :pIDARTICOLO AS IDARTICOLO, INIZIO_VALIDITA, FINE_VALIDITA FROM CODICI_SCONTO WHERE QTA_MIN = 0 AND QTA_SCONTATA = 0")
            sql.Append(" AND (INIZIO_VALIDITA > SYSDATE OR (INIZIO_VALIDITA <= SYSDATE AND FINE_VALIDITA IS NULL) OR (INIZIO_VALIDITA <= SYSDATE AND FINE_VALIDITA >= SYSDATE))")
            sql.Append(" ) CODICI_SCONTO, ")
            sql.Append(" (")
            ' Only overrides that have already started and have no end date take part.
            sql.Append(" SELECT IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA FROM CODICI_SCONTO_ARTICOLI")
            sql.Append(" WHERE")
            sql.Append(" IDARTICOLO = :pIDARTICOLO")
            sql.Append(" AND")
            sql.Append(" INIZIO_VALIDITA <= SYSDATE")
            sql.Append(" AND")
            sql.Append(" FINE_VALIDITA IS NULL")
            sql.Append(" ) CODICI_SCONTO_ARTICOLI")
            sql.Append(" WHERE")
            ' The Oracle (+) outer join keeps every code even without an override row; NVL above
            ' then turns its missing PERC_MAX into -2.
            sql.Append(" CODICI_SCONTO.IDSCONTO = CODICI_SCONTO_ARTICOLI.IDSCONTO(+)")
            sql.Append(" AND")
            sql.Append(" CODICI_SCONTO.IDARTICOLO = CODICI_SCONTO_ARTICOLI.IDARTICOLO(+)")
            sql.Append(" )")
            sql.Append(" ORDER BY")
            sql.Append(" IDSCONTO")
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sql.ToString, New Priradex.Data.clsParameters(":pIDARTICOLO", IdArticolo))
            While Not rs.EOF
                If Not rs.Fields("idsconto").IsNull Then
                    Dim nIdSconto As Long = rs.Fields("idsconto").Value
                    Dim nPercMax As Decimal = 0
                    ' A null perc_max leaves 0. With the NVL in the query this case does not
                    ' arise.
                    If Not rs.Fields("perc_max").IsNull Then
                        nPercMax = rs.Fields("perc_max").Value
                    End If
                    ' The first row for each id wins. If several overrides match one code,
                    ' ordering by IDSCONTO alone leaves their order unfixed, so which one is kept
                    ' is not fixed either.
                    If Not ht.ContainsKey(nIdSconto) Then
                        ht.Add(nIdSconto, New clsCodiceScontoArticolo(IdArticolo, New clsCodiceSconto(nIdSconto, Connection), nPercMax))
                    End If
                End If
                rs.MoveNext()
            End While
            rs.Close()
        Catch ex As Exception
            Throw
        End Try
        Return ht
    End Function
#End Region
#End Region

End Class
End Namespace
