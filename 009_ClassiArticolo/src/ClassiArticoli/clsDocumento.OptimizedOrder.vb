' Groups a document's rows into print descriptors for an optimised order print, and builds the
' comparison keys that let receipt and invoice rows with identical content be merged.
' GetRigheDescrizioniOrdineOttimizzato filters the rows to print and folds equal main rows into
' one descriptor, summing quantity and amount. It lists each main descriptor's child rows right
' after it, merged by their own key, and then restores document order by each group's smallest
' IdGruppo/NumRiga key. The receipt/invoice helpers build on one another: a row key, then a
' variant key made from the row's sub-rows, then a full key from both, then the smallest position
' sharing that full key.
Imports System.Data.SqlClient
Imports ClassiArticolo.ClassiArticoli


Namespace ClassiArticoli


    Partial Public Class clsDocumento


#Region "Declaration"


#End Region


#Region "Static Methods"

#Region "Ordine Ottimizzato"

        ''' <summary>
        ''' Returns an empty collection when any main row yields an empty grouping key, when nothing
        ''' is left to print, or when any exception is raised. Otherwise each main descriptor is
        ''' followed by its merged child descriptors, ordered by ChiaveMinIdGruppoNumRiga.
        ''' </summary>
        Public Shared Function GetRigheDescrizioniOrdineOttimizzato(ByVal RigheDocumento As Collection, ByVal IdPrintRigheDaStampare As Collection) As Collection
            ' Stays True only while every main row gets a non-empty key; the child and reordering
            ' passes run only then.
            Dim obbiettivoRaggiunto As Boolean = True
            Dim Ris As New Collection
            Dim rigaDescrittore As clsSingleRigaDescriptorOrdineOttimizzato = Nothing

            Try
                'se la riga che si sta esaminando è una nuova riga creo nel Dizionario una chiave
                'che è formata dalla concatenazione di IdGruppo e Numriga. Tali dati saranno utili
                'per poter rimostrare la riga composta qualora venga cliccata una delle sue righe figlie

                Dim RigheGrouped As New Collection
                Dim key As String = ""
                ' The SortedList keeps groups in ascending key order, so main descriptors come out
                ' in key order rather than input order.
                Dim SingleRigaOrdinate As New SortedList
                Dim RigheOttimizzatePerStampa As New Collection
                Dim Riga As clsRigaDocumento
                Dim RigaFiglia As clsRigaDocumento

                'Ottimizzo la griglia Originale riportando le righe nella forma verticale 
                For Each Riga In RigheDocumento
                    ' The match uses only IdGruppo and NumRiga, so every sub-row of a selected row
                    ' is kept together with its main row.
                    For Each rigaPrint As clsRigaDocumento In IdPrintRigheDaStampare
                        If Riga.IdGruppo = rigaPrint.IdGruppo AndAlso Riga.NumRiga = rigaPrint.NumRiga Then
                            RigheOttimizzatePerStampa.Add(Riga)
                            Exit For
                        End If
                    Next
                Next

                'Creo una collection contenente il totale delle righe principali divise per chiave
                For Each Riga In RigheOttimizzatePerStampa
                    ' Sub-rows are skipped here; they are handled per group in the child pass
                    ' below.
                    If Riga.SubRiga = 0 Then
                        key = GetKeyRigaOrdineOttimizzatoFull(RigheOttimizzatePerStampa, Riga.IdGruppo, Riga.NumRiga)

                        ' An empty key aborts the whole grouping: the list is cleared and the
                        ' function ends up returning an empty collection.
                        If key.Trim <> "" Then

                            ' The first row with a key creates the descriptor and fixes its
                            ' description, prices, state and minimum-position key; later rows only
                            ' add quantity, amount and their source row.
                            If SingleRigaOrdinate.ContainsKey(key) = False Then
                                rigaDescrittore = New clsSingleRigaDescriptorOrdineOttimizzato(Riga.Qta, Riga.Articolo.Descr, Riga.ImportoScontato, Riga.PrezzoLordo, Riga.IdGruppo, Riga.StatoAvanzamento.IdStato, False, Riga.Articolo, Riga.ScalaUdm, GetKeyMinIdGruppoNumRigaOrdineOttimizzato(RigheOttimizzatePerStampa, Riga), Riga.IdPromo, Riga.ContatorePromo, Riga.DescPromoRiga)

                                rigaDescrittore.RigheDocumento.Add(Riga)
                                SingleRigaOrdinate.Add(key, rigaDescrittore)
                            Else

                                ' The entry is removed and added again under the same key, so its
                                ' place in the sorted list does not change.
                                rigaDescrittore = CType(SingleRigaOrdinate.Item(key), clsSingleRigaDescriptorOrdineOttimizzato)
                                rigaDescrittore.Qta += Riga.Qta
                                rigaDescrittore.Importo += Riga.ImportoScontato
                                SingleRigaOrdinate.Remove(key)
                                rigaDescrittore.RigheDocumento.Add(Riga)
                                SingleRigaOrdinate.Add(key, rigaDescrittore)

                            End If
                        Else
                            SingleRigaOrdinate.Clear()
                            obbiettivoRaggiunto = False
                            Exit For
                        End If
                    End If
                Next

                ' A successful pass that produced no groups, for example when no row was selected
                ' for printing, is treated as a failure.
                If obbiettivoRaggiunto Then obbiettivoRaggiunto = SingleRigaOrdinate.Count > 0
                'Terminato questo ciclo ho ulteriormente ottimizzato le righe principali (quelle senza sottoriga)

                'provo ad ottimizzare le righe figlie 
                If obbiettivoRaggiunto Then
                    ' Each group descriptor goes into RigheGrouped before its children, and the
                    ' reordering pass depends on that parent-first order.
                    For Each kvp As DictionaryEntry In SingleRigaOrdinate
                        Dim tmpRigaOttimizzata As clsSingleRigaDescriptorOrdineOttimizzato
                        key = CStr(kvp.Key)
                        rigaDescrittore = CType(kvp.Value, clsSingleRigaDescriptorOrdineOttimizzato)
                        RigheGrouped.Add(rigaDescrittore)

                        tmpRigaOttimizzata = Nothing
                        Dim RigheFiglieOttimizzate As New SortedList
                        Dim ChiaveMinIdGruppoNumRiga As String = CStr(rigaDescrittore.ChiaveMinIdGruppoNumRiga)
                        ' Every main row whose full key equals this group's key contributes
                        ' children, so sub-rows of rows merged into one group are merged together
                        ' too. Because the full key is recomputed for each row inside each group,
                        ' the cost grows with the square of the row count.
                        For Each Riga In RigheOttimizzatePerStampa
                            If Riga.SubRiga = 0 Then
                                If (GetKeyRigaOrdineOttimizzatoFull(RigheOttimizzatePerStampa, Riga.IdGruppo, Riga.NumRiga) = key) Then
                                    For Each RigaFiglia In RigheOttimizzatePerStampa
                                        ' Only sub-rows of this exact main row are taken; a
                                        ' sub-row whose main row was not selected never reaches
                                        ' here.
                                        If RigaFiglia.IdGruppo = Riga.IdGruppo AndAlso
                                           RigaFiglia.NumRiga = Riga.NumRiga AndAlso
                                           RigaFiglia.SubRiga > 0 Then
                                            tmpRigaOttimizzata = Nothing
                                            ' Both branches build the same descriptor. The sign of
                                            ' Qta alone chooses the prefix: " + " when it is above
                                            ' zero, " - " for zero or negative. Children take the
                                            ' promo data from their main row and the group's
                                            ' minimum-position key, so they sort with the group.
                                            If RigaFiglia.Qta <> 1 Or RigaFiglia.ScalaUdm.Sigla <> "NR" Then
                                                If RigaFiglia.Qta > 0 Then
                                                    tmpRigaOttimizzata = New clsSingleRigaDescriptorOrdineOttimizzato(CType(RigaFiglia.Qta, Decimal), " + " + RigaFiglia.Articolo.Descr, RigaFiglia.ImportoScontato, RigaFiglia.PrezzoLordo, RigaFiglia.IdGruppo, RigaFiglia.StatoAvanzamento.IdStato, True, RigaFiglia.Articolo, RigaFiglia.ScalaUdm, ChiaveMinIdGruppoNumRiga, Riga.IdPromo, Riga.ContatorePromo, Riga.DescPromoRiga)
                                                Else
                                                    tmpRigaOttimizzata = New clsSingleRigaDescriptorOrdineOttimizzato(CType(RigaFiglia.Qta, Decimal), " - " + RigaFiglia.Articolo.Descr, RigaFiglia.ImportoScontato, RigaFiglia.PrezzoLordo, RigaFiglia.IdGruppo, RigaFiglia.StatoAvanzamento.IdStato, True, RigaFiglia.Articolo, RigaFiglia.ScalaUdm, ChiaveMinIdGruppoNumRiga, Riga.IdPromo, Riga.ContatorePromo, Riga.DescPromoRiga)
                                                End If
                                            Else
                                                If RigaFiglia.Qta > 0 Then
                                                    tmpRigaOttimizzata = New clsSingleRigaDescriptorOrdineOttimizzato(CType(RigaFiglia.Qta, Decimal), " + " + RigaFiglia.Articolo.Descr, RigaFiglia.ImportoScontato, RigaFiglia.PrezzoLordo, RigaFiglia.IdGruppo, RigaFiglia.StatoAvanzamento.IdStato, True, RigaFiglia.Articolo, RigaFiglia.ScalaUdm, ChiaveMinIdGruppoNumRiga, Riga.IdPromo, Riga.ContatorePromo, Riga.DescPromoRiga)
                                                Else
                                                    tmpRigaOttimizzata = New clsSingleRigaDescriptorOrdineOttimizzato(CType(RigaFiglia.Qta, Decimal), " - " + RigaFiglia.Articolo.Descr, RigaFiglia.ImportoScontato, RigaFiglia.PrezzoLordo, RigaFiglia.IdGruppo, RigaFiglia.StatoAvanzamento.IdStato, True, RigaFiglia.Articolo, RigaFiglia.ScalaUdm, ChiaveMinIdGruppoNumRiga, Riga.IdPromo, Riga.ContatorePromo, Riga.DescPromoRiga)
                                                End If
                                            End If

                                            ' Children with the same key inside one group are
                                            ' merged into a single descriptor.
                                            Dim KeyRigaFiglia As String = GetKeyRigaOrdineOttimizzato(RigaFiglia)
                                            If Not tmpRigaOttimizzata Is Nothing Then
                                                If RigheFiglieOttimizzate.ContainsKey(KeyRigaFiglia) = False Then
                                                    tmpRigaOttimizzata.RigheDocumento.Add(RigaFiglia)
                                                    RigheFiglieOttimizzate.Add(KeyRigaFiglia, tmpRigaOttimizzata)
                                                Else
                                                    ' The new descriptor takes over the stored one's
                                                    ' quantity, amount and source rows, and then
                                                    ' replaces it. For example, stored Qta 2 plus a new
                                                    ' child with Qta 1 gives Qta 3.
                                                    tmpRigaOttimizzata.Qta += CType(RigheFiglieOttimizzate(KeyRigaFiglia), clsSingleRigaDescriptorOrdineOttimizzato).Qta
                                                    tmpRigaOttimizzata.Importo += CType(RigheFiglieOttimizzate(KeyRigaFiglia), clsSingleRigaDescriptorOrdineOttimizzato).Importo
                                                    For Each RigaDoc As clsRigaDocumento In CType(RigheFiglieOttimizzate.GetByIndex(
                                                                                        RigheFiglieOttimizzate.IndexOfKey(KeyRigaFiglia)
                                                                                                                            ), clsSingleRigaDescriptorOrdineOttimizzato).RigheDocumento
                                                        tmpRigaOttimizzata.RigheDocumento.Add(RigaDoc)
                                                    Next
                                                    tmpRigaOttimizzata.RigheDocumento.Add(RigaFiglia)
                                                    RigheFiglieOttimizzate.Remove(KeyRigaFiglia)
                                                    RigheFiglieOttimizzate.Add(KeyRigaFiglia, tmpRigaOttimizzata)
                                                End If
                                            End If

                                        End If
                                    Next
                                End If
                            End If
                        Next
                        ' Merged children are appended in ascending child-key order, right after
                        ' their group descriptor.
                        If RigheFiglieOttimizzate.Count > 0 Then
                            For Each kvpOt As DictionaryEntry In RigheFiglieOttimizzate
                                RigheGrouped.Add(CType(kvpOt.Value, clsSingleRigaDescriptorOrdineOttimizzato))
                            Next
                        End If
                    Next
                End If

                'A questo punto nella collection RigheGrouped ho tutte le righe da stampare
                'però in modo randomico (ho perso l'ordinamento). Quindi ora lo ripristino
                'utilizzando ancora una Sortedlist che ha lo stesso meccanismo iniziale
                Dim RigheRiordinate As New SortedList
                Dim KeyRicerca As String
                ' Each pass takes the smallest ChiaveMinIdGruppoNumRiga not yet emitted and
                ' appends every descriptor carrying it, in RigheGrouped order. For keys B, A, B
                ' the first pass emits A, the second emits both B entries, and the third finds
                ' none left and stops.
                For Each RigaGrp As clsSingleRigaDescriptorOrdineOttimizzato In RigheGrouped
                    KeyRicerca = ""
                    ' The keys are compared as strings, so the order is ordinal string order, not
                    ' numeric order.
                    For Each RigaFinale As clsSingleRigaDescriptorOrdineOttimizzato In RigheGrouped
                        If Not RigheRiordinate.ContainsKey(RigaFinale.ChiaveMinIdGruppoNumRiga) Then
                            If KeyRicerca.Trim = "" Then
                                KeyRicerca = CStr(RigaFinale.ChiaveMinIdGruppoNumRiga)
                            ElseIf RigaFinale.ChiaveMinIdGruppoNumRiga < KeyRicerca Then
                                KeyRicerca = CStr(RigaFinale.ChiaveMinIdGruppoNumRiga)
                            End If

                        End If
                    Next
                    ' No unused key remains, so every descriptor has already been emitted.
                    If KeyRicerca.Trim = "" Then
                        Exit For
                    Else

                        If Not RigheRiordinate.ContainsKey(KeyRicerca) Then
                            RigheRiordinate.Add(KeyRicerca, KeyRicerca)

                            ' Emitting all descriptors that share the key keeps each group's
                            ' children right after their parent.
                            For Each RigaFinale As clsSingleRigaDescriptorOrdineOttimizzato In RigheGrouped
                                If (KeyRicerca = RigaFinale.ChiaveMinIdGruppoNumRiga) Then
                                    Ris.Add(RigaFinale)
                                End If
                            Next

                        Else
                            Exit For
                        End If
                    End If

                Next
            Catch ex As Exception
                ' Any exception discards partial results, so callers only ever get a complete list
                ' or an empty one.
                obbiettivoRaggiunto = False
                Ris.Clear()
            End Try
            Return Ris
        End Function

        ''' <summary>
        ''' Builds a fixed-width key from description, article id, VAT id, gross price, discount and
        ''' quantity sign, so rows match only when all of these match. It returns an empty string
        ''' when Articolo or Iva is Nothing.
        ''' </summary>
        Private Shared Function GetKeyRigaRicevutaFattura(ByVal Riga As clsRigaDocumento) As String
            Dim Ris As String = ""

            If Not Riga.Articolo Is Nothing AndAlso Not Riga.Iva Is Nothing Then
                ' PadRight pads the description to 100 characters but does not shorten longer
                ' text. The ids are zero-padded to 10 digits, and the decimals use a fixed pattern
                ' with the current culture's decimal separator.
                Ris =
                                       Riga.Articolo.Descr.PadRight(100, " "c) +
                                       Riga.Articolo.IdArticolo.ToString("0000000000") +
                                       Riga.Iva.IdIva.ToString("0000000000") +
                                       Riga.PrezzoLordo.ToString("0000000000.000000") +
                                       Riga.ValSconto.ToString("0000000000.000000")

                ' Zero quantity counts as "+", so only negative quantities (returns) get "-", and
                ' they never match positive rows with the same content. For example, Qta 2 gives
                ' "+" and Qta -1 gives "-".
                If Riga.Qta >= Decimal.Zero Then
                    Ris += "+"
                ElseIf Riga.Qta < Decimal.Zero Then
                    Ris += "-"
                End If
            End If

            Return Ris
        End Function

        ''' <summary>
        ''' Returns the concatenated distinct keys of the priced sub-rows of one main row, or an
        ''' empty string if it has none.
        ''' </summary>
        Private Shared Function GetKeyRigaRicevutaFatturaVarianti(
                   ByVal Documento As clsDocumento,
                   ByVal IdGruppo As Long,
                   ByVal NumRiga As Long
                   ) As String

            Dim Ris As String = ""
            Dim Key As String

            'provo ad aggregare anche tutte le varianti che esitono per la riga che è 
            'giunta qua, perchè potrebbe succedere che a parità di descrizione, prezzo, qtà ecc
            'due righe con varianti diverse potrebbero essere state compattate insieme.
            Dim listVarianti As New SortedList

            ' The whole document is scanned, so the result does not depend on which rows were
            ' chosen for printing.
            For Each RigaVariante As clsRigaDocumento In Documento.Righe

                ' Sub-rows with zero discounted amount are left out, so free variants never
                ' prevent two rows from matching.
                If RigaVariante.IdGruppo = IdGruppo _
                   AndAlso RigaVariante.NumRiga = NumRiga _
                   AndAlso RigaVariante.SubRiga > 0 _
                   AndAlso RigaVariante.ImportoScontato <> 0 Then

                    Key = GetKeyRigaRicevutaFattura(RigaVariante)
                    If Not listVarianti.ContainsKey(Key) Then
                        listVarianti.Add(Key, Key)
                    End If

                End If

            Next

            ' SortedList iteration gives ascending key order without duplicates. Two rows whose
            ' variants appear in a different order, or repeated, therefore still produce the same
            ' string.
            For Each kvp As DictionaryEntry In listVarianti
                Ris += kvp.Value.ToString
            Next

            Return Ris
        End Function

        ''' <summary>
        ''' Combines the key of the first main row (SubRiga 0) found for IdGruppo/NumRiga with its
        ''' variant key. It returns an empty string when no such main row exists or its key is
        ''' empty.
        ''' </summary>
        Private Shared Function GetKeyRigaRicevutaFatturaFull(
                  ByVal Documento As clsDocumento,
                  ByVal IdGruppo As Long,
                  ByVal NumRiga As Long
                  ) As String

            Dim Ris As String = ""
            Dim KeyRigaPadre As String = ""
            Dim KeyRigaVariante As String = ""

            ' Only the first matching main row is used; the loop stops there.
            For Each Riga As clsRigaDocumento In Documento.Righe
                If Riga.IdGruppo = IdGruppo _
                      AndAlso Riga.NumRiga = NumRiga _
                      AndAlso Riga.SubRiga = 0 Then
                    KeyRigaPadre = GetKeyRigaRicevutaFattura(Riga)
                    Exit For
                End If
            Next

            ' Variants are looked up only when the main row produced a key, so a row without
            ' Articolo or Iva yields an empty full key.
            If KeyRigaPadre.Trim <> "" Then

                KeyRigaVariante = GetKeyRigaRicevutaFatturaVarianti(Documento, IdGruppo, NumRiga)

                Ris = KeyRigaPadre + KeyRigaVariante
            End If

            Return Ris
        End Function

        ''' <summary>
        ''' Finds the smallest IdGruppo, then NumRiga, among all document rows whose full key equals
        ''' that of Riga. Sub-rows share their main row's position, so including them does not
        ''' change the result. Each row in the loop rebuilds its full key by scanning the document,
        ''' so the cost grows with the square of the row count.
        ''' </summary>
        Public Shared Function GetKeyMinIdGruppoNumRigaRicevuteFatture(ByVal Documento As clsDocumento, ByVal Riga As clsRigaDocumento) As String
            Dim key As String = GetKeyRigaRicevutaFatturaFull(Documento, Riga.IdGruppo, Riga.NumRiga)
            Dim IdGruppo As Long = Riga.IdGruppo
            Dim NumRiga As Long = Riga.NumRiga

            ' The search starts from Riga's own position, so the result is never greater than it.
            For Each RigaDoc As clsRigaDocumento In Documento.Righe
                If GetKeyRigaRicevutaFatturaFull(Documento, RigaDoc.IdGruppo, RigaDoc.NumRiga) = key Then
                    If RigaDoc.IdGruppo < IdGruppo Then
                        IdGruppo = RigaDoc.IdGruppo
                        NumRiga = RigaDoc.NumRiga
                    ElseIf RigaDoc.IdGruppo = IdGruppo AndAlso
                            RigaDoc.NumRiga < NumRiga Then
                        NumRiga = RigaDoc.NumRiga
                    End If
                End If

            Next

            ' Both numbers are zero-padded to 10 digits, so for non-negative values of up to 10
            ' digits the string order matches numeric order. For example, IdGruppo 3 and NumRiga 7
            ' give "0000000003" followed by "0000000007".
            Return IdGruppo.ToString("0000000000") + NumRiga.ToString("0000000000")
        End Function

#End Region

#End Region

    End Class

End Namespace
