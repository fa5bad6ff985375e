' Wraps an order document (clsDocumento) and organises its rows by group number, row number and
' sub-row. Each main row has SubRiga 0, and variants hang under it with SubRiga 1, 2 and so on.
' New articles go into the highest existing group, and a new group opens only when the one-shot
' CreaNuovoGruppo flag is set. Removing a row deletes its sub-rows first, then the main row, and
' can re-arm that flag. Coperti is read from the rows of ArticoloCoperto and, when set, is spread
' across the locations loaded from the occupazione table. Events raised by the wrapped document
' are re-raised here through handlers attached whenever Documento is assigned.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento
Imports cls = ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento
Imports ClassiGestionePosti


Namespace EvBox
<Serializable()> _
Public Class clsDocumentoOrdine
    Dim oConnection As IConnection = Nothing
    Dim oDocumento As clsDocumento = Nothing
    ''' <summary>
    ''' One-shot flag read by the two-argument and three-argument AggiungiArticolo overloads, which
    ''' reset it after using it; its setter refuses True while the document has no group above 0.
    ''' </summary>
    Dim lCreaNuovoGruppo As Boolean = False
    ''' <summary>
    ''' When Nothing, the Coperti getter cannot sum rows and returns the cached nCoperti instead.
    ''' </summary>
    Dim oArticoloCoperto As clsArticolo
    ''' <summary>
    ''' VB Collection of clsUbicazioneInVendita, filled by LoadUbicazioniInvendita and read by
    ''' MaxCapacita and the Coperti setter.
    ''' </summary>
    Dim oUbicazioniInVendita As New Collection
    ''' <summary>
    ''' Last Coperti value, either computed by the getter from the rows or assigned through the
    ''' setter.
    ''' </summary>
    Dim nCoperti As Long = 0

    ''' <summary>
    ''' Recomputed by SetMinGruppoAdd on every assignment of Documento.
    ''' </summary>
    Dim nMinGruppoAdd As Long = 0


    ''' <summary>
    ''' These events re-raise the events of the same name from the wrapped clsDocumento through the
    ''' Capture handlers below.
    ''' </summary>
    Public Event RigaDocumentoAdded(ByVal oRiga As clsRigaDocumento)

    Public Event RigaDocumentoRemove(ByVal oRiga As clsRigaDocumento)

    Public Event RigaDocumentoUpdated(ByVal oRiga As clsRigaDocumento)

    Public Event RigheDocumentoCleared(ByVal oDocumento As clsDocumento)

    Public Event TotaleDocumentoChanged(ByVal oDocumento As clsDocumento)

    ''' <summary>
    ''' Chooses the state given to a cover row created by the Coperti setter: True gives PRENOTATO,
    ''' False gives VIA_ALIMENTI.
    ''' </summary>
    Dim lAggiungiCopertoInStatoORDINE As Boolean = False

    ''' <summary>
    ''' Starts an unsaved document (id 0) of the customer-order type; Connection is set first
    ''' because the Documento setter and the type both use it.
    ''' </summary>
    Sub New(ByVal Connection As IConnection)
        Me.Connection = Connection
        Me.Documento = New clsDocumento(0, Me.Connection)
        Me.Documento.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE, Me.Connection)
    End Sub

    ''' <summary>
    ''' Loads a saved document by id, together with its payment schedules. The row at group 1, row
    ''' 1, sub-row 0 is taken as the cover row, so ArticoloCoperto stays Nothing when that position
    ''' is empty.
    ''' </summary>
    Sub New(ByVal IdDoc As Long, ByVal Connection As IConnection)
        Me.Connection = Connection
        Me.Documento = New clsDocumento(IdDoc, Me.Connection)
        Me.Documento.LoadScadenzePagamenti()

        'carico articolo coperto
        Dim oRiga As clsRigaDocumento = Me.GetRigaSpecifica(1, 1, 0)
        If Not oRiga Is Nothing Then
            Me.oArticoloCoperto = oRiga.Articolo
        End If

    End Sub

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value

        End Set
    End Property

    ''' <summary>
    ''' Order matters in the setter: handlers are detached from the old document before the field is
    ''' replaced, otherwise the old document would keep raising events into this object.
    ''' SetMinGruppoAdd runs after the assignment so it reads the new rows.
    ''' </summary>
    Public Property Documento() As clsDocumento
        Get
            Return oDocumento
        End Get
        Set(ByVal value As clsDocumento)
            If Not Me.oDocumento Is Nothing Then
                Me.RemoveHandlerDocumento(Me.Documento)
            End If

            oDocumento = value

            Me.SetMinGruppoAdd()

            If Not Me.oDocumento Is Nothing Then
                Me.InitHandlerDocumento(Me.Documento)
            End If
        End Set
    End Property


    Public Property ArticoloCoperto() As clsArticolo
        Get
            Return oArticoloCoperto
        End Get
        Set(ByVal value As clsArticolo)
            oArticoloCoperto = value
        End Set
    End Property

    ''' <summary>
    ''' Sum of the Capacita of every loaded location; 0 until LoadUbicazioniInvendita has found any.
    ''' </summary>
    Public ReadOnly Property MaxCapacita() As Long
        Get
            Dim nCapacita As Long = 0

            For Each oUbiInVendita As clsUbicazioneInVendita In Me.oUbicazioniInVendita
                nCapacita += oUbiInVendita.Ubicazione.Capacita
            Next

            Return nCapacita
        End Get
    End Property

    ''' <summary>
    ''' The getter sums Qta over every row, in any group, whose article id matches ArticoloCoperto,
    ''' and caches the total; for example, rows of 2 and 3 give 5. The setter caches the value,
    ''' deals it out to the locations, then updates or creates the cover row.
    ''' </summary>
    Public Property Coperti() As Long
        Get
            Dim nCoperticalc As Long = 0

            If Not Me.ArticoloCoperto Is Nothing Then
                For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                    If oRiga.Articolo.IdArticolo = Me.ArticoloCoperto.IdArticolo Then
                        nCoperticalc += CDec(oRiga.Qta)
                    End If
                Next
                nCoperti = nCoperticalc
            Else
                nCoperticalc = nCoperti
            End If

            Return nCoperticalc
        End Get
        Set(ByVal value As Long)

            ' Working counter consumed by the round-robin below; value itself is kept for the row
            ' quantity.
            Dim nNumCoperti As Long = value

            'cambio la qta dei coperti sulla prenotazione
            nCoperti = value

            'metto tutte le ub a 0 coperti
            For Each oUbi As clsUbicazioneInVendita In UbicazioniInVendita
                oUbi.Qta = 0
            Next

            'ripartisco su tutte le ub
            Do While nNumCoperti > 0 AndAlso Me.UbicazioniInVendita.Count > 0
                For Each oUbi As clsUbicazioneInVendita In Me.UbicazioniInVendita
                    If nNumCoperti > 0 Then
                        oUbi.Qta += 1
                        nNumCoperti -= 1
                    End If
                Next
            Loop

            Dim oRiga As clsRigaDocumento

            'cerco riga del coperto nell'ordine
            oRiga = Me.GetRigaSpecifica(1, 1, 0)

            ' An existing row at (1,1,0) is updated only if it holds the ArticoloCoperto article;
            ' otherwise nothing is changed.
            If Not oRiga Is Nothing Then
                'è presente "una riga del coperto"
                If Not Me.ArticoloCoperto Is Nothing Then
                    'se è anche presente un articolo coperto "associato al punto vendita"
                    If oRiga.Articolo.IdArticolo = ArticoloCoperto.IdArticolo Then
                        oRiga.Qta = value
                    End If
                End If
            Else
                'non è presente una "riga del coperto"
                'se è presente un articolo coperto associato al punto vendita aggiungilo
                If Not Me.ArticoloCoperto Is Nothing Then
                    ' With ArticoloCoperto set, AggiungiArticolo numbers the row MaxRiga + 1. The
                    ' re-fetch of (1,1,0) below therefore finds it only when MaxRiga was 0, and
                    ' only then is the state overwritten.
                    Me.AggiungiArticolo(1, Me.ArticoloCoperto, value, DefStatiAvanzamentoRigaOrdine.PRENOTATO)

                    'prendo la riga del coperto appena aggiunta
                    oRiga = Me.GetRigaSpecifica(1, 1, 0)
                    If Not oRiga Is Nothing Then
                        If AggiungiCopertoInStatoORDINE Then
                            oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(DefStatiAvanzamentoRigaOrdine.PRENOTATO, Connection)
                        Else
                            oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(DefStatiAvanzamentoRigaOrdine.VIA_ALIMENTI, Me.Connection)
                        End If

                    End If
                End If

            End If
        End Set
    End Property


    Public Property AggiungiCopertoInStatoORDINE() As Boolean
        Get
            Return lAggiungiCopertoInStatoORDINE
        End Get
        Set(ByVal value As Boolean)
            lAggiungiCopertoInStatoORDINE = value
        End Set
    End Property


    ''' <summary>
    ''' Highest IdGruppo over all rows; 0 when Documento is Nothing or has no rows.
    ''' </summary>
    Public ReadOnly Property MaxIdGruppo() As Long
        Get
            Dim nMaxIDGruppo As Long = 0


            If Not Me.Documento Is Nothing Then
                For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                    nMaxIDGruppo = Math.Max(nMaxIDGruppo, oRiga.IdGruppo)
                Next
            End If

            Return nMaxIDGruppo
        End Get
    End Property

    Public Property CreaNuovoGruppo() As Boolean
        Get
            Return Me.lCreaNuovoGruppo
        End Get
        Set(ByVal value As Boolean)
            ' With no groups yet, the flag is forced off so the first article always lands in
            ' group 1.
            If Me.MaxIdGruppo = 0 Then
                lCreaNuovoGruppo = False
            Else
                lCreaNuovoGruppo = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Picks the group in which new additions start. The first pass takes the smallest group
    ''' holding a row in PRENOTATO, TICKET_STAMPATO, ORDINATA or STAMPA_SCONTRINO state. Rows whose
    ''' StatoAvanzamento is Nothing are skipped throughout.
    ''' </summary>
    Public Sub SetMinGruppoAdd()

        Me.nMinGruppoAdd = 0

        If Not Me.Documento Is Nothing Then

            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If Not oRiga.StatoAvanzamento Is Nothing Then
                    If oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.PRENOTATO Then
                        'gruppo di min num  (escludi gruppi con vecchie prenotazioni)
                        If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo < nMinGruppoAdd Then
                            nMinGruppoAdd = oRiga.IdGruppo
                        End If
                    ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.TICKET_STAMPATO Then
                        'gruppo di min num  (escludi gruppi con vecchie prenotazioni)
                        If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo < nMinGruppoAdd Then
                            nMinGruppoAdd = oRiga.IdGruppo
                        End If
                    ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.ORDINATA Then
                        If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo < nMinGruppoAdd Then
                            nMinGruppoAdd = oRiga.IdGruppo
                        End If
                    ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.STAMPA_SCONTRINO Then
                        If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo < nMinGruppoAdd Then
                            nMinGruppoAdd = oRiga.IdGruppo
                        End If
                    End If
                End If
            Next

            ' Only when no open row was found: this pass yields one more than the highest group
            ' holding a row in a delivered or closed state. For example, groups 1 and 2 both
            ' CONSEGNATA give 3. The value stays 0 when neither pass matches.
            If nMinGruppoAdd = 0 Then
                For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                    If Not oRiga.StatoAvanzamento Is Nothing Then
                        If oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.CONSEGNATA Then
                            ' The >= test against the running value makes this a max-plus-one.
                            ' Group 2 sets 3, a later group-2 row fails 2 >= 3, and a group-3 row
                            ' raises it to 4.
                            If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo >= nMinGruppoAdd Then
                                nMinGruppoAdd = oRiga.IdGruppo + 1
                            End If
                        ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.CONSEGNATA_PARTE Then
                            If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo >= nMinGruppoAdd Then
                                nMinGruppoAdd = oRiga.IdGruppo + 1
                            End If
                        ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.CONSEGNATA_TUTTO_NEGATIVO Then
                            If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo >= nMinGruppoAdd Then
                                nMinGruppoAdd = oRiga.IdGruppo + 1
                            End If
                        ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.QUADRATI_CHIUSI Then
                            If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo >= nMinGruppoAdd Then
                                nMinGruppoAdd = oRiga.IdGruppo + 1
                            End If
                        ElseIf oRiga.StatoAvanzamento.IdStato = cls.DefStatiAvanzamentoRigaOrdine.VIA_ALIMENTI Then
                            If nMinGruppoAdd = 0 OrElse oRiga.IdGruppo >= nMinGruppoAdd Then
                                nMinGruppoAdd = oRiga.IdGruppo + 1
                            End If
                        End If
                    End If
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' A caller can overwrite this value; the next Documento assignment recomputes it.
    ''' </summary>
    Public Property MinGruppoAdd() As Long
        Get
            Return Me.nMinGruppoAdd
        End Get
        Set(ByVal value As Long)
            nMinGruppoAdd = value
        End Set
    End Property

    Public Property UbicazioniInVendita() As Collection
        Get
            Return Me.oUbicazioniInVendita
        End Get
        Set(ByVal value As Collection)
            oUbicazioniInVendita = value
        End Set
    End Property

    ''' <summary>
    ''' Runs only for a saved document (IdDoc &gt; 0). It clears the collection, then builds one
    ''' clsUbicazioneInVendita per occupazione record tied to the document, using its idriga. Any
    ''' exception is swallowed, leaving whatever locations were added before it.
    ''' </summary>
    Public Sub LoadUbicazioniInvendita()

        If Not Me.Documento Is Nothing AndAlso Me.Documento.IdDoc > 0 Then
            Me.UbicazioniInVendita.Clear()

            Try
                Dim sph As String = "select * from occupazione where idprenota = " & Me.Documento.IdDoc.ToString
                Dim olkRec As IRecordSet = Me.Connection.ExecuteQuery(sph)

                Do While Not olkRec.EOF
                    'Ubicazione
                    Me.UbicazioniInVendita.Add(New clsUbicazioneInVendita(CLng(olkRec.Fields("idriga").Value), Me.Connection))

                    olkRec.MoveNext()
                Loop

                olkRec.Close()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Distinct group ids in order of first appearance, each keyed by its own string so Contains
    ''' can skip repeats.
    ''' </summary>
    Public Function GetGruppi() As Collection
        Dim oGruppi As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If Not oGruppi.Contains(oRiga.IdGruppo.ToString) Then
                    oGruppi.Add(oRiga.IdGruppo, oRiga.IdGruppo.ToString)
                End If
            Next
        End If

        Return oGruppi
    End Function

    ''' <summary>
    ''' Distinct NumRiga values within one group, keyed by their string form.
    ''' </summary>
    Public Function GetNumRighe(ByVal IdGruppo As Long) As Collection
        Dim oNumRighe As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo Then
                    If Not oNumRighe.Contains(oRiga.NumRiga.ToString) Then
                        oNumRighe.Add(oRiga.NumRiga, oRiga.NumRiga.ToString)
                    End If
                End If
            Next
        End If

        Return oNumRighe
    End Function

    ''' <summary>
    ''' Rows of one group keyed by KeyRiga; VB Collection.Add throws if two rows share a KeyRiga.
    ''' </summary>
    Public Function GetRigheGruppo(ByVal IdGruppo As Long) As Collection
        Dim oRigheFiltrate As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo Then
                    oRigheFiltrate.Add(oRiga, oRiga.KeyRiga)
                End If
            Next
        End If

        Return oRigheFiltrate
    End Function

    ''' <summary>
    ''' Same as above, but keeps only the rows whose state id equals IdStatoAvanzamento.
    ''' </summary>
    Public Function GetRigheGruppo(ByVal IdGruppo As Long, ByVal IdStatoAvanzamento As cls.DefStatiAvanzamentoRigaOrdine) As Collection
        Dim oRigheFiltrate As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo AndAlso oRiga.StatoAvanzamento.IdStato = IdStatoAvanzamento Then
                    oRigheFiltrate.Add(oRiga, oRiga.KeyRiga)
                End If
            Next
        End If

        Return oRigheFiltrate
    End Function

    Public Function GetRigheGruppo(ByVal IdGruppo As Long, ByVal Articolo As clsArticolo, ByVal IdStatoAvanzamento As cls.DefStatiAvanzamentoRigaOrdine) As Collection
        Dim oRigheFiltrate As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo Then
                    ' Passing Articolo as Nothing matches rows of any article.
                    If Articolo Is Nothing OrElse oRiga.Articolo.IdArticolo = Articolo.IdArticolo Then
                        If oRiga.StatoAvanzamento.IdStato = IdStatoAvanzamento Then
                            oRigheFiltrate.Add(oRiga, oRiga.KeyRiga)
                        End If
                    End If
                End If
            Next
        End If

        Return oRigheFiltrate
    End Function


    Public Function GetRigheGruppoNumRiga(ByVal IdGruppo As Long, ByVal NumRiga As Long, Optional ByVal OnlySubRighe As Boolean = False) As Collection
        Dim oRigheFiltrate As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                ' With OnlySubRighe set, the main row (SubRiga 0) is left out and only its
                ' variants are returned.
                If oRiga.IdGruppo = IdGruppo And oRiga.NumRiga = NumRiga And (Not OnlySubRighe Or oRiga.SubRiga > 0) Then
                    oRigheFiltrate.Add(oRiga, oRiga.KeyRiga)
                End If
            Next
        End If

        Return oRigheFiltrate
    End Function

    ''' <summary>
    ''' Like GetRigheGruppoNumRiga, but also requires the row's article id to equal IdArticolo; rows
    ''' without an article are never returned.
    ''' </summary>
    Public Function GetRigheGruppoNumRigaArticolo(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal IdArticolo As Long, Optional ByVal OnlySubRighe As Boolean = False) As Collection
        Dim oRigheFiltrate As New Collection

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo AndAlso oRiga.NumRiga = NumRiga Then
                    If Not OnlySubRighe OrElse oRiga.SubRiga > 0 Then
                        If Not oRiga.Articolo Is Nothing AndAlso oRiga.Articolo.IdArticolo = IdArticolo Then
                            oRigheFiltrate.Add(oRiga, oRiga.KeyRiga)
                        End If
                    End If
                End If
            Next
        End If

        Return oRigheFiltrate
    End Function
    ''' <summary>
    ''' Returns the first row at that exact position, or Nothing. Position (1,1,0) is the one the
    ''' constructor and Coperti treat as the cover row.
    ''' </summary>
    Public Function GetRigaSpecifica(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long) As clsRigaDocumento
        Dim oRigaSpecifica As clsRigaDocumento = Nothing

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo And oRiga.NumRiga = NumRiga And oRiga.SubRiga = SubRiga Then
                    oRigaSpecifica = oRiga
                    Exit For
                End If
            Next
        End If

        Return oRigaSpecifica
    End Function

    ''' <summary>
    ''' Chooses the group, then defaults the state to ORDINATA. The group is MaxIdGruppo, 1 for an
    ''' empty document, or one higher when CreaNuovoGruppo is set, which also clears the flag. For
    ''' example, max 3 with the flag set gives group 4.
    ''' </summary>
    Public Function AggiungiArticolo(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal) As clsRigaDocumento
        Dim nIDGruppo As Long = Me.MaxIdGruppo

        If nIDGruppo = 0 Then
            nIDGruppo = 1
        ElseIf Me.CreaNuovoGruppo Then
            nIDGruppo += 1
            Me.CreaNuovoGruppo = False
        End If

        Return Me.AggiungiArticolo(nIDGruppo, Articolo, Quantita, DefStatiAvanzamentoRigaOrdine.ORDINATA)
    End Function


    ''' <summary>
    ''' Same group choice as the overload above, with the state supplied by the caller.
    ''' </summary>
    Public Function AggiungiArticolo(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, ByVal IdStatoAvanzamento As DefStatiAvanzamentoRigaOrdine) As clsRigaDocumento
        Dim nIDGruppo As Long = Me.MaxIdGruppo

        If nIDGruppo = 0 Then
            nIDGruppo = 1
        ElseIf Me.CreaNuovoGruppo Then
            nIDGruppo += 1
            Me.CreaNuovoGruppo = False
        End If

        Return Me.AggiungiArticolo(nIDGruppo, Articolo, Quantita, IdStatoAvanzamento)
    End Function


    ''' <summary>
    ''' Builds a row priced with the recipient's currency and price list, numbered MaxRiga + 1 with
    ''' SubRiga 0. The state is set before AddRiga, and the row that AddRiga returns is the one
    ''' handed back. Nothing is returned when Documento is Nothing.
    ''' </summary>
    Public Function AggiungiArticolo(ByVal IdGruppo As Long, ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, ByVal IdStatoAvanzamento As DefStatiAvanzamentoRigaOrdine) As clsRigaDocumento
        Dim oRiga As clsRigaDocumento = Nothing


        If Not Me.Documento Is Nothing Then

            If Me.ArticoloCoperto Is Nothing Then
                'Se non ho un articolo coperto devo inserire la prima riga vuota..
                If IdGruppo = 1 And Me.Documento.MaxRiga = 0 Then

                    oRiga = New clsRigaDocumento(Articolo, Me.Documento.Destinatario.Valuta, Me.Documento.Destinatario.TipoListino, Quantita, Me.Connection, 0)
                    oRiga.IdGruppo = IdGruppo
                    ' Numbering starts at 2 here, so position (1,1,0), which GetRigaSpecifica
                    ' reads as the cover row, stays free.
                    oRiga.NumRiga = 2
                    oRiga.SubRiga = 0
                Else
                    'altrimenti aggiungo la riga..
                    oRiga = New clsRigaDocumento(Articolo, Me.Documento.Destinatario.Valuta, Me.Documento.Destinatario.TipoListino, Quantita, Me.Connection, 0)

                    oRiga.IdGruppo = IdGruppo
                    oRiga.NumRiga = Me.Documento.MaxRiga + 1
                    oRiga.SubRiga = 0
                End If
            Else
                oRiga = New clsRigaDocumento(Articolo, Me.Documento.Destinatario.Valuta, Me.Documento.Destinatario.TipoListino, Quantita, Me.Connection, 0)

                oRiga.IdGruppo = IdGruppo
                oRiga.NumRiga = Me.Documento.MaxRiga + 1
                oRiga.SubRiga = 0
            End If

            oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(IdStatoAvanzamento, Me.Connection)
            oRiga = Me.Documento.AddRiga(oRiga)

        End If

        Return oRiga
    End Function

    ''' <summary>
    ''' Removes every row of the group with that article and state, stopping at the first failed
    ''' removal. Returns the result of the last removal attempted, or False when no row matched.
    ''' </summary>
    Public Function RemoveArticoloGruppo(ByVal IdGruppo As Long, ByVal IdArticolo As Long, ByVal IdStatoAvanzamento As DefStatiAvanzamentoRigaOrdine) As Boolean
        Dim lSuccess As Boolean = False

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo Then
                    If Not oRiga.Articolo Is Nothing AndAlso oRiga.Articolo.IdArticolo = IdArticolo Then
                        If Not oRiga.StatoAvanzamento Is Nothing AndAlso oRiga.StatoAvanzamento.IdStato = IdStatoAvanzamento Then
                            lSuccess = Me.RemoveRigaArticolo(oRiga)
                            If Not lSuccess Then
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        End If

        Return lSuccess
    End Function

    ''' <summary>
    ''' The first row with that group and number may be a sub-row. That does not matter, because the
    ''' overload below deletes by group and number, covering the main row and all its sub-rows.
    ''' </summary>
    Public Function RemoveRigaArticolo(ByVal IdGruppo As Long, ByVal NumRiga As Long) As Boolean
        Dim lSuccess As Boolean = False

        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo And oRiga.NumRiga = NumRiga Then
                    lSuccess = Me.RemoveRigaArticolo(oRiga)
                    Exit For
                End If
            Next
        End If

        Return lSuccess
    End Function

    ''' <summary>
    ''' Deletes the whole article line: sub-rows first, then the SubRiga 0 row. Returns False if
    ''' that main row is missing, even when its sub-rows were removed.
    ''' </summary>
    Public Function RemoveRigaArticolo(ByVal oRigaToDelete As clsRigaDocumento) As Boolean
        Dim lSuccess As Boolean = False

        If Not Me.Documento Is Nothing Then

            ' Captured before any removal, because MaxIdGruppo can drop once the rows are gone.
            Dim nidGruppo As Long = Me.MaxIdGruppo

            Dim nidGruppoDaEliminare As Long = oRigaToDelete.IdGruppo
            Dim nNumRiga As Long = oRigaToDelete.NumRiga


            'cancello tutte le sotto righe..
            lSuccess = True
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = nidGruppoDaEliminare And oRiga.NumRiga = nNumRiga And oRiga.SubRiga > 0 Then
                    lSuccess = Me.Documento.RemoveRiga(oRiga, True)
                    If Not lSuccess Then
                        Exit For
                    End If
                End If
            Next

            If lSuccess Then
                'Poi provo a cancellare la riga se non ha più sottorighe
                lSuccess = False
                For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                    If oRiga.IdGruppo = nidGruppoDaEliminare And oRiga.NumRiga = nNumRiga And oRiga.SubRiga = 0 Then
                        lSuccess = Me.Documento.RemoveRiga(oRiga, True)
                        If Not lSuccess Then
                            Exit For
                        End If
                    End If
                Next


                If lSuccess Then
                    Dim lExit As Boolean = False
                    For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                        If oRiga.IdGruppo = nidGruppoDaEliminare Then
                            lExit = True
                            Exit For
                        End If
                    Next

                    ' If the deleted line emptied the highest group, the flag is re-armed so the
                    ' next addition reuses that group number. For example, with groups 1 and 2,
                    ' emptying 2 makes MaxIdGruppo 1, and the next AggiungiArticolo uses 2 again.
                    ' If the document is now empty, the setter keeps the flag False.
                    If Not lExit Then
                        If nidGruppo = nidGruppoDaEliminare Then
                            Me.CreaNuovoGruppo = True
                        End If
                    End If

                End If
            End If

        End If

        Return lSuccess
    End Function

    ''' <summary>
    ''' Turns the variant into an article by its IdArticolo and delegates to the overload below.
    ''' </summary>
    Public Function AggiungiVariante(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal Variante As clsVarianteArticolo, ByVal Quantita As Decimal) As clsRigaDocumento
        Return AggiungiVariante(IdGruppo, NumRiga, New clsArticolo(Variante.IdArticolo, Connection), Quantita)
    End Function

    ''' <summary>
    ''' Requires the main row at (IdGruppo, NumRiga, 0) and returns Nothing without it. The variant
    ''' is added at the next free sub-row and inherits the parent row's state id.
    ''' </summary>
    Public Function AggiungiVariante(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal ArticoloVariante As clsArticolo, ByVal Quantita As Decimal) As clsRigaDocumento
        Dim oRiga As clsRigaDocumento = Nothing

        If Not Me.Documento Is Nothing Then
            'prendo, dalla riga articolo, lo stato che verra passato anche alla sotto riga
            Dim oRigaArticolo As clsRigaDocumento = Me.GetRigaSpecifica(IdGruppo, NumRiga, 0)

            If Not oRigaArticolo Is Nothing Then

                ' A negative quantity is always fully discounted. Otherwise the client property
                ' VARIANTI_A_PAGAMENTO (default "GRATIS") decides: "PAGAMENTO" gives 0 and
                ' "GRATIS" gives 100. Any other value keeps the starting 100.
                Dim nScontoPerc As Decimal = 100

                Dim oProprietaPagamentoVarianti As New ClassiInterfaccia.clsProprietaClientPC("VARIANTI_A_PAGAMENTO", Me.oConnection, "GRATIS")
                If Quantita < 0 Then
                    nScontoPerc = 100
                Else
                    If oProprietaPagamentoVarianti.Valore = "PAGAMENTO" Then
                        nScontoPerc = 0
                    ElseIf oProprietaPagamentoVarianti.Valore = "GRATIS" Then
                        nScontoPerc = 100
                    End If
                End If


                ' Because GetMaxSubRiga counts the main row's 0, the first variant gets sub-row 1;
                ' with sub-rows 1 and 2 present, the next gets 3.
                oRiga = Me.Documento.AddRiga(ArticoloVariante, Quantita, IdGruppo, NumRiga, Me.GetMaxSubRiga(IdGruppo, NumRiga) + 1, -1, nScontoPerc, 0, 0) 'FILTRO OMAGGIO
                oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(oRigaArticolo.StatoAvanzamento.IdStato, Me.Connection)

            End If

        End If

        Return oRiga
    End Function

    ''' <summary>
    ''' Highest NumRiga holding that article in the group, or 0 when there is none.
    ''' </summary>
    Public Function GetMaxNumRigaArticoloGruppo(ByVal IdGruppo As Long, ByVal IdArticolo As Long) As Long
        Dim nMaxNumRiga As Long = 0
        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo And oRiga.Articolo.IdArticolo = IdArticolo Then
                    nMaxNumRiga = Math.Max(nMaxNumRiga, oRiga.NumRiga)
                End If
            Next
        End If

        Return nMaxNumRiga
    End Function

    ''' <summary>
    ''' Highest SubRiga at that group and row number. It is 0 when only the main row exists, and
    ''' also when the row is absent.
    ''' </summary>
    Public Function GetMaxSubRiga(ByVal IdGruppo As Long, ByVal NumRiga As Long)
        Dim nMaxSubRiga As Long = 0
        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo And oRiga.NumRiga = NumRiga Then
                    nMaxSubRiga = Math.Max(nMaxSubRiga, oRiga.SubRiga)
                End If
            Next
        End If

        Return nMaxSubRiga
    End Function

    ''' <summary>
    ''' Removes only the first row at that exact position and does not cascade to sub-rows, unlike
    ''' RemoveRigaArticolo; returns False when nothing matched.
    ''' </summary>
    Public Function RemoveVariante(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long) As Boolean
        Dim bSuccess As Boolean = False
        If Not Me.Documento Is Nothing Then
            For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                If oRiga.IdGruppo = IdGruppo And oRiga.NumRiga = NumRiga And oRiga.SubRiga = SubRiga Then
                    bSuccess = Me.Documento.RemoveRiga(oRiga, True)
                    Exit For
                End If
            Next
        End If
        Return bSuccess
    End Function

    Public Function RemoveVariante(ByVal oRigaToDelete As clsRigaDocumento) As Boolean
        Dim bSuccess As Boolean = False

        If Not Me.Documento Is Nothing Then
            bSuccess = Me.Documento.RemoveRiga(oRigaToDelete, True)
        End If

        Return bSuccess
    End Function


    ''' <summary>
    ''' Any value other than 100 clears ValSconto to 0, so 50 also ends up with no discount. A value
    ''' of 100 sets the discount equal to Importo. Returns False when no row matches.
    ''' </summary>
    Public Function UpdateScontoVariante(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long, ByVal nScontoPerc As Decimal) As Boolean
        Dim bSuccess As Boolean

        For Each oRiga As clsRigaDocumento In Me.Documento.Righe
            If oRiga.IdGruppo = IdGruppo AndAlso oRiga.NumRiga = NumRiga AndAlso oRiga.SubRiga = SubRiga Then
                If nScontoPerc = 100 Then
                    oRiga.ValSconto = oRiga.Importo 'FILTRO OMAGGIO
                Else
                    oRiga.ValSconto = 0 'FILTRO OMAGGIO
                End If
                bSuccess = True
                Exit For
            End If
        Next

        Return bSuccess
    End Function

    ''' <summary>
    ''' Subscribes the five forwarding handlers; the Documento setter pairs this with
    ''' RemoveHandlerDocumento on the previous document.
    ''' </summary>
    Private Sub InitHandlerDocumento(ByVal oDocumento As clsDocumento)
        AddHandler oDocumento.RigaDocumentoAdded, AddressOf Me.CaptureRigaDocumentoAdded
        AddHandler oDocumento.RigaDocumentoRemove, AddressOf Me.CaptureRigaDocumentoRemove
        AddHandler oDocumento.RigaDocumentoUpdated, AddressOf Me.CaptureRigaDocumentoUpdated
        AddHandler oDocumento.RigheDocumentoCleared, AddressOf Me.CaptureRigheDocumentoCleared
        AddHandler oDocumento.TotaleDocumentoChanged, AddressOf Me.CaptureTotaleDocumentoChanged
    End Sub

    ''' <summary>
    ''' RemoveHandler detaches only when given the same AddressOf targets used in
    ''' InitHandlerDocumento.
    ''' </summary>
    Private Sub RemoveHandlerDocumento(ByVal oDocumento As clsDocumento)
        RemoveHandler oDocumento.RigaDocumentoAdded, AddressOf Me.CaptureRigaDocumentoAdded
        RemoveHandler oDocumento.RigaDocumentoRemove, AddressOf Me.CaptureRigaDocumentoRemove
        RemoveHandler oDocumento.RigaDocumentoUpdated, AddressOf Me.CaptureRigaDocumentoUpdated
        RemoveHandler oDocumento.RigheDocumentoCleared, AddressOf Me.CaptureRigheDocumentoCleared
        RemoveHandler oDocumento.TotaleDocumentoChanged, AddressOf Me.CaptureTotaleDocumentoChanged
    End Sub

    ''' <summary>
    ''' Each Capture handler re-raises the wrapped document's event unchanged, so callers need
    ''' subscribe only to this object.
    ''' </summary>
    Private Sub CaptureRigaDocumentoAdded(ByVal oRiga As clsRigaDocumento)
        RaiseEvent RigaDocumentoAdded(oRiga)
    End Sub


    Private Sub CaptureRigaDocumentoRemove(ByVal oRiga As clsRigaDocumento)
        RaiseEvent RigaDocumentoRemove(oRiga)
    End Sub


    Private Sub CaptureRigaDocumentoUpdated(ByVal oRiga As clsRigaDocumento)
        RaiseEvent RigaDocumentoUpdated(oRiga)

    End Sub

    Private Sub CaptureRigheDocumentoCleared(ByVal oDocumento As clsDocumento)
        RaiseEvent RigheDocumentoCleared(oDocumento)
    End Sub

    Private Sub CaptureTotaleDocumentoChanged(ByVal oDocumento As clsDocumento)
        RaiseEvent TotaleDocumentoChanged(oDocumento)
    End Sub
End Class
End Namespace
