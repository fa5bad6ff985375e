' Turns a scanned barcode into new rows on the stock document. Pressing Enter in txtBarCode runs
' RicercaBarCode, which queries the matching articles. A single match goes straight to
' AppendRigaBarCode, while several matches open the shared article search form through GetArticolo
' and append each chosen article in turn. The movement type cTipoMovimento drives both steps:
' outbound ("U") works on stock views that carry a cost and discounts per row, filtered on the
' document's sender stock category, and other types match the article's own barcode, decode
' barcodes and catalog codes. The search form lives in oFrmRicercaArticolo across calls and is
' re-filtered each time, and exceptions are swallowed, so a failure shows up as nothing inserted.
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiDocumenti
Imports ClassiInterfaccia
Imports Priradex.Data

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase

#Region " Ricerca Articolo "

    ''' <summary>
    ''' Opens the article search prefiltered on the barcode and returns the chosen articles, keyed
    ''' by IdArticolo (by selection order for an outbound selection), with cost and discounts for each.
    ''' </summary>
    Private Function GetArticolo(ByVal cBarCode As String, ByRef nIdCosto As Long, ByRef nPrcSconto1 As Decimal, ByRef nPrcSconto2 As Decimal) As SortedList

        ' Becomes True only when the dialog returns OK with a picked article or a multi-selection,
        ' and only then are articles loaded, so a cancelled, empty or failed search returns an
        ' empty list.
        Dim lContinua As Boolean = False
        Dim oListArs As New SortedList
        Dim nIdArticolo As Long = 0
        ' The ByRef outputs are reset here so that a cancelled search never hands back the
        ' previous call's cost or discounts.
        nIdCosto = 0
        nPrcSconto1 = 0
        nPrcSconto2 = 0

        Dim oArTmp As clsArticolo = Nothing

        Try

            ' The search form is built once and kept in a field. Event handlers are attached only
            ' in this creation branch, so reusing the form never attaches them twice.
            If oFrmRicercaArticolo Is Nothing Then

                'gestione qta proposta ( campo nuovo in db)
                If cTipoMovimento = "U" Then
                    ' Column names for the outbound search views, each flagged True. IDARTICOLO
                    ' and IDCOSTO are the values read back later from each selected row.
                    Dim oListRicerca As New SortedList
                    oListRicerca.Add("IDARTICOLO", True)
                    oListRicerca.Add("IDSERIALE", True)
                    oListRicerca.Add("IDANAGRAFICA_MAGAZZINO", True)
                    oListRicerca.Add("IDCAT_GIACENZA", True)
                    oListRicerca.Add("IDCOSTO", True)

                    ' A damage return searches V_RICERCA_ARTICOLI_DANNI filtered on the articles'
                    ' anagrafica (0 when none is set), while any other outbound document searches
                    ' V_RICERCA_ARTICOLI_USCITA with no anagrafica filter.
                    If Not Documento Is Nothing AndAlso Not Documento.TipoDocumento Is Nothing AndAlso Documento.TipoDocumento.IdTipoDocumento = clsTipoDocumento.enumTipoDocumenti.RientroDanni Then
                        oFrmRicercaArticolo = New ClassiArticolo.frmRicercaArticolo(Connection, Me.lCanEditArticoli,
                                                                          IIf(Not AnagraficaArticoli Is Nothing, AnagraficaArticoli.IdAnagrafica, 0),
                                                                          4, "V_RICERCA_ARTICOLI_DANNI", oListRicerca, Nothing, False, False)
                    Else
                        oFrmRicercaArticolo = New ClassiArticolo.frmRicercaArticolo(Connection, Me.lCanEditArticoli, 0, 3, "V_RICERCA_ARTICOLI_USCITA", oListRicerca, Nothing, False, False)
                    End If
                    ' Limits the search to the document's sender stock category, the same
                    ' IDCAT_GIACENZA condition RicercaBarCode applies in its direct outbound
                    ' query.
                    oFrmRicercaArticolo.IdCatGiacenzaFilter = Documento.IdCategoriaMittente
                    oFrmRicercaArticolo.CanDisableIdAnagraficaFilter = False
                Else
                    ' For non-outbound movements the form uses its default source with no column
                    ' list, filtered on the articles' anagrafica when one is set.
                    oFrmRicercaArticolo = New ClassiArticolo.frmRicercaArticolo(Connection, Me.lCanEditArticoli,
                                                                        IIf(Not AnagraficaArticoli Is Nothing, AnagraficaArticoli.IdAnagrafica, 0),
                                                                        0, "", Nothing, Nothing, False, True)
                End If

                oFrmRicercaArticolo.BarCodeFilter = cBarCode
                oFrmRicercaArticolo.SoloArticoliAbitualiEnabled = False
                oFrmRicercaArticolo.SoloArticoliAbituali = False

                AddHandler oFrmRicercaArticolo.EditArticoloSelected, AddressOf CaptureEditArticoloSelected
                AddHandler oFrmRicercaArticolo.ListaArticoliSelected, AddressOf CaptureListaArticoliSelected
                ' With lSoloSuFiliali the anagrafica filter is cleared and locked, overriding
                ' whatever the constructor set.
                If lSoloSuFiliali Then
                    oFrmRicercaArticolo.IdAnagraficaFilter = 0
                    oFrmRicercaArticolo.CanDisableIdAnagraficaFilter = False
                End If

                ' When an anagrafica filter is active, the user may remove it only if
                ' lCanSelectAnagrafica holds and lFornitoriAbituali does not. With
                ' lFornitoriAbituali the form is also forced to show only habitual articles.
                If oFrmRicercaArticolo.IdAnagraficaFilter > 0 Then
                    oFrmRicercaArticolo.CanDisableIdAnagraficaFilter = lCanSelectAnagrafica AndAlso Not lFornitoriAbituali
                    If lFornitoriAbituali Then
                        oFrmRicercaArticolo.SoloArticoliAbitualiEnabled = True
                        oFrmRicercaArticolo.SoloArticoliAbituali = True
                    End If
                End If

            Else
                ' Reuse branch: barcode, habitual-article flags and filters are set again on every
                ' call, because the document's type, sender category and anagrafica may have
                ' changed since the form was created.
                oFrmRicercaArticolo.BarCodeFilter = cBarCode
                oFrmRicercaArticolo.SoloArticoliAbitualiEnabled = False
                oFrmRicercaArticolo.SoloArticoliAbituali = False
                If lSoloSuFiliali Then
                    oFrmRicercaArticolo.IdAnagraficaFilter = 0
                    oFrmRicercaArticolo.CanDisableIdAnagraficaFilter = False
                Else
                    If cTipoMovimento = "U" Then
                        If Not Documento Is Nothing AndAlso Not Documento.TipoDocumento Is Nothing AndAlso Documento.TipoDocumento.IdTipoDocumento = clsTipoDocumento.enumTipoDocumenti.RientroDanni Then
                            ' Same anagrafica rule as at construction: damage returns filter on
                            ' the articles' anagrafica, other outbound documents on none.
                            oFrmRicercaArticolo.IdAnagraficaFilter = IIf(Not AnagraficaArticoli Is Nothing, AnagraficaArticoli.IdAnagrafica, 0)
                        Else
                            oFrmRicercaArticolo.IdAnagraficaFilter = 0
                        End If

                        oFrmRicercaArticolo.IdCatGiacenzaFilter = Documento.IdCategoriaMittente
                        oFrmRicercaArticolo.CanDisableIdAnagraficaFilter = False
                    Else
                        oFrmRicercaArticolo.IdAnagraficaFilter = IIf(Not AnagraficaArticoli Is Nothing, AnagraficaArticoli.IdAnagrafica, 0)
                    End If

                    If oFrmRicercaArticolo.IdAnagraficaFilter > 0 Then
                        oFrmRicercaArticolo.CanDisableIdAnagraficaFilter = lCanSelectAnagrafica AndAlso Not lFornitoriAbituali
                        If lFornitoriAbituali Then
                            oFrmRicercaArticolo.SoloArticoliAbitualiEnabled = True
                            oFrmRicercaArticolo.SoloArticoliAbituali = True
                        End If
                    End If
                End If
            End If
            ' ListArticoloProposed viene assegnata in apertura dell'oggetto 'ListRicerca' (classe ricerca articoli)
            oFrmRicercaArticolo.ListArticoloPropose = ArrayArticoliPropose
            ' Accepted when a single article id is set or more than one row is selected. With a
            ' multi-selection IdArticolo may be 0, and the loops below then read ids from each
            ' selected row.
            If oFrmRicercaArticolo.ShowDialog = DialogResult.OK Then
                If oFrmRicercaArticolo.IdArticolo > 0 OrElse (Not oFrmRicercaArticolo.IdArtsSelected Is Nothing AndAlso oFrmRicercaArticolo.IdArtsSelected.Count > 1) Then
                    nIdArticolo = oFrmRicercaArticolo.IdArticolo
                    lContinua = True
                End If
            End If
        Catch ex As Exception
            'impedisce la visualizzazione del form
        End Try

        If lContinua Then
            ' The wait window is shown before the database loads, and DoEvents lets it paint
            ' before the blocking work starts.
            Dim oframWait As New frmWaitMessage
            oframWait.Message = "Lettura..."
            oframWait.Title = "Lettura..."
            oframWait.Show()
            Application.DoEvents()

            Try
                ' AndAlso binds tighter than OrElse, so this branch runs for every "E" movement,
                ' and for "N" only when the document type is FatturaDaCarico.
                If cTipoMovimento = "E" OrElse cTipoMovimento = "N" AndAlso Documento.TipoDocumento.IdTipoDocumento = clsTipoDocumento.enumTipoDocumenti.FatturaDaCarico Then
                    ' A multi-selection needs more than one row here. With exactly one row the
                    ' else branch uses nIdArticolo taken from IdArticolo.
                    If Not oFrmRicercaArticolo.IdArtsSelected Is Nothing AndAlso oFrmRicercaArticolo.IdArtsSelected.Count > 1 Then
                        For Each oItemSel As DictionaryEntry In oFrmRicercaArticolo.IdArtsSelected
                            ' Each selected entry is a SortedList of column items, scanned by
                            ' Nome. nIdArticolo is reset first so a row without IDARTICOLO is
                            ' skipped instead of reusing the previous row's id.
                            Dim oList As SortedList = oItemSel.Value
                            nIdArticolo = 0
                            For Each oItem As DictionaryEntry In oList
                                Dim oItemString As usrSearchArticolo.clsItemColonna = oItem.Value
                                If oItemString.Nome = "IDARTICOLO" Then nIdArticolo = oItemString.Value
                            Next
                            If nIdArticolo > 0 Then
                                ' The article is loaded by id, then price lists and distinta base
                                ' are loaded before it is wrapped, so callers receive it already
                                ' populated.
                                oArTmp = New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                                oArTmp.LoadListiniArticolo(True)

                                oArTmp.LoadDistintaBase(0)

                                Dim oArtToAdd As New clsItemGetArticolo(oArTmp)
                                'QtaProposta
                                Try
                                    ' ListArticoloProposed viene assegnata in apertura dell'oggetto 'ListRicerca' (classe ricerca articoli)
                                    If oFrmRicercaArticolo.IsArticoliNegativiChecked AndAlso Not oListArticoloPropose Is Nothing AndAlso oListArticoloPropose.ContainsKey(oArTmp.IdArticolo) Then
                                        ' The proposed quantity is used only when the
                                        ' negative-articles option is checked, and its sign is
                                        ' dropped: a stored -5 becomes 5.
                                        oArtToAdd.QtaProposed = CDec(Math.Abs(oListArticoloPropose(oArTmp.IdArticolo)))
                                    End If
                                Catch ex As Exception
                                End Try
                                'sconto
                                Try
                                    ' Takes the current price list for the document's default list
                                    ' type, currency and recipient. Only a positive discount
                                    ' percentage is copied, and any failure leaves PrcSconto1
                                    ' unchanged.
                                    Dim oListino As clsListinoArticolo = oArTmp.GetCurrentListinoArticoloAnagrafica(Documento.IdTipoListinoDefault, Documento.Valuta.IdValuta, Documento.Destinatario.IdAnagrafica)
                                    If Not oListino Is Nothing AndAlso Not oListino.Sconto Is Nothing AndAlso oListino.Sconto.Percentuale > 0 Then
                                        oArtToAdd.PrcSconto1 = oListino.Sconto.Percentuale
                                    End If
                                Catch ex As Exception

                                End Try
                                ' Inbound results are keyed by IdArticolo. SortedList.Add throws
                                ' on a repeated key, and the outer Catch then ends the loop,
                                ' keeping the articles gathered so far.
                                oListArs.Add(oArTmp.IdArticolo, oArtToAdd)
                            End If
                        Next
                    Else
                        ' Single selection: nIdArticolo comes from the form's IdArticolo, read
                        ' when the dialog was accepted.
                        If nIdArticolo > 0 Then
                            oArTmp = New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                            oArTmp.LoadListiniArticolo(True)
                            oArTmp.LoadDistintaBase(0)

                            Dim oArtToAdd As New clsItemGetArticolo(oArTmp)
                            'QtaProposta
                            Try
                                ' ListArticoloProposed viene assegnata in apertura dell'oggetto 'ListRicerca' (classe ricerca articoli)
                                If oFrmRicercaArticolo.IsArticoliNegativiChecked AndAlso Not oListArticoloPropose Is Nothing AndAlso oListArticoloPropose.ContainsKey(oArTmp.IdArticolo) Then
                                    oArtToAdd.QtaProposed = CDec(Math.Abs(oListArticoloPropose(oArTmp.IdArticolo)))
                                End If
                            Catch ex As Exception
                            End Try
                            'sconto
                            Try
                                Dim oListino As clsListinoArticolo = oArTmp.GetCurrentListinoArticoloAnagrafica(Documento.IdTipoListinoDefault, Documento.Valuta.IdValuta, Documento.Destinatario.IdAnagrafica)
                                If Not oListino Is Nothing AndAlso Not oListino.Sconto Is Nothing AndAlso oListino.Sconto.Percentuale > 0 Then
                                    oArtToAdd.PrcSconto1 = oListino.Sconto.Percentuale
                                End If
                            Catch ex As Exception
                            End Try
                            oListArs.Add(oArTmp.IdArticolo, oArtToAdd)
                        End If
                    End If

                ElseIf cTipoMovimento = "U" Then

                    ' Outbound accepts any non-empty selection, even a single row, because each
                    ' row carries its own cost and discounts.
                    If Not oFrmRicercaArticolo.IdArtsSelected Is Nothing AndAlso oFrmRicercaArticolo.IdArtsSelected.Count > 0 Then

                        For Each oItemSel As DictionaryEntry In oFrmRicercaArticolo.IdArtsSelected
                            Dim oList As SortedList = oItemSel.Value
                            nIdArticolo = 0
                            ' All outputs are reset per row so one row's cost or discounts never
                            ' carry over to the next. After the loop the ByRef values hold the
                            ' last row processed.
                            nIdCosto = 0
                            nPrcSconto1 = 0
                            nPrcSconto2 = 0
                            For Each oItem As DictionaryEntry In oList
                                Dim oItemString As usrSearchArticolo.clsItemColonna = oItem.Value
                                If oItemString.Nome = "IDARTICOLO" Then
                                    nIdArticolo = oItemString.Value
                                ElseIf oItemString.Nome = "IDCOSTO" Then
                                    nIdCosto = oItemString.Value
                                ElseIf oItemString.Nome = "PRC_SCONTO1" Then
                                    nPrcSconto1 = oItemString.Value
                                ElseIf oItemString.Nome = "PRC_SCONTO2" Then
                                    nPrcSconto2 = oItemString.Value
                                End If
                            Next

                            ' A row with a cost is added directly. Without a cost, only a damage
                            ' return can still qualify, by deriving the cost below.
                            If nIdArticolo > 0 Then
                                If nIdCosto > 0 Then
                                    oArTmp = New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                                    oArTmp.LoadListiniArticolo(True)
                                    oArTmp.LoadDistintaBase(0)
                                    ' Keys are the running count (0, 1, 2 for three rows), which
                                    ' keeps selection order and allows the same article to appear
                                    ' again with a different cost without a duplicate-key error.
                                    oListArs.Add(oListArs.Count, New clsItemGetArticolo(oArTmp, nIdCosto, nPrcSconto1, nPrcSconto2))
                                ElseIf (Not Documento Is Nothing AndAlso Not Documento.TipoDocumento Is Nothing AndAlso Documento.TipoDocumento.IdTipoDocumento = clsTipoDocumento.enumTipoDocumenti.RientroDanni) Then
                                    oArTmp = New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                                    oArTmp.LoadListiniArticolo(True)
                                    oArTmp.LoadDistintaBase(0)
                                    Try
                                        ' For a damage return without a stock cost, the IdPrezzo
                                        ' of the current price list (type 0, document currency, no
                                        ' date) becomes the cost. If that lookup fails, nIdCosto
                                        ' stays 0.
                                        Dim oListino As clsListino = oArTmp.GetCurrentListino(0, Documento.Valuta.IdValuta, DateTime.MinValue)
                                        nIdCosto = oListino.IdPrezzo
                                    Catch ex As Exception
                                    End Try
                                    ' The derived row is kept only when the article's outbound
                                    ' causale has unload type "C" and a cost was actually found.
                                    If oArTmp.TipoCausaleUsc.Scarico.Tipo = "C" And nIdCosto > 0 Then
                                        oListArs.Add(oListArs.Count, New clsItemGetArticolo(oArTmp, nIdCosto, nPrcSconto1, nPrcSconto2))
                                    End If
                                End If
                            End If
                        Next
                    Else
                        If cTipoMovimento = "U" Then
                            ' Single outbound selection: the article id came from IdArticolo, and
                            ' cost and discounts are read from the selected row's column values.
                            If Not oFrmRicercaArticolo.RowSelectedValues Is Nothing Then
                                For Each oItem As DictionaryEntry In oFrmRicercaArticolo.RowSelectedValues
                                    Dim oItemString As usrSearchArticolo.clsItemColonna = oItem.Value
                                    If oItemString.Nome = "IDCOSTO" Then
                                        nIdCosto = oItemString.Value
                                    ElseIf oItemString.Nome = "PRC_SCONTO1" Then
                                        nPrcSconto1 = oItemString.Value
                                    ElseIf oItemString.Nome = "PRC_SCONTO2" Then
                                        nPrcSconto2 = oItemString.Value
                                    End If
                                Next
                            End If
                        End If

                        If nIdArticolo > 0 Then
                            If nIdCosto > 0 Then
                                oArTmp = New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                                oArTmp.LoadListiniArticolo(True)
                                oArTmp.LoadDistintaBase(0)
                                ' Unlike the multi-selection branch, the single result is keyed by
                                ' IdArticolo, so the returned list holds at most one entry.
                                oListArs.Add(oArTmp.IdArticolo, New clsItemGetArticolo(oArTmp, nIdCosto, nPrcSconto1, nPrcSconto2))
                            ElseIf (Not Documento Is Nothing AndAlso Not Documento.TipoDocumento Is Nothing AndAlso Documento.TipoDocumento.IdTipoDocumento = clsTipoDocumento.enumTipoDocumenti.RientroDanni) Then
                                oArTmp = New clsArticolo(New clsArticolo(nIdArticolo, Connection), False)
                                oArTmp.LoadListiniArticolo(True)
                                oArTmp.LoadDistintaBase(0)
                                Try
                                    Dim oListino As clsListino = oArTmp.GetCurrentListino(0, Documento.Valuta.IdValuta, DateTime.MinValue)
                                    nIdCosto = oListino.IdPrezzo
                                Catch ex As Exception
                                End Try
                                ' Same rule as the multi-selection damage-return path: keep the
                                ' row only when the unload type is "C" and a derived cost exists.
                                If oArTmp.TipoCausaleUsc.Scarico.Tipo = "C" And nIdCosto > 0 Then
                                    oListArs.Add(oArTmp.IdArticolo, New clsItemGetArticolo(oArTmp, nIdCosto, nPrcSconto1, nPrcSconto2))
                                End If
                            End If
                        End If
                    End If

                End If
            Catch ex As Exception
            End Try

            ' Reached even after a swallowed exception, so the wait window never stays open.
            oframWait.Close()
            oframWait.Dispose()

        End If
        ' Returns an empty list when the dialog was cancelled, nothing was selected or any step
        ' failed.
        Return oListArs
    End Function

    Private Sub txtBarCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the Enter key from reaching the text box after the search has
            ' consumed it.
            e.SuppressKeyPress = True
            RicercaBarCode(txtBarCode.Text)
            ' Cleared and refocused whether or not a row was added, so the next scan starts in an
            ' empty field.
            txtBarCode.Text = ""
            txtBarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the last attempted append succeeded. It returns False on no match, on
    ''' a cancelled choice or on any exception.
    ''' </summary>
    Private Function RicercaBarCode(ByVal cBarCode As String) As Boolean
        Dim lInserted As Boolean = False
        Try

            Dim oArTmp As clsArticolo = Nothing
            Dim cSQL As String = ""

            ' A single named parameter serves every :pBAR_CODE occurrence in the queries below.
            Dim oPars As New Priradex.Data.clsParameters(":pBAR_CODE", cBarCode)

            Dim nIdCosto As Long = 0
            Dim nPrcSconto1 As Decimal = 0.0
            Dim nPrcSconto2 As Decimal = 0.0
            If cTipoMovimento = "U" Then
                'gestione qta proposta ( campo nuovo in db )
                If Not Documento Is Nothing AndAlso Not Documento.TipoDocumento Is Nothing AndAlso Documento.TipoDocumento.IdTipoDocumento = clsTipoDocumento.enumTipoDocumenti.RientroDanni Then
                    ' Outbound queries match barcode, supplier barcode or catalog code within the
                    ' sender stock category. GROUP BY yields one row per article, cost and
                    ' discount combination, so one article held at two costs gives two rows.
                    cSQL = "SELECT IDARTICOLO, IDCOSTO, PRC_SCONTO1, PRC_SCONTO2 FROM V_RICERCA_ARTICOLI_DANNI WHERE IDCAT_GIACENZA = :pIDCAT_GIACENZA AND (BAR_CODE = :pBAR_CODE OR BAR_CODE_FORNITORE = :pBAR_CODE OR CODICE_CATALOGO = :pBAR_CODE) GROUP BY IDARTICOLO, IDCOSTO, PRC_SCONTO1, PRC_SCONTO2"
                    oPars.Add(":pIDCAT_GIACENZA", Documento.IdCategoriaMittente)
                Else
                    cSQL = "SELECT IDARTICOLO, IDCOSTO, PRC_SCONTO1, PRC_SCONTO2 FROM V_RICERCA_ARTICOLI_USCITA WHERE IDCAT_GIACENZA = :pIDCAT_GIACENZA AND (BAR_CODE = :pBAR_CODE OR BAR_CODE_FORNITORE = :pBAR_CODE OR CODICE_CATALOGO = :pBAR_CODE) GROUP BY IDARTICOLO, IDCOSTO, PRC_SCONTO1, PRC_SCONTO2"
                    oPars.Add(":pIDCAT_GIACENZA", Documento.IdCategoriaMittente)
                End If


            Else
                ' Non-outbound lookup joins IDSTATO 0 articles matched on their own barcode with
                ' those matched through DECODE_ARTICOLI by barcode or catalog code. GROUP BY
                ' merges an article found both ways into one row, ordered by name.
                cSQL = " SELECT ARTICOLI.IDARTICOLO" & _
                       " FROM ARTICOLI, " & _
                       " (SELECT ARTICOLI.IDARTICOLO" & _
                       " FROM ARTICOLI" & _
                       " WHERE ARTICOLI.IDSTATO = 0 AND ARTICOLI.BAR_CODE = :pBAR_CODE" & _
                       " UNION ALL " & _
                       " SELECT ARTICOLI.IDARTICOLO" & _
                       " FROM ARTICOLI, DECODE_ARTICOLI" & _
                       " WHERE ARTICOLI.IDSTATO = 0 AND (DECODE_ARTICOLI.BAR_CODE = :pBAR_CODE OR DECODE_ARTICOLI.COD_CATALOGO = :pBAR_CODE)" & _
                       " AND DECODE_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO) BAR_CODE_ARTICOLI" & _
                       " WHERE BAR_CODE_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO" & _
                       " GROUP BY ARTICOLI.IDARTICOLO, ARTICOLI.NOME" & _
                       " ORDER BY ARTICOLI.NOME"
            End If

            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, oPars)

            ' No row, or a null article id, means no match, and nothing is appended.
            If Not oRs.EOF AndAlso Not oRs.Fields("idarticolo").IsNull Then
                ' More than one row is ambiguous, so the user picks from the search form. For
                ' example, an outbound barcode stocked at two costs returns two rows and opens the
                ' dialog.
                If oRs.RecordCount > 1 Then
                    Dim oListArts As SortedList = GetArticolo(cBarCode, nIdCosto, nPrcSconto1, nPrcSconto2)
                    If Not oListArts Is Nothing AndAlso oListArts.Count > 0 Then
                        For Each oItemList As DictionaryEntry In oListArts
                            Dim oItem As clsItemGetArticolo = oItemList.Value
                            oArTmp = oItem.Articolo
                            nIdCosto = oItem.IdCosto
                            nPrcSconto1 = oItem.PrcSconto1
                            nPrcSconto2 = oItem.PrcSconto2
                            lInserted = AppendRigaBarCode(oArTmp, nIdCosto, nPrcSconto1, nPrcSconto2)
                            ' Appending stops at the first row AppendRigaBarCode rejects, and the
                            ' result reflects that failure.
                            If Not lInserted Then Exit For
                        Next
                    End If
                Else
                    ' Exactly one row: the article is loaded straight from its id, with no dialog.
                    oArTmp = New clsArticolo(CLng(oRs.Fields("idarticolo").Value), Connection)
                    oArTmp.LoadListiniArticolo(True)
                    oArTmp.LoadDistintaBase(0)

                    If cTipoMovimento = "U" Then
                        ' Only the outbound query selects cost and discount columns, so they are
                        ' read only for "U". Other movements pass zeros.
                        nIdCosto = oRs.Fields("idcosto").Value
                        nPrcSconto1 = oRs.Fields("prc_sconto1").Value
                        nPrcSconto2 = oRs.Fields("prc_sconto2").Value
                    End If
                    lInserted = AppendRigaBarCode(oArTmp, nIdCosto, nPrcSconto1, nPrcSconto2)
                End If
            End If
            ' The recordset is closed only on the normal path. After an exception control jumps
            ' straight to the Catch.
            oRs.Close()

        Catch ex As Exception
        End Try
        Return lInserted
    End Function

#End Region

End Class
