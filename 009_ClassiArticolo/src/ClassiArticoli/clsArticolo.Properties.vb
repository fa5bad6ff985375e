' Holds the persistence routines and most public properties of the article class. The discount
' codes, scale flag, stock settings and receipt coupon are written from in-memory state to their
' tables, while the properties expose fields, price lists and variants. Every save routine runs
' through Connection and keys its rows by IdArticolo, so both must be set before any of them is
' called. Price-list lookups scan ListiniArticolo in collection order and stop at a match. The
' variant properties fall back from the article's own variants to those of its category. Most
' routines catch exceptions silently, so a failing statement ends them without raising.
Imports ClassiInterfaccia.ClassiInterfaccia
Namespace ClassiArticoli

    Partial Public Class clsArticolo

#Region "Campi Private"


#End Region

#Region "Lista dei Codici Sconto Abbinati All'articolo"
        ''' <summary>
        ''' Scans every discount attached to the article and returns the quantity-discount code
        ''' whose CalcQtaScontataTotale gives the largest positive amount for nQta. Entries with no
        ''' code, with PercMax of -2, or not marked IsScontoInQuantita are skipped, and Nothing
        ''' comes back when no code yields more than zero. Example: if two codes give 3 and 5 for
        ''' the same quantity, the one giving 5 is returned.
        ''' </summary>
        Public Function CheckIdScontoInQuantita(ByVal nQta As Decimal _
                                      ) As ClassiArticoli.clsCodiceSconto
            'Torna lo sconto Abbinato che ha maggiore importo 
            'rispetto alla quantià passata ai parametri
            Dim oScontoRet As ClassiArticoli.clsCodiceSconto = Nothing
            ' Best amount found so far. Because it starts at zero and only positive amounts are
            ' considered, the first qualifying code always takes the lead through the first
            ' branch.
            Dim nImporto As Decimal = 0
            Try
                ' Each entry of CodiciSconto is read as a DictionaryEntry whose Value is cast to
                ' clsCodiceScontoArticolo. When the collection is Nothing the loop is skipped and
                ' the result is Nothing.
                If CodiciSconto IsNot Nothing Then
                    For Each OCodiceScontoDE As DictionaryEntry _
                        In CodiciSconto
                        ' The per-entry Try means a failing entry, such as a value that cannot be
                        ' cast or a code whose calculation throws, is skipped while the scan goes
                        ' on with the next one.
                        Try
                            Dim OCodiceScontoArticolo As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = OCodiceScontoDE.Value
                            If Not OCodiceScontoArticolo.CodiceSconto Is Nothing Then
                                ' A PercMax of -2 removes the association from the choice whatever
                                ' the code's own settings are.
                                If OCodiceScontoArticolo.PercMax <> -2 AndAlso _
                                    OCodiceScontoArticolo.CodiceSconto.IsScontoInQuantita Then
                                    Dim nImportoSconto As Decimal
                                    ' The amount comes from the code's own calculation for the
                                    ' requested quantity. Results of zero or below never compete.
                                    nImportoSconto = OCodiceScontoArticolo.CodiceSconto.CalcQtaScontataTotale(nQta)
                                    If nImportoSconto > 0 Then
                                        If nImportoSconto > nImporto Then
                                            'Se lo sconto trovato ha un importo maggiore rispetto 
                                            'al valore di nImporto allora è questo lo sconto ottimale
                                            nImporto = nImportoSconto
                                            oScontoRet = OCodiceScontoArticolo.CodiceSconto
                                        ElseIf Not oScontoRet Is Nothing Then
                                            'Se lo sconto trovato ha un importo uguale rispetto 
                                            'al valore di nImporto allora potrebbe già essere stato trovato uno sconto 
                                            'precedentemente con lo stesso importo, in questo caso verrà testata
                                            'la quantità minima per stabilire quale dei due è lo sconto ottimale
                                            If nImportoSconto = nImporto AndAlso _
                                                oScontoRet.QtaMin < OCodiceScontoArticolo.CodiceSconto.QtaMin Then
                                                ' On an equal amount, the later code replaces the
                                                ' current one only when its QtaMin is strictly
                                                ' larger. Among ties the highest minimum quantity is
                                                ' kept, and for equal QtaMin the first one
                                                ' enumerated stays. Example: two codes both giving
                                                ' 5, with QtaMin 2 and 6, end with the QtaMin 6
                                                ' code.
                                                nImporto = nImportoSconto
                                                oScontoRet = OCodiceScontoArticolo.CodiceSconto
                                            End If
                                        Else
                                            nImporto = nImportoSconto
                                            oScontoRet = OCodiceScontoArticolo.CodiceSconto
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                    Next
                End If
            Catch ex As Exception
                ' An error outside the per-entry handling discards any choice already made, so the
                ' caller gets Nothing rather than a best-so-far code.
                oScontoRet = Nothing
            End Try
            Return oScontoRet
        End Function
        ''' <summary>
        ''' Brings CODICI_SCONTO_ARTICOLI into line with the in-memory CodiciSconto, one entry with
        ''' a code at a time. If no row exists for the article and discount, one is inserted. If the
        ''' stored PERC_MAX differs, the current row is closed, copied to
        ''' CODICI_SCONTO_ARTICOLI_ARK, deleted, and the new value inserted. A matching PERC_MAX
        ''' leaves the row untouched. Stored rows whose discount is no longer in CodiciSconto are
        ''' not visited by this loop.
        ''' </summary>
        Public Sub SaveCodiciSconto()
            Dim cSql As String
            Dim oParameters As Priradex.Data.clsParameters
            Try
                cSql = ""
                If CodiciSconto IsNot Nothing Then
                    For Each OCodiceScontoDE As DictionaryEntry _
                        In CodiciSconto
                        ' The per-entry Try keeps one failing discount from stopping the rest of
                        ' the loop.
                        Try
                            Dim OCodiceScontoArticolo As _
                                ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo _
                                = OCodiceScontoDE.Value
                            If Not OCodiceScontoArticolo.CodiceSconto Is Nothing Then
                                ' A fresh parameter collection is built for every statement, so
                                ' each command carries exactly the bind names its SQL uses.
                                oParameters = New Priradex.Data.clsParameters()
                                oParameters.Add(":pIDARTICOLO", IdArticolo)
                                oParameters.Add(":pIDSCONTO", OCodiceScontoArticolo.CodiceSconto.IdSconto)
                                cSql = "select PERC_MAX from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                ' The stored PERC_MAX for this article and discount decides the
                                ' path: insert when missing, replace when different, nothing when
                                ' equal.
                                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql, oParameters)
                                If Not oRs.EOF Then
                                    ' When the values differ, the steps below must stay in this
                                    ' order. FINE_VALIDITA is stamped before the copy so the
                                    ' archived row records when it stopped applying, and the copy
                                    ' must come before the delete or there would be nothing left
                                    ' to archive.
                                    If oRs.Fields("perc_max").Value <> OCodiceScontoArticolo.PercMax Then
                                        'Cancello Dalla tabella indice e poi inserisco anche nella
                                        'tabella ARK!!!
                                        'Chiudo lo sconto in corso in base all'id IdArticolo/IdSconto
                                        oParameters = New Priradex.Data.clsParameters()
                                        oParameters.Add(":pIDARTICOLO", IdArticolo)
                                        oParameters.Add(":pIDSCONTO", OCodiceScontoArticolo.CodiceSconto.IdSconto)
                                        cSql = "update CODICI_SCONTO_ARTICOLI set FINE_VALIDITA = sysdate " & _
                                            "where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                        Connection.ExecuteNonQuery(cSql, oParameters, False)
                                        'inserisco nella tabella ARK
                                        oParameters = New Priradex.Data.clsParameters()
                                        oParameters.Add(":pIDARTICOLO", IdArticolo)
                                        oParameters.Add(":pIDSCONTO", OCodiceScontoArticolo.CodiceSconto.IdSconto)
                                        ' The archive insert has no column list, so it fills the
                                        ' target table positionally. The column order of
                                        ' CODICI_SCONTO_ARTICOLI_ARK has to match IDARTICOLO,
                                        ' IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA.
                                        cSql = "insert into CODICI_SCONTO_ARTICOLI_ARK " & _
                                        "select IDARTICOLO, IDSCONTO, PERC_MAX, " & _
                                        "INIZIO_VALIDITA, FINE_VALIDITA " & _
                                        "from CODICI_SCONTO_ARTICOLI " & _
                                        "where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                        Connection.ExecuteNonQuery(cSql, oParameters, False)
                                        'Cancella dalla tabella indice
                                        oParameters = New Priradex.Data.clsParameters()
                                        oParameters.Add(":pIDARTICOLO", IdArticolo)
                                        oParameters.Add(":pIDSCONTO", OCodiceScontoArticolo.CodiceSconto.IdSconto)
                                        cSql = "delete from CODICI_SCONTO_ARTICOLI " & _
                                            "where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                        ' After this delete the pair has no active row. If the new
                                        ' PercMax is neither -1 nor positive (for example 0 or
                                        ' -2), nothing is inserted again, so changing to such a
                                        ' value amounts to archiving and removing the association.
                                        Connection.ExecuteNonQuery(cSql, oParameters, False)
                                        ' Only -1 or a positive PercMax is persisted. Example: 5
                                        ' inserts a row starting at sysdate with a null
                                        ' FINE_VALIDITA, while 0 leaves no row.
                                        If OCodiceScontoArticolo.PercMax = -1 Or OCodiceScontoArticolo.PercMax > 0 Then
                                            oParameters = New Priradex.Data.clsParameters()
                                            cSql = _
                                            "insert into CODICI_SCONTO_ARTICOLI " & _
                                            "(IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA) " & _
                                            "values " & _
                                            " (:pIDARTICOLO, :pIDSCONTO, :pPERC_MAX, sysdate, null)"
                                            oParameters.Add(":pIDARTICOLO", IdArticolo)
                                            oParameters.Add(":pIDSCONTO", OCodiceScontoArticolo.CodiceSconto.IdSconto)
                                            oParameters.Add(":pPERC_MAX", OCodiceScontoArticolo.PercMax)
                                            Connection.ExecuteNonQuery(cSql, oParameters, False)
                                        End If
                                    End If
                                Else
                                    'inserisce nella tabella INDICE se lo 
                                    'sconto non è ancora abbinato all'articolo
                                    If OCodiceScontoArticolo.PercMax = -1 Or OCodiceScontoArticolo.PercMax > 0 Then
                                        ' A discount not yet stored for the article gets a row
                                        ' under the same -1 or positive rule. Any other PercMax is
                                        ' not written at all.
                                        oParameters = New Priradex.Data.clsParameters()
                                        cSql = _
                                        "insert into CODICI_SCONTO_ARTICOLI " & _
                                        "(IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA) " & _
                                        "values " & _
                                        " (:pIDARTICOLO, :pIDSCONTO, :pPERC_MAX, sysdate, null)"
                                        oParameters.Add(":pIDARTICOLO", IdArticolo)
                                        oParameters.Add(":pIDSCONTO", OCodiceScontoArticolo.CodiceSconto.IdSconto)
                                        oParameters.Add(":pPERC_MAX", OCodiceScontoArticolo.PercMax)
                                        Connection.ExecuteNonQuery(cSql, oParameters, False)
                                    End If
                                End If
                                ' The recordset is closed only after the write statements for this
                                ' entry have run on the same connection.
                                oRs.Close()
                            End If
                        Catch ex As Exception

                        End Try

                    Next
                End If
            Catch ex As Exception

            End Try
        End Sub

#End Region
#Region "Flag Bilancia"

        ''' <summary>
        ''' Mirrors FlagBilancia into articoli_da_pesare, where the presence of a row for the
        ''' article means the flag is set. An existing row is deleted when the flag is False, a
        ''' missing one is inserted when it is True, and otherwise nothing is written.
        ''' </summary>
        Public Sub SaveFlagBilancia()
            Dim cSql As String
            Try
                ' Only whether a row exists matters; none of the selected columns is read.
                cSql = "select * from articoli_da_pesare where idarticolo = " & IdArticolo.ToString
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
                If Not oRs.EOF Then
                    If FlagBilancia = False Then
                        cSql = "delete from articoli_da_pesare where idarticolo = " & IdArticolo.ToString
                        Connection.ExecuteNonQuery(cSql, False)
                    End If
                Else
                    If FlagBilancia = True Then
                        cSql = "insert into articoli_da_pesare (idarticolo) values(" & IdArticolo.ToString & ")"
                        Connection.ExecuteNonQuery(cSql, False)
                    End If
                End If
                oRs.Close()
            Catch ex As Exception

            End Try
        End Sub

#End Region
#Region "Flags Giacenza"

        ''' <summary>
        ''' Replaces the article's stock-settings row. It deletes whatever ARTICOLI_FLAGS_GIACENZA
        ''' holds for IdArticolo, then inserts one fresh row from ScaricoImmediato, QtaScortaMinima,
        ''' QtaScortaMassima and GetTempoRiordinoToDate. Deleting first means repeated saves never
        ''' pile up rows for the same article.
        ''' </summary>
        Public Sub SaveFlagsGiacenza()
            Dim cSql As String
            Try
                cSql = "delete from ARTICOLI_FLAGS_GIACENZA where idarticolo = " & IdArticolo.ToString
                Connection.ExecuteNonQuery(cSql, False)
                Dim oParameters As New Priradex.Data.clsParameters()
                oParameters.Add(":pIDARTICOLO", IdArticolo)
                ' The Boolean is stored as 1 or 0. IIf returns Object, so the parameter receives a
                ' boxed Integer.
                oParameters.Add(":pSCARICO_IMMEDIATO", IIf(ScaricoImmediato = True, 1, 0))
                oParameters.Add(":pQTA_SCORTA_MINIMA", QtaScortaMinima)
                oParameters.Add(":pQTA_SCORTA_MASSIMA", QtaScortaMassima)
                oParameters.Add(":pTEMPO_RIORDINO", GetTempoRiordinoToDate)
                cSql = _
                    "INSERT INTO ARTICOLI_FLAGS_GIACENZA " & _
                    "(IDARTICOLO, SCARICO_IMMEDIATO, QTA_SCORTA_MINIMA, QTA_SCORTA_MASSIMA, TEMPO_RIORDINO) " & _
                    "VALUES (:pIDARTICOLO, :pSCARICO_IMMEDIATO, :pQTA_SCORTA_MINIMA, :pQTA_SCORTA_MASSIMA, :pTEMPO_RIORDINO)"
                Connection.ExecuteNonQuery(cSql, oParameters, False)
            Catch ex As Exception

            End Try
        End Sub

#End Region
#Region "Articolo Coupon Sconto in Scontrino"
        ''' <summary>
        ''' Deletes the article's articoli_coupon row and writes a new one only when
        ''' EmettereCouponInScontrino is set, so clearing the flag removes the coupon settings
        ''' entirely.
        ''' </summary>
        Public Sub SaveFlagEmettereCoupon()
            Dim cSql As String = ""
            Try
                cSql = "delete from articoli_coupon where idarticolo = " & IdArticolo.ToString
                Connection.ExecuteNonQuery(cSql, False)
                If EmettereCouponInScontrino Then
                    ' Swapping commas for dots keeps the numeric literals valid SQL when the
                    ' current culture formats decimals with a comma. Example: 12,5 becomes 12.5.
                    cSql = "insert into articoli_coupon (idarticolo, perc, value) values(" & IdArticolo.ToString & "," & _
                        PercCouponInScontrino.ToString.Replace(",", ".") & "," & _
                        ValCouponInScontrino.ToString.Replace(",", ".") & ")"
                    Connection.ExecuteNonQuery(cSql, False)
                End If

            Catch ex As Exception

            End Try
        End Sub
#End Region
        ''' <summary>
        ''' This is the key used by every save routine and by GetListinoDiCostoPiuAlto. Setting it
        ''' only stores the value and reloads nothing.
        ''' </summary>
        Public Property IdArticolo() As Long
            Get
                IdArticolo = nIdArticolo
            End Get
            Set(ByVal value As Long)
                nIdArticolo = value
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

        Public Property IdSeriale() As Long
            Get
                IdSeriale = nIdSeriale
            End Get
            Set(ByVal value As Long)
                nIdSeriale = value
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

        Public Property BarCode() As String
            Get
                BarCode = cBarCode
            End Get
            Set(ByVal value As String)
                cBarCode = value
            End Set
        End Property
        Public Property ListaDecodeArticolo As SortedList
            Get
                Return oListaDecodeArticolo
            End Get
            Set(ByVal value As SortedList)
                oListaDecodeArticolo = value
            End Set
        End Property
        Public Property Udm() As clsUDM
            Get
                Udm = oUdm
            End Get
            Set(ByVal value As clsUDM)
                oUdm = value
            End Set
        End Property

        Public Property ScalaUdm() As clsScalaUDM
            Get
                ScalaUdm = oScalaUdm
            End Get
            Set(ByVal value As clsScalaUDM)
                oScalaUdm = value
            End Set
        End Property

        ''' <summary>
        ''' This connection serves all reads and writes here. It must be set before calling the save
        ''' routines or GetListinoDiCostoPiuAlto, and before setting IdModello if the model is to be
        ''' loaded.
        ''' </summary>
        Public Property Connection() As Priradex.Data.IConnection
            Get
                Connection = oCon
            End Get
            Set(ByVal value As Priradex.Data.IConnection)
                oCon = value
            End Set
        End Property

        Public Property Image() As System.Drawing.Image
            Get
                Image = oImage
            End Get
            Set(ByVal value As System.Drawing.Image)
                oImage = value
            End Set
        End Property

        Public Property Iva() As clsIVA
            Get
                Iva = oIVA
            End Get
            Set(ByVal value As clsIVA)
                oIVA = value
            End Set
        End Property
        Public Property Categoria As clsCategoriaArticolo
            Get
                Categoria = oCategoria
            End Get
            Set(ByVal value As clsCategoriaArticolo)
                oCategoria = value
            End Set
        End Property

        Public Property Nome As String
            Get
                Nome = cNome
            End Get
            Set(ByVal value As String)
                cNome = value
            End Set
        End Property

        Public Property TipoGiacenza As clsTipoGiacenza
            Get
                TipoGiacenza = oTipoGiacenza
            End Get
            Set(ByVal value As clsTipoGiacenza)
                oTipoGiacenza = value
            End Set
        End Property

        Public Property TipoCausaleEnt() As clsTipoCausale
            Get
                TipoCausaleEnt = oTipoCausaleEnt
            End Get
            Set(ByVal value As clsTipoCausale)
                oTipoCausaleEnt = value
            End Set
        End Property

        Public Property TipoCausaleUsc() As clsTipoCausale
            Get
                TipoCausaleUsc = oTipoCausaleUsc
            End Get
            Set(ByVal value As clsTipoCausale)
                oTipoCausaleUsc = value
            End Set
        End Property

        Public Property DistintaBase() As clsDistintaBase
            Get
                DistintaBase = oDistintaBase
            End Get
            Set(ByVal value As clsDistintaBase)
                oDistintaBase = value
            End Set
        End Property

        ''' <summary>
        ''' Backed by the numeric nFlagSeriale: any value above zero reads as True. Writing maps
        ''' True to 1 and False to 0, so a stored 2 reads True but is rewritten as 1.
        ''' </summary>
        Public Property Serializzabile As Boolean
            Get
                Serializzabile = nFlagSeriale > 0
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    nFlagSeriale = 1
                Else
                    nFlagSeriale = 0
                End If
            End Set
        End Property

        Public Property ListiniArticolo() As Collection
            Get
                ListiniArticolo = oListini
            End Get
            Set(ByVal value As Collection)
                oListini = value
            End Set
        End Property

        ''' <summary>
        ''' Inverse encoding of nStato: only 0 means enabled, so any non-zero state reads as
        ''' disabled, and setting False always writes 1.
        ''' </summary>
        Public Property Enable() As Boolean
            Get
                Enable = nStato = 0
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    nStato = 0
                Else
                    nStato = 1
                End If
            End Set
        End Property

        Public Property Vendibile As Boolean
            Get
                Vendibile = lVendibile
            End Get
            Set(ByVal value As Boolean)
                lVendibile = value
            End Set
        End Property

        Public Property Decimali() As Long
            Get
                Decimali = nDecimali
            End Get
            Set(ByVal value As Long)
                nDecimali = value
            End Set
        End Property

        Public Property PrezzoVariabile() As Boolean
            Get
                PrezzoVariabile = lPrezzoVariabile
            End Get
            Set(ByVal value As Boolean)
                lPrezzoVariabile = value
            End Set
        End Property

        Public Property PrezzoVariabileInCent() As Boolean
            Get
                PrezzoVariabileInCent = lPrezzoInCent
            End Get
            Set(ByVal value As Boolean)
                lPrezzoInCent = value
            End Set
        End Property

        ''' <summary>
        ''' Each check runs only if the previous ones passed. The article must be Vendibile and
        ''' enabled, have a non-Nothing, non-empty ListiniArticolo, and at least one of its
        ''' clsListinoArticolo entries must hold a price in Listini. Example: an enabled, saleable
        ''' article with two price-list groups whose Listini are both empty returns False.
        ''' </summary>
        Public ReadOnly Property ReadyToSale() As Boolean
            Get
                ReadyToSale = Vendibile
                If ReadyToSale = True Then
                    ReadyToSale = Enable
                End If
                If ReadyToSale = True Then
                    ReadyToSale = Not ListiniArticolo Is Nothing
                End If
                If ReadyToSale = True Then
                    ReadyToSale = ListiniArticolo.Count > 0
                End If
                If ReadyToSale = True Then
                    Dim oListinoArticolo As clsListinoArticolo
                    ' Reset to False so the loop has to prove existence: it turns True only at the
                    ' first group that holds prices.
                    ReadyToSale = False
                    For Each oListinoArticolo In ListiniArticolo
                        If oListinoArticolo.Listini.Count > 0 Then
                            ReadyToSale = True
                            Exit For
                        End If
                    Next
                End If
            End Get
        End Property

        ''' <summary>
        ''' Default indexed property. It finds the first entry matching price-list type, currency
        ''' and IdAnagrafica and returns that entry's current price for DataOra, or Nothing. The
        ''' search stops at the first match even when its current price is Nothing. ListiniArticolo
        ''' must be set, since it is enumerated directly. An omitted DataOra passes Date's default
        ''' value through to the entry's own lookup.
        ''' </summary>
        Default Public ReadOnly Property GetCurrentListino(ByVal IdTipoListino As Long, _
                                                           ByVal IdValuta As String, _
                                                           ByVal IdAnagrafica As Long, _
                                                           Optional ByVal DataOra As Date = Nothing _
                                                           ) As clsListino
            Get
                Dim oListinoArticolo As clsListinoArticolo
                GetCurrentListino = Nothing
                For Each oListinoArticolo In ListiniArticolo
                    If oListinoArticolo.TipoListino.IdTipoListino = IdTipoListino And _
                    oListinoArticolo.Valuta.IdValuta = IdValuta And _
                    oListinoArticolo.IdAnagrafica = IdAnagrafica Then
                        GetCurrentListino = oListinoArticolo.GetCurrentListino(DataOra)
                        Exit For
                    End If
                Next
            End Get
        End Property

        ''' <summary>
        ''' This overload does not filter on IdAnagrafica. Matching entries are tried in collection
        ''' order and the first non-Nothing current price is returned. A later entry with a
        ''' different IdAnagrafica can therefore supply the price when an earlier match has none.
        ''' </summary>
        Default Public ReadOnly Property GetCurrentListino(ByVal IdTipoListino As Long, _
                                                           ByVal IdValuta As String, _
                                                           Optional ByVal DataOra As Date = Nothing _
                                                           ) As clsListino
            Get
                Dim oListinoArticolo As clsListinoArticolo
                GetCurrentListino = Nothing
                For Each oListinoArticolo In ListiniArticolo
                    If oListinoArticolo.TipoListino.IdTipoListino = IdTipoListino And _
                    oListinoArticolo.Valuta.IdValuta = IdValuta Then
                        GetCurrentListino = oListinoArticolo.GetCurrentListino(DataOra)
                        If GetCurrentListino IsNot Nothing Then Exit For
                    End If
                Next
            End Get
        End Property

        ''' <summary>
        ''' Returns the whole Listini collection of the first entry matching type and currency. The
        ''' caller receives that entry's own collection object, so changes to it affect the article.
        ''' With no match, a new empty Collection is returned instead of Nothing.
        ''' </summary>
        Public ReadOnly Property GetCurrentListiniArticolo(ByVal IdTipoListino As Long, _
                                                           ByVal IdValuta As String, _
                                                           Optional ByVal DataOra As Date = Nothing _
                                                          ) As Collection
            Get
                Dim oListinoArticolo As clsListinoArticolo
                Dim o As New Collection
                For Each oListinoArticolo In ListiniArticolo
                    If oListinoArticolo.TipoListino.IdTipoListino = IdTipoListino And _
                    oListinoArticolo.Valuta.IdValuta = IdValuta Then
                        o = oListinoArticolo.Listini
                        Exit For
                    End If
                Next
                Return o
            End Get
        End Property

        ''' <summary>
        ''' Returns the clsListinoArticolo entry itself rather than a price. The result is Nothing
        ''' when ListiniArticolo is Nothing or no entry matches type, currency and IdAnagrafica.
        ''' AndAlso skips the later comparisons once one fails.
        ''' </summary>
        Public ReadOnly Property GetCurrentListinoArticoloAnagrafica(ByVal IdTipoListino As Long, _
                                                           ByVal IdValuta As String, _
                                           ByVal IdAnagrafica As Long _
                                          ) As clsListinoArticolo
            Get
                Dim oListinoArticolo As clsListinoArticolo
                GetCurrentListinoArticoloAnagrafica = Nothing
                If Not ListiniArticolo Is Nothing Then
                    For Each oListinoArticolo In ListiniArticolo
                        If oListinoArticolo.TipoListino.IdTipoListino = IdTipoListino AndAlso _
                        oListinoArticolo.Valuta.IdValuta = IdValuta AndAlso _
                        oListinoArticolo.IdAnagrafica = IdAnagrafica Then
                            GetCurrentListinoArticoloAnagrafica = oListinoArticolo
                            Exit For
                        End If
                    Next
                End If
            End Get
        End Property
        ''' <summary>
        ''' Ritorna un oggetto listino cosi come è impostato dal gestionale, 
        ''' ovvero è quello di costo maggiore presente 
        ''' a gestionale, nel caso ci siano più listini con lo stesso costo questi vengono 
        ''' riordinati mettendo prima i listini senza data di fine validità
        ''' </summary>
        ''' <param name="IdTipoListino"></param>
        ''' <param name="IdValuta"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListinoDiCostoPiuAlto(ByVal IdTipoListino As Long, _
                                                           ByVal IdValuta As String _
            ) As clsListino
            ' Two queries run in turn, and the first row of the chosen ordering becomes a
            ' clsListino loaded through Connection. The first query looks only at prices tied to
            ' sales and stock. The second runs when the first returns nothing or throws.
            Dim oListino As clsListino = Nothing
            Try
                Dim oParameters As New Priradex.Data.clsParameters()
                oParameters.Add(":pIDARTICOLO", IdArticolo)
                oParameters.Add(":pIDVALUTA", IdValuta)
                oParameters.Add(":pIDTIPO_LISTINO", IdTipoListino)
                oParameters.Add(":pIDVALUTA", IdValuta)
                Dim oStr As New System.Text.StringBuilder
                ' The innermost select X takes each active price row (IDSTATO 0) for this article,
                ' type and currency, with the highest IDVEND among its sales in documents whose
                ' IDTIP_DOC is 22. The middle select Y finds the highest IDMOV among this
                ' article's movements for that sale. The outer filter keeps only prices whose
                ' movement still has a GIACENZE row with IDSTATO 1 and positive QTA.
                oStr.Append("SELECT")
                oStr.Append(" Y.IDPREZZO")
                oStr.Append(" FROM")
                oStr.Append(" (")
                oStr.Append(" SELECT")
                oStr.Append(" X.IDPREZZO,")
                oStr.Append(" X.IMPORTO,")
                oStr.Append(" X.INIZIO_IDPREZZO,")
                oStr.Append(" X.FINE_IDPREZZO,")
                oStr.Append(" X.MAX_IDVEND,")
                oStr.Append(" MAX(MOVIMENTI.IDMOV) AS MAX_IDMOV_ENT")
                oStr.Append(" FROM")
                oStr.Append(" V_MOVIMENTI MOVIMENTI,")
                oStr.Append(" (")
                oStr.Append(" SELECT")
                oStr.Append(" LISTINO.IDPREZZO,")
                oStr.Append(" LISTINO.IMPORTO,")
                oStr.Append(" LISTINO.INIZIO_IDPREZZO,")
                oStr.Append(" LISTINO.FINE_IDPREZZO,")
                oStr.Append(" MAX(VENDITE.IDVEND) AS MAX_IDVEND")
                oStr.Append(" FROM")
                oStr.Append(" LISTINI_ARTICOLI, LISTINO, V_VENDITE VENDITE, V_DOCUMENTI DOCUMENTI")
                oStr.Append(" WHERE")
                oStr.Append(" DOCUMENTI.IDTIP_DOC = 22")
                oStr.Append(" AND")
                oStr.Append(" VENDITE.IDARTICOLO = :pIDARTICOLO")
                oStr.Append(" AND")
                oStr.Append(" LISTINI_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                oStr.Append(" AND")
                oStr.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = :pIDTIPO_LISTINO")
                oStr.Append(" AND")
                oStr.Append(" LISTINI_ARTICOLI.IDVALUTA = :pIDVALUTA")
                oStr.Append(" AND")
                oStr.Append(" LISTINO.IDSTATO = 0")
                oStr.Append(" AND")
                oStr.Append(" LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO")
                oStr.Append(" AND")
                oStr.Append(" VENDITE.IDDOC = DOCUMENTI.IDDOC")
                oStr.Append(" AND")
                oStr.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
                oStr.Append(" GROUP BY")
                oStr.Append(" LISTINO.IDPREZZO,")
                oStr.Append(" LISTINO.IMPORTO,")
                oStr.Append(" LISTINO.INIZIO_IDPREZZO,")
                oStr.Append(" LISTINO.FINE_IDPREZZO")
                oStr.Append(" ) X")
                oStr.Append(" WHERE")
                oStr.Append(" X.MAX_IDVEND = MOVIMENTI.IDVEND")
                oStr.Append(" AND")
                oStr.Append(" MOVIMENTI.IDARTICOLO = :pIDARTICOLO")
                oStr.Append(" GROUP BY")
                oStr.Append(" X.IDPREZZO,")
                oStr.Append(" X.IMPORTO,")
                oStr.Append(" X.INIZIO_IDPREZZO,")
                oStr.Append(" X.FINE_IDPREZZO,")
                oStr.Append(" X.MAX_IDVEND")
                oStr.Append(" ) Y")
                oStr.Append(" WHERE EXISTS (SELECT NULL FROM GIACENZE WHERE IDMOV_ENT = Y.MAX_IDMOV_ENT AND IDARTICOLO = :pIDARTICOLO AND IDSTATO = 1 AND QTA > 0)")
                oStr.Append(" ORDER BY")
                ' DECODE maps a null FINE_IDPREZZO to 0 and any end date to 1. At equal IMPORTO,
                ' open-ended prices therefore sort first, then earlier INIZIO_IDPREZZO, then
                ' earlier FINE_IDPREZZO. Example: of two rows both at 10.00, one with an end and
                ' one without, the open one is returned.
                oStr.Append(" Y.IMPORTO DESC,")
                oStr.Append(" DECODE(Y.FINE_IDPREZZO, NULL, 0, 1),")
                oStr.Append(" Y.INIZIO_IDPREZZO,")
                oStr.Append(" Y.FINE_IDPREZZO")
                Dim oRs As Priradex.Data.IRecordSet _
                    = Connection.ExecuteQuery(oStr.ToString(), oParameters)
                ' Only the first row is used: its IDPREZZO builds a new clsListino on the same
                ' connection.
                If Not oRs.EOF Then
                    Dim IdPrezzo As Long = oRs.Fields("idprezzo").Value
                    oListino = New clsListino(IdPrezzo, Connection)
                End If
                oRs.Close()
            Catch ex As Exception

            End Try
            If oListino Is Nothing Then
                'Se non esiste alcun movimento per questo articolo 
                'allora usa il listino con importo più alto
                Try
                    ' This fallback uses the same type, currency and IDSTATO 0 filters and the
                    ' same ordering, but has no link to sales or stock. It also runs when the
                    ' first query threw, since that exception only leaves oListino as Nothing.
                    Dim oParameters As New Priradex.Data.clsParameters()
                    oParameters.Add(":pIDARTICOLO", IdArticolo)
                    oParameters.Add(":pIDVALUTA", IdValuta)
                    oParameters.Add(":pIDTIPO_LISTINO", IdTipoListino)
                    oParameters.Add(":pIDVALUTA", IdValuta)
                    Dim oStr As New System.Text.StringBuilder
                    oStr.Append("SELECT")
                    oStr.Append(" LISTINO.IDPREZZO")
                    oStr.Append(" FROM")
                    oStr.Append(" LISTINI_ARTICOLI, LISTINO")
                    oStr.Append(" WHERE")
                    oStr.Append(" LISTINI_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                    oStr.Append(" AND")
                    oStr.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = :pIDTIPO_LISTINO")
                    oStr.Append(" AND")
                    oStr.Append(" LISTINI_ARTICOLI.IDVALUTA = :pIDVALUTA")
                    oStr.Append(" AND")
                    oStr.Append(" LISTINO.IDSTATO = 0")
                    oStr.Append(" AND")
                    oStr.Append(" LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO")
                    oStr.Append(" ORDER BY")
                    oStr.Append(" LISTINO.IMPORTO DESC,")
                    oStr.Append(" DECODE(LISTINO.FINE_IDPREZZO, NULL, 0, 1),")
                    oStr.Append(" LISTINO.INIZIO_IDPREZZO,")
                    oStr.Append(" LISTINO.FINE_IDPREZZO")
                    Dim oRs As Priradex.Data.IRecordSet _
                        = Connection.ExecuteQuery(oStr.ToString(), oParameters)
                    If Not oRs.EOF Then
                        Dim IdPrezzo As Long = oRs.Fields("idprezzo").Value
                        oListino = New clsListino(IdPrezzo, Connection)
                    End If
                    oRs.Close()
                Catch ex As Exception

                End Try
            End If
            ' Nothing when neither query returns a row or both fail.
            Return oListino
        End Function

        ''' <summary>
        ''' Searches every price in every price-list group for IdPrezzo and returns its QtaUni.
        ''' lErrore records whether a match was found, so the outer loop can stop as well. When
        ''' ListiniArticolo is Nothing or no price has that id, 1 is returned, so a missing price
        ''' and a real unit quantity of 1 look the same to the caller.
        ''' </summary>
        Public ReadOnly Property QtaUnitariaListino(ByVal IdPrezzo As Long) As Decimal
            Get
                Dim oListinoArticolo As clsListinoArticolo
                Dim oListino As clsListino
                Dim nQtaUni As Decimal = 1
                Dim lErrore As Boolean = True
                If Not ListiniArticolo Is Nothing Then
                    For Each oListinoArticolo In ListiniArticolo
                        For Each oListino In oListinoArticolo.Listini
                            If oListino.IdPrezzo = IdPrezzo Then
                                nQtaUni = oListino.QtaUni
                                lErrore = False
                                Exit For
                            End If
                        Next
                        If lErrore = False Then
                            Exit For
                        End If
                    Next
                End If
                Return nQtaUni
            End Get
        End Property

        Public Property ValiditaArticolo() As clsValiditaOggetto
            Get
                ValiditaArticolo = oValiditaArticolo
            End Get
            Set(ByVal value As clsValiditaOggetto)
                oValiditaArticolo = value
            End Set
        End Property

        ''' <summary>
        ''' Setting the id also rebuilds Modello for ARTICOLI when a connection is present, so
        ''' Connection must be assigned before IdModello for the model to load. With no connection,
        ''' or if construction throws, Modello keeps its previous value while nIdModello already
        ''' holds the new id.
        ''' </summary>
        Public Property IdModello() As Long
            Get
                IdModello = nIdModello
            End Get
            Set(ByVal value As Long)
                nIdModello = value
                Try
                    If Not oCon Is Nothing Then
                        Modello = New clsModelloProprieta("ARTICOLI", nIdModello, oCon)
                    End If
                Catch ex As Exception

                End Try
            End Set
        End Property

        Public Property Modello() As clsModelloProprieta
            Get
                Return oModello
            End Get
            Set(ByVal value As clsModelloProprieta)
                oModello = value
            End Set
        End Property

        ''' <summary>
        ''' Varianti Articolo Sorgente
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Varianti As Collection
            Get
                ' The article's own variants take precedence. The category's variants are used
                ' only when VariantiArticolo is empty, so a single own variant hides every
                ' category one. VariantiArticolo must not be Nothing, since its Count is read
                ' directly.
                Varianti = New Collection
                If VariantiArticolo.Count > 0 Then
                    Varianti = VariantiArticolo
                Else
                    Varianti = VariantiCategoria
                End If
            End Get
        End Property
        ''' <summary>
        ''' Selection sort by Descr. Each outer pass scans the whole source, picks the smallest
        ''' Descr not yet added (keyed by IdArticolo as text), and appends it. With n variants this
        ''' takes about n squared comparisons. The String &lt; comparison follows the Option Compare
        ''' setting in force.
        ''' </summary>
        Public ReadOnly Property VariantiSorted As Collection
            Get
                Dim oVariantiSorted As New Collection
                Dim oVarianti As Collection
                If VariantiArticolo.Count > 0 Then
                    oVarianti = VariantiArticolo
                Else
                    oVarianti = VariantiCategoria
                End If
                If Not oVarianti Is Nothing AndAlso _
                oVarianti.Count > 0 Then
                    Dim oVarianteArticoloLast As clsVarianteArticolo = Nothing
                    For Each OVariante As clsVarianteArticolo In oVarianti
                        oVarianteArticoloLast = Nothing
                        For Each oVarianteArticolo As clsVarianteArticolo In oVarianti
                            ' Membership is checked by key, so two variants sharing an IdArticolo
                            ' count as one. Once the first is added the second is never picked,
                            ' and the sorted result is shorter than the source.
                            If Not oVariantiSorted.Contains(oVarianteArticolo.IdArticolo.ToString) Then
                                If oVarianteArticoloLast Is Nothing OrElse _
                                    oVarianteArticolo.Descr < oVarianteArticoloLast.Descr Then
                                    oVarianteArticoloLast = oVarianteArticolo
                                End If
                            End If
                        Next
                        ' A pass that finds nothing left ends the sort early, which happens when
                        ' duplicate ids leave more outer passes than distinct keys.
                        If oVarianteArticoloLast Is Nothing Then Exit For
                        oVariantiSorted.Add(oVarianteArticoloLast, oVarianteArticoloLast.IdArticolo.ToString)
                    Next
                End If
                Return oVariantiSorted
            End Get
        End Property
        ''' <summary>
        ''' Filters Varianti, the own-or-category set, down to the InAggiunta type, keyed by
        ''' IdArticolo. Collection.Add raises an error on a repeated key, so two such variants with
        ''' the same IdArticolo make this getter throw.
        ''' </summary>
        Public ReadOnly Property VariantiInAggiunta As Collection
            Get
                Dim oVariantiInAggiunta As New Collection
                For Each OVarianteArticolo As clsVarianteArticolo In _
                Varianti
                    If OVarianteArticolo.TipoVariante = clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                        oVariantiInAggiunta.Add(OVarianteArticolo, OVarianteArticolo.IdArticolo.ToString)
                    End If
                Next
                Return oVariantiInAggiunta
            End Get
        End Property

        ''' <summary>
        ''' Same filter for the InRimozione type, with the same behaviour on a repeated IdArticolo.
        ''' </summary>
        Public ReadOnly Property VariantiInRimozione As Collection
            Get
                Dim oVariantiInRimozione As New Collection
                For Each OVarianteArticolo As clsVarianteArticolo In _
                Varianti
                    If OVarianteArticolo.TipoVariante = clsVarianteArticolo.DefTipoVariante.InRimozione Then
                        oVariantiInRimozione.Add(OVarianteArticolo, OVarianteArticolo.IdArticolo.ToString)
                    End If
                Next
                Return oVariantiInRimozione
            End Get
        End Property

        Public Property VariantiArticolo() As Collection
            Get
                VariantiArticolo = oVariantiArticolo
            End Get
            Set(ByVal value As Collection)
                oVariantiArticolo = value
            End Set
        End Property

        ''' <summary>
        ''' Starts from the category's own variants, or from an empty collection when there is no
        ''' Categoria. When that is empty and clsEditingArticolo.EditingArticolo is False, it falls
        ''' back to VariantiCategoriaAncheIndirette. While editing, an empty result stays empty.
        ''' </summary>
        Public ReadOnly Property VariantiCategoria() As Collection
            Get
                VariantiCategoria = New Collection
                If Not Categoria Is Nothing Then
                    'Se esiste Categoria allora esiste oCategoria.Varianti
                    VariantiCategoria = Categoria.Varianti
                End If
                If VariantiCategoria.Count = 0 AndAlso clsEditingArticolo.EditingArticolo = False Then
                    VariantiCategoria = VariantiCategoriaAncheIndirette()
                End If
            End Get
        End Property
    End Class
End Namespace
