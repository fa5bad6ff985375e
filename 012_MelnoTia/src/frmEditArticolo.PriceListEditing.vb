' Part of the article editing form: it turns one edited price value into price-list rows for the
' article and holds the form's handlers for the sale flags, quantity precision, discount and
' sub-dialogs. ModificaListinoArticolo picks the VAT and rounding, finds the article's list for a
' type, anagrafica and currency, and either edits the current row or closes it and appends a new
' one. Rows created here get negative IdPrezzo values from the shared counter nMaxNewListino, and
' all start and end times come from dNowEditArticolo. When the base sale list gets a new VAT,
' CheckModificaIVAFiliali carries it to the branch sale lists.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafica
Imports LibMultiCalendLISTINO.frmMultiListino
Imports ClassiInterfaccia
Imports ClassiArticolo

Imports CyreRix
Imports CyreRix.Zip

Partial Public Class frmEditArticolo
    Inherits frmBase

    ''' <summary>
    ''' nModo says what nValore holds: 1 means a net price, 2 a gross price, and 3 an IdIva to
    ''' apply. The returned row is the one edited or added, or Nothing when no currency is selected,
    ''' no VAT can be found, or the article has no list for this type, anagrafica and currency.
    ''' </summary>
    Private Function ModificaListinoArticolo(ByVal nIdTipoListino As Long, ByVal nIdAnagrafica As Long, ByVal nModo As Integer, ByVal nValore As Decimal) As clsListino
        Dim oValuta As clsValuta = Nothing

        Dim oIva As clsIVA = Nothing


        Dim oListinoArticolo As clsListinoArticolo = Nothing

        Dim oListino As clsListino = Nothing

        ' Placeholder only: it is always replaced by nArrotondamentoVEN or nArrotondamentoACQ
        ' before any price is calculated.
        Dim nArrotondamento As Decimal = 2

        ' Starts True on every call, so the branch VAT propagation below is tried at most once per
        ' call.
        Dim bIvaFiliali As Boolean = True

        ' Logging is best-effort. Any exception is swallowed so a logging failure cannot stop the
        ' price edit. oListino is still Nothing at this point.
        Try
            clsListino.LogCambioListino(Me.Connection, "frmEditArticolo.ModificaListinoArticolo INIZIO nModo = " & nModo.ToString, oListino)
        Catch ex As Exception
        End Try


        ' Without a selected currency nothing below runs, and the function returns Nothing.
        If Not Me.cmbValuta.SelectedItem Is Nothing Then
            oValuta = CType(Me.cmbValuta.SelectedItem, clsValuta)
        End If

        If Not oValuta Is Nothing Then


            ' Type 0 is the sale side: VAT comes from cmbIVA and rounding from nArrotondamentoVEN.
            ' Every other type uses the cost side, cmbIVACosto and nArrotondamentoACQ.
            If nIdTipoListino = 0 Then
                ' In mode 3, nValore is matched against the IdIva of each combo item. Only if no
                ' item matches does the usual fallback order apply: selected item, then the form's
                ' Iva, then the first default item.
                If nModo = 3 Then
                    For Each obj As clsIVA In cmbIVA.Items
                        If obj.IdIva = nValore Then
                            oIva = obj
                            Exit For
                        End If
                    Next
                    If oIva Is Nothing Then
                        If Not cmbIVA.SelectedItem Is Nothing Then
                            oIva = CType(cmbIVA.SelectedItem, clsIVA)
                        ElseIf Not Iva Is Nothing Then
                            oIva = Iva
                        Else
                            For Each obj As clsIVA In cmbIVA.Items
                                If obj.IsDefault Then
                                    oIva = obj
                                    Exit For
                                End If
                            Next
                            ' If there is no default VAT, the combo is unlocked so the user can
                            ' choose one. oIva stays Nothing, so this call changes no price.
                            If oIva Is Nothing Then
                                cmbIVA.Enabled = True
                            End If
                        End If
                    End If
                Else
                    If Not Me.cmbIVA.SelectedItem Is Nothing Then
                        oIva = CType(Me.cmbIVA.SelectedItem, clsIVA)
                    ElseIf Not Iva Is Nothing Then
                        oIva = Iva
                    Else

                        For Each obj As clsIVA In cmbIVA.Items
                            If obj.IsDefault Then
                                oIva = obj
                                Exit For
                            End If
                        Next

                        If oIva Is Nothing Then
                            cmbIVA.Enabled = True
                        End If
                    End If
                End If

                nArrotondamento = nArrotondamentoVEN

            Else

                ' The cost side falls back to the sale VAT combo and then to the form's Iva before
                ' it looks for a default item in cmbIVACosto. Unlike the sale side, it never
                ' unlocks a combo.
                If nModo = 3 Then
                    For Each obj As clsIVA In cmbIVACosto.Items
                        If obj.IdIva = nValore Then
                            oIva = obj
                            Exit For
                        End If
                    Next
                    If oIva Is Nothing Then
                        If Not cmbIVACosto.SelectedItem Is Nothing Then
                            oIva = CType(cmbIVACosto.SelectedItem, clsIVA)
                        ElseIf Not cmbIVACosto.SelectedItem Is Nothing Then
                            oIva = CType(cmbIVACosto.SelectedItem, clsIVA)
                        ElseIf Not cmbIVA.SelectedItem Is Nothing Then
                            oIva = CType(cmbIVA.SelectedItem, clsIVA)
                        ElseIf Not Iva Is Nothing Then
                            oIva = Iva
                        Else
                            For Each obj As clsIVA In cmbIVACosto.Items
                                If obj.IsDefault Then
                                    oIva = obj
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Else
                    If Not cmbIVACosto.SelectedItem Is Nothing Then
                        oIva = CType(cmbIVACosto.SelectedItem, clsIVA)
                    ElseIf Not cmbIVACosto.SelectedItem Is Nothing Then
                        oIva = CType(cmbIVACosto.SelectedItem, clsIVA)
                    ElseIf Not cmbIVA.SelectedItem Is Nothing Then
                        oIva = CType(cmbIVA.SelectedItem, clsIVA)
                    ElseIf Not Iva Is Nothing Then
                        oIva = Iva
                    Else
                        For Each obj As clsIVA In cmbIVACosto.Items
                            If obj.IsDefault Then
                                oIva = obj
                                Exit For
                            End If
                        Next
                    End If
                End If

                nArrotondamento = nArrotondamentoACQ

            End If

            ' Nothing is written unless a VAT was resolved. A VAT is needed because every mode
            ' calculates through oListino.Iva.
            If Not oIva Is Nothing Then
                oListinoArticolo = GetListinoArticoloFromAnagrafica(nIdAnagrafica, nIdTipoListino, oValuta.IdValuta)


                If Not oListinoArticolo Is Nothing Then

                    ' The discount is rebuilt on each call from the checkbox and spinner, whatever
                    ' nModo is. An unchecked box stores a discount of 0.
                    If Me.chkSconto.Checked Then
                        oListinoArticolo.Sconto = New ClassiArticolo.ClassiArticoli.clsScontoListino(oListinoArticolo.IdListino, NumericUpDownSconto.Value, Connection)
                    Else
                        oListinoArticolo.Sconto = New ClassiArticolo.ClassiArticoli.clsScontoListino(oListinoArticolo.IdListino, 0, Connection)
                    End If

                    oListino = GetListinoCorrenteFromListinoArticolo(oListinoArticolo)


                    If Not oListino Is Nothing Then

                        ' A positive IdPrezzo marks a row already stored. Zero or negative ids
                        ' belong to rows built in this session, and those are edited in place in
                        ' the Else branch further down.
                        If oListino.IdPrezzo > 0 Then


                            ' A stored row whose original start is later than the edit moment has
                            ' not taken effect yet, so it is overwritten in place instead of being
                            ' closed and replaced.
                            If oListino.OldInizioIdPrezzo > dNowEditArticolo Then

                                ' Mode 1 uses the net as the source: Lordo is calculated from it,
                                ' then ValIva from Lordo. Mode 2 uses the gross: ValIva and Netto
                                ' are both calculated from it.
                                If nModo = 1 Then
                                    oListino.Netto = nValore
                                    oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                ElseIf nModo = 2 Then
                                    oListino.Lordo = nValore
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                ElseIf nModo = 3 Then
                                    ' Mode 3 switches the VAT and recalculates from whichever
                                    ' amount is set. When both are positive, the gross wins and
                                    ' the net is recalculated, so the final price stays the same.
                                    ' When both are zero, all three amounts are forced to zero.
                                    oListino.Iva = oIva

                                    If oListino.Netto > 0 And oListino.Lordo > 0 Then
                                        oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                        oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    ElseIf oListino.Netto > 0 And oListino.Lordo = 0 Then
                                        oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                        oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    ElseIf oListino.Netto = 0 And oListino.Lordo > 0 Then
                                        oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                        oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    ElseIf oListino.Netto = 0 And oListino.Lordo = 0 Then
                                        oListino.Lordo = 0
                                        oListino.Netto = 0
                                        oListino.ValIva = 0
                                    End If

                                End If


                            Else

                                ' A stored row that is already in effect is closed instead of
                                ' edited. An unset end (the default Date) becomes
                                ' dNowEditArticolo. An end date that is already set is kept.
                                If oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo = Nothing Then
                                    oListino.FineIdPrezzo = dNowEditArticolo
                                End If

                                ' The old gross is saved before oListino is replaced. This lets
                                ' mode 3 rebuild the price from it under the new VAT.
                                Dim nLordoTemp As Decimal = oListino.Lordo

                                oListino = New ClassiArticolo.ClassiArticoli.clsListino(0, Connection)
                                oListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(nIdTipoListino, Connection)
                                oListino.Arrotondamento = nArrotondamento
                                oListino.IdStato = 0
                                oListino.Iva = New ClassiArticolo.ClassiArticoli.clsIVA(oIva.IdIva, Connection, False)
                                oListino.Valuta = oValuta
                                ' The shared counter gives each new row a distinct negative id.
                                ' For example, if nMaxNewListino is 4, it becomes 5 and the row
                                ' gets IdPrezzo -5. That negative value is what later sends the
                                ' row to the in-place branch.
                                nMaxNewListino += 1
                                oListino.IdPrezzo = -nMaxNewListino


                                ' The new row starts one second after the edit moment, while the
                                ' closed row ends at that moment. If dNowEditArticolo is T, the
                                ' old row covers up to T and the new one starts at T plus one
                                ' second, so the two never overlap.
                                oListino.InizioIdPrezzo = dNowEditArticolo.AddSeconds(1)
                                oListino.PrezzoVariabile = False
                                oListino.QtaUni = 1
                                oListino.Lordo = nLordoTemp

                                If nModo = 1 Then
                                    oListino.Netto = nValore
                                    oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                ElseIf nModo = 2 Then
                                    oListino.Lordo = nValore
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                ElseIf nModo = 3 Then

                                    If oListino.Netto > 0 And oListino.Lordo > 0 Then
                                        oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                        oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    ElseIf oListino.Netto > 0 And oListino.Lordo = 0 Then
                                        oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                        oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    ElseIf oListino.Netto = 0 And oListino.Lordo > 0 Then
                                        oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                        oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                    ElseIf oListino.Netto = 0 And oListino.Lordo = 0 Then
                                        oListino.Lordo = 0
                                        oListino.Netto = 0
                                        oListino.ValIva = 0
                                    End If

                                End If

                                ' The replacement row is added to the article's list. The closed
                                ' row stays in place with its end date set.
                                oListinoArticolo.Listini.Add(oListino)


                                ' Only a VAT change on the base sale list (anagrafica 0, type 0)
                                ' is pushed to the branch sale lists, and only with the new row's
                                ' VAT and rounding.
                                If nIdAnagrafica = 0 And nIdTipoListino = 0 And bIvaFiliali = True And nModo = 3 Then
                                    bIvaFiliali = CheckModificaIVAFiliali(oListino, oValuta, nArrotondamento, oListino.Iva)
                                End If

                            End If


                        Else

                            ' A row created earlier in this session (IdPrezzo zero or below) is
                            ' recalculated directly, with the same rules as the future-dated case.
                            If nModo = 1 Then
                                oListino.Netto = nValore
                                oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                            ElseIf nModo = 2 Then
                                oListino.Lordo = nValore
                                oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                            ElseIf nModo = 3 Then

                                oListino.Iva = oIva

                                If oListino.Netto > 0 And oListino.Lordo > 0 Then
                                    oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                ElseIf oListino.Netto > 0 And oListino.Lordo = 0 Then
                                    oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                ElseIf oListino.Netto = 0 And oListino.Lordo > 0 Then
                                    oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                    oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                                ElseIf oListino.Netto = 0 And oListino.Lordo = 0 Then
                                    oListino.Lordo = 0
                                    oListino.Netto = 0
                                    oListino.ValIva = 0
                                End If

                            End If

                        End If

                    Else


                        ' The list has no current price, so a first row is built. Unlike the
                        ' replacement row above, it starts exactly at dNowEditArticolo.
                        oListino = New ClassiArticolo.ClassiArticoli.clsListino(0, Connection)
                        oListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(nIdTipoListino, Connection)
                        oListino.Arrotondamento = nArrotondamento
                        oListino.IdStato = 0
                        oListino.Valuta = oValuta
                        oListino.QtaUni = 1


                        oListino.Iva = New ClassiArticolo.ClassiArticoli.clsIVA(oIva.IdIva, Connection, False)


                        If nModo = 1 Then
                            oListino.Netto = nValore
                            oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                            oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                        ElseIf nModo = 2 Then
                            oListino.Lordo = nValore
                            oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                            oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                        ElseIf nModo = 3 Then
                            ' The VAT object is rebuilt from the same IdIva already set a few
                            ' lines above. The four-way branch then works on whatever amounts the
                            ' new row starts with.
                            oListino.Iva = New ClassiArticolo.ClassiArticoli.clsIVA(oIva.IdIva, Connection, False)
                            If oListino.Netto > 0 And oListino.Lordo > 0 Then
                                oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                            ElseIf oListino.Netto > 0 And oListino.Lordo = 0 Then
                                oListino.Lordo = oListino.Iva.CalcImporto(oListino.Netto, nArrotondamento)
                                oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                            ElseIf oListino.Netto = 0 And oListino.Lordo > 0 Then
                                oListino.Netto = oListino.Iva.CalcImponibile(oListino.Lordo, nArrotondamento)
                                oListino.ValIva = oListino.Iva.ScorporoIva(oListino.Lordo, nArrotondamento)
                            ElseIf oListino.Netto = 0 And oListino.Lordo = 0 Then
                                oListino.Lordo = 0
                                oListino.Netto = 0
                                oListino.ValIva = 0
                            End If

                        End If


                        ' This is the same negative-id scheme as the replacement row. It keeps new
                        ' rows apart from stored ones until they are saved.
                        nMaxNewListino += 1
                        oListino.IdPrezzo = -nMaxNewListino
                        oListino.InizioIdPrezzo = dNowEditArticolo
                        oListino.PrezzoVariabile = False
                        oListinoArticolo.Listini.Add(oListino)

                    End If

                End If

            End If

        End If

        Return oListino

    End Function

    ''' <summary>
    ''' Applies a new VAT rate to every branch sale price list (type 0, anagrafica above 0) in the
    ''' given currency. Stored prices are closed and replaced by a new row that takes the main
    ''' price's gross. Unsaved rows are updated in place. Any error ends the loop and is shown to the
    ''' user, and the result is False on every path.
    ''' </summary>
    Private Function CheckModificaIVAFiliali(ByVal oListinoMain As clsListino, ByVal oValuta As clsValuta, ByVal nArrotondamento As Decimal, ByVal oIvaNew As clsIVA) As Boolean
        ' Starts False and is never changed, so the caller's bIvaFiliali becomes False after the
        ' first propagation.
        Dim bRet As Boolean = False
        Try
            For Each oFiliale As clsListinoArticolo In Me.Articolo.ListiniArticolo
                ' Only the article's sale lists tied to an anagrafica are handled: the branch
                ' lists, not the base list with anagrafica 0.
                If Not oFiliale.TipoListino Is Nothing AndAlso oFiliale.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Vendita AndAlso oFiliale.IdAnagrafica > 0 Then
                    ' The branch list is looked up again by anagrafica, type 0 and the main row's
                    ' currency. A branch list in another currency is therefore skipped.
                    Dim oListinoArticoloFiliale As clsListinoArticolo = GetListinoArticoloFromAnagrafica(oFiliale.IdAnagrafica, 0, oValuta.IdValuta)
                    If Not oListinoArticoloFiliale Is Nothing Then
                        Dim oListinoDestinazioneFiliale As clsListino = GetListinoCorrenteFromListinoArticolo(oListinoArticoloFiliale)
                        If Not oListinoDestinazioneFiliale Is Nothing Then
                            'REM scheda standard - Setto la scheda del magazzino con il valore del arrotondamento del articolo


                            If oListinoDestinazioneFiliale.IdPrezzo > 0 Then

                                'modifico/aggiungo una scheda standasd con listino principale - oggi facendo tesoro di fine scheda precedente setto o modifico la fine nel caso coincida anche l'inizio di oggi

                                If oListinoDestinazioneFiliale.FineIdPrezzo = Date.MinValue OrElse oListinoDestinazioneFiliale.FineIdPrezzo = Nothing Then
                                    oListinoDestinazioneFiliale.FineIdPrezzo = dNowEditArticolo
                                End If

                                ' Like the main list, a stored branch row is closed at
                                ' dNowEditArticolo and replaced by a row starting one second
                                ' later. Here the replacement takes the main row's gross instead
                                ' of its own old gross.
                                oListinoDestinazioneFiliale = New ClassiArticolo.ClassiArticoli.clsListino(0, Connection)
                                oListinoDestinazioneFiliale.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(0, Connection)
                                oListinoDestinazioneFiliale.Arrotondamento = nArrotondamento
                                oListinoDestinazioneFiliale.IdStato = 0
                                oListinoDestinazioneFiliale.Iva = New ClassiArticolo.ClassiArticoli.clsIVA(oIvaNew.IdIva, Connection, False)
                                oListinoDestinazioneFiliale.Valuta = oValuta
                                nMaxNewListino += 1
                                oListinoDestinazioneFiliale.IdPrezzo = -nMaxNewListino
                                oListinoDestinazioneFiliale.InizioIdPrezzo = dNowEditArticolo.AddSeconds(1)
                                oListinoDestinazioneFiliale.PrezzoVariabile = False
                                oListinoDestinazioneFiliale.QtaUni = 1
                                oListinoDestinazioneFiliale.Lordo = oListinoMain.Lordo
                                ' Only the gross is copied from the main row. ValIva and Netto are
                                ' recalculated under the new VAT, so the branch keeps the main
                                ' price's gross while its net follows the new rate.
                                oListinoDestinazioneFiliale.ValIva = oListinoDestinazioneFiliale.Iva.ScorporoIva(oListinoDestinazioneFiliale.Lordo, nArrotondamento)
                                oListinoDestinazioneFiliale.Netto = oListinoDestinazioneFiliale.Iva.CalcImponibile(oListinoDestinazioneFiliale.Lordo, nArrotondamento)

                                oListinoArticoloFiliale.Listini.Add(oListinoDestinazioneFiliale)

                            Else

                                'modifico la scheda multiprezzi esistente

                                oListinoDestinazioneFiliale.Iva = New ClassiArticolo.ClassiArticoli.clsIVA(oIvaNew.IdIva, Connection, False)

                                ' For an unsaved branch row the new VAT is applied in place. When
                                ' both amounts are positive the gross wins. Zero amounts keep the
                                ' row at zero.
                                If oListinoDestinazioneFiliale.Netto > 0 And oListinoDestinazioneFiliale.Lordo > 0 Then
                                    oListinoDestinazioneFiliale.Netto = oListinoDestinazioneFiliale.Iva.CalcImponibile(oListinoDestinazioneFiliale.Lordo, nArrotondamento)
                                    oListinoDestinazioneFiliale.ValIva = oListinoDestinazioneFiliale.Iva.ScorporoIva(oListinoDestinazioneFiliale.Lordo, nArrotondamento)
                                ElseIf oListinoDestinazioneFiliale.Netto > 0 And oListinoDestinazioneFiliale.Lordo = 0 Then
                                    oListinoDestinazioneFiliale.Lordo = oListinoDestinazioneFiliale.Iva.CalcImporto(oListinoDestinazioneFiliale.Netto, nArrotondamento)
                                    oListinoDestinazioneFiliale.ValIva = oListinoDestinazioneFiliale.Iva.ScorporoIva(oListinoDestinazioneFiliale.Lordo, nArrotondamento)
                                ElseIf oListinoDestinazioneFiliale.Netto = 0 And oListinoDestinazioneFiliale.Lordo > 0 Then
                                    oListinoDestinazioneFiliale.Netto = oListinoDestinazioneFiliale.Iva.CalcImponibile(oListinoDestinazioneFiliale.Lordo, nArrotondamento)
                                    oListinoDestinazioneFiliale.ValIva = oListinoDestinazioneFiliale.Iva.ScorporoIva(oListinoDestinazioneFiliale.Lordo, nArrotondamento)
                                ElseIf oListinoDestinazioneFiliale.Netto = 0 And oListinoDestinazioneFiliale.Lordo = 0 Then
                                    oListinoDestinazioneFiliale.Lordo = 0
                                    oListinoDestinazioneFiliale.Netto = 0
                                    oListinoDestinazioneFiliale.ValIva = 0
                                End If


                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the loop and is shown in a critical message box. Branch rows
            ' changed before the error keep their changes.
            BoxMsgBox.Message(False, ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Return bRet
    End Function

    Private Sub chkVendibile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVendibile.CheckedChanged
        ' Changes are ignored while the article is being loaded into the controls, so filling the
        ' checkbox does not write back into the article.
        If Not LoadingArticolo And Not Articolo Is Nothing Then
            Articolo.Vendibile = chkVendibile.Checked
        End If
    End Sub

    Private Sub chkVendibile_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkVendibile.MouseDown
        ' A right-click opens the branch selection, but only when branches are enabled. The chosen
        ' branches replace the article's list only if the dialog returns OK. The dialog is closed
        ' and disposed either way.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If lFilialiAbilitate = True Then
                Dim oSelFiliali As New frmSelectFilialiArticolo(Connection, Articolo)
                If oSelFiliali.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Articolo.FilialiArticolo = oSelFiliali.FilialiAbilitate
                End If
                oSelFiliali.Close()
                oSelFiliali.Dispose()
            End If
        End If

    End Sub

    Private Sub TrackBarPrecisione_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarPrecisione.ValueChanged
        CambiaPrecisione()
    End Sub

    Private Sub CambiaPrecisione()
        ' The mask gets as many zero decimals as the track bar's value. For example, 3 gives
        ' "###,###,##0.000" and 0 gives "###,###,##0" with no decimal point.
        Dim strMask As String = "###,###,##0" & IIf(TrackBarPrecisione.Value > 0, "." & Space(TrackBarPrecisione.Value).Replace(" ", "0"), "")
        Dim nDec As Decimal
        ' Format returns text that is turned back into a Decimal, so the value is rounded to the
        ' new precision before the mask changes. The rounded number is then written back so it
        ' shows under the new mask.
        nDec = Format(txtQtaUnitaria.Number, strMask)
        txtQtaUnitaria.Mask = strMask
        txtQtaUnitaria.Number = nDec

        nDec = Format(txtGiacenza.Number, strMask)
        txtGiacenza.Mask = strMask
        txtGiacenza.Number = nDec

        ' The label shows the chosen number of decimals.
        lblNumDec.Text = TrackBarPrecisione.Value

        ' The mask is rebuilt from the same track bar value, so each quantity field below gets the
        ' same precision.
        strMask = "###,###,##0" & IIf(TrackBarPrecisione.Value > 0, "." & Space(TrackBarPrecisione.Value).Replace(" ", "0"), "")
        nDec = Format(txtQtaUnitariaCosto.Number, strMask)
        txtQtaUnitariaCosto.Mask = strMask
        txtQtaUnitariaCosto.Number = nDec
        nDec = Format(txtQtaUnitariaCosto.Number, strMask)
        txtQtaUnitariaCosto.Mask = strMask
        txtQtaUnitariaCosto.Number = nDec

        strMask = "###,###,##0" & IIf(TrackBarPrecisione.Value > 0, "." & Space(TrackBarPrecisione.Value).Replace(" ", "0"), "")
        nDec = Format(txtQtaConfezione.Number, strMask)
        txtQtaConfezione.Mask = strMask
        txtQtaConfezione.Number = nDec
        nDec = Format(txtQtaConfezione.Number, strMask)
        txtQtaConfezione.Mask = strMask
        txtQtaConfezione.Number = nDec

        strMask = "###,###,##0" & IIf(TrackBarPrecisione.Value > 0, "." & Space(TrackBarPrecisione.Value).Replace(" ", "0"), "")
        nDec = Format(txtQtaScortaMinima.Number, strMask)
        txtQtaScortaMinima.Mask = strMask
        txtQtaScortaMinima.Number = nDec
        nDec = Format(txtQtaScortaMinima.Number, strMask)
        txtQtaScortaMinima.Mask = strMask
        txtQtaScortaMinima.Number = nDec

        ' The maximum stock field reuses the mask last built for the minimum stock field.
        nDec = Format(txtQtaScortaMassima.Number, strMask)
        txtQtaScortaMassima.Mask = strMask
        txtQtaScortaMassima.Number = nDec

        nDec = Format(txtQtaScortaMassima.Number, strMask)
        txtQtaScortaMassima.Mask = strMask
        txtQtaScortaMassima.Number = nDec

    End Sub

    Private Sub btnDettagliPrezzo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDettagliPrezzo.Click
        ' The flag is raised only while the price detail dialog is open. It is reset after the
        ' Try, so it is cleared even when the dialog throws.
        lOpeningDettaglioListino = True
        Try
            ' The dialog gets the same currency combo and edit moment as this form, so rows it
            ' creates line up in time with rows created here.
            Dim frmEditListino As New frmEditListinoArticolo(Connection, oArticolo, cmbValuta, dNowEditArticolo)
            If frmEditListino.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Prices are reloaded only when the dialog is confirmed. A cancelled dialog leaves
                ' the displayed prices as they were.
                InitPrezziDaSelezione(Nothing)
            End If
            frmEditListino.Dispose()
        Catch ex As Exception

        End Try
        lOpeningDettaglioListino = False
    End Sub

    ''' <summary>
    ''' Reads the current date from the database server. It falls back to the local clock when the
    ''' query returns no row or a null value.
    ''' </summary>
    Private Function GetSysDate() As Date
        Dim dRet As Date = Now
        Dim strSQL As String = "select sysdate as data_di_sistema from dual"
        Dim oRs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(strSQL)
        If Not oRs.EOF Then
            If Not oRs.Fields("data_di_sistema").IsNull Then
                dRet = oRs.Fields("data_di_sistema").Value
            End If
        End If
        ' The recordset is closed before returning. This happens whether or not a value was read.
        oRs.Close()
        Return dRet
    End Function

    Private Sub chkVariabile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVariabile.CheckedChanged
        ' Skipped during loading, so filling the checkbox does not mark the article as
        ' variable-priced.
        If Not LoadingArticolo Then
            Articolo.PrezzoVariabile = chkVariabile.Checked
        End If
    End Sub

    Private Sub btnDistintaBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistintaBase.Click
        Dim oWait As New frmWaitMessage
        oWait.Message = "Caricamento componenti..."
        oWait.Title = "Componenti"
        ' DoEvents lets the wait window paint before the bill-of-materials form is built on the
        ' same thread.
        oWait.Show()
        Application.DoEvents()
        Dim oFrm As New frmDistintaBase(Connection, Me.Articolo)
        oWait.Close()
        oWait.Dispose()


        oFrm.ShowDialog()
        oFrm.Close()
        oFrm.Dispose()

        ' After the dialog, cost is taken from the components only when stock tracking is on and
        ' the selected causal's Scarico is of type "C". The bill is reloaded, component totals are
        ' calculated, and the cost and supplier fields are locked so they cannot be typed over.
        If Me.chkGIACENZA.Checked = True Then
            If Not Me.cmbScarico.SelectedItem Is Nothing AndAlso Not CType(Me.cmbScarico.SelectedItem, clsTipoCausale).Scarico Is Nothing AndAlso CType(Me.cmbScarico.SelectedItem, clsTipoCausale).Scarico.Tipo = "C" Then
                Me.Articolo.LoadDistintaBase(Me.Articolo.GetIdDistintaBase)
                CalcCostiComponenti(nTotLordoComponenti, nTotNettoComponenti)
                Me.txtCostoNetto.Enabled = False
                Me.txtCostoLordo.Enabled = False
                Me.cmbFornitore.Enabled = False
                Me.btnFornitore.Enabled = False
                Me.txtCostoLordo.Number = nTotLordoComponenti
                Me.txtCostoNetto.Number = nTotNettoComponenti
                ' FillSezioneCalcoli runs after the component totals are written into the cost
                ' fields.
                FillSezioneCalcoli()
            End If

        End If


    End Sub

    Private Sub btnVarianti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVarianti.Click

        Dim oWait As New frmWaitMessage
        oWait.Message = "Caricamento varianti..."
        oWait.Title = "Varianti"
        oWait.Show()
        Application.DoEvents()

        Dim oFrm As New frmVariantiArticolo(Connection)

        ' The variants form gets the article and its category before it is shown.
        oFrm.CategoriaLinked = Me.Articolo.Categoria
        oFrm.ArticoloLink = Me.Articolo
        oWait.Close()
        oWait.Dispose()
        oFrm.ShowDialog()
        oFrm.Dispose()


        ' Variants are reloaded on both the category and the article after the dialog, since it
        ' may have changed either of them. The button is then updated from the reloaded article.
        Me.Articolo.Categoria.LoadVarianti()
        Me.Articolo.LoadVarianti()

        Me.btnVarianti.ModArticoloVariantiEdit = Me.Articolo.ModVariantiEdit


    End Sub

    Private Sub btnGiacenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiacenza.Click
        ' The stock dialog opens only when stock tracking is enabled for the article.
        If Me.chkGIACENZA.Checked = True Then
            Dim oFrm As New frmGiacenze(Me.Connection, Me.Articolo)
            oFrm.ShowDialog()
            oFrm.Dispose()
        End If
    End Sub

#Region "sconti articolo"
    Private Sub chkSconto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSconto.CheckedChanged
        ' Changes are ignored while the checkbox is disabled. Unchecking it zeroes the spinner,
        ' which matches the 0 discount ModificaListinoArticolo stores when the box is unchecked.
        If chkSconto.Enabled = True Then
            If chkSconto.Checked = True Then
                NumericUpDownSconto.Enabled = True
            Else
                NumericUpDownSconto.Enabled = False
                NumericUpDownSconto.Value = 0
            End If
        End If
    End Sub

#End Region

End Class
