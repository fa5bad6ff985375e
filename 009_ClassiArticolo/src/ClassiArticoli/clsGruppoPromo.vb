' Models one promotion group and works out which quantities on document rows it discounts. A group
' holds its rule (minimum quantity, discount code values, check mode and application mode) plus
' the article and category ids it covers. In one evaluation, CheckAddArticolo collects matching
' rows into the verified dictionary. VerificaGruppo then tests the minimum quantity, and
' AssegnaArticoliDaScontare moves the chosen units into the discounted dictionary and deducts them
' from the verified entries. TotaleScontoGruppo sums the discount of those entries. Both
' dictionaries are per-evaluation state that ResetCheckGruppo replaces, so the calls run in that
' order after a reset.
Namespace ClassiArticoli
    ''' <summary>
    ''' Configuration fields are plain get/set pairs with no validation. Collection setters store
    ''' the caller's instance, so later changes made by the caller show up in this group.
    ''' </summary>
    Public Class clsGruppoPromo
        Public Sub New()
        End Sub
        Public Sub New(ByVal GruppoPromo As Long)
            Me.GruppoPromo = GruppoPromo
        End Sub
        ''' <summary>
        ''' Leaves IdSconto and the three CodiceSconto values at 0, so AssegnaArticoliDaScontare
        ''' takes its path without a discount id unless IdSconto is set later.
        ''' </summary>
        Public Sub New(ByVal GruppoPromo As Long, ByVal QtaMin As Decimal, ByVal TipoCheckQtaMin As DefCheckQtaMin, ByVal TipoApplicazioneSconto As DefApplicazioneSconto)
            Me.GruppoPromo = GruppoPromo
            Me.QtaMin = QtaMin
            Me.ModalitaCheckQtaMin = TipoCheckQtaMin
            Me.ModalitaApplicazioneSconto = TipoApplicazioneSconto
        End Sub
        ''' <summary>
        ''' Sets every scalar field. Which AssegnaArticoliDaScontare path runs depends on IdSconto
        ''' being above 0, and then on nCodiceScontoPerc and nCodiceScontoQtaScontata.
        ''' </summary>
        Public Sub New(ByVal GruppoPromo As Long, ByVal QtaMin As Decimal, ByVal TipoCheckQtaMin As DefCheckQtaMin, ByVal TipoApplicazioneSconto As DefApplicazioneSconto, ByVal IdSconto As Long, ByVal nCodiceScontoPerc As Decimal, ByVal nCodiceScontoQtaMin As Decimal, ByVal nCodiceScontoQtaScontata As Decimal)
            Me.GruppoPromo = GruppoPromo
            Me.QtaMin = QtaMin
            Me.IdSconto = IdSconto
            Me.ModalitaCheckQtaMin = TipoCheckQtaMin
            Me.ModalitaApplicazioneSconto = TipoApplicazioneSconto
            Me.CodiceSconto_Perc = nCodiceScontoPerc
            Me.CodiceSconto_QtaMin = nCodiceScontoQtaMin
            Me.CodiceSconto_QtaScontata = nCodiceScontoQtaScontata
        End Sub
        ''' <summary>
        ''' Deep copy: each list and dictionary is rebuilt, so adding or removing ids on the copy
        ''' leaves oGruppo unchanged. Check entries go through the clsPromoCheckQta copy constructor
        ''' and are bound to the new group, but their RefRigaDocumento still points at the same
        ''' document row objects.
        ''' </summary>
        Public Sub New(ByVal oGruppo As clsGruppoPromo)
            Me.nGruppoPromo = oGruppo.nGruppoPromo
            Me.nQtaMin = oGruppo.nQtaMin
            Me.nIdSconto = oGruppo.nIdSconto
            Me.nCodiceSconto_Perc = oGruppo.nCodiceSconto_Perc
            Me.nCodiceSconto_QtaMin = oGruppo.nCodiceSconto_QtaMin
            Me.nCodiceSconto_QtaScontata = oGruppo.nCodiceSconto_QtaScontata
            Me.nModalitaCheckQtaMin = oGruppo.nModalitaCheckQtaMin
            Me.nModalitaApplicazioneSconto = oGruppo.nModalitaApplicazioneSconto

            oListaCategorie = New List(Of Long)
            For Each nId As Long In oGruppo.oListaCategorie
                oListaCategorie.Add(nId)
            Next
            oListaArticoli = New List(Of Long)
            For Each nId As Long In oGruppo.oListaArticoli
                oListaArticoli.Add(nId)
            Next

            oDescListaCategorie = New Dictionary(Of Long, String)
            For Each nId As KeyValuePair(Of Long, String) In oGruppo.oDescListaCategorie
                oDescListaCategorie.Add(nId.Key, nId.Value)
            Next


            oDescListaArticoli = New Dictionary(Of Long, KeyValuePair(Of String, String))
            For Each nId As KeyValuePair(Of Long, KeyValuePair(Of String, String)) In oGruppo.oDescListaArticoli
                oDescListaArticoli.Add(nId.Key, New KeyValuePair(Of String, String)(nId.Value.Key, nId.Value.Value))
            Next

            oListaArticoliVerificati = New Dictionary(Of Long, clsPromoCheckQta)
            For Each nId As KeyValuePair(Of Long, clsPromoCheckQta) In oGruppo.oListaArticoliVerificati
                oListaArticoliVerificati.Add(nId.Key, New clsPromoCheckQta(nId.Value, Me))
            Next

            oListaArticoliScontati = New Dictionary(Of Long, clsPromoCheckQta)
            For Each nId As KeyValuePair(Of Long, clsPromoCheckQta) In oGruppo.oListaArticoliScontati
                oListaArticoliScontati.Add(nId.Key, New clsPromoCheckQta(nId.Value, Me))
            Next
        End Sub


        ''' <summary>
        ''' Unlike the copy constructor, this copies only the configuration. The verified and
        ''' discounted dictionaries of the result start empty, so a clone is ready for a fresh
        ''' CheckAddArticolo pass. The id and description collections are new instances filled item
        ''' by item.
        ''' </summary>
        Public Function Clone() As clsGruppoPromo
            Dim oGruppoPromo As clsGruppoPromo = New clsGruppoPromo
            oGruppoPromo.nGruppoPromo = Me.nGruppoPromo
            oGruppoPromo.nQtaMin = Me.nQtaMin
            oGruppoPromo.nIdSconto = Me.nIdSconto
            oGruppoPromo.nCodiceSconto_Perc = Me.nCodiceSconto_Perc
            oGruppoPromo.nCodiceSconto_QtaMin = Me.nCodiceSconto_QtaMin
            oGruppoPromo.nCodiceSconto_QtaScontata = Me.nCodiceSconto_QtaScontata
            oGruppoPromo.nModalitaCheckQtaMin = Me.nModalitaCheckQtaMin
            oGruppoPromo.nModalitaApplicazioneSconto = Me.nModalitaApplicazioneSconto

            For Each nId As Long In Me.oListaCategorie
                oGruppoPromo.oListaCategorie.Add(nId)
            Next

            For Each nId As Long In Me.oListaArticoli
                oGruppoPromo.oListaArticoli.Add(nId)
            Next


            For Each nId As KeyValuePair(Of Long, String) In Me.oDescListaCategorie
                oGruppoPromo.oDescListaCategorie.Add(nId.Key, nId.Value)
            Next

            For Each nId As KeyValuePair(Of Long, KeyValuePair(Of String, String)) In Me.oDescListaArticoli
                ' KeyValuePair is a structure, so adding nId.Value stores a copy of the pair of
                ' strings.
                oGruppoPromo.oDescListaArticoli.Add(nId.Key, nId.Value)
            Next

            Return oGruppoPromo
        End Function


        ''' <summary>
        ''' Read by VerificaGruppo. QtaMinimaTraTuttiIProdotti sums all verified quantities, while
        ''' None and QtaMinimaPerSingoloArticolo both fall to the per-entry test.
        ''' </summary>
        Public Enum DefCheckQtaMin As Long
            None = 0
            QtaMinimaTraTuttiIProdotti = 1
            QtaMinimaPerSingoloArticolo = 2
        End Enum

        ''' <summary>
        ''' Only ScontoInQuantitaSuRigaPiuCostosa and ScontoInQuantitaSuRigaPiuEconomica change
        ''' which combination AssegnaArticoliDaScontare keeps; with any other value it keeps the
        ''' first valid one found. IsScontoInPercentuale and IsScontoInQuantita sort the values into
        ''' percentage modes (1 to 5) and quantity modes (6 and 7).
        ''' </summary>
        Enum DefApplicazioneSconto As Long
            None = 0
            ScontoPercSuTuttiIProdottiAcquistati = 1
            ScontoPercSulProdottoPiuEconomico = 2
            ScontoPercSulProdottoPiuCostoso = 3
            ScontoPercSulProdottoPerQuantitaPiuEconomico = 4
            ScontoPercSulProdottoPerQuantitaPiuCostoso = 5
            ScontoInQuantitaSuRigaPiuEconomica = 6
            ScontoInQuantitaSuRigaPiuCostosa = 7
        End Enum

        Private nGruppoPromo As Long = 0

        Public Property GruppoPromo As Long
            Get
                Return nGruppoPromo
            End Get
            Set(ByVal nValue As Long)
                nGruppoPromo = nValue
            End Set
        End Property

        ''' <summary>
        ''' Minimum quantity tested by VerificaGruppo. AssegnaArticoliDaScontare also uses it as the
        ''' total number of units to assign, and in the percentage path as the largest count tried
        ''' per entry.
        ''' </summary>
        Private nQtaMin As Decimal = 0
        Public Property QtaMin As Decimal
            Get
                Return nQtaMin
            End Get
            Set(ByVal nValue As Decimal)
                nQtaMin = nValue
            End Set
        End Property

        ''' <summary>
        ''' A value above 0 makes AssegnaArticoliDaScontare search for the best combination; 0 or
        ''' less takes the plain path that uses the first rows.
        ''' </summary>
        Private nIdSconto As Long = 0
        Public Property IdSconto As Long
            Get
                Return nIdSconto
            End Get
            Set(ByVal nValue As Long)
                nIdSconto = nValue
            End Set
        End Property


        ''' <summary>
        ''' Percentage applied to the chosen units. When above 0 with CodiceSconto_QtaScontata at 0,
        ''' it selects the percentage path of AssegnaArticoliDaScontare.
        ''' </summary>
        Private nCodiceSconto_Perc As Decimal = 0
        Public Property CodiceSconto_Perc As Decimal
            Get
                Return nCodiceSconto_Perc
            End Get
            Set(ByVal nValue As Decimal)
                nCodiceSconto_Perc = nValue
            End Set
        End Property

        Private nCodiceSconto_QtaMin As Decimal = 0
        Public Property CodiceSconto_QtaMin As Decimal
            Get
                Return nCodiceSconto_QtaMin
            End Get
            Set(ByVal nValue As Decimal)
                nCodiceSconto_QtaMin = nValue
            End Set
        End Property

        ''' <summary>
        ''' Number of units given as discount. Above 0 it selects the quantity path of
        ''' AssegnaArticoliDaScontare, where each combination must place exactly this many units.
        ''' </summary>
        Private nCodiceSconto_QtaScontata As Decimal = 0
        Public Property CodiceSconto_QtaScontata As Decimal
            Get
                Return nCodiceSconto_QtaScontata
            End Get
            Set(ByVal nValue As Decimal)
                nCodiceSconto_QtaScontata = nValue
            End Set
        End Property

        ''' <summary>
        ''' CheckAddArticolo tests rows against Articoli, not against these ids.
        ''' </summary>
        Private oListaCategorie As List(Of Long) = New List(Of Long)
        Public Property Categorie As List(Of Long)
            Get
                Return oListaCategorie
            End Get
            Set(ByVal oValue As List(Of Long))
                oListaCategorie = oValue
            End Set
        End Property

        Private oListaArticoli As List(Of Long) = New List(Of Long)
        Public Property Articoli As List(Of Long)
            Get
                Return oListaArticoli
            End Get
            Set(ByVal oValue As List(Of Long))
                oListaArticoli = oValue
            End Set
        End Property

        Private oDescListaCategorie As Dictionary(Of Long, String) = New Dictionary(Of Long, String)
        Public Property DescCategorie As Dictionary(Of Long, String)
            Get
                Return oDescListaCategorie
            End Get
            Set(ByVal oValue As Dictionary(Of Long, String))
                oDescListaCategorie = oValue
            End Set
        End Property

        Private oDescListaArticoli As Dictionary(Of Long, KeyValuePair(Of String, String)) = New Dictionary(Of Long, KeyValuePair(Of String, String))
        Public Property DescArticoli As Dictionary(Of Long, KeyValuePair(Of String, String))
            Get
                Return oDescListaArticoli
            End Get
            Set(ByVal oValue As Dictionary(Of Long, KeyValuePair(Of String, String)))
                oDescListaArticoli = oValue
            End Set
        End Property


        Private nModalitaCheckQtaMin As DefCheckQtaMin = DefCheckQtaMin.None

        Public Property ModalitaCheckQtaMin As DefCheckQtaMin
            Get
                Return nModalitaCheckQtaMin
            End Get
            Set(ByVal nValue As DefCheckQtaMin)
                nModalitaCheckQtaMin = nValue
            End Set
        End Property

        Private nModalitaApplicazioneSconto As DefApplicazioneSconto = DefApplicazioneSconto.None
        Public Property ModalitaApplicazioneSconto As DefApplicazioneSconto
            Get
                Return nModalitaApplicazioneSconto
            End Get
            Set(ByVal nValue As DefApplicazioneSconto)
                nModalitaApplicazioneSconto = nValue
            End Set
        End Property

        ''' <summary>
        ''' Rows collected by CheckAddArticolo, keyed 1, 2, 3 and so on in the order added.
        ''' AssegnaArticoliDaScontare lowers their Qta as units are assigned, so after it runs Qta
        ''' holds what is left undiscounted.
        ''' </summary>
        Private oListaArticoliVerificati As Dictionary(Of Long, clsPromoCheckQta) = New Dictionary(Of Long, clsPromoCheckQta)
        ''' <summary>
        ''' Entries chosen by AssegnaArticoliDaScontare, keyed the same way; TotaleScontoGruppo sums
        ''' their ValoreSconto.
        ''' </summary>
        Private oListaArticoliScontati As Dictionary(Of Long, clsPromoCheckQta) = New Dictionary(Of Long, clsPromoCheckQta)

        ''' <summary>
        ''' Replaces the dictionaries rather than clearing them, so a dictionary obtained earlier
        ''' through ListaArticoliVerificati or ListaArticoliScontati keeps its old content.
        ''' </summary>
        Public Sub ResetCheckGruppo()
            oListaArticoliVerificati = New Dictionary(Of Long, clsPromoCheckQta)
            oListaArticoliScontati = New Dictionary(Of Long, clsPromoCheckQta)
        End Sub

        ''' <summary>
        ''' One row's share in a promotion check: the row's article, a quantity, the gross unit
        ''' price, and a percentage, a number of discounted units, or both. ValoreSconto is derived
        ''' from these values.
        ''' </summary>
        Public Class clsPromoCheckQta
            ''' <summary>
            ''' Copies the values and binds the copy to oGruppo; the document row itself is shared,
            ''' not copied.
            ''' </summary>
            Public Sub New(ByVal oPromoCheckQta As clsPromoCheckQta, ByVal oGruppo As clsGruppoPromo)
                Me.IdArticolo = oPromoCheckQta.IdArticolo
                Me.Qta = oPromoCheckQta.Qta
                Me.Prezzo = oPromoCheckQta.Prezzo
                Me.RefRigaDocumento = oPromoCheckQta.RefRigaDocumento
                Me.Gruppo = oGruppo

                Me.QtaScontata = oPromoCheckQta.QtaScontata
                Me.PercSconto = oPromoCheckQta.PercSconto
            End Sub

            ''' <summary>
            ''' Takes the full row quantity and gross price with no discount set, so ValoreSconto is
            ''' 0 until PercSconto or QtaScontata is assigned.
            ''' </summary>
            Public Sub New(ByVal oGruppoAppartenenza As clsGruppoPromo, ByVal RigaDocumento As clsRigaDocumento)
                Me.Gruppo = oGruppoAppartenenza

                Me.IdArticolo = RigaDocumento.Articolo.IdArticolo
                Me.Qta = RigaDocumento.Qta
                Me.Prezzo = RigaDocumento.PrezzoLordo
                Me.RefRigaDocumento = RigaDocumento
            End Sub

            ''' <summary>
            ''' nScontoPercQta has two meanings. With lScontoPerc it is the percentage; otherwise it
            ''' is the number of discounted units, and nPercScontSoloPerQta is the percentage
            ''' applied to them (0 means the whole price of those units is the discount). Qta comes
            ''' from nQtaRiga, not from the row.
            ''' </summary>
            Public Sub New(ByVal oGruppoAppartenenza As clsGruppoPromo, ByVal RigaDocumento As clsRigaDocumento, ByVal nQtaRiga As Decimal, ByVal nScontoPercQta As Decimal, ByVal lScontoPerc As Boolean, ByVal nPercScontSoloPerQta As Decimal)
                Me.Gruppo = oGruppoAppartenenza

                Me.IdArticolo = RigaDocumento.Articolo.IdArticolo
                Me.Qta = nQtaRiga
                Me.Prezzo = RigaDocumento.PrezzoLordo
                Me.RefRigaDocumento = RigaDocumento

                If lScontoPerc Then
                    Me.PercSconto = nScontoPercQta
                Else
                    Me.PercSconto = nPercScontSoloPerQta
                    Me.QtaScontata = nScontoPercQta
                End If
            End Sub


            Public IdArticolo As Long = 0
            Public Qta As Decimal = 0
            Public Prezzo As Decimal = 0
            Public RefRigaDocumento As clsRigaDocumento = Nothing
            Private Gruppo As clsGruppoPromo = Nothing

            Public QtaScontata As Decimal = 0
            Public PercSconto As Decimal = 0

            ''' <summary>
            ''' Three cases. A percentage with no discounted units discounts all of Qta. Discounted
            ''' units with a percentage discount that share of those units. Discounted units without
            ''' a percentage discount their full price. E.g. Qta 3, Prezzo 10, PercSconto 20 gives
            ''' 6.00; QtaScontata 2, Prezzo 10, PercSconto 50 gives 10.00; QtaScontata 2, Prezzo 10,
            ''' PercSconto 0 gives 20. Only the percentage results are rounded to two decimals.
            ''' </summary>
            Public ReadOnly Property ValoreSconto As Decimal
                Get
                    Dim nSconto As Decimal
                    If PercSconto > 0 And QtaScontata = 0 Then
                        nSconto = Math.Round(((Qta * Prezzo) / 100) * PercSconto, 2)
                    ElseIf QtaScontata > 0 Then
                        If PercSconto > 0 Then
                            nSconto = Math.Round(((Prezzo * QtaScontata) / 100) * PercSconto, 2)
                        Else
                            nSconto = Prezzo * QtaScontata
                        End If
                    Else
                        ' Also reached when QtaScontata is negative, or when PercSconto is 0 or
                        ' negative with no discounted units.
                        nSconto = 0
                    End If
                    Return nSconto
                End Get
            End Property
        End Class


        ''' <summary>
        ''' Rows whose article is not in Articoli are ignored. The same article on two rows yields
        ''' two separate entries, which the per-entry test in VerificaGruppo checks separately.
        ''' </summary>
        Public Sub CheckAddArticolo(ByVal RigaDocumento As clsRigaDocumento)
            If Articoli.Contains(RigaDocumento.Articolo.IdArticolo) Then
                ' Count + 1 gives keys 1..n in insertion order as long as entries are only added.
                ' This key order is the order in which AssegnaArticoliDaScontare scans the entries
                ' and builds its combinations.
                oListaArticoliVerificati.Add(oListaArticoliVerificati.Count + 1, New clsPromoCheckQta(Me, RigaDocumento))
            End If
        End Sub


        ''' <summary>
        ''' Returns False when no rows were collected. E.g. QtaMin 3 with entries of 2 and 2: the
        ''' total mode gives 4 &gt;= 3, so True; the per-entry test finds neither reaching 3, so
        ''' False.
        ''' </summary>
        Public Function VerificaGruppo() As Boolean
            'Ritornare se è rispettata la qta minima
            Dim lValid As Boolean = False
            If oListaArticoliVerificati.Count > 0 Then
                Dim nQtaTot As Decimal = 0
                If ModalitaCheckQtaMin = DefCheckQtaMin.QtaMinimaTraTuttiIProdotti Then
                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliVerificati
                        nQtaTot = nQtaTot + oArticolo.Value.Qta
                    Next
                    lValid = nQtaTot >= QtaMin
                Else
                    ' A single entry reaching QtaMin is enough; quantities of separate rows are
                    ' not added together here.
                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliVerificati
                        If oArticolo.Value.Qta >= QtaMin Then
                            lValid = True
                            Exit For
                        End If
                    Next
                End If
            End If
            Return lValid
        End Function


        ''' <summary>
        ''' Chooses which units the group discounts and records them in ListaArticoliScontati,
        ''' lowering the verified entries by the same amounts. With IdSconto above 0 it tries every
        ''' way of spreading units across the verified entries and keeps one according to
        ''' ModalitaApplicazioneSconto. Otherwise it takes QtaMin units from the first entries in
        ''' key order. With the verified dictionary empty, or with IdSconto above 0 but
        ''' CodiceSconto_QtaScontata 0 and CodiceSconto_Perc 0 or less, nothing is assigned.
        ''' </summary>
        Public Sub AssegnaArticoliDaScontare()
            ' Starts from an empty result on each call, while verified quantities lowered by an
            ' earlier call stay lowered, so a second call works on the leftover units.
            oListaArticoliScontati = New Dictionary(Of Long, clsPromoCheckQta)

            If IdSconto > 0 Then
                If CodiceSconto_Perc > 0 And CodiceSconto_QtaScontata = 0 Then


                    ' Each entry may take 0 to QtaMin units. That gives QtaMin + 1 choices per
                    ' entry and (QtaMin + 1) to the power of the entry count combinations; e.g.
                    ' QtaMin 2 with 3 entries gives 3^3 = 27. The count grows quickly with either
                    ' value.
                    Dim nVariazioniRiga As Integer = Convert.ToInt32(QtaMin + 1)
                    Dim nTotVariazioni As Long = Math.Pow(nVariazioniRiga, oListaArticoliVerificati.Count)

                    Dim nIndice As Integer = 1
                    Dim oTabelleVariazioni As New Dictionary(Of Long, Decimal())
                    ' Builds, for each entry, the column of its unit count across all
                    ' combinations. This works like a counter in base nVariazioniRiga, with the
                    ' first entry as the fastest-changing digit. E.g. QtaMin 2 with two entries:
                    ' the first entry gets 0,1,2,0,1,2,0,1,2 and the second gets
                    ' 0,0,0,1,1,1,2,2,2.
                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliVerificati
                        Dim oMatriceRiga(0 To nTotVariazioni - 1) As Decimal
                        ' Length of each run of equal values for this entry: 1 for the first
                        ' entry, nVariazioniRiga for the second, and so on.
                        Dim nPosizioniCorrenti As Integer = Math.Pow(nVariazioniRiga, nIndice - 1)
                        Dim nOffset As Integer = 0

                        ' With a whole QtaMin, the inner loops write exactly nVariazioniRiga runs
                        ' per cycle, and the cycles fill the array up to nTotVariazioni.
                        While (nOffset < nTotVariazioni)
                            Dim nCounter As Integer = 0
                            While (nCounter <= QtaMin)
                                For i As Integer = 1 To nPosizioniCorrenti
                                    oMatriceRiga(nOffset) = nCounter
                                    nOffset = nOffset + 1
                                Next
                                nCounter = nCounter + 1
                            End While
                        End While

                        nIndice = nIndice + 1
                        oTabelleVariazioni.Add(oArticolo.Key, oMatriceRiga)
                    Next


                    Dim oCashbackRaggruppati As New Dictionary(Of Integer, List(Of clsPromoCheckQta))
                    Dim oCashbackMigliore As List(Of clsPromoCheckQta) = Nothing
                    Dim nValorePiuAlto As Decimal = 0
                    ' Scores each combination. The candidate list gets one entry per verified row,
                    ' and nQtaSimulataCorrente accumulates their ValoreSconto, which is a money
                    ' value, not a quantity.
                    For nCurrentCashback As Integer = 0 To nTotVariazioni - 1
                        Dim nQtaSommaCorrente As Decimal = 0
                        Dim nQtaSimulataCorrente As Decimal = 0
                        Dim oCashbackCorrente As New List(Of clsPromoCheckQta)
                        For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliVerificati
                            Dim nIdArt As Long = oArticolo.Value.IdArticolo
                            Dim nQtaArt As Decimal = oArticolo.Value.Qta
                            Dim nPrezzoArt As Decimal = oArticolo.Value.Prezzo
                            Dim nQtaSimulata As Decimal = oTabelleVariazioni.Item(oArticolo.Key)(nCurrentCashback)
                            ' A count above the row's quantity rules out the whole combination.
                            If nQtaSimulata <= nQtaArt Then
                                ' Built with the count as QtaScontata and no percentage, so its
                                ' ValoreSconto is Prezzo times the count: the full price of the
                                ' units chosen from that row.
                                Dim nCashAssegnato As New clsPromoCheckQta(Me, oArticolo.Value.RefRigaDocumento, nQtaArt, nQtaSimulata, False, 0)
                                nQtaSommaCorrente = nQtaSommaCorrente + nQtaSimulata
                                nQtaSimulataCorrente = nQtaSimulataCorrente + nCashAssegnato.ValoreSconto
                                oCashbackCorrente.Add(nCashAssegnato)
                            Else
                                ' Zeroing the totals and the list makes the checks after the label
                                ' reject this combination; the GoTo skips the remaining entries.
                                nQtaSommaCorrente = 0
                                nQtaSimulataCorrente = 0
                                oCashbackCorrente.Clear()
                                GoTo NextVariazione
                            End If
                        Next
NextVariazione:
                        If nQtaSimulataCorrente > 0 Then
                            If nQtaSommaCorrente > 0 Then
                                ' A combination is kept only when it places exactly QtaMin units,
                                ' has a positive value and covers every verified entry. E.g.
                                ' QtaMin 2, entry A with quantity 1 at 10, entry B with quantity 3
                                ' at 4: (2,0) is ruled out, (1,1) scores 14 and (0,2) scores 8.
                                If nQtaSommaCorrente = QtaMin Then
                                    If oCashbackCorrente.Count = oListaArticoliVerificati.Count Then
                                        oCashbackRaggruppati.Add(oCashbackRaggruppati.Count + 1, oCashbackCorrente)
                                        If oCashbackMigliore Is Nothing Then
                                            oCashbackMigliore = oCashbackCorrente
                                            nValorePiuAlto = nQtaSimulataCorrente
                                        Else
                                            ' The first valid combination becomes the starting
                                            ' best. ScontoInQuantitaSuRigaPiuCostosa then keeps
                                            ' the highest score and
                                            ' ScontoInQuantitaSuRigaPiuEconomica the lowest, so in
                                            ' the example above they pick (1,1) and (0,2)
                                            ' respectively. Ties keep the earlier combination.
                                            If ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa Then
                                                If nValorePiuAlto < nQtaSimulataCorrente Then
                                                    nValorePiuAlto = nQtaSimulataCorrente
                                                    oCashbackMigliore = oCashbackCorrente
                                                End If
                                            ElseIf ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuEconomica Then
                                                If nValorePiuAlto > nQtaSimulataCorrente Then
                                                    nValorePiuAlto = nQtaSimulataCorrente
                                                    oCashbackMigliore = oCashbackCorrente
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Next

                    ' Turns the chosen counts into discounted entries. Rows with a count above 0
                    ' get that many units at CodiceSconto_Perc, so 1 unit at 10 with 50 percent
                    ' gives the entry a ValoreSconto of 5.00.
                    If oCashbackMigliore IsNot Nothing Then
                        Dim nQtaScontataTot As Decimal = QtaMin

                        For Each oArt As clsPromoCheckQta In oCashbackMigliore
                            If oArt.QtaScontata > 0 Then
                                ' Bounded by the line's chosen count and by what is left of the
                                ' total, e.g. with 3 left, a count of 2 takes 2 and leaves 1.
                                Dim nQtaScontata As Decimal = Math.Min(oArt.QtaScontata, nQtaScontataTot)
                                nQtaScontataTot = nQtaScontataTot - nQtaScontata
                                If nQtaScontata > 0 Then
                                    oArt.Qta = nQtaScontata
                                    oArt.QtaScontata = 0
                                    oArt.PercSconto = CodiceSconto_Perc
                                    oListaArticoliScontati.Add(oListaArticoliScontati.Count + 1, oArt)
                                    ' Every verified entry with the same article is lowered, so
                                    ' when one article sits on two rows, both rows lose the
                                    ' assigned units.
                                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In ListaArticoliVerificati
                                        If oArticolo.Value.IdArticolo = oArt.IdArticolo Then
                                            oArticolo.Value.Qta -= oArt.Qta
                                        End If
                                    Next
                                End If
                            End If

                        Next

                        ' Takes rows whose count was 0, limited by the remaining total. Entries
                        ' added here have PercSconto 0 and QtaScontata 0, so their ValoreSconto is
                        ' 0.
                        For Each oArt As clsPromoCheckQta In oCashbackMigliore
                            If oArt.PercSconto = 0 Then
                                Dim nQtaScontata As Decimal = Math.Min(oArt.Qta, nQtaScontataTot)
                                nQtaScontataTot = nQtaScontataTot - nQtaScontata
                                If nQtaScontata > 0 Then
                                    oArt.Qta = nQtaScontata
                                    oArt.QtaScontata = 0
                                    oArt.PercSconto = 0
                                    oListaArticoliScontati.Add(oListaArticoliScontati.Count + 1, oArt)
                                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In ListaArticoliVerificati
                                        If oArticolo.Value.IdArticolo = oArt.IdArticolo Then
                                            oArticolo.Value.Qta -= oArt.Qta
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                ElseIf CodiceSconto_QtaScontata > 0 Then

                    ' Same enumeration as the percentage path, but each entry takes 0 to
                    ' CodiceSconto_QtaScontata units, and a valid combination must place exactly
                    ' that many.
                    Dim nVariazioniRiga As Integer = Convert.ToInt32(CodiceSconto_QtaScontata + 1)
                    Dim nTotVariazioni As Long = Math.Pow(nVariazioniRiga, oListaArticoliVerificati.Count)

                    Dim nIndice As Integer = 1
                    Dim oTabelleVariazioni As New Dictionary(Of Long, Decimal())
                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliVerificati
                        Dim oMatriceRiga(0 To nTotVariazioni - 1) As Decimal
                        Dim nPosizioniCorrenti As Integer = Math.Pow(nVariazioniRiga, nIndice - 1)
                        Dim nOffset As Integer = 0

                        While (nOffset < nTotVariazioni)
                            Dim nCounter As Integer = 0
                            While (nCounter <= CodiceSconto_QtaScontata)
                                For i As Integer = 1 To nPosizioniCorrenti
                                    oMatriceRiga(nOffset) = nCounter
                                    nOffset = nOffset + 1
                                Next
                                nCounter = nCounter + 1
                            End While
                        End While

                        nIndice = nIndice + 1
                        oTabelleVariazioni.Add(oArticolo.Key, oMatriceRiga)
                    Next


                    Dim oCashbackRaggruppati As New Dictionary(Of Integer, List(Of clsPromoCheckQta))
                    Dim oCashbackMigliore As List(Of clsPromoCheckQta) = Nothing
                    Dim nValorePiuAlto As Decimal = 0
                    For nCurrentCashback As Integer = 0 To nTotVariazioni - 1
                        Dim nQtaSommaCorrente As Decimal = 0
                        Dim nQtaSimulataCorrente As Decimal = 0
                        Dim oCashbackCorrente As New List(Of clsPromoCheckQta)
                        For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliVerificati
                            Dim nIdArt As Long = oArticolo.Value.IdArticolo
                            Dim nQtaArt As Decimal = oArticolo.Value.Qta
                            Dim nPrezzoArt As Decimal = oArticolo.Value.Prezzo
                            Dim nQtaSimulata As Decimal = oTabelleVariazioni.Item(oArticolo.Key)(nCurrentCashback)
                            If nQtaSimulata <= nQtaArt Then
                                ' The candidate carries the count as QtaScontata and
                                ' CodiceSconto_Perc as its percentage. Its ValoreSconto is
                                ' therefore the price of those units, reduced to the percentage
                                ' share when CodiceSconto_Perc is above 0.
                                Dim nCashAssegnato As New clsPromoCheckQta(Me, oArticolo.Value.RefRigaDocumento, nQtaArt, nQtaSimulata, False, CodiceSconto_Perc)
                                nQtaSommaCorrente = nQtaSommaCorrente + nQtaSimulata
                                nQtaSimulataCorrente = nQtaSimulataCorrente + nCashAssegnato.ValoreSconto
                                oCashbackCorrente.Add(nCashAssegnato)
                            Else
                                nQtaSommaCorrente = 0
                                nQtaSimulataCorrente = 0
                                oCashbackCorrente.Clear()
                                GoTo NextVariazione2
                            End If
                        Next
NextVariazione2:
                        If nQtaSimulataCorrente > 0 Then
                            If nQtaSommaCorrente > 0 Then
                                If nQtaSommaCorrente = CodiceSconto_QtaScontata Then
                                    If oCashbackCorrente.Count = oListaArticoliVerificati.Count Then
                                        oCashbackRaggruppati.Add(oCashbackRaggruppati.Count + 1, oCashbackCorrente)
                                        If oCashbackMigliore Is Nothing Then
                                            oCashbackMigliore = oCashbackCorrente
                                            nValorePiuAlto = nQtaSimulataCorrente
                                        Else
                                            ' E.g. CodiceSconto_QtaScontata 1, A with quantity 2
                                            ' at 10, B with quantity 2 at 6, percentage 0: (1,0)
                                            ' scores 10 and (0,1) scores 6.
                                            ' ScontoInQuantitaSuRigaPiuCostosa keeps A, while
                                            ' ScontoInQuantitaSuRigaPiuEconomica keeps B.
                                            If ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa Then
                                                If nValorePiuAlto < nQtaSimulataCorrente Then
                                                    nValorePiuAlto = nQtaSimulataCorrente
                                                    oCashbackMigliore = oCashbackCorrente
                                                End If
                                            ElseIf ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuEconomica Then
                                                If nValorePiuAlto > nQtaSimulataCorrente Then
                                                    nValorePiuAlto = nQtaSimulataCorrente
                                                    oCashbackMigliore = oCashbackCorrente
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Next

                    ' Here the units to assign total QtaMin, not CodiceSconto_QtaScontata. Rows
                    ' holding the free units come first, then the other rows fill the rest.
                    ' Continuing the example with QtaMin 3 and B chosen: B takes 2 units
                    ' (QtaScontata 1, value 6) and A takes 1 with value 0. The group covers 3
                    ' units and discounts 6.
                    If oCashbackMigliore IsNot Nothing Then
                        Dim nQtaScontataTot As Decimal = QtaMin

                        For Each oArt As clsPromoCheckQta In oCashbackMigliore
                            If oArt.QtaScontata > 0 Then
                                ' Unlike the percentage path, the limit is the row's whole
                                ' quantity, and QtaScontata and PercSconto are kept, so
                                ' ValoreSconto still reflects only the discounted units.
                                Dim nQtaScontata As Decimal = Math.Min(oArt.Qta, nQtaScontataTot)
                                nQtaScontataTot = nQtaScontataTot - nQtaScontata
                                If nQtaScontata > 0 Then
                                    oArt.Qta = nQtaScontata
                                    oListaArticoliScontati.Add(oListaArticoliScontati.Count + 1, oArt)
                                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In ListaArticoliVerificati
                                        If oArticolo.Value.IdArticolo = oArt.IdArticolo Then
                                            oArticolo.Value.Qta -= oArt.Qta
                                        End If
                                    Next
                                End If
                            End If
                        Next

                        ' These entries keep CodiceSconto_Perc with QtaScontata 0. When that
                        ' percentage is above 0, their ValoreSconto becomes that percentage of Qta
                        ' times Prezzo; when it is 0, the value is 0.
                        For Each oArt As clsPromoCheckQta In oCashbackMigliore
                            If oArt.QtaScontata = 0 Then
                                Dim nQtaScontata As Decimal = Math.Min(oArt.Qta, nQtaScontataTot)
                                nQtaScontataTot = nQtaScontataTot - nQtaScontata
                                If nQtaScontata > 0 Then
                                    oArt.Qta = nQtaScontata
                                    oListaArticoliScontati.Add(oListaArticoliScontati.Count + 1, oArt)
                                    For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In ListaArticoliVerificati
                                        If oArticolo.Value.IdArticolo = oArt.IdArticolo Then
                                            oArticolo.Value.Qta -= oArt.Qta
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                ' Without a discount id, QtaMin units are taken from the verified entries in key
                ' order. E.g. QtaMin 3 with entries of 2 and 5: the first gives 2 and the second
                ' gives 1.
                Dim nQtaScontataTot As Decimal = QtaMin
                For Each oArticolo As KeyValuePair(Of Long, clsPromoCheckQta) In ListaArticoliVerificati
                    ' Reads the current Qta, which earlier deductions may already have lowered.
                    ' With one article on two rows of 2 each, taking the first row's 2 units also
                    ' drops the second row to 0, so the second row gives nothing.
                    Dim nQtaScontata As Decimal = Math.Min(oArticolo.Value.Qta, nQtaScontataTot)
                    nQtaScontataTot = nQtaScontataTot - nQtaScontata

                    If nQtaScontata > 0 Then
                        ' A copy is stored so that lowering the verified entry below does not
                        ' change the discounted one. Entries added by CheckAddArticolo carry no
                        ' percentage and no discounted units, so this copy's ValoreSconto is 0.
                        Dim nNewArt As New clsPromoCheckQta(oArticolo.Value, Me)
                        nNewArt.Qta = nQtaScontata
                        ListaArticoliScontati.Add(ListaArticoliScontati.Count + 1, nNewArt)

                        For Each oArt As KeyValuePair(Of Long, clsPromoCheckQta) In ListaArticoliVerificati
                            If oArt.Value.IdArticolo = nNewArt.IdArticolo Then
                                oArt.Value.Qta -= nNewArt.Qta
                            End If
                        Next
                    End If
                Next
            End If
        End Sub


        ''' <summary>
        ''' Sum of ValoreSconto over the discounted entries. It is 0 before
        ''' AssegnaArticoliDaScontare has chosen any, or after ResetCheckGruppo.
        ''' </summary>
        Public ReadOnly Property TotaleScontoGruppo As Decimal
            Get
                Dim nTotaleSconti As Decimal = 0
                For Each oArt As KeyValuePair(Of Long, clsPromoCheckQta) In oListaArticoliScontati
                    nTotaleSconti += oArt.Value.ValoreSconto
                Next
                Return nTotaleSconti
            End Get
        End Property

        ''' <summary>
        ''' Returns the live dictionary, not a copy, so changes made by the caller affect
        ''' TotaleScontoGruppo.
        ''' </summary>
        Public ReadOnly Property ListaArticoliScontati As Dictionary(Of Long, clsPromoCheckQta)
            Get
                Return oListaArticoliScontati
            End Get
        End Property

        ''' <summary>
        ''' Live dictionary. Adding entries here shifts the Count + 1 keys that CheckAddArticolo
        ''' generates, and Dictionary.Add throws on a key already present.
        ''' </summary>
        Public ReadOnly Property ListaArticoliVerificati As Dictionary(Of Long, clsPromoCheckQta)
            Get
                Return oListaArticoliVerificati
            End Get
        End Property

        ''' <summary>
        ''' Classifies the application mode only. AssegnaArticoliDaScontare does not read it; its
        ''' path is chosen by the CodiceSconto values.
        ''' </summary>
        Public ReadOnly Property IsScontoInPercentuale As Boolean
            Get
                Return ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoPercSuTuttiIProdottiAcquistati _
                OrElse ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoPercSulProdottoPiuEconomico _
                OrElse ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoPercSulProdottoPiuCostoso _
                OrElse ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoPercSulProdottoPerQuantitaPiuEconomico _
                OrElse ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoPercSulProdottoPerQuantitaPiuCostoso
            End Get
        End Property

        ''' <summary>
        ''' True for modes 6 and 7, the two values that change which combination
        ''' AssegnaArticoliDaScontare keeps; None and the percentage modes give False.
        ''' </summary>
        Public ReadOnly Property IsScontoInQuantita As Boolean
            Get
                Return ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa _
                OrElse ModalitaApplicazioneSconto = DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuEconomica
            End Get
        End Property
    End Class

End Namespace
