' Loads document-type definitions from the tipo_documento table, caches them, and seeds that table
' and two related lookup tables with fixed rows. A definition holds a description, causal,
' stock-keeping type, payment condition and barcode flag. The constructor looks the id up in
' clsSingletonCollection. On a miss it opens the connection through the Connection setter, reads
' the row in InitTipoDocumento and registers itself. On a hit it copies plain values from the
' cached instance and clones its lookup objects. InitDatabaseTipoDocumento writes the built-in
' document types, states and causal types, and the shared functions report whether a type is
' enabled and which provisional inventory is still open.
Imports Priradex.Data
Namespace ClassiArticoli
Public Class clsTipoDocumento

    ''' <summary>Warehouse document types that only the warehouse (014) names.</summary>
    Public Enum enumTipoDocumenti As Long
        RientroDanni = 110
        FatturaDaCarico = 112
    End Enum

    'id univoco tipo documento gestito in memoria nella singleton collection
    Private oConnection As IConnection
    Private nIdTipoDocumento As Long = 0
    Private cDescr As String = ""
    Private oCausale As clsCausale
    Private oTipoGiacenza As clsTipoGiacenza
    Private oCondPag As clsCondPag
    Private lBarCodeEnabled As Boolean = False
    ''' <summary>
    ''' Becomes True only when InitTipoDocumento reaches its end without an exception, also when no
    ''' row matched. The constructor caches the instance only then, so after a failed read the next
    ''' construction with the same id queries the database again.
    ''' </summary>
    Private lInitOk As Boolean = False

    ''' <summary>
    ''' Has two paths. On a cache miss this instance loads itself from the database. On a hit it
    ''' takes the cached instance's description and barcode flag and the Clone results of its three
    ''' lookup objects, and runs no query of its own.
    ''' </summary>
    Sub New(ByVal IdTipoDocumento As Long, ByVal Connection As IConnection)

        Dim o As clsTipoDocumento = Nothing
        ' Any exception from the lookup is swallowed and leaves o as Nothing, which is then
        ' handled as a cache miss.
        Try
            ' The key is the category string plus the id as text; for example id 3 is stored under
            ' ("TIPO_DOCUMENTO", "3").
            o = clsSingletonCollection.Objects("TIPO_DOCUMENTO", IdTipoDocumento.ToString)
        Catch ex As System.Exception
        End Try

        If o Is Nothing Then
            nIdTipoDocumento = IdTipoDocumento
            ' Goes through the property so the connection is opened before InitTipoDocumento
            ' queries it. nIdTipoDocumento is set on the line before because the query reads
            ' IdTipoDocumento.
            Me.Connection = Connection
            InitTipoDocumento()
            ' The cache entry is this instance itself, registered only after InitTipoDocumento has
            ' filled it without error. Later instances with the same id copy from it through Clone,
            ' so changes made later to this first instance reach every instance built afterwards.
            If lInitOk Then clsSingletonCollection.Objects("TIPO_DOCUMENTO", IdTipoDocumento.ToString) = Me
        Else
            ' Unlike the miss path, this assigns the field directly and skips the setter, so the
            ' connection is not opened here.
            oConnection = Connection
            nIdTipoDocumento = IdTipoDocumento
            cDescr = o.cDescr

            ' A cached instance whose row was missing has no lookup objects. Each of these three
            ' branches stores a default on the cached instance, so copies built later find it set,
            ' and gives this copy its own value: the Vendita causal, NESSUNA_GESTIONE stock type
            ' or PAGA_E_STAMPA payment condition.
            If Not o.Causale Is Nothing Then
                oCausale = o.Causale.Clone()
            Else
                o.oCausale = New clsCausale(clsDocumento.DefCausaliDocumento.Vendita, oConnection)
                oCausale = New clsCausale(clsDocumento.DefCausaliDocumento.Vendita, oConnection)
            End If

            If Not o.TipoGiacenza Is Nothing Then
                oTipoGiacenza = o.TipoGiacenza.Clone()
            Else
                o.oTipoGiacenza = New clsTipoGiacenza(clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE, oConnection)
                oTipoGiacenza = o.TipoGiacenza.Clone()
            End If

            If Not o.CondPag Is Nothing Then
                oCondPag = o.CondPag.Clone()
            Else
                o.oCondPag = New clsCondPag(clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA, oConnection)
                oCondPag = o.CondPag.Clone()
            End If

            lBarCodeEnabled = o.BarCodeEnabled

        End If

    End Sub

    ''' <summary>
    ''' Assigning a connection that is not Nothing opens it unless it is already open; Nothing is
    ''' stored as given.
    ''' </summary>
    Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
            If Not oConnection Is Nothing Then
                If oConnection.State <> ConnectionState.Open Then oConnection.Open()
            End If
        End Set
    End Property

    ReadOnly Property BarCodeEnabled() As Boolean
        Get
            Return lBarCodeEnabled
        End Get
    End Property

    ReadOnly Property IdTipoDocumento() As Long
        Get
            Return nIdTipoDocumento
        End Get
    End Property

    ''' <summary>
    ''' Reads through oTipoGiacenza, so it follows whatever object the TipoGiacenza setter last
    ''' assigned.
    ''' </summary>
    ReadOnly Property GiacenzaGestibile() As Boolean
        Get
            Return oTipoGiacenza.Gestibile
        End Get
    End Property

    ''' <summary>
    ''' This is the only replaceable lookup object. Setting it on the cached first instance also
    ''' changes what copies built afterwards clone.
    ''' </summary>
    Property TipoGiacenza() As clsTipoGiacenza
        Get
            Return oTipoGiacenza
        End Get
        Set(ByVal Value As clsTipoGiacenza)
            oTipoGiacenza = Value
        End Set
    End Property

    ReadOnly Property Causale() As clsCausale
        Get
            Return oCausale
        End Get
    End Property

    ''' <summary>
    ''' This property and the ones below walk Causale, then its TipoCausale, then TipoMovimento
    ''' without null checks, so they need the causal to be loaded or defaulted first.
    ''' </summary>
    ReadOnly Property IdCausale() As Long
        Get
            Return Causale.IdCausale
        End Get
    End Property

    ReadOnly Property DescrCausale() As String
        Get
            Return Causale.Descr
        End Get
    End Property

    ReadOnly Property TipoCausale() As clsTipoCausale
        Get
            Return Causale.TipoCausale
        End Get
    End Property

    ReadOnly Property IdTipoCausale() As Long
        Get
            Return TipoCausale.IdTipoCausale
        End Get
    End Property

    ReadOnly Property DescrTipoCausale() As String
        Get
            Return TipoCausale.Descr
        End Get
    End Property

    ReadOnly Property TipoMovimento() As clsTipoMovimento
        Get
            Return Causale.TipoCausale.TipoMovimento
        End Get
    End Property

    ReadOnly Property TipoMovimentoEntrata() As Boolean
        Get
            Return TipoMovimento.Entrata
        End Get
    End Property

    ReadOnly Property TipoMovimentoUscita() As Boolean
        Get
            Return TipoMovimento.Uscita
        End Get
    End Property

    ReadOnly Property TipoMovimentoNessunaMovimentazione() As Boolean
        Get
            Return TipoMovimento.NessunaMovimentazione
        End Get
    End Property

    ReadOnly Property CondPag() As clsCondPag
        Get
            Return oCondPag
        End Get
    End Property

    ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    ''' <summary>
    ''' Changes only this instance's text. On the cached first instance it also changes the
    ''' description copied into instances built afterwards.
    ''' </summary>
    Sub SetDescrTipoDocumento(ByVal cNewDescr As String)
        cDescr = cNewDescr
    End Sub

    ''' <summary>
    ''' Fills the fields from the tipo_documento row whose idtip_doc matches. Each null column falls
    ''' back to the same defaults the constructor uses, and barcode_enabled counts as enabled only
    ''' when it equals 1 (0 or 2 give False). With no matching row every field keeps its initial
    ''' value: Causale, TipoGiacenza and CondPag stay Nothing, and lInitOk is still set.
    ''' </summary>
    Private Sub InitTipoDocumento()
        Dim cSQL As String = ""
        Dim oRec As IRecordSet
        Try
            cSQL = "select * from tipo_documento where idtip_doc = " & IdTipoDocumento.ToString
            oRec = Connection.ExecuteQuery(cSQL)
            If Not oRec.EOF Then
                If Not oRec.Fields("descr").IsNull Then cDescr = oRec.Fields("descr").Value.ToString
                If Not oRec.Fields("idcausale").IsNull Then
                    oCausale = New clsCausale(CLng(oRec.Fields("idcausale").Value), Connection)
                Else
                    oCausale = New clsCausale(clsDocumento.DefCausaliDocumento.Vendita, oConnection)
                End If

                If Not oRec.Fields("idtipo_giacenza").IsNull Then
                    oTipoGiacenza = New clsTipoGiacenza(CLng(oRec.Fields("idtipo_giacenza").Value), Connection)
                Else
                    oTipoGiacenza = New clsTipoGiacenza(clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE, Connection)
                End If

                If Not oRec.Fields("idcond_pag").IsNull Then
                    oCondPag = New clsCondPag(CLng(oRec.Fields("idcond_pag").Value), Connection)
                Else
                    oCondPag = New clsCondPag(clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA, Connection)
                End If

                If Not oRec.Fields("barcode_enabled").IsNull Then
                    lBarCodeEnabled = (oRec.Fields("barcode_enabled").Value = 1)
                Else
                    lBarCodeEnabled = False
                End If

            End If
            oRec.Close()
            ' An exception anywhere above, including inside a lookup constructor, skips this line.
            ' The fields may then be partly filled and the instance is not cached.
            lInitOk = True

        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Brings three lookup tables into line with fixed definitions: tipo_documento for the listed
    ''' document types, stato_documenti for four states and tipo_causale for seven causal types.
    ''' Nothing runs unless the connection is already open. Each of the three parts catches its own
    ''' errors, so a failure in one part does not stop the following parts.
    ''' </summary>
    Sub InitDatabaseTipoDocumento()

        ' This local hides the field of the same name, so the method leaves the instance's own
        ' description untouched.
        Dim cDescr As String = ""
        Dim oTipiDocumento As Collection
        Dim cSql As String = ""
        Dim oRec As IRecordSet = Nothing
        Dim nIdCausale As Long = 0
        Dim nIdTipoGIacenza As Long = 0
        Dim nIdCondPag As Long = 0
        Dim nIdModello As Long = 0

        If Not Connection Is Nothing AndAlso _
           Connection.State = ConnectionState.Open Then

            ' Only types in this list are written. A type added here without a matching Case below
            ' is written with an empty description and every id 0.
            oTipiDocumento = New Collection
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoBollaDiReso)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoINVENTARIO)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoBollaDiEntrata)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoPRIMA_NOTA)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoBollaDiUscita)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoBollaDiUscitaPerDanni)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoBollaDiUscitaTrasferimento)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoINVENTARIO_PROVVISORIO)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoORDINE_FORNITORE)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoTrasferimentoInterno)
            oTipiDocumento.Add(clsDocumento.DefTipiDocumento.DocumentoSospesoScontrino)


            ' The values are reset on each pass because a Case that omits a field must store 0
            ' rather than the previous type's value. For example, ORDINE_CLIENTE sets no payment
            ' condition or stock type, so both are written as 0.
            For Each oTd As clsDocumento.DefTipiDocumento In oTipiDocumento
                cDescr = ""
                nIdCausale = 0
                nIdTipoGIacenza = 0
                nIdCondPag = 0
                nIdModello = 0

                Select Case oTd

                    Case clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
                        cDescr = "SCONTRINO FISCALE"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA

                    Case clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO
                        cDescr = "STORNO FISCALE"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA

                    Case clsDocumento.DefTipiDocumento.DocumentoBollaDiReso
                        cDescr = "BOLLA DI RESO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Reso
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA

                    Case clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE
                        cDescr = "ORDINE CLIENTE"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita

                    Case clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA
                        cDescr = "FATTURA"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA

                    Case clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE
                        cDescr = "RICEVUTA FISCALE"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA

                    Case clsDocumento.DefTipiDocumento.DocumentoINVENTARIO
                        cDescr = "INVENTARIO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Inventario
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.ROTTURA_CARICO

                    Case clsDocumento.DefTipiDocumento.DocumentoINVENTARIO_PROVVISORIO
                        cDescr = "INVENTARIO PROVVISORIO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Inventario
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE

                    Case clsDocumento.DefTipiDocumento.DocumentoBollaDiEntrata
                        cDescr = "BOLLA DI ENTRATA"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Acquisto
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.ROTTURA_CARICO

                    Case clsDocumento.DefTipiDocumento.DocumentoBollaDiUscita
                        cDescr = "BOLLA DI USCITA"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Reso
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.ROTTURA_CARICO

                    Case clsDocumento.DefTipiDocumento.DocumentoPRIMA_NOTA
                        cDescr = "PRIMA NOTA"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE

                    Case clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO
                        cDescr = "PRE CONTO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE

                    Case clsDocumento.DefTipiDocumento.DocumentoBollaDiUscitaPerDanni
                        cDescr = "USCITA MERCE SCADUTA O DANNI"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Reso
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.ROTTURA_CARICO

                    Case clsDocumento.DefTipiDocumento.DocumentoBollaDiUscitaTrasferimento
                        cDescr = "TRASFERIMENTO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Reso
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.ROTTURA_CARICO

                    Case clsDocumento.DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA
                        cDescr = "ENTRATA MERCE AUTOMATICA"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Acquisto
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.ROTTURA_CARICO

                    Case clsDocumento.DefTipiDocumento.DocumentoORDINE_FORNITORE
                        cDescr = "ORDINE FORNITORE"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE

                    Case clsDocumento.DefTipiDocumento.DocumentoTrasferimentoInterno
                        cDescr = "TRASFERIMENTO INTERNO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE

                    Case clsDocumento.DefTipiDocumento.DocumentoSospesoScontrino
                        cDescr = "SCONTRINO SOSPESO"
                        nIdCausale = clsDocumento.DefCausaliDocumento.Vendita
                        nIdCondPag = clsDocumento.DefCondizioniPagamento.PAGA_E_STAMPA
                        nIdTipoGIacenza = clsDocumento.eTipoGiacenza.NESSUNA_GESTIONE

                End Select

                ' Errors for one type are swallowed and the loop moves on to the next type.
                Try
                    cSql = "select * from tipo_documento where idtip_doc = " & oTd
                    oRec = Connection.ExecuteQuery(cSql)

                    If Not oRec.EOF Then
                        ' A row is rewritten when any of the five columns is null or differs from
                        ' the definition. For example, a FATTURA row with idmodello 5 differs from
                        ' nIdModello, which this method keeps at 0, and is updated.
                        If oRec.Fields("descr").IsNull OrElse _
                           oRec.Fields("descr").Value.ToString <> cDescr OrElse _
                           oRec.Fields("idcausale").IsNull OrElse _
                           oRec.Fields("idcausale").Value <> nIdCausale OrElse _
                           oRec.Fields("idtipo_giacenza").IsNull OrElse _
                           oRec.Fields("idtipo_giacenza").Value <> nIdTipoGIacenza OrElse _
                           oRec.Fields("idcond_pag").IsNull OrElse _
                           oRec.Fields("idcond_pag").Value <> nIdCondPag OrElse _
                           oRec.Fields("idmodello").IsNull OrElse _
                           oRec.Fields("idmodello").Value <> nIdModello Then

                            ' The WHERE clause repeats the difference test in SQL, including the
                            ' null checks, so the statement changes the row only while it still
                            ' differs.
                            cSql = "update tipo_documento set "
                            cSql &= " idcausale = " & nIdCausale & ","
                            cSql &= " idtipo_giacenza = " & nIdTipoGIacenza & ","
                            cSql &= " idcond_pag = " & nIdCondPag & ","
                            cSql &= " idmodello = " & nIdModello
                            cSql &= " where"
                            cSql &= " idtip_doc = " & oTd
                            cSql &= " and"
                            cSql &= " ("
                            cSql &= " descr <> '" & cDescr.Replace("'", "''") & "'"
                            cSql &= " or "
                            cSql &= " idcausale <> " & nIdCausale
                            cSql &= " or "
                            cSql &= " idtipo_giacenza <> " & nIdTipoGIacenza
                            cSql &= " or "
                            cSql &= " idcond_pag <> " & nIdCondPag
                            cSql &= " or "
                            cSql &= " idmodello <> " & nIdModello
                            cSql &= " or descr is null"
                            cSql &= " or idcausale is null"
                            cSql &= " or idtipo_giacenza is null"
                            cSql &= " or idcond_pag is null"
                            cSql &= " or idmodello is null"
                            cSql &= " )"
                            Connection.ExecuteNonQuery(cSql, False)
                            ' Each change is committed at once, so types already written stay
                            ' written if a later type fails.
                            Connection.ExecuteNonQuery("commit", False)
                        End If
                    Else
                        'insert
                        cSql = "insert into tipo_documento "
                        cSql &= " ("
                        cSql &= " idtip_doc,"
                        cSql &= " descr,"
                        cSql &= " idcausale,"
                        cSql &= " idtipo_giacenza,"
                        cSql &= " idmodello,"
                        cSql &= " idcond_pag"
                        cSql &= " )"
                        cSql &= " values"
                        cSql &= " ("
                        cSql &= " " & oTd & ","
                        cSql &= " '" & cDescr.Replace("'", "''") & "',"
                        cSql &= " " & nIdCausale.ToString & ","
                        cSql &= " " & nIdTipoGIacenza.ToString & ","
                        cSql &= " " & nIdModello.ToString & ","
                        cSql &= " " & nIdCondPag.ToString
                        cSql &= " )"
                        ' barcode_enabled appears in neither this insert nor the update above, so
                        ' this method leaves that column as the table provides it.
                        Connection.ExecuteNonQuery(cSql, False)
                        Connection.ExecuteNonQuery("commit", False)
                    End If
                    oRec.Close()

                Catch ex As System.Exception

                End Try

            Next
            'stati documenti
            Dim lTriggerDisabilitato As Boolean = False
            ' Each of the four states is inserted only when its idstato row is missing; existing
            ' rows are neither compared nor updated. All inserts of this part share one
            ' transaction, and any error rolls them all back.
            Try
                Dim oStatiDocumento As New Collection
                Dim cDescrStato As String = ""
                oStatiDocumento.Add(clsDocumento.DefStatoDocumento.StatoDocumentoAttivo)
                oStatiDocumento.Add(clsDocumento.DefStatoDocumento.StatoDocumentiAnnullato)
                oStatiDocumento.Add(clsDocumento.DefStatoDocumento.StatoDocumentoDaFatturare)
                oStatiDocumento.Add(clsDocumento.DefStatoDocumento.StatoDocumentoFatturato)
                Connection.BeginTransaction()
                For Each oStato As clsDocumento.DefStatoDocumento In oStatiDocumento
                    cDescrStato = ""
                    Select Case oStato
                        Case clsDocumento.DefStatoDocumento.StatoDocumentoAttivo : cDescrStato = "ATTIVO"
                        Case clsDocumento.DefStatoDocumento.StatoDocumentiAnnullato : cDescrStato = "ANNULLATO"
                        Case clsDocumento.DefStatoDocumento.StatoDocumentoDaFatturare : cDescrStato = "DA FATTURARE"
                        Case clsDocumento.DefStatoDocumento.StatoDocumentoFatturato : cDescrStato = "FATTURATO"
                    End Select
                    cSql = "select * from stato_documenti where idstato = " & oStato
                    oRec = Connection.ExecuteQuery(cSql)
                    If oRec.EOF Then
                        ' The trigger is disabled before the first insert, while nothing is pending
                        ' yet, and enabled again once the transaction has ended.
                        If Not lTriggerDisabilitato Then
                            cSql = "alter trigger trg_stato_documenti disable"
                            Connection.ExecuteNonQuery(cSql, False)
                            lTriggerDisabilitato = True
                        End If
                        cSql = "insert into stato_documenti (idstato, descr, idstato_riga, idattr, data_ins, data_agg)"
                        cSql &= " values"
                        ' Inserted rows get idstato_riga 0, idattr 2 and the database's current
                        ' time for both timestamps.
                        cSql &= " (" & oStato & ", '" & cDescrStato.Replace("'", "''") & "', 0, 2, sysdate, sysdate)"
                        Connection.ExecuteNonQuery(cSql, False)
                    End If
                    oRec.Close()
                Next
                Connection.EndTransaction()
            Catch ex As System.Exception
                Connection.RollBack()
            End Try
            ' This sits outside the transaction's try block, so the re-enable runs after a commit
            ' and after a rollback alike; errors here are ignored.
            Try
                If lTriggerDisabilitato Then
                    cSql = "alter trigger trg_stato_documenti enable"
                    Connection.ExecuteNonQuery(cSql, False)
                End If
            Catch ex As System.Exception
            End Try
            'Causali
            Try
                ' Defines seven causal types. Each object's IdTipoCausale, Descr,
                ' TipoMovimento.Tipo, Carico.Tipo and Scarico.Tipo are written to the matching
                ' tipo_causale columns, and each insert or update is committed at once. A single
                ' try block encloses the whole loop, so the first error skips the remaining causal
                ' types.
                Dim oTipiCausale As New Collection
                Dim oTc As clsTipoCausale = Nothing
                oTipiCausale.Add(New clsTipoCausale(0, "NESSUNA MOVIMENTAZIONE", "N", "N", "N"))
                oTipiCausale.Add(New clsTipoCausale(1, "CARICO ARTICOLO", "E", "A", "N"))
                oTipiCausale.Add(New clsTipoCausale(2, "SCARICO ARTICOLO", "U", "N", "A"))
                oTipiCausale.Add(New clsTipoCausale(3, "CARICO ARTICOLO E SCARICO COMPONENTI", "E", "A", "C"))
                oTipiCausale.Add(New clsTipoCausale(4, "SCARICO ARTICOLO E CARICO COMPONENTI", "U", "C", "A"))
                oTipiCausale.Add(New clsTipoCausale(5, "SCARICO COMPONENTI", "U", "N", "C"))
                oTipiCausale.Add(New clsTipoCausale(6, "CARICO COMPONENTI", "E", "C", "N"))

                For Each oTc In oTipiCausale
                    cSql = "select * from tipo_causale where idtipo_causale = " & oTc.IdTipoCausale.ToString
                    oRec = Connection.ExecuteQuery(cSql)
                    If oRec.EOF Then
                        cSql = "insert into tipo_causale"
                        cSql &= " ("
                        cSql &= " idtipo_causale,"
                        cSql &= " descr,"
                        cSql &= " tipo_movimento,"
                        cSql &= " carico,"
                        cSql &= " scarico"
                        cSql &= " )"
                        cSql &= " values"
                        cSql &= " ("
                        cSql &= " " & oTc.IdTipoCausale.ToString & ","
                        cSql &= " '" & oTc.Descr.Replace("'", "''") & "',"
                        cSql &= " '" & oTc.TipoMovimento.Tipo & "',"
                        cSql &= " '" & oTc.Carico.Tipo & "',"
                        cSql &= " '" & oTc.Scarico.Tipo & "'"
                        cSql &= " )"
                        Connection.ExecuteNonQuery(cSql, False)
                        Connection.ExecuteNonQuery("COMMIT", False)
                    Else
                        ' The four columns are compared as text, so an existing row is rewritten
                        ' only when at least one of them differs from its definition.
                        If oRec.Fields("descr").Value.ToString <> oTc.Descr OrElse _
                           oRec.Fields("tipo_movimento").Value.ToString <> oTc.TipoMovimento.Tipo OrElse _
                           oRec.Fields("carico").Value.ToString <> oTc.Carico.Tipo OrElse _
                           oRec.Fields("scarico").Value.ToString <> oTc.Scarico.Tipo Then
                            'UPDATE
                            cSql = "update tipo_causale"
                            cSql &= " set"
                            cSql &= " descr = '" & oTc.Descr.Replace("'", "''") & "',"
                            cSql &= " tipo_movimento = '" & oTc.TipoMovimento.Tipo & "',"
                            cSql &= " carico = '" & oTc.Carico.Tipo & "',"
                            cSql &= " scarico = '" & oTc.Scarico.Tipo & "'"
                            cSql &= " where idtipo_causale = " & oTc.IdTipoCausale.ToString
                            Connection.ExecuteNonQuery(cSql, False)
                            Connection.ExecuteNonQuery("COMMIT", False)
                        End If
                    End If
                    oRec.Close()
                Next
            Catch ex As System.Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns True unless the first row returned is a TIPDOC_ABILITATI value ending in
    ''' DISABILITATO. No row, a null value or a query error also give True. For example, for id 7
    ''' with only '7:DISABILITATO' stored the result is False; with only '7:ABILITATO' stored it is
    ''' True.
    ''' </summary>
    Public Shared Function TipoDocumentoAbilitato(ByVal IdTipoDocumento As clsDocumento.DefTipiDocumento, ByVal Connection As IConnection)

        Dim lOk As Boolean = True
        Try
            Dim cSql As String = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'TIPDOC_ABILITATI' and " & _
                                 " valore = '" & IdTipoDocumento & ":ABILITATO' union all " & _
                                 " select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'TIPDOC_ABILITATI' and " & _
                                 " valore = '" & IdTipoDocumento & ":DISABILITATO'"
            Dim oRec As IRecordSet = Connection.ExecuteQuery(cSql)
            If Not oRec.EOF Then
                If Not oRec.Fields("valore").IsNull Then
                    If oRec.Fields("valore").Value.ToString.EndsWith("DISABILITATO") Then lOk = False
                End If
            End If
        Catch ex As Exception

        End Try

        Return lOk

    End Function

    ''' <summary>
    ''' Returns the highest IDDOC among active (IDSTATO 0) documents of type 34 that no active
    ''' type-20 document references through IDDOC_PREC. It returns 0 when none qualifies or the
    ''' query fails. For example, if active type-34 documents 100 and 105 exist and an active
    ''' type-20 document has IDDOC_PREC 105, the result is 100.
    ''' </summary>
    Shared Function GetIdDocInventarioProvvosorioAperto(ByVal Connection As IConnection) As Long

        Dim nIdDocInventarioProvvisorio As Long = 0
        Try
            Dim cSql As String = ""
            Dim oRec As IRecordSet = Nothing
            'ricavo l'ultimo inventario provvisorio che non e' ancora stato chiuso
            cSql = "select nvl(max(IDDOC),0) as IDDOC from"
            cSql &= " ("
            cSql &= " select"
            cSql &= " d.iddoc,"
            cSql &= " (select IDDOC from V_DOCUMENTI"
            cSql &= "  where "
            cSql &= "  IDTIP_DOC = 20" 'TIPO DOCUMENTO INVENTARIO REALE
            cSql &= "  and"
            cSql &= "  IDDOC_PREC = D.IDDOC AND IDSTATO = 0) as IDINVENTARIO_REALE" 'STATO DOCUMENTO: STATO_DOCUMENTO_ATTIVO
            cSql &= " from"
            cSql &= " V_DOCUMENTI D"
            cSql &= " where "
            cSql &= " D.IDTIP_DOC = 34"
            cSql &= " and D.IDSTATO = 0 "
            cSql &= " )"
            cSql &= " where "
            cSql &= " IDINVENTARIO_REALE IS NULL"
            ' nvl(max(...), 0) makes the query return a single row holding 0 when no document
            ' qualifies, so the caller gets 0 in that case.
            oRec = Connection.ExecuteQuery(cSql)
            If Not oRec.EOF Then
                If Not oRec.Fields("iddoc").IsNull Then nIdDocInventarioProvvisorio = CLng(oRec.Fields("iddoc").Value)
            End If
            oRec.Close()
        Catch ex As System.Exception

        End Try

        Return nIdDocInventarioProvvisorio

    End Function

    ''' <summary>
    ''' If the id passed is 0 or omitted, the open provisional inventory is looked up first. When no
    ''' id is found, DATA_INS is null, or an error occurs, the default Date value is returned. This
    ''' is the only query in the class that binds its value as a parameter instead of concatenating
    ''' it.
    ''' </summary>
    Shared Function GetDataIdDocInventarioProvvisorioAperto(ByVal Connection As IConnection, Optional ByVal IdDocInventarioProvvisorio As Long = 0) As Date

        Dim dData As Date = Nothing
        Try
            If IdDocInventarioProvvisorio = 0 Then IdDocInventarioProvvisorio = GetIdDocInventarioProvvosorioAperto(Connection)
            If IdDocInventarioProvvisorio > 0 Then
                Dim oRec As IRecordSet = Connection.ExecuteQuery("select DATA_INS from V_DOCUMENTI where IDDOC = :pIDDOC", New clsParameters(":pIDDOC", IdDocInventarioProvvisorio))
                If Not oRec.EOF Then
                    If Not oRec.Fields("data_ins").IsNull Then dData = CDate(oRec.Fields("data_ins").Value)
                End If
                oRec.Close()
            End If
        Catch ex As System.Exception

        End Try

        Return dData

    End Function

End Class
End Namespace
