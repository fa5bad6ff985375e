' Initialises an article (clsArticolo) either by copying from the shared article cache kept by
' clsOptimizeArticoli or by reading its row from the database and then running the dependent
' loaders. In both paths lFlagLoaded acts as a gate: it becomes True only once the base data is in
' place, and the result of LoadListiniArticolo overwrites it. After a False result, the later
' loaders and copies are skipped. Which optional parts run is decided by FlagsLoadArticolo_GET
' keys such as LISTINI, VARIANTI, FILIALI and PROPRIETA. An article fully read from the database
' is added to the cache so that later loads of the same IdArticolo can take the copy path.
' InitFlagsGiancenza separately reads the stock flags from ARTICOLI_FLAGS_GIACENZA.
Imports Priradex.Data
Imports Priradex.Data.sqlClient

Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli

Namespace ClassiArticoli

Partial Public Class clsArticolo
    ''' <summary>
    ''' Returns True only when the article's data was found, in the cache or in the database, and
    ''' the price lists (when requested) loaded successfully. lAncheListiniDiAcquisto is only
    ''' forwarded to LoadListiniArticolo, to include purchase price lists as well.
    ''' </summary>
    Private Function InitArticolo(Optional ByVal lAncheListiniDiAcquisto As Boolean = False) As Boolean

        Dim lFlagLoaded As Boolean = False

        Dim lArticoloCache As clsArticolo = Nothing

        ' Timing per loading step, keyed by step name. Dictionary.Add throws on a repeated key, so
        ' every key used in one call must be distinct.
        Dim profiler As New System.Collections.Generic.Dictionary(Of String, TimeSpan)()
        Dim startF As DateTime = DateTime.Now
        Dim start As DateTime = DateTime.Now

        ' The cache is consulted only when the optimisation switch is on. A Nothing result from
        ' GetArticolo sends the load down the database path.
        If clsOptimizeArticoli.OptimizeArticoli Then
            lArticoloCache = clsOptimizeArticoli.GetArticolo(Me.IdArticolo)
        End If

        ' These defaults are written before either branch, so an article that is not found, or a
        ' load that throws, keeps them (for example ModProponiMenu stays -99).
        TipoCausaleEnt = New clsTipoCausale(0, Me.Connection)
        TipoCausaleUsc = New clsTipoCausale(0, Me.Connection)
        IdPrint = 0
        FlagBilancia = False
        QtaMinVariantiInVendita = 0
        QtaMaxVariantiInVendita = 0
        ViewDibaInVendita = False
        ModProponiMenu = -99
        ProtezioneLogin = False
        EntrataAutomaticaGiacenzaNegativa = False
        EmettereCouponInScontrino = False

        IdFornitoreDefault = 0


        ' Cache path: the fields are taken from the cached instance with no query for the base
        ' data. Plain values and objects such as oUdm or oIVA are assigned as they are, while
        ' collections and nested objects below are rebuilt or passed through Clone().
        If lArticoloCache IsNot Nothing Then

            lFlagLoaded = True

            cDescr = lArticoloCache.Descr
            cNome = lArticoloCache.Nome
            cBarCode = lArticoloCache.cBarCode
            cCodice = lArticoloCache.cCodice
            oUdm = lArticoloCache.Udm
            oScalaUdm = lArticoloCache.ScalaUdm
            oCategoria = lArticoloCache.Categoria
            oTipoGiacenza = lArticoloCache.TipoGiacenza
            nFlagSeriale = lArticoloCache.nFlagSeriale
            oIVA = lArticoloCache.Iva
            oImage = lArticoloCache.Image
            Decimali = lArticoloCache.Decimali
            Vendibile = lArticoloCache.Vendibile
            nStato = lArticoloCache.nStato
            PrezzoVariabile = lArticoloCache.PrezzoVariabile
            IdSeriale = lArticoloCache.IdSeriale
            VariantiArticolo = lArticoloCache.VariantiArticolo
            IdPrint = lArticoloCache.IdPrint
            IdFornitoreDefault = lArticoloCache.IdFornitoreDefault
            QtaConfezione = lArticoloCache.QtaConfezione
            ValoreBollato = lArticoloCache.ValoreBollato
            ArrotondamentoCent = lArticoloCache.ArrotondamentoCent

            EmettereCouponInScontrino = lArticoloCache.EmettereCouponInScontrino
            PercCouponInScontrino = lArticoloCache.PercCouponInScontrino
            ValCouponInScontrino = lArticoloCache.ValCouponInScontrino


            ' ValiditaArticolo and the discount codes are taken through Clone() rather than
            ' assigned directly like the fields above.
            ValiditaArticolo = lArticoloCache.ValiditaArticolo.Clone()

            IdModello = lArticoloCache.IdModello

            ScaricoImmediato = lArticoloCache.ScaricoImmediato
            TempoRiordino = lArticoloCache.TempoRiordino
            QtaScortaMinima = lArticoloCache.QtaScortaMinima
            QtaScortaMassima = lArticoloCache.QtaScortaMassima

            oCodiciSconto = lArticoloCache.oCodiciSconto.Clone()

            ' The two movement causals are rebuilt from the cached ids, descriptions and type
            ' codes only when both exist. If either one is Nothing, both are reloaded by
            ' LoadTipoCausale.
            If lArticoloCache.TipoCausaleEnt IsNot Nothing AndAlso lArticoloCache.TipoCausaleUsc IsNot Nothing Then
                oTipoCausaleEnt = New clsTipoCausale(lArticoloCache.TipoCausaleEnt.IdTipoCausale, lArticoloCache.TipoCausaleEnt.Descr, lArticoloCache.TipoCausaleEnt.TipoMovimento.Tipo, lArticoloCache.TipoCausaleEnt.Carico.Tipo, lArticoloCache.TipoCausaleEnt.Scarico.Tipo)
                oTipoCausaleUsc = New clsTipoCausale(lArticoloCache.TipoCausaleUsc.IdTipoCausale, lArticoloCache.TipoCausaleUsc.Descr, lArticoloCache.TipoCausaleUsc.TipoMovimento.Tipo, lArticoloCache.TipoCausaleUsc.Carico.Tipo, lArticoloCache.TipoCausaleUsc.Scarico.Tipo)
            Else
                LoadTipoCausale()
            End If

            If lFlagLoaded Then
                If lArticoloCache.FunzioniArticolo IsNot Nothing Then
                    oFunzioniArticolo = lArticoloCache.FunzioniArticolo.Clone()
                Else
                    ' With no function links cached, a new clsFunzioniArticoloLink is built from
                    ' the connection and the article id.
                    oFunzioniArticolo = New FunzioniArticoli.clsFunzioniArticoloLink(Connection, Me.IdArticolo)
                End If
            End If


            If lFlagLoaded Then
                ' Decode entries are re-keyed 1..n in the order they come out of the cached
                ' SortedList, whatever their original keys were. For example, three cached entries
                ' become keys 1, 2 and 3.
                oListaDecodeArticolo = New System.Collections.SortedList
                If lArticoloCache.oListaDecodeArticolo IsNot Nothing Then
                    For Each lIDecode As DictionaryEntry In lArticoloCache.oListaDecodeArticolo
                        Dim lDecode As clsDecodeArticolo = lIDecode.Value
                        Dim lDecodeConverted As New clsDecodeArticolo(lDecode.IdArticolo, lDecode.IdAnagrafica, lDecode.CodExtern, lDecode.CodCatalogo, lDecode.BarCode)
                        oListaDecodeArticolo.Add(oListaDecodeArticolo.Count + 1, lDecodeConverted)
                    Next
                Else
                    LoadDecodeArticolo()
                End If
            End If


            ' The price-list result replaces lFlagLoaded. If it returns False, none of the later
            ' lFlagLoaded blocks run: variants, FlagBilancia, sale quantities, stock values,
            ' IdModello, properties and branches stay at the defaults set below or from the start.
            If lFlagLoaded AndAlso FlagsLoadArticolo_GET("LISTINI") Then
                lFlagLoaded = LoadListiniArticolo(lAncheListiniDiAcquisto)
            End If

            If lFlagLoaded Then
                ' Each cached variant is cloned into a new VB Collection keyed by the variant's
                ' IdArticolo as text. Collection.Add throws on a repeated key, so variant ids must
                ' be unique. Variants are read from the database only when the cache has none and
                ' VARIANTI is enabled.
                If lArticoloCache.VariantiArticolo IsNot Nothing Then
                    VariantiArticolo = New Collection
                    For Each lVariante As clsVarianteArticolo In lArticoloCache.VariantiArticolo
                        VariantiArticolo.Add(lVariante.Clone(), lVariante.IdArticolo.ToString)
                    Next
                    ModVariantiEdit = lArticoloCache.ModVariantiEdit
                ElseIf FlagsLoadArticolo_GET("VARIANTI") Then
                    LoadVarianti()
                End If
            End If

            If lFlagLoaded Then
                IdPrint = lArticoloCache.IdPrint
            End If

            If lFlagLoaded Then
                ' Courtesy-receipt models are cloned one by one. When the cache holds none,
                ' ListaModScontriniCortesia keeps whatever it already held.
                If lArticoloCache.oListaModScontriniCortesia IsNot Nothing Then
                    oListaModScontriniCortesia = New List(Of FunzioniArticoli.clsModelloScontrinoCortesia)
                    For Each oModSconCort As FunzioniArticoli.clsModelloScontrinoCortesia In lArticoloCache.oListaModScontriniCortesia
                        oListaModScontriniCortesia.Add(oModSconCort.Clone())
                    Next
                End If

                ' Adds the courtesy-receipt function only when it is not already present, under its
                ' IdFunzione as key or as an entry with that IdFunzione (the database load adds it under
                ' negative keys), so repeated loads do not add it twice.
                If ListaModScontriniCortesia IsNot Nothing AndAlso ListaModScontriniCortesia.Count > 0 Then
                    If oFunzioniArticolo Is Nothing Then oFunzioniArticolo = New FunzioniArticoli.clsFunzioniArticoloLink(Connection, Me.IdArticolo)
                    If oFunzioniArticolo.Funzioni Is Nothing Then oFunzioniArticolo.Funzioni = New SortedList
                    Dim lFunzioneScontrinoCortesia As New clsFunzioneArticoloScontrinoCortesia
                    ' Detection checks both a key equal to the courtesy function's IdFunzione and,
                    ' by scanning, any clsFunzioneArticoloCode value carrying that IdFunzione.
                    Dim lGiaPresente As Boolean = oFunzioniArticolo.Funzioni.ContainsKey(lFunzioneScontrinoCortesia.IdFunzione())
                    For Each lFunz As DictionaryEntry In oFunzioniArticolo.Funzioni
                        If TypeOf lFunz.Value Is clsFunzioneArticoloCode AndAlso CType(lFunz.Value, clsFunzioneArticoloCode).IdFunzione = lFunzioneScontrinoCortesia.IdFunzione() Then lGiaPresente = True
                    Next
                    If Not lGiaPresente Then
                        Dim oFunzScontCortesiaRicostructed As New clsFunzioneArticoloCode(lFunzioneScontrinoCortesia.IdFunzione(), lFunzioneScontrinoCortesia.Codice(), lFunzioneScontrinoCortesia.Codice(), lFunzioneScontrinoCortesia.Descrizione())
                        oFunzioniArticolo.Funzioni.Add(oFunzScontCortesiaRicostructed.IdFunzione, oFunzScontCortesiaRicostructed)
                    End If
                End If
            End If

            If lFlagLoaded Then
                FlagBilancia = lArticoloCache.FlagBilancia
            End If

            ' Reset before copying, so a False from the price lists leaves these at their neutral
            ' values (for example ModProponiMenu -99) instead of stale ones.
            QtaMinVariantiInVendita = 0
            QtaMaxVariantiInVendita = 0
            ViewDibaInVendita = False
            ModProponiMenu = -99
            ProtezioneLogin = False
            EntrataAutomaticaGiacenzaNegativa = False
            If lFlagLoaded Then
                QtaMinVariantiInVendita = lArticoloCache.QtaMinVariantiInVendita
                QtaMaxVariantiInVendita = lArticoloCache.QtaMaxVariantiInVendita
                ViewDibaInVendita = lArticoloCache.ViewDibaInVendita
                ModProponiMenu = lArticoloCache.ModProponiMenu
                ProtezioneLogin = lArticoloCache.ProtezioneLogin
                EntrataAutomaticaGiacenzaNegativa = lArticoloCache.EntrataAutomaticaGiacenzaNegativa
            End If


            ' Same reset-then-copy rule for the stock settings: TempoRiordino falls back to a zero
            ' TimeSpan.
            ScaricoImmediato = False
            QtaScortaMinima = 0
            QtaScortaMassima = 0
            TempoRiordino = New TimeSpan(0)
            If lFlagLoaded Then
                ScaricoImmediato = lArticoloCache.ScaricoImmediato
                QtaScortaMinima = lArticoloCache.QtaScortaMinima
                QtaScortaMassima = lArticoloCache.QtaScortaMassima
                TempoRiordino = lArticoloCache.TempoRiordino
            End If

            ' Proprieta is replaced on every cache load. Properties are cloned entry by entry
            ' under their original keys, or read from the database only when the cache has none
            ' and PROPRIETA is enabled.
            Proprieta = New SortedList

            IdModello = 0
            If lFlagLoaded Then
                IdModello = lArticoloCache.IdModello
                If lArticoloCache.Proprieta IsNot Nothing Then
                    For Each lProp As DictionaryEntry In lArticoloCache.Proprieta
                        Me.Proprieta.Add(lProp.Key, lProp.Value.Clone())
                    Next
                ElseIf FlagsLoadArticolo_GET("PROPRIETA") Then
                    InitProprietaArticoli()
                End If
            End If


            ' FilialiArticolo is emptied, not replaced, so the existing list instance is reused.
            ' Cached branches are cloned into it.
            FilialiArticolo.Clear()
            If lFlagLoaded Then
                If lArticoloCache.FilialiArticolo IsNot Nothing Then
                    For Each lFil As clsAnagrafica In lArticoloCache.FilialiArticolo
                        FilialiArticolo.Add(lFil.Clone())
                    Next
                ElseIf FlagsLoadArticolo_GET("FILIALI") Then
                    LoadFiliali()
                End If
            End If

        Else
            ' Each step records the time since the previous mark and then moves the mark forward,
            ' so every entry measures one step only.
            profiler.Add("INIZIO", DateTime.Now - start)
            start = DateTime.Now
            Try
                ' Opens the connection only when one is set and is not already open. If it is
                ' still not open afterwards, nothing is read and the method returns False.
                If Me.Connection Is Nothing = False AndAlso Me.Connection.State <> Data.ConnectionState.Open Then
                    Me.Connection.Open()
                End If

                If Me.Connection Is Nothing = False AndAlso Me.Connection.State = Data.ConnectionState.Open Then
                    Dim lSQL As String
                    'metto il join così non distinguo ottimizzata o meno
                    lSQL = "select A.*, I.DATA_AGG AS DATA_AGG_IMAGE from articoli A, IMMAGINI_ARTICOLO I " & _
                           "where A.idarticolo = :pIDARTICOLO AND A.IDARTICOLO = I.IDARTICOLO(+)"
                    ' The query that runs is the one returned by GetQueryArticoloOttimizzata,
                    ' bound to :pIDARTICOLO. It must supply the joined columns read below, such as
                    ' UDM_DESCR, ENT_/USC_ causal data, VAR_ART_/VAR_CAT_ quantities and
                    ' DATA_AGG_IMAGE.
                    lSQL = Me.GetQueryArticoloOttimizzata()
                    Dim lRS As IRecordSet
                    lRS = Me.Connection.ExecuteQuery(lSQL, New clsParameters(":pIDARTICOLO", IdArticolo))
                    profiler.Add("QUERY ARTICOLO", DateTime.Now - start)
                    start = DateTime.Now

                    If lRS.EOF = False Then
                        Descr = lRS.Fields("descr").Value.ToString
                        If lRS.Fields("nome").IsNull = False Then
                            cNome = lRS.Fields("nome").Value.ToString
                        End If
                        If lRS.Fields("bar_code").IsNull = False Then
                            cBarCode = lRS.Fields("bar_code").Value.ToString
                        End If

                        If lRS.Fields("codice").IsNull = False Then
                            cCodice = lRS.Fields("codice").Value.ToString
                        Else
                            cCodice = ""
                        End If


                        If lRS.Fields("idudm").IsNull = False Then
                            oUdm = New clsUDM(lRS.Fields("IDUDM").Value, lRS.Fields("UDM_DESCR").Value.ToString, Connection)
                            ' The unit of measure is flagged for scale use when UDM_BILANCIA is
                            ' greater than zero.
                            oUdm.SetBilancia(lRS.Fields("UDM_BILANCIA").Value > 0)
                            profiler.Add("clsUDM", DateTime.Now - start)
                            start = DateTime.Now
                        End If

                        If lRS.Fields("scala_udm").IsNull = False Then
                            oScalaUdm = New clsScalaUDM(Me.oUdm, lRS.Fields("SCALA_UDM").Value, lRS.Fields("UDM_DESCR_SCALA").Value.ToString, lRS.Fields("UDM_SIGLA").Value.ToString)
                            oScalaUdm.Connection = Connection
                            profiler.Add("clsScalaUDM", DateTime.Now - start)
                            start = DateTime.Now
                        End If

                        If lRS.Fields("idcategoria").IsNull = False Then
                            ' CATEGORIA_FULL makes the category load itself through the
                            ' connection. Otherwise it is built from the id and the
                            ' descr_categoria column already in the row.
                            If FlagsLoadArticolo_GET("CATEGORIA_FULL") Then
                                oCategoria = New clsCategoriaArticolo(CLng(lRS.Fields("idcategoria").Value), Connection)
                            Else
                                oCategoria = New clsCategoriaArticolo(CLng(lRS.Fields("idcategoria").Value), lRS.Fields("descr_categoria").Value.ToString)
                            End If
                            profiler.Add("clsCategoriaArticolo", DateTime.Now - start)
                            start = DateTime.Now
                        End If

                        If lRS.Fields("idtipo_giacenza").IsNull = False Then
                            oTipoGiacenza = New clsTipoGiacenza(lRS.Fields("idtipo_giacenza").Value, lRS.Fields("idtipo_giacenza_descr").Value.ToString, Connection)
                            profiler.Add("clsTipoGiacenza", DateTime.Now - start)
                            start = DateTime.Now
                        End If

                        If lRS.Fields("idflag_seriale").IsNull = False Then
                            nFlagSeriale = lRS.Fields("idflag_seriale").Value
                        Else
                            nFlagSeriale = 0
                        End If

                        If lRS.Fields("idstato").IsNull = False Then
                            nStato = lRS.Fields("idstato").Value
                        End If

                        If lRS.Fields("vendibile").IsNull = False Then
                            ' The stored value is inverted: 0 means sellable. For example, 1 gives
                            ' Vendibile = False. A NULL leaves Vendibile unchanged.
                            Vendibile = (lRS.Fields("vendibile").Value = 0)
                        End If

                        If lRS.Fields("decimali").IsNull = False Then
                            Decimali = lRS.Fields("decimali").Value
                        End If

                        If lRS.Fields("prezzo_variabile").IsNull = False Then
                            ' Only an exact 1 enables the variable price. For example, 2 or NULL
                            ' gives False.
                            PrezzoVariabile = (lRS.Fields("prezzo_variabile").Value = 1)
                        Else
                            PrezzoVariabile = False
                        End If

                        If lRS.Fields("valore_bollato").IsNull = False Then
                            ValoreBollato = (lRS.Fields("valore_bollato").Value = 1)
                        Else
                            ValoreBollato = False
                        End If

                        If lRS.Fields("arrotondamento_cent").IsNull = False Then
                            ArrotondamentoCent = CLng(lRS.Fields("arrotondamento_cent").Value)
                        Else
                            ArrotondamentoCent = 0
                        End If

                        If lRS.Fields("IDFORNITORE_DEFAULT").IsNull = False Then
                            IdFornitoreDefault = lRS.Fields("IDFORNITORE_DEFAULT").Value
                        Else
                            IdFornitoreDefault = 0
                        End If

                        ' A separate Try so that any error reading or converting qta_confezione
                        ' sets it to 0 instead of failing the whole load through the outer Catch.
                        Try
                            If lRS.Fields("qta_confezione").IsNull = False Then
                                QtaConfezione = lRS.Fields("qta_confezione").Value
                            Else
                                QtaConfezione = 0
                            End If
                        Catch ex As Exception
                            QtaConfezione = 0
                        End Try

                        If lRS.Fields("validita_articolo").IsNull = False Then
                            ' The validity is built from the column's text. A NULL yields a
                            ' default clsValiditaOggetto, so ValiditaArticolo is never Nothing
                            ' after a successful read.
                            ValiditaArticolo = New clsValiditaOggetto(lRS.Fields("validita_articolo").Value.ToString)
                        Else
                            ValiditaArticolo = New clsValiditaOggetto
                        End If

                        If lRS.Fields("idmodello_articolo").IsNull = False Then
                            IdModello = lRS.Fields("idmodello_articolo").Value
                        Else
                            IdModello = 0
                        End If

                        IdSeriale = 0
                        ' The causal, print and flag columns below are read with no IsNull checks.
                        ' Any exception they raise reaches the outer Catch and the method returns
                        ' False.
                        TipoCausaleEnt = New clsTipoCausale(lRS.Fields("ENT_IDTIPO_CAUSALE").Value, lRS.Fields("ENT_CAUSALE_DESCR").Value.ToString, lRS.Fields("ENT_CAUSALE_TIPO_MOVIMENTO").Value.ToString, lRS.Fields("ENT_CARICO").Value.ToString, lRS.Fields("ENT_SCARICO").Value.ToString)
                        TipoCausaleEnt.Connection = Me.Connection
                        TipoCausaleUsc = New clsTipoCausale(lRS.Fields("USC_IDTIPO_CAUSALE").Value, lRS.Fields("USC_CAUSALE_DESCR").Value.ToString, lRS.Fields("USC_CAUSALE_TIPO_MOVIMENTO").Value.ToString, lRS.Fields("USC_CARICO").Value.ToString, lRS.Fields("USC_SCARICO").Value.ToString)
                        TipoCausaleUsc.Connection = Me.Connection
                        IdPrint = lRS.Fields("IDPRINT").Value

                        'inizializzo la proprietà FlagBilancia che specifica se esiste un articolo da pesare bilancia 
                        'per l'articolo corrente
                        FlagBilancia = (lRS.Fields("IDARTICOLO_DA_PESARE").Value = 1)

                        ' An article-level variant row takes precedence over a category-level one.
                        ' For example, VAR_ART_IDARTICOLO = 15 uses the VAR_ART quantities even if
                        ' VAR_CAT_IDCATEGORIA is also set. With neither greater than 0, both
                        ' quantities stay at the 0 set at the start.
                        If lRS.Fields("VAR_ART_IDARTICOLO").Value > 0 Then
                            'riprendo la modalità 2 ma setto le quantità che ho ricavato sotto
                            QtaMinVariantiInVendita = lRS.Fields("VAR_ART_QTA_MINIMA").Value
                            QtaMaxVariantiInVendita = lRS.Fields("VAR_ART_QTA_MASSIMA").Value
                        ElseIf lRS.Fields("VAR_CAT_IDCATEGORIA").Value > 0 Then
                            'esiste una riga per la categoria e vuol dire che va utilizzata la modalità 2
                            QtaMinVariantiInVendita = lRS.Fields("VAR_CAT_QTA_MINIMA").Value
                            QtaMaxVariantiInVendita = lRS.Fields("VAR_CAT_QTA_MASSIMA").Value
                        End If

                        ' These flags are derived from whether the joined id column is greater
                        ' than zero, not from a stored boolean.
                        ViewDibaInVendita = (lRS.Fields("IDARTICOLO_VIEW_DIBA").Value > 0)
                        ModProponiMenu = lRS.Fields("MODO").Value
                        ProtezioneLogin = (lRS.Fields("IDARTICOLO_PROTETTO").Value > 0)
                        EntrataAutomaticaGiacenzaNegativa = (lRS.Fields("IDARTICOLO_GIACENZA_NEGATIVA").Value > 0)
                        EmettereCouponInScontrino = (lRS.Fields("IDARTICOLO_COUPON").Value > 0)
                        ' Percentage and value are read only when the coupon is enabled. Otherwise
                        ' PercCouponInScontrino and ValCouponInScontrino keep whatever they held
                        ' before.
                        If EmettereCouponInScontrino Then
                            PercCouponInScontrino = lRS.Fields("PERC_COUPON").Value
                            ValCouponInScontrino = lRS.Fields("VALUE_COUPON").Value
                        End If

                        If lRS.Fields("QTA_SCORTA_MINIMA").IsNull = False Then
                            QtaScortaMinima = CDec(lRS.Fields("QTA_SCORTA_MINIMA").Value)
                        End If

                        If lRS.Fields("TEMPO_RIORDINO").IsNull = False Then
                            ' The reorder time is stored as a date and converted into
                            ' TempoRiordino by SetTempoRiordinoFromDate.
                            SetTempoRiordinoFromDate(CDate(lRS.Fields("tempo_riordino").Value))
                        End If

                        If lRS.Fields("QTA_SCORTA_MASSIMA").IsNull = False Then
                            QtaScortaMassima = CDec(lRS.Fields("QTA_SCORTA_MASSIMA").Value)
                        End If
                        ' Marked as loaded only after every base field has been read. The image
                        ' and the later loaders depend on this.
                        lFlagLoaded = True
                        profiler.Add("FINE LETTURA CAMPI", DateTime.Now - start)
                        start = DateTime.Now
                        'Immagine
                        If lRS.Fields("data_agg_image").IsNull = False Then
                            ' The image is fetched only when an update date exists, and that date
                            ' is passed to GetImageArticolo.
                            GetImageArticolo(False, CDate(lRS.Fields("data_agg_image").Value))
                        End If
                        profiler.Add("LETTURA IMMAGINE", DateTime.Now - start)
                        start = DateTime.Now

                    Else
                        'non trovato l'articolo
                        'se non esiste l'articolo inizializzo a una tipo giacenza NULLA e mettero serializzabile = false in modo da sempre a livello di vendita visibile come "NESSUNO" e vendibile
                        TipoGiacenza = New clsTipoGiacenza(0, Connection) 'a livello db in armadi_oggetti_gestiti è registrato -1 per "nessuno" e non 0
                        ' lFlagLoaded stays False here, so every later loader is skipped and the
                        ' method returns False.
                        Serializzabile = False
                        Vendibile = True

                    End If
                    ' The record set is closed before the dependent loaders, which run their own
                    ' queries on the same connection.
                    lRS.Close()

                    If lFlagLoaded AndAlso FlagsLoadArticolo_GET("CODICI_SCONTO") Then
                        oCodiciSconto = clsCodiceScontoArticolo.GetCodiciScontoArticolo(Me.IdArticolo, Me.Connection)
                    End If
                    profiler.Add("GetCodiciScontoArticolo", DateTime.Now - start)
                    start = DateTime.Now

                    If lFlagLoaded AndAlso FlagsLoadArticolo_GET("DECODE_ARTICOLO") Then
                        LoadDecodeArticolo()
                    End If

                    profiler.Add("LoadDecodeArticolo", DateTime.Now - start)
                    start = DateTime.Now

                    If lFlagLoaded Then
                        ' Runs after the article row, so the values from ARTICOLI_FLAGS_GIACENZA
                        ' replace QtaScortaMinima, QtaScortaMassima, TempoRiordino and
                        ' ScaricoImmediato read above. Because it resets them first, an article
                        ' without a row there ends with 0 and a zero TimeSpan.
                        InitFlagsGiancenza()
                    End If
                    profiler.Add("InitFlagsGiancenza", DateTime.Now - start)
                    start = DateTime.Now

                    ' Function links are created even when the article was not found, so
                    ' oFunzioniArticolo is set after any database read that gets this far.
                    oFunzioniArticolo = New FunzioniArticoli.clsFunzioniArticoloLink(Connection, Me.IdArticolo)
                    profiler.Add("clsFunzioniArticoloLink", DateTime.Now - start)
                    start = DateTime.Now
                    'QUA ANDARE A LEGGERE I LISTINI
                    If lFlagLoaded AndAlso FlagsLoadArticolo_GET("LISTINI") Then
                        ' As in the cache path, a False from the price lists stops variants,
                        ' branches, properties, courtesy receipts and caching.
                        lFlagLoaded = LoadListiniArticolo(lAncheListiniDiAcquisto)
                    End If
                    profiler.Add("LoadListiniArticolo", DateTime.Now - start)
                    start = DateTime.Now

                    profiler.Add("LoadTipoCausale", DateTime.Now - start)
                    start = DateTime.Now

                    If lFlagLoaded AndAlso FlagsLoadArticolo_GET("VARIANTI") Then
                        LoadVarianti()
                    End If
                    profiler.Add("LoadVarianti", DateTime.Now - start)
                    start = DateTime.Now

                    profiler.Add("LoadIdPrint", DateTime.Now - start)
                    start = DateTime.Now

                    profiler.Add("GetFlagBilancia", DateTime.Now - start)
                    start = DateTime.Now

                    profiler.Add("InitModalitaVariantiInVendita", DateTime.Now - start)
                    start = DateTime.Now

                    profiler.Add("InitEmettereCouponInScontrino", DateTime.Now - start)
                    start = DateTime.Now

                    If lFlagLoaded AndAlso FlagsLoadArticolo_GET("FILIALI") Then
                        LoadFiliali()
                    End If
                    profiler.Add("LoadFiliali", DateTime.Now - start)
                    start = DateTime.Now


                    If lFlagLoaded AndAlso FlagsLoadArticolo_GET("PROPRIETA") Then
                        InitProprietaArticoli()
                    End If
                    profiler.Add("InitProprietaArticoli", DateTime.Now - start)
                    start = DateTime.Now

                    If lFlagLoaded Then
                        If FlagsLoadArticolo_GET("SCONTRINI_CORTESIA") Then
                            LoadScontriniCortesia()
                        End If
                        profiler.Add("LoadScontriniCortesia", DateTime.Now - start)
                        start = DateTime.Now

                        'Loader di scontrini cortesia --> fase 2
                        If ListaModScontriniCortesia IsNot Nothing AndAlso ListaModScontriniCortesia.Count > 0 Then
                            If oFunzioniArticolo Is Nothing Then oFunzioniArticolo = New FunzioniArticoli.clsFunzioniArticoloLink(Connection, Me.IdArticolo)
                            If oFunzioniArticolo.Funzioni Is Nothing Then oFunzioniArticolo.Funzioni = New SortedList
                            ' Unlike the cache path, which adds at most one entry, this adds one
                            ' courtesy-receipt function per model.
                            For Each oScont As FunzioniArticoli.clsModelloScontrinoCortesia In ListaModScontriniCortesia
                                Dim lFunzioneScontrinoCortesia As New clsFunzioneArticoloScontrinoCortesia
                                Dim oFunzScontCortesiaRicostructed As New clsFunzioneArticoloCode(lFunzioneScontrinoCortesia.IdFunzione(), lFunzioneScontrinoCortesia.Codice(), lFunzioneScontrinoCortesia.Codice(), lFunzioneScontrinoCortesia.Descrizione())
                                'se ricostruisco una funzione virtuale lo faccio partendo dal basso visto che il numeratore contatore delle funzioni parte da zero
                                oFunzioniArticolo.Funzioni.Add(0 - oFunzioniArticolo.Funzioni.Count(), oFunzScontCortesiaRicostructed)
                            Next
                        End If
                        profiler.Add("LoadScontriniCortesia FASE 2", DateTime.Now - start)
                        start = DateTime.Now
                    End If


                    ' Only a fully successful database load is cached. The cached instance is then
                    ' the source for the copy path in later calls.
                    If lFlagLoaded AndAlso clsOptimizeArticoli.OptimizeArticoli Then
                        clsOptimizeArticoli.AddArticolo(Me)
                    End If
                End If
            Catch ex As Exception
                ' Any exception makes the method return False. Fields already assigned before the
                ' error keep their values.
                lFlagLoaded = False
            End Try
            ' These two entries are recorded after the Try, so they are added whether or not the
            ' load succeeded.
            profiler.Add("FINE", DateTime.Now - start)
            profiler.Add("FINE TOTALE", DateTime.Now - startF)
            start = DateTime.Now

        End If


        Return lFlagLoaded
    End Function

    ''' <summary>
    ''' Resets the stock settings to defaults and then overwrites them from the article's
    ''' ARTICOLI_FLAGS_GIACENZA row. With no row, or on any exception, which is swallowed, the
    ''' defaults or the values set before the error remain.
    ''' </summary>
    Public Sub InitFlagsGiancenza()
        ScaricoImmediato = False
        QtaScortaMinima = 0
        QtaScortaMassima = 0
        TempoRiordino = New TimeSpan(0)
        Try

            ' NVL turns NULL quantities into 0 and a NULL reorder time into 01-01-2000. That date
            ' is then passed to SetTempoRiordinoFromDate like a real value.
            Dim lSQL As String = "SELECT NVL(SCARICO_IMMEDIATO, 0) AS SCARICO_IMMEDIATO, NVL(QTA_SCORTA_MINIMA, 0) AS QTA_SCORTA_MINIMA, NVL(QTA_SCORTA_MASSIMA, 0) AS QTA_SCORTA_MASSIMA, NVL(TEMPO_RIORDINO,TO_DATE('01-01-2000','DD-MM-YYYY')) AS TEMPO_RIORDINO FROM ARTICOLI_FLAGS_GIACENZA WHERE IDARTICOLO = :pIDARTICOLO"

            Dim lRS As IRecordSet
            lRS = Connection.ExecuteQuery(lSQL, New clsParameters(":pIDARTICOLO", IdArticolo))

            If Not lRS.EOF Then
                ' Only an exact 1 enables immediate unloading. For example, 0 or 2 gives False.
                ScaricoImmediato = (lRS.Fields("scarico_immediato").Value = 1)
                QtaScortaMinima = CDec(lRS.Fields("qta_scorta_minima").Value)
                QtaScortaMassima = CDec(lRS.Fields("qta_scorta_massima").Value)

                SetTempoRiordinoFromDate(CDate(lRS.Fields("tempo_riordino").Value))
            End If

            ' Close is inside the Try, so an exception in the reads above skips it.
            lRS.Close()

        Catch ex As Exception
        End Try
    End Sub

End Class

End Namespace
