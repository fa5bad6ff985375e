' Checks whether an article and its components have enough stock, and loads stock categories,
' movement types, tipo causale and causale records by id. clsCheckGiacenza takes a session id from
' a sequence when the caller has none. It passes that id with the article, serial, IdAnagrafica,
' category and quantity to the P_CHECK_QTA_G procedure. It can then list each component's stock,
' the quantities held by the same session and by other sessions, and the resulting balance.
' clsCausale, clsTipoCausale and clsCategoriaGiacenza, when built with a connection, read one row
' by id and store the instance in clsSingletonCollection unless the load threw; later instances
' for the same id copy the cached fields instead of querying. Loading a clsCausale builds its
' clsTipoCausale through that same cached path, and the tipo causale holds three clsTipoMovimento
' values decoded from single-letter codes.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports ClassiInterfaccia.clsListItem
Imports System.Text

Namespace ClassiArticoli

    Public Class clsCheckGiacenza

        ''' <summary>
        ''' Returns True only when the procedure's nRet output comes back as 0. Any exception gives
        ''' False, including a null or non-numeric nRet or an IdSessione of Nothing. IdSessione is
        ''' ByRef, so a session created here goes back to the caller, who can pass the same id to
        ''' CheckGiacenzaListaComponenti to separate this session's quantities from other sessions'.
        ''' </summary>
        Public Shared Function CheckGiacenza(Connection As IConnection, ByRef IdSessione As String, IdArticolo As Long, IdSeriale As Long, IdAnagrafica As Long, IdCatGiacenza As Long, Qta As Decimal, IdUdm As Long, ScalaUdm As Long) As Boolean
            Dim bRet As Boolean = False
            Try

                ' A blank or whitespace-only session id is replaced before binding. If the
                ' sequence read fails, the replacement is "" and the procedure is still called
                ' with it.
                If IdSessione.Trim = "" Then
                    IdSessione = CheckGiacenza_GET_SESSION_ID(Connection)
                End If
                Dim oParameters As New clsParameters
                Dim oParameter As clsParameter

                oParameter = New clsParameter("cIDSESSIONE", IdSessione, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nIDARTICOLO", IdArticolo, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nIDSERIALE", IdSeriale, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nIDANAGRAFICA", IdAnagrafica, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nIDCAT_GIACENZA", IdCatGiacenza, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nQTA", Qta, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nIDUDM", IdUdm, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter("nSCALA_UDM", ScalaUdm, ParameterDirection.Input)
                oParameters.Add(oParameter)

                ' The output parameter is seeded with a Long 0 so it carries a numeric type; the
                ' procedure's value replaces it after the call.
                Dim pRet As clsParameter = New clsParameter("nRet", Long.Parse("0"))
                pRet.Direction = ParameterDirection.Output
                oParameters.Add(pRet)

                Dim oSQL As New StringBuilder
                oSQL.Append("P_CHECK_QTA_G")

                ' The returned row count is not used; only the output parameter decides the
                ' result.
                Dim nRows As Decimal = Connection.ExecuteNonQuery(oSQL.ToString, oParameters, IConnectionCommand.StoredProcedure, False)

                ' nRet is read back through its string form, so an output of 0 gives True and an
                ' output of 3 gives False.
                bRet = Long.Parse(pRet.Value.ToString) = 0

            Catch ex As Exception
                ' The exception text is built and thrown away; the caller sees the failure only as
                ' False.
                ex.ToString()
                bRet = False
            End Try

            Return bRet
        End Function

        ''' <summary>
        ''' Each call consumes one value of SEQ_GIAC_SESSION, so every session id is new. Returns ""
        ''' when the query throws, finds no row or reads a null value.
        ''' </summary>
        Public Shared Function CheckGiacenza_GET_SESSION_ID(Connection As IConnection) As String
            Dim Ret As String = ""
            Try

                Dim oRS As IRecordSet
                ' TO_CHAR with a sixteen-zero format pads the number to 16 digits and adds a
                ' leading sign position, which TRIM removes. NEXTVAL 42 thus becomes
                ' 0000000000000042 after the fixed prefix.
                oRS = Connection.ExecuteQuery("SELECT 'LorlaVio'||TRIM(TO_CHAR(SEQ_GIAC_SESSION.NEXTVAL,'0000000000000000')) AS SESSION_ID_GIACENZA FROM DUAL")
                If Not oRS.EOF AndAlso Not oRS.Fields("SESSION_ID_GIACENZA").IsNull Then
                    Ret = oRS.Fields("SESSION_ID_GIACENZA").Value.ToString
                End If
                oRS.Close()

            Catch ex As Exception

            End Try

            Return Ret
        End Function

        ''' <summary>
        ''' Returns one clsItemCheckGiacenza per component of the article, sorted by description.
        ''' With FlagTuttiIComponenti False, only components whose balance is negative are kept. On
        ''' an exception the rows already read are returned, so the list can be partial or empty.
        ''' </summary>
        Public Shared Function CheckGiacenzaListaComponenti(Connection As IConnection, IdSessione As String, IdArticolo As Long, IdSeriale As Long, IdAnagrafica As Long, IdCatGiacenza As Long, Qta As Decimal, IdUdm As Long, ScalaUdm As Long, FlagTuttiIComponenti As Boolean) As List(Of clsItemCheckGiacenza)
            Dim Ret As New List(Of clsItemCheckGiacenza)
            Try

                Dim Sql As New StringBuilder
                Sql.Append("SELECT")
                Sql.Append(" DESC_COMPONENTI.DESCRIZIONE_ESTESA AS DESCRIZIONE,")
                Sql.Append(" LISTA_COMPONENTI.IDCOMPONENTE,")
                Sql.Append(" LISTA_COMPONENTI.IDUDM,")
                Sql.Append(" LISTA_COMPONENTI.SCALA_UDM,")
                Sql.Append(" LISTA_COMPONENTI.SIGLA,")
                Sql.Append(" LISTA_COMPONENTI.QTA_DA_AGGIUNGERE,")
                Sql.Append(" LISTA_COMPONENTI.QTA_GIACENZA,")
                Sql.Append(" LISTA_COMPONENTI.QTA_ORDINATA,")
                Sql.Append(" LISTA_COMPONENTI.QTA_IMPEGNATA,")
                ' SALDO_QTA is stock minus the quantity to add, minus this session's held
                ' quantity, minus other sessions' held quantity; QTA_ECCEDENTE is its absolute
                ' value. Example: 10 in stock, 4 to add, 3 held in this session and 5 in others
                ' gives SALDO_QTA -2 and QTA_ECCEDENTE 2.
                Sql.Append(" ABS(LISTA_COMPONENTI.QTA_GIACENZA - LISTA_COMPONENTI.QTA_DA_AGGIUNGERE - LISTA_COMPONENTI.QTA_ORDINATA - LISTA_COMPONENTI.QTA_IMPEGNATA) AS QTA_ECCEDENTE,")
                Sql.Append(" LISTA_COMPONENTI.QTA_GIACENZA - LISTA_COMPONENTI.QTA_DA_AGGIUNGERE - LISTA_COMPONENTI.QTA_ORDINATA - LISTA_COMPONENTI.QTA_IMPEGNATA AS SALDO_QTA")
                Sql.Append(" FROM")
                ' Descriptions come from distinct id and description pairs of V_RICERCA_ARTICOLI.
                ' An article with more than one distinct DESCRIZIONE_ESTESA therefore yields one
                ' output row per description.
                Sql.Append(" (SELECT DISTINCT IDARTICOLO AS IDCOMPONENTE, DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI) DESC_COMPONENTI,")
                Sql.Append(" (")
                Sql.Append(" SELECT")
                Sql.Append(" COMPONENTI.IDCOMPONENTE,")
                Sql.Append(" COMPONENTI.IDSERIALE,")
                Sql.Append(" COMPONENTI.IDUDM,")
                Sql.Append(" COMPONENTI.SCALA_UDM,")
                Sql.Append(" SCALA_UDM.SIGLA,")
                Sql.Append(" COMPONENTI.QTA_DA_AGGIUNGERE,")
                ' Stock sums only GIACENZE rows with IDSTATO = 1 for the same component and
                ' serial, limited to the bound IdAnagrafica and stock category. NVL turns "no
                ' rows" into 0 so the balance never becomes null.
                Sql.Append(" (SELECT NVL(SUM(QTA), 0) FROM GIACENZE ")
                Sql.Append("  WHERE ")
                Sql.Append("  GIACENZE.IDSTATO = 1 ")
                Sql.Append("  AND ")
                Sql.Append("  GIACENZE.IDARTICOLO = COMPONENTI.IDCOMPONENTE")
                Sql.Append("  AND")
                Sql.Append("  GIACENZE.IDSERIALE = COMPONENTI.IDSERIALE ")
                Sql.Append("  AND ")
                Sql.Append("  GIACENZE.IDANAGRAFICA = :pIDANAGRAFICA ")
                Sql.Append("  AND")
                Sql.Append("  GIACENZE.IDCAT_GIACENZA = :pIDCAT_GIACENZA) AS QTA_GIACENZA,")
                ' GIACENZE_IMPEGNATE is split by session: rows of the given session sum into
                ' QTA_ORDINATA and rows of any other session into QTA_IMPEGNATA. Unlike the stock
                ' sum, these sums are not filtered by serial.
                Sql.Append(" (SELECT NVL(SUM(GIACENZE_IMPEGNATE.QTA), 0) FROM GIACENZE_IMPEGNATE ")
                Sql.Append("  WHERE GIACENZE_IMPEGNATE.IDANAGRAFICA = :pIDANAGRAFICA ")
                Sql.Append("        AND GIACENZE_IMPEGNATE.IDCAT_GIACENZA = :pIDCAT_GIACENZA ")
                Sql.Append("        AND GIACENZE_IMPEGNATE.IDARTICOLO = COMPONENTI.IDCOMPONENTE")
                Sql.Append("        AND GIACENZE_IMPEGNATE.IDSESSIONE = :pIDSESSIONE) AS QTA_ORDINATA, ")
                Sql.Append(" (SELECT NVL(SUM(GIACENZE_IMPEGNATE.QTA), 0) FROM GIACENZE_IMPEGNATE ")
                Sql.Append("  WHERE GIACENZE_IMPEGNATE.IDANAGRAFICA = :pIDANAGRAFICA ")
                Sql.Append("        AND GIACENZE_IMPEGNATE.IDCAT_GIACENZA = :pIDCAT_GIACENZA ")
                Sql.Append("        AND GIACENZE_IMPEGNATE.IDARTICOLO = COMPONENTI.IDCOMPONENTE")
                Sql.Append("        AND GIACENZE_IMPEGNATE.IDSESSIONE <> :pIDSESSIONE) AS QTA_IMPEGNATA ")
                Sql.Append(" FROM")
                ' The inner join with SCALA_UDM on unit and scale supplies SIGLA. A component
                ' whose unit and scale pair has no SCALA_UDM row is dropped from the result.
                Sql.Append(" SCALA_UDM,")
                ' Rows returned by the table function F_COMPONENTI_ARTICOLO for the bound article,
                ' serial, quantity and scale are grouped. Repeated component, serial, unit and
                ' scale combinations have their quantities summed into QTA_DA_AGGIUNGERE.
                Sql.Append(" (SELECT ")
                Sql.Append("  IDARTICOLO AS IDCOMPONENTE, ")
                Sql.Append("  IDSERIALE, ")
                Sql.Append("  IDUDM, ")
                Sql.Append("  SCALA_UDM, ")
                Sql.Append("  SUM(QTA) AS QTA_DA_AGGIUNGERE ")
                Sql.Append("  FROM ")
                Sql.Append("  TABLE(F_COMPONENTI_ARTICOLO(:pIDARTICOLO, :pIDSERIALE, :pQTA, :pSCALA_UDM))")
                Sql.Append("  GROUP BY ")
                Sql.Append("  IDARTICOLO, ")
                Sql.Append("  IDSERIALE, ")
                Sql.Append("  IDUDM, ")
                Sql.Append("  SCALA_UDM) COMPONENTI")
                Sql.Append(" WHERE")
                Sql.Append(" COMPONENTI.IDUDM = SCALA_UDM.IDUDM")
                Sql.Append(" AND")
                Sql.Append(" COMPONENTI.SCALA_UDM = SCALA_UDM.SCALA_UDM")
                Sql.Append(" ) LISTA_COMPONENTI")
                Sql.Append(" WHERE")
                Sql.Append(" LISTA_COMPONENTI.IDCOMPONENTE = DESC_COMPONENTI.IDCOMPONENTE")
                Sql.Append(" AND")
                ' With :pFLAG_ALL = 1 every component passes. With 0, only components whose
                ' balance (the same expression as SALDO_QTA) is below zero pass, so a balance of
                ' exactly 0 is left out.
                Sql.Append(" (:pFLAG_ALL = 1 OR (LISTA_COMPONENTI.QTA_GIACENZA - LISTA_COMPONENTI.QTA_DA_AGGIUNGERE - LISTA_COMPONENTI.QTA_ORDINATA - LISTA_COMPONENTI.QTA_IMPEGNATA) < 0)")
                Sql.Append(" ORDER BY")
                Sql.Append(" DESC_COMPONENTI.DESCRIZIONE_ESTESA")

                Dim oParameters As New clsParameters

                Dim oParameter As clsParameter

                ' These parameter names carry the colon used by the placeholders in the statement,
                ' unlike the stored-procedure parameter names in CheckGiacenza.
                oParameter = New clsParameter(":pIDSESSIONE", IdSessione, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter(":pIDARTICOLO", IdArticolo, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter(":pIDSERIALE", IdSeriale, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter(":pIDANAGRAFICA", IdAnagrafica, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter(":pIDCAT_GIACENZA", IdCatGiacenza, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter(":pQTA", Qta, ParameterDirection.Input)
                oParameters.Add(oParameter)

                oParameter = New clsParameter(":pSCALA_UDM", ScalaUdm, ParameterDirection.Input)
                oParameters.Add(oParameter)

                ' IIf turns the Boolean into 1 or 0 to match the numeric comparison in the filter.
                oParameter = New clsParameter(":pFLAG_ALL", IIf(FlagTuttiIComponenti, 1, 0), ParameterDirection.Input)
                oParameters.Add(oParameter)

                Dim oRS As IRecordSet = Connection.ExecuteQuery(Sql.ToString(), oParameters)
                Do Until oRS.EOF
                    ' Each column is parsed from its string form. A null or unparsable value
                    ' throws, which ends the loop and returns the items collected so far.
                    Dim mItemCheckGiacenza As New clsItemCheckGiacenza(oRS.Fields("DESCRIZIONE").Value.ToString(), Long.Parse(oRS.Fields("IDCOMPONENTE").Value.ToString()), Long.Parse(oRS.Fields("IDUDM").Value.ToString()), Long.Parse(oRS.Fields("SCALA_UDM").Value.ToString()), oRS.Fields("SIGLA").Value.ToString(), Decimal.Parse(oRS.Fields("QTA_DA_AGGIUNGERE").Value.ToString()), Decimal.Parse(oRS.Fields("QTA_GIACENZA").Value.ToString()), Decimal.Parse(oRS.Fields("QTA_ORDINATA").Value.ToString()), Decimal.Parse(oRS.Fields("QTA_IMPEGNATA").Value.ToString()), Decimal.Parse(oRS.Fields("QTA_ECCEDENTE").Value.ToString()), Decimal.Parse(oRS.Fields("SALDO_QTA").Value.ToString()))
                    Ret.Add(mItemCheckGiacenza)

                    oRS.MoveNext()
                Loop
                oRS.Close()
            Catch ex As Exception

            End Try

            Return Ret
        End Function

    End Class

    ''' <summary>
    ''' Holds a stock category id and its description. Only the constructor that takes a connection
    ''' reads the database or uses the shared cache; the other two constructors only set fields.
    ''' </summary>
    Public Class clsCategoriaGiacenza

        ''' <summary>
        ''' Without an id argument the category id defaults to 2.
        ''' </summary>
        Private nIdCategoria As Long = 2
        Private cDescr As String = ""
        ''' <summary>
        ''' Set when InitCategoriaGiacenza throws. It keeps the instance out of the cache, so a
        ''' later construction for the same id queries again.
        ''' </summary>
        Private bCaricamentoFallito As Boolean = False
        Private oConnection As IConnection

        Public Sub New()

        End Sub

        Public Sub New(ByVal IdCategoria As Long)
            nIdCategoria = IdCategoria
        End Sub

        ''' <summary>
        ''' An instance reads the database only while its id is not cached, and becomes the cached
        ''' entry unless the load failed.
        ''' Later instances copy the cached fields, including the cached connection, and the
        ''' Connection argument is then not kept.
        ''' </summary>
        Public Sub New(ByVal IdCategoria As Long, ByVal Connection As IConnection)
            Dim oRet As clsCategoriaGiacenza = Nothing

            Try
                ' A missing key, or any exception from the lookup or the cast, leaves oRet as
                ' Nothing and leads to a database load.
                oRet = DirectCast(clsSingletonCollection.Objects("CATEGORIE_GIACENZA", IdCategoria.ToString), clsCategoriaGiacenza)
            Catch ex As Exception
            End Try
            If oRet Is Nothing Then
                nIdCategoria = IdCategoria
                Me.Connection = Connection
                Me.InitCategoriaGiacenza()
                ' The instance is cached even when no row was found, but not when the load failed.
                ' Later instances for this id then copy the same description without querying again.
                If Not bCaricamentoFallito Then
                    clsSingletonCollection.Objects("CATEGORIE_GIACENZA", IdCategoria.ToString) = Me
                End If
            Else
                nIdCategoria = oRet.nIdCategoria
                cDescr = oRet.cDescr
                oConnection = oRet.oConnection
            End If
        End Sub

        Public ReadOnly Property IdCategoria() As Long
            Get
                Return nIdCategoria
            End Get
        End Property

        ''' <summary>
        ''' Setting the connection after construction does not reload the description; only the
        ''' cached constructor calls InitCategoriaGiacenza.
        ''' </summary>
        Public Property Connection() As IConnection
            Get
                Return oConnection
            End Get
            Set(ByVal value As IConnection)
                oConnection = value
            End Set
        End Property

        Public ReadOnly Property Descr() As String
            Get
                Return cDescr
            End Get
        End Property

        ''' <summary>
        ''' Opens the connection when it is not already open, then reads descr for the id. No
        ''' connection, a connection that stays closed, no row or a null descr all leave Descr as ""
        ''' without marking a failure.
        ''' </summary>
        Private Sub InitCategoriaGiacenza()
            Try
                If Not Connection Is Nothing Then
                    If Connection.State <> ConnectionState.Open Then
                        Connection.Open()
                    End If
                    If Connection.State = ConnectionState.Open Then
                        Dim cSQL As String = "select * from categorie_giacenza where idcategoria = :pIDCATEGORIA"
                        Dim oRecordSet As IRecordSet

                        oRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDCATEGORIA", IdCategoria))
                        If Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("descr").IsNull Then
                            cDescr = oRecordSet.Fields("descr").Value.ToString
                        End If
                        oRecordSet.Close()
                    End If
                End If
            Catch ex As Exception
                bCaricamentoFallito = True
            End Try
        End Sub

        ''' <summary>
        ''' The copy shares the same connection object and does not touch the cache.
        ''' </summary>
        Public Function Clone() As clsCategoriaGiacenza
            Dim oRet As New clsCategoriaGiacenza

            oRet.nIdCategoria = Me.nIdCategoria
            oRet.cDescr = Me.cDescr
            oRet.oConnection = Me.oConnection

            Return oRet
        End Function

    End Class

    ''' <summary>
    ''' Wraps a movement code. E, U and N each set a description and make one of the three flags
    ''' True. Any other code, including "", leaves the description empty and all three flags False.
    ''' </summary>
    Public Class clsTipoMovimento
        Private cTipoMovimento As String = ""
        Private cDescr As String = ""

        Public Sub New()

        End Sub

        Public Sub New(ByVal TipoMovimento As String)
            cTipoMovimento = TipoMovimento

            Select Case cTipoMovimento
                Case "E"
                    cDescr = "Entrata"
                Case "U"
                    cDescr = "Uscita"
                Case "N"
                    cDescr = "Nessuna movimentazione"
            End Select
        End Sub

        Public ReadOnly Property Entrata() As Boolean
            Get
                Return cTipoMovimento = "E"
            End Get
        End Property

        Public ReadOnly Property Uscita() As Boolean
            Get
                Return cTipoMovimento = "U"
            End Get
        End Property

        Public ReadOnly Property NessunaMovimentazione() As Boolean
            Get
                Return cTipoMovimento = "N"
            End Get
        End Property

        Public ReadOnly Property Tipo() As String
            Get
                Return cTipoMovimento
            End Get
        End Property

        Public Function Clone() As clsTipoMovimento
            Dim oRet As New clsTipoMovimento

            oRet.cTipoMovimento = cTipoMovimento
            oRet.cDescr = cDescr

            Return oRet
        End Function
    End Class

    ''' <summary>
    ''' The three clsTipoMovimento fields stay Nothing until they are loaded or built from codes;
    ''' Clone and the cached constructor both handle that case.
    ''' </summary>
    Public Class clsTipoCausale

        Private nIdTipoCausale As Long = 0
        Private cDescr As String = ""
        Private oTipoMovimento As clsTipoMovimento
        Private oCarico As clsTipoMovimento
        Private oScarico As clsTipoMovimento
        Private bCaricamentoFallito As Boolean = False
        Private oConnection As IConnection

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds the type from the given values without touching the database or the cache. Each
        ''' code goes through clsTipoMovimento, so an unknown code gives all-False flags.
        ''' </summary>
        Public Sub New(ByVal IdTipoCausale As Long, ByVal Descr As String, ByVal TipoMovimento As String, ByVal Carico As String, ByVal Scarico As String)
            nIdTipoCausale = IdTipoCausale
            cDescr = Descr
            oTipoMovimento = New clsTipoMovimento(TipoMovimento)
            oCarico = New clsTipoMovimento(Carico)
            oScarico = New clsTipoMovimento(Scarico)
        End Sub

        ''' <summary>
        ''' Unlike clsCategoriaGiacenza, id and connection are taken from the arguments before the
        ''' cache lookup. A cache hit therefore keeps the caller's connection and copies only the
        ''' description and movement values.
        ''' </summary>
        Public Sub New(ByVal IdTipoCausale As Long, ByVal Connection As IConnection)
            Dim oRet As clsTipoCausale = Nothing

            nIdTipoCausale = IdTipoCausale
            Me.Connection = Connection
            Try
                oRet = DirectCast(clsSingletonCollection.Objects("TIPO_CAUSALE", IdTipoCausale.ToString), clsTipoCausale)
            Catch ex As Exception
            End Try
            If oRet Is Nothing Then
                InitTipoCausale()
                ' The instance is cached even when no row exists; its three movement values then
                ' stay Nothing.
                If Not bCaricamentoFallito Then clsSingletonCollection.Objects("TIPO_CAUSALE", IdTipoCausale.ToString) = Me
            Else
                cDescr = oRet.cDescr
                ' The cached movement objects are cloned, so this instance never shares them with
                ' the cached one.
                oTipoMovimento = If(oRet.oTipoMovimento Is Nothing, Nothing, oRet.oTipoMovimento.Clone)
                oCarico = If(oRet.Carico Is Nothing, Nothing, oRet.Carico.Clone)
                oScarico = If(oRet.Scarico Is Nothing, Nothing, oRet.Scarico.Clone)
            End If
        End Sub

        Public ReadOnly Property IdTipoCausale() As Long
            Get
                Return nIdTipoCausale
            End Get
        End Property

        Public ReadOnly Property Descr() As String
            Get
                Return cDescr
            End Get
        End Property

        Public ReadOnly Property TipoMovimento() As clsTipoMovimento
            Get
                Return oTipoMovimento
            End Get
        End Property

        Public ReadOnly Property Carico() As clsTipoMovimento
            Get
                Return oCarico
            End Get
        End Property

        Public ReadOnly Property Scarico() As clsTipoMovimento
            Get
                Return oScarico
            End Get
        End Property

        Public Property Connection() As IConnection
            Get
                Return oConnection
            End Get
            Set(ByVal value As IConnection)
                oConnection = value
            End Set
        End Property

        ''' <summary>
        ''' Reads one tipo_causale row. A null tipo_movimento, carico or scarico becomes code N,
        ''' while a missing row leaves all three Nothing. Any exception sets bCaricamentoFallito,
        ''' which keeps the instance out of the cache.
        ''' </summary>
        Private Sub InitTipoCausale()
            Try
                If Not Connection Is Nothing Then
                    If Connection.State <> ConnectionState.Open Then
                        Connection.Open()
                    End If
                    If Connection.State = ConnectionState.Open Then
                        Dim cSQL As String = "select * from tipo_causale where idtipo_causale = :pIDTIPO_CAUSALE"
                        Dim oRecordSet As IRecordSet

                        oRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDTIPO_CAUSALE", IdTipoCausale))
                        If Not oRecordSet.EOF Then
                            If Not oRecordSet.Fields("descr").IsNull Then
                                cDescr = oRecordSet.Fields("descr").Value.ToString
                            End If
                            If Not oRecordSet.Fields("tipo_movimento").IsNull Then
                                oTipoMovimento = New clsTipoMovimento(oRecordSet.Fields("tipo_movimento").Value.ToString)
                            Else
                                oTipoMovimento = New clsTipoMovimento("N")
                            End If
                            If Not oRecordSet.Fields("carico").IsNull Then
                                oCarico = New clsTipoMovimento(oRecordSet.Fields("carico").Value.ToString)
                            Else
                                oCarico = New clsTipoMovimento("N")
                            End If
                            If Not oRecordSet.Fields("scarico").IsNull Then
                                oScarico = New clsTipoMovimento(oRecordSet.Fields("scarico").Value.ToString)
                            Else
                                oScarico = New clsTipoMovimento("N")
                            End If
                        End If
                        oRecordSet.Close()
                    End If
                End If
            Catch ex As Exception
                bCaricamentoFallito = True
            End Try
        End Sub

        ''' <summary>
        ''' Returns the description, which is "" when nothing was loaded.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return cDescr
        End Function

        ''' <summary>
        ''' Before copying, any movement value that is Nothing on this instance is replaced with an
        ''' N movement. Clone therefore changes the source as well as returning a copy with non-null
        ''' movements, and the copy shares the same connection.
        ''' </summary>
        Public Function Clone() As clsTipoCausale
            Dim oRet As New clsTipoCausale

            oRet.nIdTipoCausale = Me.nIdTipoCausale
            oRet.cDescr = Me.cDescr
            If oTipoMovimento Is Nothing Then
                oTipoMovimento = New clsTipoMovimento("N")
            End If
            oRet.oTipoMovimento = oTipoMovimento.Clone
            If oCarico Is Nothing Then
                oCarico = New clsTipoMovimento("N")
            End If
            oRet.oCarico = oCarico.Clone
            If oScarico Is Nothing Then
                oScarico = New clsTipoMovimento("N")
            End If
            oRet.oScarico = oScarico.Clone
            oRet.oConnection = Me.oConnection

            Return oRet
        End Function

    End Class

    ''' <summary>
    ''' Holds a causale id, its description and its clsTipoCausale, loaded through the same per-id
    ''' cache as the other classes under the CAUSALE key.
    ''' </summary>
    Public Class clsCausale
        Private nIdCausale As Long = 0
        Private cDescr As String = ""
        Private oTipoCausale As clsTipoCausale
        Private bCaricamentoFallito As Boolean = False
        Private oConnection As IConnection

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores the given clsTipoCausale reference as is, with no copy and no database access.
        ''' </summary>
        Public Sub New(ByVal IdCausale As Long, ByVal Descr As String, TipoCausale As clsTipoCausale)
            nIdCausale = IdCausale
            cDescr = Descr
            oTipoCausale = TipoCausale
        End Sub

        ''' <summary>
        ''' The cache key is the id as passed. On a cache hit the description is copied and the
        ''' cached tipo causale cloned, while the id and connection come from the arguments.
        ''' </summary>
        Public Sub New(ByVal IdCausale As Long, ByVal Connection As IConnection)
            Dim oRet As clsCausale = Nothing

            nIdCausale = IdCausale
            oConnection = Connection
            Try
                oRet = DirectCast(clsSingletonCollection.Objects("CAUSALE", IdCausale.ToString), clsCausale)
            Catch ex As Exception
            End Try
            If oRet Is Nothing Then
                ' Loading also builds the clsTipoCausale through its own cached constructor, so
                ' one call can query both causali and tipo_causale.
                Me.InitCausale()
                If Not bCaricamentoFallito Then clsSingletonCollection.Objects("CAUSALE", IdCausale.ToString) = Me
            Else
                cDescr = oRet.cDescr
                oTipoCausale = If(oRet.TipoCausale Is Nothing, Nothing, oRet.TipoCausale.Clone)
            End If
        End Sub

        Public ReadOnly Property IdCausale() As Long
            Get
                Return nIdCausale
            End Get
        End Property

        Public ReadOnly Property Descr() As String
            Get
                Return cDescr
            End Get
        End Property

        Public ReadOnly Property TipoCausale() As clsTipoCausale
            Get
                Return oTipoCausale
            End Get
        End Property

        Public Property Connection() As IConnection
            Get
                Return oConnection
            End Get
            Set(ByVal value As IConnection)
                oConnection = value
            End Set
        End Property

        Private Sub InitCausale()
            Try
                If Not Connection Is Nothing Then
                    If Connection.State <> ConnectionState.Open Then
                        Connection.Open()
                    End If
                    If Connection.State = ConnectionState.Open Then
                        ' An id of 0 is replaced by 2 before the query. The instance then holds id
                        ' 2 but is cached under the key "0" built from the constructor argument.
                        If nIdCausale = 0 Then
                            nIdCausale = 2
                        End If
                        Dim cSQL As String = "select * from causali where idcausale = :pIDCAUSALE"
                        Dim oRecordSet As IRecordSet

                        oRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDCAUSALE", IdCausale))
                        If Not oRecordSet.EOF Then
                            If Not oRecordSet.Fields("descr").IsNull Then
                                cDescr = oRecordSet.Fields("descr").Value.ToString
                            End If
                            If Not oRecordSet.Fields("idtipo_causale").IsNull Then
                                oTipoCausale = New clsTipoCausale(CLng(oRecordSet.Fields("idtipo_causale").Value), Me.Connection)
                            Else
                                ' A null idtipo_causale still creates a tipo causale, using id 0
                                ' through the cached constructor; a missing causali row leaves
                                ' TipoCausale as Nothing.
                                oTipoCausale = New clsTipoCausale(0, Me.Connection)
                            End If
                        End If
                        oRecordSet.Close()
                    End If
                End If
            Catch ex As Exception
                bCaricamentoFallito = True
            End Try
        End Sub

        ''' <summary>
        ''' Always returns a copy with a TipoCausale that is not Nothing. That is a clone of this
        ''' instance's tipo causale when there is one; otherwise it is a tipo causale for id 0 built
        ''' with the shared connection, which may come from the cache or the database.
        ''' </summary>
        Public Function Clone() As clsCausale
            Dim oRet As New clsCausale

            oRet.nIdCausale = nIdCausale
            oRet.cDescr = cDescr
            oRet.oConnection = oConnection
            If Not oTipoCausale Is Nothing Then
                oRet.oTipoCausale = oTipoCausale.Clone
            Else
                oRet.oTipoCausale = New clsTipoCausale(0, oRet.oConnection)
            End If

            Return oRet
        End Function

    End Class

End Namespace
