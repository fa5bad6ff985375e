' Works out the totals of a sales document and can cancel it in the database. The VAT summaries
' are SortedLists keyed by IdIva, holding one clsRigaRiepilogoIvaDocumento per distinct rate among
' rows with IdStato = 0. TotaleImponibileScontato sums them, and ImportoScontato applies either
' the fixed discount or CalcScontoPercentuale, which in turn uses GetTotaliIVANoConnection and
' clsRigaDocumento.CalcValRigaScontato. Payment figures come from walking Scadenze and their
' Pagamenti. AnnullaDocumento commits or rolls back its own transaction unless the caller says one
' is already open.
Imports ClassiArticolo.Vendite.AccessoDati
Imports ClassiInterfaccia

Namespace ClassiArticoli
Partial Public Class clsDocumento

#Region "Proprietà"

    ''' <summary>
    ''' Built fresh on every read, so each access creates new summary objects on Me.Connection. Each
    ''' rate appears once because of the ContainsKey check, and a document with no qualifying rows
    ''' gives an empty list. Unlike GetTotaliIVA, no fixed discount is split across rates here.
    ''' </summary>
    Public ReadOnly Property RiepilogoIVA() As SortedList
        Get
            Dim oListaRiepilogo As New SortedList
            For Each oRigaDocumento As clsRigaDocumento In Me.Righe
                If oRigaDocumento.IdStato = 0 AndAlso oRigaDocumento.Iva IsNot Nothing AndAlso Not oListaRiepilogo.ContainsKey(oRigaDocumento.Iva.IdIva) Then
                    Dim oRigaRiepilogoIva As New clsRigaRiepilogoIvaDocumento(oRigaDocumento.Iva.IdIva, Me.Connection, Me)
                    oListaRiepilogo.Add(oRigaDocumento.Iva.IdIva, oRigaRiepilogoIva)
                End If
            Next
            Return oListaRiepilogo
        End Get
    End Property

    ''' <summary>
    ''' Sums the per-rate discounted taxable amount over a freshly built RiepilogoIVA, so it is 0
    ''' when no row with IdStato = 0 has a rate.
    ''' </summary>
    Public ReadOnly Property TotaleImponibileScontato() As Decimal
        Get
            Dim nTotale As Decimal
            nTotale = 0
            For Each objDictionaryEntry1 As DictionaryEntry In Me.RiepilogoIVA
                nTotale += CType(objDictionaryEntry1.Value, clsRigaRiepilogoIvaDocumento).TotaleImponibileScontatoPerAliquota
            Next
            Return nTotale
        End Get
    End Property

    ''' <summary>
    ''' With lSplitPayment set, the payable figure is the discounted taxable total rather than
    ''' ImportoScontato.
    ''' </summary>
    Public ReadOnly Property TotaleDaPagare() As Decimal
        Get
            If lSplitPayment Then
                Return Me.TotaleImponibileScontato
            Else
                Return Me.ImportoScontato
            End If
        End Get
    End Property

    ''' <summary>
    ''' A positive fixed ValSconto takes precedence over the percentage: Importo 100 and ValSconto
    ''' 10 give 90. Otherwise CalcScontoPercentuale is subtracted, and it returns 0 when PercSconto
    ''' is not positive, leaving Importo unchanged.
    ''' </summary>
    Public ReadOnly Property ImportoScontato() As Decimal
        Get
            If Me.ValSconto > 0 Then
                Return Me.Importo - Me.ValSconto
            Else
                Return Me.Importo - CalcScontoPercentuale()
            End If
        End Get
    End Property

    ''' <summary>
    ''' With no due dates (Scadenze Nothing or empty), the whole ImportoScontato counts as on
    ''' credit. Otherwise only ImportoPagato of payments whose method has IsACredito set is summed,
    ''' and payments without ModPag are skipped.
    ''' </summary>
    Public ReadOnly Property ImportoACredito() As Decimal
        Get
            Dim nImporto As Decimal
            nImporto = 0
            If Me.Scadenze IsNot Nothing AndAlso Me.Scadenze.Count > 0 Then
                For Each oScadenza As clsScadenza In oScadenze
                    If oScadenza.Pagamenti IsNot Nothing AndAlso oScadenza.Pagamenti.Count > 0 Then
                        For Each oPagamento As clsPagamento In oScadenza.Pagamenti
                            If oPagamento.ModPag IsNot Nothing AndAlso oPagamento.ModPag.IsACredito Then
                                nImporto += oPagamento.ImportoPagato
                            End If
                        Next
                    End If
                Next
            Else
                Return Me.ImportoScontato
            End If
            Return nImporto
        End Get
    End Property

    ''' <summary>
    ''' Mirrors ImportoACredito but sums payments whose method is IsTicketRestaurant. With no due
    ''' dates it likewise returns the full ImportoScontato, not 0.
    ''' </summary>
    Public ReadOnly Property ImportoTickets() As Decimal
        Get
            Dim nImporto As Decimal
            nImporto = 0
            If Me.Scadenze IsNot Nothing AndAlso Me.Scadenze.Count > 0 Then
                For Each oScadenza As clsScadenza In oScadenze
                    If oScadenza.Pagamenti IsNot Nothing AndAlso oScadenza.Pagamenti.Count > 0 Then
                        For Each oPagamento As clsPagamento In oScadenza.Pagamenti
                            If oPagamento.ModPag IsNot Nothing AndAlso oPagamento.ModPag.IsTicketRestaurant Then
                                nImporto += oPagamento.ImportoPagato
                            End If
                        Next
                    End If
                Next
            Else
                Return Me.ImportoScontato
            End If
            Return nImporto
        End Get
    End Property

    ''' <summary>
    ''' The setter raises SESSION_ID_GIACENZA_Changed on every assignment, even when the value is
    ''' unchanged.
    ''' </summary>
    Public Property SESSION_ID_GIACENZA() As String
        Get
            Return _sESSION_ID_GIACENZA
        End Get
        Set(ByVal value As String)
            _sESSION_ID_GIACENZA = value
            RaiseEvent SESSION_ID_GIACENZA_Changed(value)
        End Set
    End Property

    Public Property QtaProposedMultiQta() As Decimal
        Get
            Return _qtaProposedMultiQta
        End Get
        Set(ByVal value As Decimal)
            _qtaProposedMultiQta = value
        End Set
    End Property
#End Region

#Region "Metodi"
    ''' <summary>
    ''' Returns 0 unless PercSconto is positive. In that case the result is assigned three times in
    ''' turn: a rounded estimate, then the sum of per-rate discounts, then Importo minus the summed
    ''' discounted row values. The last value is the one returned. Example: Importo 200 with
    ''' discounted rows totalling 180 gives 20.
    ''' </summary>
    Public Function CalcScontoPercentuale() As Decimal
        Dim nValoreTotaleScontato As Decimal

        CalcScontoPercentuale = 0

        If Me.PercSconto > 0 Then

            'IN CASO DI VALORE IN PERCENTUALE OCCORRE STABILIRE IL TOTALE NETTO (TOGLIENDO IGNORANDO GLI EXTRASCONTI) E APPLICARE LO SCONTO SOLO AL NETTO
            nValoreTotaleScontato = 0
            ' Only rows with IdStato = 0 and a positive Qta contribute, so zero or negative
            ' quantities never reduce the discounted total.
            For Each oRigaDocumento As clsRigaDocumento In Me.Righe
                'SE LA RIGA E` ATTIVA
                If oRigaDocumento.IdStato = 0 AndAlso oRigaDocumento.Qta > 0 Then
                    Dim nTotRigaScontato As Decimal = clsRigaDocumento.CalcValRigaScontato(oRigaDocumento, Me.PercSconto, Me.AliquotaIvaApplicata)
                    nValoreTotaleScontato += nTotRigaScontato
                End If
            Next

            'IL PERCENTUALE DI SCONTO DEL DOCUMENTO = PERCENTUALE + EXTRASCONTI ( STIMA )
            Dim nValore As Decimal = Me.Importo / 100 * Me.PercSconto
            ' Two decimals by default, replaced by the currency's Arrotondamento when a Valuta is
            ' set.
            Dim nArrotondamento As Integer = 2
            If Me.Valuta IsNot Nothing Then
                nArrotondamento = Convert.ToInt32(Me.Valuta.Arrotondamento)
            End If
            CalcScontoPercentuale = Math.Round(nValore, nArrotondamento)


            'EFFETTTUO IL RICALCOLO DEL VALSCONTO ALITER
            Dim tmpSortedList As System.Collections.SortedList
            ' Built from the rows' own clsIVA objects, without a connection.
            tmpSortedList = Me.GetTotaliIVANoConnection
            Dim oRigaRiepilogoIva As clsRigaRiepilogoIvaDocumento = Nothing
            Dim nTotSconto As Decimal = 0
            For Each objDictionaryEntry1 As DictionaryEntry In tmpSortedList
                oRigaRiepilogoIva = CType(objDictionaryEntry1.Value, clsRigaRiepilogoIvaDocumento)
                nTotSconto += oRigaRiepilogoIva.ValScontoImporto()
            Next

            ' Each comparison overwrites the result only when it differs, which amounts to a plain
            ' assignment, so the value after the next line is always Importo minus
            ' nValoreTotaleScontato.
            If CalcScontoPercentuale <> nTotSconto Then CalcScontoPercentuale = nTotSconto

            If CalcScontoPercentuale <> (Me.Importo - nValoreTotaleScontato) Then CalcScontoPercentuale = Me.Importo - nValoreTotaleScontato
        End If
    End Function

#End Region

#Region "INITPARAMETERS"

    ''' <summary>
    ''' GETTOTALI MODPAG
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTotaliMODPAG() As SortedList
        ' Keys are IdModPag and values are summed ImportoPagamento, note not ImportoPagato, over
        ' every payment of every due date. Payments without ModPag are ignored, and Scadenze being
        ' Nothing yields an empty list.
        Dim oListaTotali As New SortedList
        'AGGIUNGO TUTTE LE MODALITA' PAG 
        If Me.Scadenze IsNot Nothing Then
            For Each oScadenza As clsScadenza In Me.Scadenze
                If oScadenza.Pagamenti IsNot Nothing Then
                    For Each oPagamento As clsPagamento In oScadenza.Pagamenti
                        If oPagamento.ModPag IsNot Nothing Then
                            If Not (oListaTotali.ContainsKey(oPagamento.ModPag.IdModPag)) Then
                                oListaTotali.Add(oPagamento.ModPag.IdModPag, oPagamento.ImportoPagamento)
                            Else
                                ' The stored value is read, removed and re-added with the new sum.
                                ' Two payments of 30 and 20 by the same method give 50.
                                Dim old_amount As Decimal = CDec(oListaTotali(oPagamento.ModPag.IdModPag))
                                oListaTotali.Remove(oPagamento.ModPag.IdModPag)
                                oListaTotali.Add(oPagamento.ModPag.IdModPag, old_amount + oPagamento.ImportoPagamento)
                            End If
                        End If
                    Next
                End If
            Next
        End If
        GetTotaliMODPAG = oListaTotali
    End Function

    ''' <summary>
    '''  GET TOTALI IVA CON DB BY CONNECTION
    ''' </summary>
    ''' <param name="ExternalConnection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTotaliIVA(Optional ByVal ExternalConnection As Priradex.Data.IConnection = Nothing) As SortedList
        ' oListaAliquoteApplicate maps each distinct IdIva to itself and keeps the order of the
        ' later loops by rate id.
        Dim oListaTotali As New SortedList
        Dim oListaAliquoteApplicate As New SortedList

        For Each oRigaDocumento As clsRigaDocumento In Me.Righe
            If oRigaDocumento.IdStato = 0 AndAlso oRigaDocumento.Iva IsNot Nothing AndAlso Not (oListaAliquoteApplicate.Contains(oRigaDocumento.Iva.IdIva)) Then
                oListaAliquoteApplicate.Add(oRigaDocumento.Iva.IdIva, oRigaDocumento.Iva.IdIva)
            End If
        Next

        ' A fixed discount is spread across rates only when the document mixes more than one rate.
        ' With a single rate, or no fixed discount, each rate gets a summary with no discount set
        ' here.
        If Me.nValSconto > 0 Then

            'SE E' UN DOCUMENTO MISTO SONO TENUTO A DIVIDERE IL DOCUMENTO PER ALIQUOTA
            If oListaAliquoteApplicate.Count > 1 Then
                ' The local copy tracks the discount still to be assigned, leaving the field
                ' untouched.
                Dim nValSconto As Decimal = Me.nValSconto
                Dim ListaIdIvaSconto As New List(Of Long)
                ' The outer loop runs once per rate at most. Each pass chooses, among rates not
                ' yet assigned and with a positive TotaleImportoPerAliquota, the highest Iva.Perc,
                ' breaking ties by the larger amount. Candidates are rebuilt on every pass.
                For Each objDictionaryEntry1 As DictionaryEntry In oListaAliquoteApplicate
                    Dim oRigaRiepilogoIvaCandidata As clsRigaRiepilogoIvaDocumento = Nothing
                    For Each objDictionaryEntry2 As DictionaryEntry In oListaAliquoteApplicate
                        If Not ListaIdIvaSconto.Contains(CLng(objDictionaryEntry2.Key)) Then
                            Dim RigaRiepilogoIvaCandidataCorrente As clsRigaRiepilogoIvaDocumento = Nothing
                            ' A caller-supplied connection is used in preference to the document's
                            ' own; the same choice is repeated wherever a summary is built below.
                            If ExternalConnection IsNot Nothing Then
                                RigaRiepilogoIvaCandidataCorrente = New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry2.Value), ExternalConnection, Me)
                            Else
                                RigaRiepilogoIvaCandidataCorrente = New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry2.Value), Me.Connection, Me)
                            End If
                            If RigaRiepilogoIvaCandidataCorrente.TotaleImportoPerAliquota > 0 Then
                                If oRigaRiepilogoIvaCandidata Is Nothing Then
                                    oRigaRiepilogoIvaCandidata = RigaRiepilogoIvaCandidataCorrente
                                Else
                                    If RigaRiepilogoIvaCandidataCorrente.Iva.Perc > oRigaRiepilogoIvaCandidata.Iva.Perc Then
                                        oRigaRiepilogoIvaCandidata = RigaRiepilogoIvaCandidataCorrente
                                    ElseIf RigaRiepilogoIvaCandidataCorrente.Iva.Perc = oRigaRiepilogoIvaCandidata.Iva.Perc Then
                                        If RigaRiepilogoIvaCandidataCorrente.TotaleImportoPerAliquota > oRigaRiepilogoIvaCandidata.TotaleImportoPerAliquota Then
                                            oRigaRiepilogoIvaCandidata = RigaRiepilogoIvaCandidataCorrente
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Stops once no unassigned rate has a positive amount; those rates are picked
                    ' up by the completion loop below.
                    If oRigaRiepilogoIvaCandidata Is Nothing Then Exit For
                    ListaIdIvaSconto.Add(oRigaRiepilogoIvaCandidata.Iva.IdIva)
                    ' Each rate takes the smaller of the remaining discount and its own amount,
                    ' and the remainder is reduced by the ValSconto the summary reports
                    ' afterwards. Example: discount 50 with 22% rows totalling 30 and 10% rows
                    ' totalling 100. The 22% rate takes 30, leaving 20 for the 10% rate. Once the
                    ' remainder is 0, later rates are set to 0.
                    If oRigaRiepilogoIvaCandidata.TotaleImportoPerAliquota >= nValSconto Then
                        oRigaRiepilogoIvaCandidata.SetValScontoPerAliquota(nValSconto)
                        nValSconto = nValSconto - oRigaRiepilogoIvaCandidata.ValSconto
                    Else
                        oRigaRiepilogoIvaCandidata.SetValScontoPerAliquota(oRigaRiepilogoIvaCandidata.TotaleImportoPerAliquota)
                        nValSconto = nValSconto - oRigaRiepilogoIvaCandidata.ValSconto
                    End If
                    oListaTotali.Add(oRigaRiepilogoIvaCandidata.Iva.IdIva, oRigaRiepilogoIvaCandidata)
                Next
                'EVENTUALI MANCANTI LI AGGIUNGO PER COMPLETEZZA DI INFORMAZIONE
                For Each objDictionaryEntry1 As DictionaryEntry In oListaAliquoteApplicate
                    ' Adds any rate the greedy pass skipped, with a zero discount, so every
                    ' applied rate appears in the result.
                    Dim oRigaRiepilogoIvaCandidata As clsRigaRiepilogoIvaDocumento = Nothing
                    If ExternalConnection IsNot Nothing Then
                        oRigaRiepilogoIvaCandidata = New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry1.Value), ExternalConnection, Me)
                    Else
                        oRigaRiepilogoIvaCandidata = New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry1.Value), Me.Connection, Me)
                    End If
                    If Not ListaIdIvaSconto.Contains(oRigaRiepilogoIvaCandidata.Iva.IdIva) Then
                        oRigaRiepilogoIvaCandidata.SetValScontoPerAliquota(0)
                        oListaTotali.Add(oRigaRiepilogoIvaCandidata.Iva.IdIva, oRigaRiepilogoIvaCandidata)
                    End If
                Next
            Else
                'AGGIUNGO TUTTE LE ALIQUOTE 
                For Each objDictionaryEntry1 As DictionaryEntry In oListaAliquoteApplicate
                    If ExternalConnection IsNot Nothing Then
                        oListaTotali.Add(objDictionaryEntry1.Key, New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry1.Value), ExternalConnection, Me))
                    Else
                        oListaTotali.Add(objDictionaryEntry1.Key, New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry1.Value), Me.Connection, Me))
                    End If
                Next
            End If
        Else
            'AGGIUNGO TUTTE LE ALIQUOTE 
            For Each objDictionaryEntry1 As DictionaryEntry In oListaAliquoteApplicate
                If ExternalConnection IsNot Nothing Then
                    oListaTotali.Add(objDictionaryEntry1.Key, New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry1.Value), ExternalConnection, Me))
                Else
                    oListaTotali.Add(objDictionaryEntry1.Key, New clsRigaRiepilogoIvaDocumento(CLng(objDictionaryEntry1.Value), Me.Connection, Me))
                End If
            Next
        End If

        GetTotaliIVA = oListaTotali
    End Function

    ''' <summary>
    ''' Stores the clsIVA object itself rather than its id, and builds each summary from it and the
    ''' document alone, with no connection and no discount distribution. CalcScontoPercentuale
    ''' relies on it.
    ''' </summary>
    Public Function GetTotaliIVANoConnection() As SortedList
        Dim oListaTotali As New SortedList
        Dim oListaAliquoteApplicate As New SortedList

        For Each oRigaDocumento As clsRigaDocumento In Me.Righe
            If oRigaDocumento.IdStato = 0 AndAlso oRigaDocumento.Iva IsNot Nothing AndAlso Not (oListaAliquoteApplicate.Contains(oRigaDocumento.Iva.IdIva)) Then
                oListaAliquoteApplicate.Add(oRigaDocumento.Iva.IdIva, oRigaDocumento.Iva)
            End If
        Next

        'AGGIUNGO TUTTE LE ALIQUOTE 
        For Each objDictionaryEntry1 As DictionaryEntry In oListaAliquoteApplicate
            oListaTotali.Add(objDictionaryEntry1.Key, New clsRigaRiepilogoIvaDocumento(CType(objDictionaryEntry1.Value, clsIVA), Me))
        Next

        GetTotaliIVANoConnection = oListaTotali
    End Function

    ''' <summary>
    '''  SET SALVATAGGIO DATA INS MANUALE E RISET LA DATA A VUOTO PER COMPLETARE LA PROCEDURA FORZATA ALL'ORA DEL CLIENTE
    ''' </summary>
    ''' <param name="DataInsManuale"></param>
    ''' <remarks></remarks>
    Public Sub SetDataInsManualeSalvataggio(ByVal DataInsManuale As Date)
        ' The flag is False for an unset date and True otherwise, and the date is stored either
        ' way.
        dDataInsManuale = DataInsManuale
        lDataInsManuale = (DataInsManuale <> Date.MinValue) AndAlso (DataInsManuale <> #12:00:00 AM#)
    End Sub

    ''' <summary>
    ''' Returns True only when IdDoc is positive and the updates succeed. Exceptions are caught and
    ''' turned into False, rolling back only a transaction this method opened. With
    ''' TransactionInProgress the caller must commit or roll back. StatoDocumento becomes annulled
    ''' even when IdDoc is not positive and nothing is written, but not after an exception.
    ''' </summary>
    Public Function AnnullaDocumento(Optional ByVal StatoAvanzamentoRighe As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Undefined, Optional ByVal TransactionInProgress As Boolean = False) As Boolean
        Dim lRet As Boolean = False
        Dim sSQL As String
        Dim oP As Priradex.Data.clsParameters

        If Not TransactionInProgress Then
            Me.Connection.BeginTransaction()
        End If

        Try

            'OPERAZIONI:
            'ANNULLO STATO DOC

            If Me.IdDoc > 0 Then
                ' IDSTATO = 1 marks the document as cancelled; the sales rows' own state is left
                ' alone here.
                sSQL = "UPDATE DOCUMENTI SET IDSTATO = 1 WHERE IDDOC = :pIDDOC"
                oP = New Priradex.Data.clsParameters(":pIDDOC", Me.IdDoc)
                Me.Connection.ExecuteNonQuery(sSQL, oP, False)
                ' The sales rows' progress state is changed only when a non-zero state is passed.
                If StatoAvanzamentoRighe <> 0 Then
                    oP = New Priradex.Data.clsParameters
                    oP.Add(":pIDDOC", Me.IdDoc)
                    oP.Add(":pIDSTATO_AVANZAMENTO", CLng(StatoAvanzamentoRighe))
                    sSQL = "UPDATE VENDITE SET IDSTATO_AVANZAMENTO = :pIDSTATO_AVANZAMENTO WHERE IDDOC = :pIDDOC"
                    Me.Connection.ExecuteNonQuery(sSQL, oP, False)
                End If
                lRet = True
            End If

            If Not TransactionInProgress Then
                Me.Connection.EndTransaction()
            End If

            Me.StatoDocumento = DefStatoDocumento.StatoDocumentiAnnullato
        Catch ex As Exception
            lRet = False
            If Not TransactionInProgress Then
                Me.Connection.RollBack()
            End If
        End Try

        AnnullaDocumento = lRet

    End Function

#End Region

End Class
End Namespace
