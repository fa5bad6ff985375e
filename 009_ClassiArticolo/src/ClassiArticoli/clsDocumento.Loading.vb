' Loads a sales document and its lines from the database into this class, and builds lines from
' code. InitDocumento is the entry point. For an existing IdDoc it reads the header first, then
' references, notes, lines, cards and the signature image. For a new document it only sets the
' state and the insertion date. LoadRighe depends on the header values already being set, and it
' fills the keyed Righe collection that MaxRiga, LastRiga and the AddRiga overloads read.
' DescContatoreDocumento combines the type, the progressive counters and the id into one text
' reference.
Imports System.Math
Namespace ClassiArticoli

    Partial Public Class clsDocumento

        ''' <summary>
        ''' The default warehouse lookup runs first, so both new and existing documents start from
        ''' it. The header read must come before LoadRighe, because LoadRighe uses Valuta,
        ''' AliquotaIvaApplicata and TipoDocumento. Any failure outside the inner Try blocks reaches
        ''' the outer Catch, which rethrows it to the caller.
        ''' </summary>
        Private Sub InitDocumento()
            Try

                Dim sSql As String

                ' Any failure in this property lookup is swallowed, and the three warehouse ids
                ' keep whatever values they already held.
                Try
                    sSql = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'MAGAZZINO_VENDITA'"
                    Dim oRS As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSql)
                    If Not oRS.EOF Then

                        If Not oRS.Fields("VALORE").IsNull Then
                            Dim Str As String = oRS.Fields("VALORE").Value.ToString
                            Dim nIdCat As Long = 0
                            ' Only a value that parses as a Long replaces the sender, recipient
                            ' and goods-recipient warehouse ids. For example, "12" sets all three
                            ' to 12, while "A1" leaves them unchanged.
                            If Long.TryParse(Str, nIdCat) Then
                                nIdCatMitt = nIdCat
                                nIdCatDest = nIdCat
                                nIdCatDestMerce = nIdCat
                            End If
                        End If
                    End If
                    oRS.Close()

                Catch ex As Exception

                End Try

                ' A positive IdDoc means an existing document to load. Zero or a negative value
                ' takes the new-document branch below.
                If IdDoc > 0 Then

                    sSql = "select * from v_documenti where iddoc = :pIDDOC"
                    Dim oRS As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSql, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                    ' If the view has no row for this id, none of the header members are assigned
                    ' here. Loading still goes on to the references and lines, and TipoDocumento
                    ' may stay Nothing, which the checks further down allow for.
                    If Not oRS.EOF Then
                        ' These header fields are read with no null check and are expected to be
                        ' present on every document; the goods recipient is optional, as on insert.
                        TipoDocumento = New clsTipoDocumento(oRS.Fields("idtip_doc").Value, Connection)
                        DataIns = oRS.Fields("data_ins").Value
                        dDataAgg = oRS.Fields("data_agg").Value
                        Mittente = New clsAnagrafica(oRS.Fields("idmitt").Value, Connection)
                        Destinatario = New clsAnagrafica(oRS.Fields("iddest").Value, Connection)
                        If Not oRS.Fields("iddest_merce").IsNull Then
                            DestinatarioMerce = New clsAnagrafica(oRS.Fields("iddest_merce").Value, Connection)
                        End If
                        ' A null state is treated as an active document, the same default a new
                        ' document gets.
                        If Not oRS.Fields("idstato").IsNull Then
                            StatoDocumento = CType(oRS.Fields("idstato").Value, clsDocumento.DefStatoDocumento)
                        Else
                            StatoDocumento = DefStatoDocumento.StatoDocumentoAttivo
                        End If
                        If Not oRS.Fields("idvettore").IsNull Then
                            oVettore = New clsAnagrafica(oRS.Fields("idvettore").Value, Connection)
                        End If
                        If Not oRS.Fields("idbanca").IsNull Then
                            oBanca = New clsAnagrafica(oRS.Fields("idbanca").Value, Connection)
                        End If
                        If Not oRS.Fields("idcond_pag").IsNull Then
                            CondizioniDiPagamento = New clsCondPag(oRS.Fields("idcond_pag").Value, Connection)
                        End If
                        If Not oRS.Fields("idtipo_giacenza").IsNull Then
                            oTipoGiacenza = New clsTipoGiacenza(oRS.Fields("idtipo_giacenza").Value, Connection)
                        End If

                        If Not oRS.Fields("idcausale_mag").IsNull Then
                            oCausaleDocumento = New clsCausale(oRS.Fields("idcausale_mag").Value, Connection)
                        End If

                        If Not oRS.Fields("idvaluta").IsNull Then
                            Valuta = New clsValuta(oRS.Fields("idvaluta").Value.ToString, Connection)
                        End If

                        If Not oRS.Fields("idoperatore").IsNull Then
                            IdOperatore = oRS.Fields("idoperatore").Value
                        End If
                        If Not oRS.Fields("idpostazione").IsNull Then
                            IdPostazione = oRS.Fields("idpostazione").Value
                        End If
                        If Not oRS.Fields("idzona").IsNull Then
                            IdZona = oRS.Fields("idzona").Value
                        End If
                        If Not oRS.Fields("iddoc_prec").IsNull Then
                            IdDocPrec = oRS.Fields("iddoc_prec").Value
                        End If
                        ' Both discount values fall back to zero when null, so later arithmetic
                        ' never sees a missing discount.
                        If Not oRS.Fields("perc_sconto").IsNull Then
                            PercSconto = oRS.Fields("perc_sconto").Value
                        Else
                            PercSconto = 0
                        End If
                        If Not oRS.Fields("val_sconto").IsNull Then
                            ValSconto = oRS.Fields("val_sconto").Value
                        Else
                            ValSconto = 0
                        End If
                        ' Only a positive VAT id counts as an applied rate; null or zero clears
                        ' it. LoadRighe and AddRiga read this value to reassign the VAT on each
                        ' line's price list, so it must be set before the lines load.
                        If Not oRS.Fields("idiva_applicata").IsNull AndAlso oRS.Fields("idiva_applicata").Value > 0 Then
                            AliquotaIvaApplicata = New clsIVA(oRS.Fields("idiva_applicata").Value, Connection, False)
                        Else
                            AliquotaIvaApplicata = Nothing
                        End If
                    End If
                    oRS.Close()

                    ' Only these five types recover year, counter and reference text into nAnno,
                    ' nContatore and cRifDocumento. Anno, Contatore and DescContatoreDocumento
                    ' read those values. For other types the fields keep the values they held
                    ' before.
                    If Not TipoDocumento Is Nothing Then
                        Select Case TipoDocumento.IdTipoDocumento
                            Case clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, _
                                    clsDocumento.DefTipiDocumento.DocumentoScontrino, _
                                    clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO, _
                                    clsDocumento.DefTipiDocumento.DocumentoRICHIESTA_FISCALE, _
                                    clsDocumento.DefTipiDocumento.DocumentoPREVENTIVO_CONTRATTO
                                clsProgressivoDocumento.RecoverAnnoProgressivoDocumento(Connection, TipoDocumento.IdTipoDocumento, IdDoc, _
                                                                                        nAnno, nContatore, cRifDocumento)
                        End Select
                    End If

                    ' The flag is reset first and set only when a split-payment row exists for
                    ' this document. A failing query leaves it False.
                    lSplitPayment = False
                    Try
                        Dim oRSSP As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT * FROM DOCUMENTI_SPLIT_PAYMENT WHERE IDDOC = :pIDDOC", New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                        If Not oRSSP.EOF Then
                            lSplitPayment = True
                        End If
                    Catch ex As Exception

                    End Try

                    ' The references load before the lines, so DataDocumento is available to
                    ' DescContatoreDocumento. The lines load last of the three because they need
                    ' the header values read above.
                    LoadRiferimenti()
                    LoadNoteDocumento()
                    LoadRighe()

                    oCards = New clsCardsDocumento(IdDoc, Connection)

                    ' An empty byte array leaves oImageFirma as it was. Any failure in reading or
                    ' decoding sets it to Nothing instead of stopping the load.
                    Try
                        sSql = "select * from IMAGE_FIRMA_DOCUMENTO WHERE IDDOC = :pIDDOC"
                        oRS = Connection.ExecuteQuery(sSql, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                        If Not oRS.EOF Then
                            If Not oRS.Fields("IMAGE").IsNull Then
                                Dim obyteImg As Byte() = oRS.Fields("IMAGE").Value
                                If obyteImg.Length > 0 Then
                                    ' The stream is deliberately not disposed, because
                                    ' Image.FromStream needs its source stream to stay open for as
                                    ' long as the image is in use.
                                    Dim stream As New System.IO.MemoryStream(obyteImg)
                                    oImageFirma = System.Drawing.Image.FromStream(stream)
                                End If
                            End If
                        End If
                        oRS.Close()
                    Catch ex As Exception
                        oImageFirma = Nothing
                    End Try

                Else

                    ' A new document starts active and takes its insertion and update dates from
                    ' the database server clock rather than the local machine, so the two dates
                    ' are identical. A null result leaves both unchanged.
                    StatoDocumento = DefStatoDocumento.StatoDocumentoAttivo
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select sysdate as data_di_sistema from dual")
                    If Not oRs.EOF AndAlso Not oRs.Fields("data_di_sistema").IsNull Then
                        dDataIns = oRs.Fields("data_di_sistema").Value
                        dDataAgg = dDataIns
                    End If
                    oRs.Close()

                End If

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Reads the document lines in group, row and sub-row order and appends them to Righe,
        ''' which this method does not clear. The pending-removal list is emptied so a reload starts
        ''' with nothing queued for deletion. The Long-to-article dictionary is replaced with an
        ''' empty one both before and after the loop, so on a normal return nothing gathered while
        ''' loading stays in it.
        ''' </summary>
        Private Sub LoadRighe()

            oOptimizeLoadRigheDocumento = New Dictionary(Of Long, clsArticolo)

            Try
                Dim nStart As Date = Now

                oRigheToRemove.Clear()

                ' IdDoc is a Long, so its text contains only digits. The ORDER BY sets the order
                ' in which lines are added to Righe.
                Dim sSQL As String = "select * from vendite where iddoc = " & IdDoc.ToString & " order by idgruppo, num_riga, sub_riga"
                Dim oRS As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)
                Dim oRiga As clsRigaDocumento = Nothing
                ' Falls back to the archive table only when the live table has no lines for this
                ' document.
                If oRS.EOF Then
                    oRS.Close()
                    sSQL = "select * from storico_vendite where iddoc = " & IdDoc.ToString & " order by idgruppo, num_riga, sub_riga"
                    oRS = Connection.ExecuteQuery(sSQL)
                End If
                While Not oRS.EOF
                    ' Each line is built from the open record set positioned on its row, together
                    ' with its id.
                    oRiga = New clsRigaDocumento(oRS.Fields("idvend").Value, Connection, oRS)
                    ' A line without its own currency gets a new clsValuta built from the
                    ' document's Valuta.
                    If oRiga.Valuta Is Nothing Then
                        oRiga.Valuta = New clsValuta(Valuta)
                    End If

                    If Not AliquotaIvaApplicata Is Nothing AndAlso Not oRiga.Listino Is Nothing Then
                        oRiga.Listino.RiassegnaIVA(AliquotaIvaApplicata)
                    End If

                    ' For customer orders, lines whose progress state is closed are skipped. A
                    ' line with no progress state is still loaded.
                    If Not TipoDocumento Is Nothing AndAlso TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoORDINE_CLIENTE Then
                        If oRiga.StatoAvanzamento Is Nothing OrElse oRiga.StatoAvanzamento.IdStato <> DefStatoRigaOrdineCliente.StatoRigaChiusa Then
                            ' Collection.Add throws on a duplicate KeyRiga. The outer Catch then
                            ' passes the error on, and the document does not load.
                            Righe.Add(oRiga, oRiga.KeyRiga)
                        End If
                    Else
                        Righe.Add(oRiga, oRiga.KeyRiga)
                    End If
                    oRS.MoveNext()
                End While
                oRS.Close()

            Catch ex As Exception
                Throw
            End Try

            oOptimizeLoadRigheDocumento = New Dictionary(Of Long, clsArticolo)
        End Sub

        ''' <summary>
        ''' Rebuilds the payment schedule from scratch, keyed by the schedule id as text. Any
        ''' failure, such as a duplicate key, is swallowed, and Scadenze keeps the entries added up
        ''' to that point.
        ''' </summary>
        Public Sub LoadScadenzePagamenti()
            Try
                Scadenze.Clear()
                Dim sSQL As String = "select * from v_scadenze where iddoc = " & IdDoc.ToString & " order by idscad"
                Dim oRS As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)
                Dim oScad As clsScadenza = Nothing
                While Not oRS.EOF
                    oScad = New clsScadenza(oRS.Fields("idscad").Value, Connection)
                    Scadenze.Add(oScad, oScad.IdScad.ToString)
                    oRS.MoveNext()
                End While
                oRS.Close()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The list is replaced before querying, so even after a swallowed failure it holds only
        ''' the rows read so far in this call. Each payment takes the document's DataIns as its
        ''' date. Its direction is "E", or "U" for a receipt reversal.
        ''' </summary>
        Public Sub LoadTransFiscaliPag()
            Try
                oListTransFiscaliPag = New List(Of clsPagamento)

                Dim sSQL As String = "SELECT * FROM TRANS_FISCALI_PAG WHERE IDDOC = :pIDDOC"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                Dim oPag As clsPagamento = Nothing
                While Not oRs.EOF

                    Dim oModPag As New clsModPag(oRs.Fields("idmod_pag").Value, Connection, False)
                    Dim sDareAvere As String = "E"
                    If Not TipoDocumento Is Nothing AndAlso TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoSTORNO Then
                        sDareAvere = "U"
                    End If

                    ' There is no null check on the amount. A null value raises an error, the
                    ' Catch ends the loop, and the list keeps the earlier payments.
                    Dim lImporto As Decimal = oRs.Fields("importo").Value

                    oPag = New clsPagamento(oModPag, sDareAvere, DataIns, lImporto)

                    oListTransFiscaliPag.Add(oPag)

                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try
        End Sub

        Public Property ListTransFiscaliPag() As List(Of clsPagamento)
            Get
                Return oListTransFiscaliPag
            End Get
            Set(ByVal Value As List(Of clsPagamento))
                oListTransFiscaliPag = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds one clsNota per distinct note type, in ascending type order. Each note is given
        ''' the table name, key column, document id and type, and loads its own content. Notes are
        ''' added without keys, so they can only be read by position or by enumeration.
        ''' </summary>
        Public Sub LoadNoteDocumento()
            Try
                oNote = New Collection
                Dim sSql As String = "SELECT DISTINCT IDTIPO FROM NOTE_DOCUMENTI WHERE IDDOC = :pIDDOC ORDER BY IDTIPO"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSql, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                While Not oRs.EOF
                    Dim nIdTipo As Long = oRs.Fields("idtipo").Value
                    Dim oNota As New clsNota("NOTE_DOCUMENTI", "IDDOC", IdDoc, nIdTipo, Connection)
                    oNote.Add(oNota)
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' DataDocumento and Riferimento are reset before the query, so a missing row leaves them
        ''' empty. The other reference fields are not reset, so they keep earlier values when the
        ''' row or a column is missing. A non-blank Riferimento set before the call wins over the
        ''' database. For example, "ABC" stays "ABC" even if the view holds "XYZ", but "  " is
        ''' replaced by "XYZ".
        ''' </summary>
        Public Sub LoadRiferimenti()

            DataDocumento = Date.MinValue
            Dim rifOrig As String = Riferimento
            Riferimento = ""
            Try
                Dim sSql As String = "select * from V_RIF_DOCUMENTI where IDDOC = :pIDDOC"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSql, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                If Not oRs.EOF Then

                    If Not oRs.Fields("riferimento").IsNull Then
                        Me.Riferimento = oRs.Fields("riferimento").Value.ToString
                    End If

                    If Not oRs.Fields("data_documento").IsNull Then
                        ' The column value is turned into text and assigned to a Date property.
                        ' This relies on Visual Basic's implicit string-to-date conversion under
                        ' the current culture.
                        Me.DataDocumento = oRs.Fields("data_documento").Value.ToString
                    End If

                    If Not oRs.Fields("num_colli").IsNull Then
                        Me.NumColli = oRs.Fields("num_colli").Value.ToString
                    End If

                    If Not oRs.Fields("porto").IsNull Then
                        Me.Porto = oRs.Fields("porto").Value.ToString
                    End If

                    If Not oRs.Fields("aspetto_esteriore").IsNull Then
                        Me.AspettoEsteriore = oRs.Fields("aspetto_esteriore").Value.ToString
                    End If

                    If Not oRs.Fields("data_spedizione").IsNull Then
                        Me.DataSpedizione = oRs.Fields("data_spedizione").Value.ToString
                    End If

                    If Not oRs.Fields("data_consegna").IsNull Then
                        Me.DataConsegna = oRs.Fields("data_consegna").Value.ToString
                    End If

                    If Not oRs.Fields("track_id").IsNull Then
                        Me.TrackId = oRs.Fields("track_id").Value.ToString
                    End If

                    If Not oRs.Fields("bar_code").IsNull Then
                        Me.BarCodeRiferimento = oRs.Fields("bar_code").Value.ToString
                    End If

                End If
                oRs.Close()
            Catch ex As Exception

            End Try
            If rifOrig.Trim <> "" Then
                Riferimento = rifOrig
            End If

        End Sub

        Public Property DataIns() As Date
            Get
                Return dDataIns
            End Get
            Set(ByVal Value As Date)
                dDataIns = Value
            End Set
        End Property
        Public Property IdSessione() As Long
            Get
                Return nIdSessione
            End Get
            Set(ByVal Value As Long)
                nIdSessione = Value
            End Set
        End Property
        Public Property IdTransaction() As Long
            Get
                Return nIdTransaction
            End Get
            Set(ByVal Value As Long)
                nIdTransaction = Value
            End Set
        End Property
        ''' <summary>
        ''' Filled only by RecoverAnnoProgressivoDocumento during InitDocumento, and only for the
        ''' five document types listed there.
        ''' </summary>
        ReadOnly Property Anno() As Long
            Get
                Return nAnno
            End Get
        End Property
        ReadOnly Property Contatore() As Long
            Get
                Return nContatore
            End Get
        End Property
        ''' <summary>
        ''' Builds the reference from a type prefix, a four-digit year, the optional counter and the
        ''' id. With no year, no dates, Contatore 17 and IdDoc 350, an immediate invoice gives
        ''' "FAT__17_ID_350". With Contatore 0 it gives "FAT__ID_350". Types not listed get no
        ''' prefix. For receipt reversals this getter queries the database every time it is read.
        ''' </summary>
        ReadOnly Property DescContatoreDocumento() As String
            Get
                Dim RefCont As String = ""
                If Not TipoDocumento Is Nothing Then
                    Select Case TipoDocumento.IdTipoDocumento
                        Case DefTipiDocumento.DocumentoFATTURA_IMMEDIATA
                            RefCont = "FAT_"
                        Case DefTipiDocumento.DocumentoScontrino
                            RefCont = "SCONTRINO_"
                        Case DefTipiDocumento.DocumentoScontrinoSTORNO
                            RefCont = "STORNO_"
                            ' Looks for the document being reversed: first the header's
                            ' previous-document id, then, if that is missing, the previous line id
                            ' of this document's lines and the document that line belongs to. Only
                            ' when that original is an immediate invoice does the prefix become
                            ' "NCC_". Any failure keeps "STORNO_".
                            If Not Connection Is Nothing Then
                                Try
                                    Dim sSQL As String
                                    Dim oRS As Priradex.Data.IRecordSet
                                    Dim nIdDocOrig As Long = 0
                                    ' UNION ALL searches both the live and archive tables. Only
                                    ' the first returned row is read.
                                    sSQL = "SELECT IDDOC_PREC FROM DOCUMENTI WHERE IDDOC = :pIDDOC UNION ALL " & _
                                            "SELECT IDDOC_PREC FROM STORICO_DOCUMENTI WHERE IDDOC = :pIDDOC"
                                    oRS = Connection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                                    If Not oRS.EOF Then
                                        If Not oRS.Fields("iddoc_prec").IsNull Then
                                            nIdDocOrig = oRS.Fields("iddoc_prec").Value
                                        End If
                                    End If
                                    oRS.Close()
                                    If nIdDocOrig = 0 Then
                                        Dim nIdVendOrig As Long = 0
                                        ' An aggregate always returns exactly one row. It is null
                                        ' when no line of this document has a previous line id, so
                                        ' nIdVendOrig stays zero.
                                        sSQL = "SELECT MAX(IDVEND_PREC) AS IDVEND_PREC FROM (SELECT IDVEND_PREC FROM VENDITE WHERE IDDOC = :pIDDOC UNION ALL " & _
                                                                            "SELECT IDVEND_PREC FROM STORICO_VENDITE WHERE IDDOC = :pIDDOC)"
                                        oRS = Connection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                                        If Not oRS.EOF Then
                                            If Not oRS.Fields("idvend_prec").IsNull Then
                                                nIdVendOrig = oRS.Fields("idvend_prec").Value
                                            End If
                                        End If
                                        oRS.Close()
                                        If nIdVendOrig > 0 Then
                                            sSQL = "SELECT IDDOC FROM VENDITE WHERE IDVEND = :pIDVEND UNION ALL " & _
                                                                                "SELECT IDDOC FROM STORICO_VENDITE WHERE IDVEND = :pIDVEND"
                                            oRS = Connection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDVEND", nIdVendOrig))
                                            If Not oRS.EOF Then
                                                If Not oRS.Fields("iddoc").IsNull Then
                                                    nIdDocOrig = oRS.Fields("iddoc").Value
                                                End If
                                            End If
                                            oRS.Close()
                                        End If
                                    End If
                                    If nIdDocOrig > 0 Then
                                        ' The default is the reversal type itself, so a missing
                                        ' type value can never match the invoice check.
                                        Dim nTipDocOrig As DefTipiDocumento = DefTipiDocumento.DocumentoScontrinoSTORNO
                                        sSQL = "SELECT IDTIP_DOC FROM DOCUMENTI WHERE IDDOC = :pIDDOC UNION ALL " & _
                                                "SELECT IDTIP_DOC FROM STORICO_DOCUMENTI WHERE IDDOC = :pIDDOC"
                                        oRS = Connection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", nIdDocOrig))
                                        If Not oRS.EOF Then
                                            If Not oRS.Fields("idtip_doc").IsNull Then
                                                nTipDocOrig = oRS.Fields("idtip_doc").Value
                                            End If
                                        End If
                                        oRS.Close()
                                        If nTipDocOrig = DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                            RefCont = "NCC_"
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Case DefTipiDocumento.DocumentoINVENTARIO
                            RefCont = "INV_"
                        Case DefTipiDocumento.DocumentoINVENTARIO_PREVISIONALE
                            RefCont = "INV_PRV_"
                        Case DefTipiDocumento.DocumentoORDINE_CLIENTE
                            RefCont = "ORD_CLI_"
                        Case DefTipiDocumento.DocumentoORDINE_FORNITORE
                            RefCont = "ORD_FOR_"
                        Case DefTipiDocumento.DocumentoPREVENTIVO_CONTRATTO
                            RefCont = "PRE_CNT_"
                        Case DefTipiDocumento.DocumentoPRIMA_NOTA
                            RefCont = "PRI_NOT_"
                        Case DefTipiDocumento.DocumentoRICHIESTA_FISCALE
                            RefCont = "RIC_FIS_"
                        Case DefTipiDocumento.DocumentoDDT_RESO
                            RefCont = "DDT_RES_"
                        Case DefTipiDocumento.DocumentoDDT_ENTRATA_RESO
                            RefCont = "DDT_ENT_"
                        Case DefTipiDocumento.DocumentoDDT_USC
                            RefCont = "DDT_USC_"
                        Case DefTipiDocumento.DocumentoDDT_ENTRATA_DEPOSTIO
                            RefCont = "DDT_DEP_"
                        Case DefTipiDocumento.DocumentoDDT_TRASF_ASS
                            RefCont = "DDT_TRA_"
                        Case DefTipiDocumento.DocumentoDDT_ENTRATA_ASS
                            RefCont = "DDT_ENT_A_"
                        Case DefTipiDocumento.DocumentoDDT_TRASF_INTERNO
                            RefCont = "DDT_TRA_INT_"
                    End Select
                End If
                ' The year comes from nAnno if set, otherwise from DataDocumento, otherwise from
                ' DataIns. If none of these is available, the year part is left out.
                If nAnno > 0 Then
                    RefCont = RefCont & nAnno.ToString("0000").Trim
                ElseIf DataDocumento <> Date.MinValue AndAlso DataDocumento <> Date.MinValue Then
                    RefCont = RefCont & DataDocumento.Year.ToString("0000").Trim
                ElseIf DataIns <> Date.MinValue Then
                    RefCont = RefCont & DataIns.Year.ToString("0000").Trim
                End If
                RefCont = RefCont & IIf(Contatore > 0, "_" & Contatore.ToString.Trim, "") & "_ID_" & IdDoc.ToString.Trim
                Return RefCont
            End Get
        End Property
        ''' <summary>
        ''' The setter detaches the row handlers from the old collection and attaches them to the
        ''' new one, but only when each collection is non-empty. It always raises
        ''' TotaleDocumentoChanged, even when assigning Nothing.
        ''' </summary>
        Property Righe() As Collection
            Get
                Return oRighe
            End Get
            Set(ByVal Value As Collection)
                If Not Me.oRighe Is Nothing AndAlso Me.oRighe.Count > 0 Then
                    RemoveHandlerRigheDocumento()
                End If
                Me.oRighe = Value
                If Not Me.oRighe Is Nothing AndAlso Me.oRighe.Count > 0 Then
                    InitHandlerRigheDocumento()
                End If
                RaiseEvent TotaleDocumentoChanged(Me)
            End Set
        End Property
        ''' <summary>
        ''' Combines the current lines with those queued for removal into a new collection keyed by
        ''' KeyRiga. A key present in both lists makes Collection.Add throw.
        ''' </summary>
        ReadOnly Property RigheToSave() As Collection
            Get
                Dim oRigheToSave As New Collection
                Dim oRiga As clsRigaDocumento = Nothing
                For Each oRiga In Me.oRighe
                    oRigheToSave.Add(oRiga, oRiga.KeyRiga)
                Next

                For Each oRiga In Me.oRigheToRemove
                    oRigheToSave.Add(oRiga, oRiga.KeyRiga)
                Next
                Return oRigheToSave
            End Get
        End Property
        ReadOnly Property NumeroRighe() As Long
            Get
                Return Righe.Count
            End Get
        End Property
        ''' <summary>
        ''' Returns the highest row number across all groups, or 0 when there are no lines.
        ''' </summary>
        ReadOnly Property MaxRiga() As Long
            Get
                Dim MaxR As Long = 0
                For Each oRiga As clsRigaDocumento In Righe
                    MaxR = Max(MaxR, oRiga.NumRiga)
                Next
                Return MaxR
            End Get
        End Property
        ''' <summary>
        ''' Returns the first line, in collection order, that is in the highest group and also has
        ''' the highest row number of any group. With group 1 rows 1 to 5 and group 2 rows 1 to 2,
        ''' it looks for group 2 row 5, finds none and returns Nothing.
        ''' </summary>
        ReadOnly Property LastRiga() As clsRigaDocumento
            Get
                Dim LastR As Long = MaxIdGruppo
                Dim MaxR As Long = MaxRiga
                Dim oRet As clsRigaDocumento = Nothing
                For Each oRiga As clsRigaDocumento In Me.Righe
                    If oRiga.IdGruppo = LastR AndAlso oRiga.NumRiga = MaxR Then
                        oRet = oRiga
                        Exit For
                    End If
                Next
                Return oRet
            End Get
        End Property
        ReadOnly Property MaxIdGruppo() As Long
            Get
                Dim MaxG As Long = 0
                For Each oRiga As clsRigaDocumento In Righe
                    MaxG = Max(MaxG, oRiga.IdGruppo)
                Next
                Return MaxG
            End Get
        End Property
        ''' <summary>
        ''' Destinatario must already be set, since the line takes its currency and price-list type
        ''' from it. A NumRiga of 0 means "append": with rows 1 and 3 present, the new row gets 4.
        ''' SubRiga and IdGruppo are stored as given.
        ''' </summary>
        Public Function AddRiga(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, _
                                ByVal IdGruppo As Long, ByVal NumRiga As Long, _
                                ByVal SubRiga As Long, ByVal oListino As clsListino) As clsRigaDocumento

            Dim oRiga As clsRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, Destinatario.TipoListino, Quantita, oListino, Connection)

            If Not oRiga Is Nothing Then
                oRiga.IdGruppo = IdGruppo
                If NumRiga = 0 Then
                    oRiga.NumRiga = MaxRiga + 1
                Else
                    oRiga.NumRiga = NumRiga
                End If
                oRiga.SubRiga = SubRiga
                If Not AliquotaIvaApplicata Is Nothing AndAlso Not oRiga.Listino Is Nothing Then
                    ' The line receives oAliquotaIvaApplicata.Clone rather than the header object
                    ' itself, which LoadRighe passes directly.
                    oRiga.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone)
                End If
                ' The line is added to Righe and its handlers attached before the events fire, so
                ' listeners already find it in the collection. A duplicate KeyRiga makes
                ' Collection.Add throw before any event is raised.
                Righe.Add(oRiga, oRiga.KeyRiga)
                InitHandlerRigaDocumento(oRiga)
                RaiseEvent RigaDocumentoAdded(oRiga)
                RaiseEvent TotaleDocumentoChanged(Me)
            End If
            Return oRiga
        End Function
        ''' <summary>
        ''' Builds the line from a price-list type id, where -1 uses the recipient's own type. It
        ''' then applies an optional discount and numbers and registers the line like the other
        ''' overload.
        ''' </summary>
        Public Function AddRiga(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, _
                                ByVal IdGruppo As Long, ByVal NumRiga As Long, _
                                ByVal SubRiga As Long, ByVal IdTipoListino As Long, _
                                Optional ByVal nUseIdSconto As Long = 0, Optional ByVal nUsePercIdSconto As Decimal = 0) As clsRigaDocumento

            Dim oRiga As clsRigaDocumento
            If IdTipoListino = -1 Then
                ' forzatura riga manuale per transcoding
                oRiga = New clsRigaDocumento(Articolo, Me.Destinatario.Valuta, Me.Destinatario.TipoListino, Quantita, Connection, 0)
            Else
                oRiga = New clsRigaDocumento(Articolo, Me.Destinatario.Valuta, New clsTipoListino(IdTipoListino, Connection), Quantita, Connection, 0)
            End If
            If Not oRiga Is Nothing Then
                ' With both a discount id and a percentage, the amount is the line total divided
                ' by 100 times the percentage. For example, 45.50 at 10 gives 4.55. A percentage
                ' without an id, or a negative percentage, applies no discount here.
                If nUseIdSconto > 0 AndAlso nUsePercIdSconto > 0 Then
                    Dim nValRiga As Decimal = oRiga.Importo
                    Dim nImportoSconto As Decimal = nValRiga / 100 * nUsePercIdSconto
                    ' Math.Round with no mode rounds half to even, so 0.125 becomes 0.12.
                    nImportoSconto = Math.Round(nImportoSconto, 2)
                    oRiga.SetValAndIdScontoAndPerc(nImportoSconto, nUseIdSconto, nUsePercIdSconto, False)
                ElseIf nUseIdSconto > 0 AndAlso nUsePercIdSconto = 0 Then
                    oRiga.SetValAndIdScontoAndPerc(Me.nValSconto, nUseIdSconto, 0, False)
                End If
                oRiga.IdGruppo = IdGruppo
                ' Numbering follows the same rule as the other overload: 0 appends after the
                ' highest existing row number.
                If NumRiga = 0 Then
                    oRiga.NumRiga = MaxRiga + 1
                Else
                    oRiga.NumRiga = NumRiga
                End If
                oRiga.SubRiga = SubRiga
                If Not AliquotaIvaApplicata Is Nothing AndAlso Not oRiga.Listino Is Nothing Then
                    oRiga.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone)
                End If
                Righe.Add(oRiga, oRiga.KeyRiga)
                InitHandlerRigaDocumento(oRiga)
                RaiseEvent RigaDocumentoAdded(oRiga)
                RaiseEvent TotaleDocumentoChanged(Me)
            End If
            Return oRiga
        End Function

    End Class

End Namespace
