' Works against an inventory grid (dgvInventario) and an Oracle-style database reached through
' Connection. It builds the SQL that values each article of an inventory document at gross and net
' cost. It finds or creates the supplier price-list row and the dated price that match a given
' cost. For a sale, it writes the grid's stock quantity onto the linked movement row, and it picks
' an entry or exit code from the grid. It also moves the editing cell between grid rows from the
' quantity box. The flag nIdTipDocInventario selects movimenti or movimenti_prov for both the
' movement lookup and the update, and lEditPrezzi decides whether missing price rows may be
' inserted.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase

#Region "INVENTARIO NORMALIZZATI"
    ''' <summary>
    ''' Returns SQL text only and runs nothing. It has three levels. The innermost level pairs each
    ''' distinct INV_ARTICOLI row of the document with the nine movement views for the same
    ''' inventory and article. The middle level derives the expected and difference quantities. The
    ''' outer level multiplies every quantity by COSTO_LORDO and COSTO_NETTO.
    ''' </summary>
    Private Shared Function QueryCreateInventarioNormalizzato(ByVal IdTipDoc As Long, ByVal IdDoc As Long, ByVal nIdCatGiacenzaVendita As Long) As String
        Dim Query As String = ""

        ' The outer select repeats the middle level's columns and adds one gross and one net
        ' valuation for each quantity, so a caller can total values without further arithmetic.
        Query = " SELECT"
        Query = Query & vbCrLf & " IDINVENTARIO,"
        Query = Query & vbCrLf & " DATA_INVENTARIO,"
        Query = Query & vbCrLf & " IDARTICOLO,"
        Query = Query & vbCrLf & " COSTO_LORDO,"
        Query = Query & vbCrLf & " COSTO_NETTO,"
        Query = Query & vbCrLf & " IDTIP_DOC_INVENTARIO,"
        Query = Query & vbCrLf & " DATA_INVENTARIO_PRECEDENTE,"
        Query = Query & vbCrLf & " IDINVENTARIO_PRECEDENTE,"
        Query = Query & vbCrLf & " QTA_INIZIALE,"
        Query = Query & vbCrLf & " QTA_ENTRATA,"
        Query = Query & vbCrLf & " QTA_USCITA,"
        Query = Query & vbCrLf & " QTA_DEPERITA,"
        Query = Query & vbCrLf & " QTA_TRASFERITA,"
        Query = Query & vbCrLf & " QTA_CONSUMATA,"
        Query = Query & vbCrLf & " QTA_ATTESA,"
        Query = Query & vbCrLf & " QTA_CONTATA,"
        Query = Query & vbCrLf & " DIFFERENZA,"
        ' Each valuation is the unit cost times the quantity. With COSTO_LORDO 2.50 and
        ' QTA_INIZIALE 4, COSTO_LORDO_INIZIALE is 10.00. A negative DIFFERENZA gives a negative
        ' COSTO_*_DIFF.
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_INIZIALE AS COSTO_LORDO_INIZIALE,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_ENTRATA AS COSTO_LORDO_ENTRATO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_USCITA AS COSTO_LORDO_USCITO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_DEPERITA AS COSTO_LORDO_DEPERITO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_TRASFERITA AS COSTO_LORDO_TRASFERITO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_CONSUMATA AS COSTO_LORDO_CONSUMATO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_ATTESA AS COSTO_LORDO_ATTESO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_CONTATA AS COSTO_LORDO_CONTATO,"
        Query = Query & vbCrLf & " COSTO_LORDO * DIFFERENZA AS COSTO_LORDO_DIFF,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_INIZIALE AS COSTO_NETTO_INIZIALE,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_ENTRATA AS COSTO_NETTO_ENTRATO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_USCITA AS COSTO_NETTO_USCITO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_DEPERITA AS COSTO_NETTO_DEPERITO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_TRASFERITA AS COSTO_NETTO_TRASFERITO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_CONSUMATA AS COSTO_NETTO_CONSUMATO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_ATTESA AS COSTO_NETTO_ATTESO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_CONTATA AS COSTO_NETTO_CONTATO,"
        Query = Query & vbCrLf & " COSTO_NETTO * DIFFERENZA AS COSTO_NETTO_DIFF,"
        Query = Query & vbCrLf & " QTA_ENTRATA_AUTO,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_ENTRATA_AUTO AS COSTO_LORDO_ENTRATO_AUTO,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_ENTRATA_AUTO AS COSTO_NETTO_ENTRATO_AUTO, "
        ' The category id is written into the SQL as a literal number, so every returned row
        ' carries the same IDCAT_GIACENZA value.
        Query = Query & vbCrLf & " " & nIdCatGiacenzaVendita & " AS IDCAT_GIACENZA,"
        Query = Query & vbCrLf & " QTA_ENTRATA_RESI,"
        Query = Query & vbCrLf & " COSTO_LORDO * QTA_ENTRATA_RESI AS COSTO_LORDO_ENTRATO_RESI,"
        Query = Query & vbCrLf & " COSTO_NETTO * QTA_ENTRATA_RESI AS COSTO_NETTO_ENTRATO_RESI,"
        ' IDPREZZO and both discount percentages are fixed at zero for every row this query
        ' returns.
        Query = Query & vbCrLf & " 0 AS IDPREZZO,"
        Query = Query & vbCrLf & " 0 AS PRC_SCONTO1,"
        Query = Query & vbCrLf & " 0 AS PRC_SCONTO2"
        Query = Query & vbCrLf & " FROM"
        Query = Query & vbCrLf & " ("
        Query = Query & vbCrLf & " SELECT"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.IDINVENTARIO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.IDARTICOLO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.DATA_INVENTARIO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.COSTO_LORDO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.COSTO_NETTO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.IDTIP_DOC_INVENTARIO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.DATA_INVENTARIO_PRECEDENTE,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.IDINVENTARIO_PRECEDENTE,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_INIZIALE,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_ENTRATA,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_ENTRATA_AUTO,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_ENTRATA_RESI,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_USCITA,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_DEPERITA,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_TRASFERITA,"
        ' Consumed and sold quantities are merged at this level. From here up, QTA_CONSUMATA and
        ' the COSTO_*_CONSUMATO columns include what was sold.
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_CONSUMATA + MOVIMENTI_ARTICOLI.QTA_VENDUTA AS QTA_CONSUMATA,"
        ' Expected stock adds the initial quantity, entries and returns, then subtracts exits,
        ' perished, transferred, consumed and sold quantities. QTA_ENTRATA_AUTO is not part of the
        ' sum. Example: 10 + 5 + 1 - 2 - 1 - 0 - 3 - 4 = 6.
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_INIZIALE + MOVIMENTI_ARTICOLI.QTA_ENTRATA + MOVIMENTI_ARTICOLI.QTA_ENTRATA_RESI - MOVIMENTI_ARTICOLI.QTA_USCITA - MOVIMENTI_ARTICOLI.QTA_DEPERITA - MOVIMENTI_ARTICOLI.QTA_TRASFERITA - MOVIMENTI_ARTICOLI.QTA_CONSUMATA - MOVIMENTI_ARTICOLI.QTA_VENDUTA AS QTA_ATTESA,"
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_CONTATA,"
        ' The difference is the counted quantity minus the same expected formula. With 8 counted
        ' and 6 expected, DIFFERENZA is 2, and a shortfall gives a negative value.
        Query = Query & vbCrLf & " MOVIMENTI_ARTICOLI.QTA_CONTATA - (MOVIMENTI_ARTICOLI.QTA_INIZIALE + MOVIMENTI_ARTICOLI.QTA_ENTRATA + MOVIMENTI_ARTICOLI.QTA_ENTRATA_RESI - MOVIMENTI_ARTICOLI.QTA_USCITA - MOVIMENTI_ARTICOLI.QTA_DEPERITA - MOVIMENTI_ARTICOLI.QTA_TRASFERITA - MOVIMENTI_ARTICOLI.QTA_CONSUMATA - MOVIMENTI_ARTICOLI.QTA_VENDUTA) AS DIFFERENZA"
        Query = Query & vbCrLf & " FROM"
        Query = Query & vbCrLf & " ("
        Query = Query & vbCrLf & " SELECT"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.IDARTICOLO,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.DATA_INVENTARIO,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.COSTO_LORDO,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.COSTO_NETTO,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.IDTIP_DOC_INVENTARIO,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.DATA_INVENTARIO_PRECEDENTE,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.QTA_INIZIALE,"
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.QTA_CONTATA,"
        Query = Query & vbCrLf & " INV_ENTRATE.QTA AS QTA_ENTRATA,"
        Query = Query & vbCrLf & " INV_ENTRATE_AUTO.QTA AS QTA_ENTRATA_AUTO,"
        Query = Query & vbCrLf & " INV_ENTRATE_RESI.QTA AS QTA_ENTRATA_RESI,"
        Query = Query & vbCrLf & " INV_USCITE.QTA AS QTA_USCITA,"
        Query = Query & vbCrLf & " INV_TRASFERIMENTI.QTA AS QTA_TRASFERITA,"
        Query = Query & vbCrLf & " INV_DEPERITO.QTA AS QTA_DEPERITA,"
        Query = Query & vbCrLf & " INV_CONSUMI.QTA AS QTA_CONSUMATA,"
        Query = Query & vbCrLf & " INV_VENDUTO.QTA AS QTA_VENDUTA"
        Query = Query & vbCrLf & " FROM"
        ' DISTINCT folds identical INV_ARTICOLI rows of the document into one, so each article's
        ' totals are not multiplied by repeated rows.
        Query = Query & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, COSTO_LORDO, COSTO_NETTO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE, QTA_INIZIALE, QTA_CONTATA FROM INV_ARTICOLI WHERE IDINVENTARIO = #IDDOC#) ARTICOLI_INVENTARIO,"
        ' The views are listed with commas and joined only through the WHERE equalities, which
        ' makes this an inner join. An article that lacks a row in any one of the nine views is
        ' left out of the result.
        Query = Query & vbCrLf & " INV_ENTRATE, INV_ENTRATE_AUTO, INV_USCITE, INV_TRASFERIMENTI, INV_DEPERITO, INV_CONSUMI, INV_VENDUTO, INV_ENTRATE_RESI"
        Query = Query & vbCrLf & " WHERE"
        ' #IDDOC# is a token that is replaced with the document id after the whole text is
        ' assembled.
        Query = Query & vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_ENTRATE.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_ENTRATE_AUTO.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_ENTRATE_RESI.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_USCITE.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_TRASFERIMENTI.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_DEPERITO.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_CONSUMI.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_VENDUTO.IDINVENTARIO = #IDDOC#"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_ENTRATE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_ENTRATE_AUTO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_ENTRATE_RESI.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_USCITE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_TRASFERIMENTI.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_DEPERITO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_CONSUMI.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " AND"
        Query = Query & vbCrLf & " INV_VENDUTO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Query = Query & vbCrLf & " ) MOVIMENTI_ARTICOLI"
        Query = Query & vbCrLf & " )"

        ' Every occurrence of the token is replaced at once. Because IdDoc is a Long, the inserted
        ' text is only digits and an optional minus sign.
        Query = Query.Replace("#IDDOC#", IdDoc.ToString)

        Return Query
    End Function
#End Region

#Region "GET ID LISTINO"

    ''' <summary>
    ''' Returns the IDPREZZO to use for a cost, or 0. An incoming price is kept if its gross value
    ''' equals Costo. Otherwise the VAT, the supplier's price-list type and the supplier's currency
    ''' are resolved. Then a listini_articoli row and a listino price with importo equal to Costo
    ''' that is valid today are looked up. Either one is inserted only when lEditPrezzi is set.
    ''' </summary>
    Private Function CheckCreateCosto(ByVal IdArticolo As Long, ByVal Costo As Decimal, ByVal IdFornitore As Long, ByVal IdIva As Long, ByVal IdValuta As String, ByVal IdPrezzo As Long) As Long
        Dim Query As String = ""
        Dim RecordSet As IRecordSet = Nothing
        Dim IdTipoListino As Long
        Dim ValutaForn As String = ""
        Dim IdListino As Long = -1
        Dim IvaArticolo As clsIVA = Nothing

        ' creo (o recupero) il prezzo specifico (lista => articolo => anagrafica)
        Dim NewIdPrezzo As Long = 0
        ' A given price whose Lordo differs from Costo is dropped so that a new lookup runs. For
        ' example, price 120 with Lordo 3.00 and Costo 3.50 becomes 0. If loading the price
        ' throws, IdPrezzo is left as passed and is reused as it is.
        If IdPrezzo > 0 Then
            Try
                Dim Listino As ClassiArticolo.ClassiArticoli.clsListino = New ClassiArticolo.ClassiArticoli.clsListino(IdPrezzo, Connection)
                If Listino.Lordo <> Costo Then
                    IdPrezzo = 0
                End If
            Catch ex As Exception
            End Try
        End If

        Dim lStrictCosto As Boolean = (IdFornitore = 0 And Not lEditPrezzi)

        If IdPrezzo > 0 Then
            NewIdPrezzo = IdPrezzo
        Else
            Try
                'recupero IVA
                If IdIva = 0 Then
                    Query = " select"
                    Query = Query & " l.idlistino,"
                    Query = Query & " l.idtipo_listino,"
                    Query = Query & " l.idanagrafica,"
                    Query = Query & " l.idvariante,"
                    Query = Query & " l.idvaluta"
                    Query = Query & " from"
                    Query = Query & " listini_articoli l"
                    Query = Query & " where"
                    Query = Query & " l.idarticolo = " & IdArticolo.ToString
                    Query = Query & " and"
                    Query = Query & " l.idanagrafica = 0"
                    Query = Query & " and"
                    Query = Query & " l.idtipo_listino = 0"
                    Query = Query & " and"
                    Query = Query & " l.idvaluta = 'EUR'"

                    RecordSet = Connection.ExecuteQuery(Query)
                    If Not RecordSet.EOF Then
                        IdListino = RecordSet.Fields("idlistino").Value
                    End If
                    RecordSet.Close()

                    ' IdListino starts at -1, so this test tells a found list (any id from 0 up)
                    ' apart from no row at all.
                    If IdListino >= 0 Then
                        Query = "select idiva from listino where idlistino = " & IdListino.ToString
                        RecordSet = Connection.ExecuteQuery(Query)
                        If Not RecordSet.EOF Then
                            IvaArticolo = New clsIVA(RecordSet.Fields("idiva").Value, Connection, False)
                        End If
                        RecordSet.Close()
                    End If
                Else
                    IvaArticolo = New clsIVA(IdIva, Connection, False)
                End If

                ' The base-list id is cleared here, so the IdListino > 0 check further down only
                ' reacts to the supplier list found or created below.
                IdListino = -1

                'Cerco IL LISTINO PER IL FORNITORE - VALUTA PRINCIPALE
                If Not IvaArticolo Is Nothing Then
                    ' Recupero IdTipoListino e Valuta
                    Query = "select "
                    Query = Query & " an.idtipo_listino,"
                    Query = Query & " an.idvaluta"
                    Query = Query & " from"
                    Query = Query & " anagrafica an"
                    Query = Query & " where"
                    Query = Query & " an.idanagrafica = " & IdFornitore.ToString
                    RecordSet = Connection.ExecuteQuery(Query)
                    If Not RecordSet.EOF Then
                        ' Null columns leave the defaults in place, which are IdTipoListino 0 and
                        ' an empty ValutaForn. The supplier lookup then goes on with list type 0
                        ' or, when the currency is blank, stops.
                        If Not RecordSet.Fields("idtipo_listino").IsNull Then
                            IdTipoListino = RecordSet.Fields("idtipo_listino").Value
                        End If

                        If Not RecordSet.Fields("idvaluta").IsNull Then
                            ValutaForn = RecordSet.Fields("idvaluta").Value
                        End If
                    End If
                    RecordSet.Close()
                End If

                ' When no VAT could be resolved, none of the steps below run and the function
                ' returns 0.
                If Not IvaArticolo Is Nothing Then
                    ' Recupero IdTipoListino e Valuta
                    Query = "select "
                    Query = Query & " an.idtipo_listino,"
                    Query = Query & " an.idvaluta"
                    Query = Query & " from"
                    Query = Query & " anagrafica an"
                    Query = Query & " where"
                    Query = Query & " an.idanagrafica = " & IdFornitore.ToString
                    RecordSet = Connection.ExecuteQuery(Query)
                    If Not RecordSet.EOF Then
                        If Not RecordSet.Fields("idtipo_listino").IsNull Then
                            IdTipoListino = RecordSet.Fields("idtipo_listino").Value
                        End If

                        If Not RecordSet.Fields("idvaluta").IsNull Then
                            ValutaForn = RecordSet.Fields("idvaluta").Value
                        End If
                    End If
                    RecordSet.Close()

                    ' A blank supplier currency ends the search here, so no list or price is
                    ' looked up or created and the result stays 0.
                    If IdTipoListino >= 0 And ValutaForn.Trim <> "" Then
                        Query = " select"
                        Query = Query & " l.idlistino,"
                        Query = Query & " l.idtipo_listino,"
                        Query = Query & " l.idanagrafica,"
                        Query = Query & " l.idvariante,"
                        Query = Query & " l.idvaluta"
                        Query = Query & " from"
                        ' The join keeps only list rows whose supplier, list type and currency
                        ' match the supplier's current record, and it repeats the same values as
                        ' explicit filters.
                        Query = Query & " listini_articoli l, anagrafica an"
                        Query = Query & " where"
                        Query = Query & " l.idarticolo = " & IdArticolo.ToString
                        Query = Query & " and"
                        Query = Query & " an.idanagrafica = " & IdFornitore.ToString
                        Query = Query & " and"
                        Query = Query & " l.idanagrafica = an.idanagrafica"
                        Query = Query & " and"
                        Query = Query & " l.idtipo_listino = an.idtipo_listino"
                        Query = Query & " and"
                        Query = Query & " l.idvaluta = an.idvaluta"
                        Query = Query & " and "
                        ' Single quotes in the currency code are doubled, so the value stays one
                        ' SQL string literal.
                        Query = Query & " l.idvaluta = '" + ValutaForn.Replace("'", "''") & "'"
                        Query = Query & " and"
                        Query = Query & " l.idtipo_listino = " & IdTipoListino.ToString
                        RecordSet = Connection.ExecuteQuery(Query)
                        ' If the supplier has no list for this article, one is inserted only when
                        ' lEditPrezzi is set. Otherwise IdListino stays -1 and the function
                        ' returns 0.
                        If RecordSet.EOF Then
                            If Me.lEditPrezzi Then
                                'non esiste lo creo
                                IdListino = GetNewIDLISTINO()
                                Query = "insert into listini_articoli"
                                Query = Query & " ("
                                Query = Query & " idlistino,"
                                Query = Query & " idarticolo,"
                                Query = Query & " idanagrafica,"
                                Query = Query & " idtipo_listino,"
                                Query = Query & " idvariante,"
                                Query = Query & " idvaluta"
                                Query = Query & " )"
                                Query = Query & " values"
                                Query = Query & " ("
                                Query = Query & " " & IdListino.ToString & ","
                                Query = Query & " " & IdArticolo.ToString & ","
                                Query = Query & " " & IdFornitore.ToString & ","
                                Query = Query & " " & IdTipoListino.ToString & ","
                                Query = Query & " 0,"
                                Query = Query & " '" + ValutaForn.Replace("'", "''") & "'"
                                Query = Query & " )"

                                Connection.ExecuteNonQuery(Query, False)
                            End If
                        Else
                            IdListino = RecordSet.Fields("idlistino").Value
                        End If
                        RecordSet.Close()

                        ' Only a list id greater than 0 goes on to the price search. This holds
                        ' both for a list found above and for one just inserted.
                        If IdListino > 0 Then
                            'trovo o creo il prezzo del costo
                            'cerco un prezzo
                            Query = "select * from listino where idlistino = " & IdListino.ToString & " and importo = " & Costo.ToString.Replace(",", ".")
                            Query = Query & " and"
                            Query = Query & " ("
                            Query = Query & " (sysdate >= inizio_idprezzo and fine_idprezzo is null)"
                            Query = Query & " or"
                            Query = Query & " (sysdate >= inizio_idprezzo and sysdate <= fine_idprezzo)"
                            Query = Query & " )"
                            RecordSet = Connection.ExecuteQuery(Query)
                            ' If no price with this amount is valid today, a new one is inserted
                            ' only under lEditPrezzi. Otherwise NewIdPrezzo stays 0.
                            If RecordSet.EOF Then
                                If Me.lEditPrezzi Then
                                    'non esiste un prezzo lo creo
                                    Query = "insert into listino "
                                    Query = Query & " ("
                                    Query = Query & " idstato,"
                                    Query = Query & " idlistino,"
                                    Query = Query & " imponibile,"
                                    Query = Query & " idiva,"
                                    Query = Query & " importo,"
                                    Query = Query & " val_iva,"
                                    Query = Query & " qta_min,"
                                    Query = Query & " qta_max,"
                                    Query = Query & " qta_uni,"
                                    Query = Query & " prezzo_variabile,"
                                    Query = Query & " inizio_idprezzo,"
                                    Query = Query & " fine_idprezzo"
                                    Query = Query & " )"
                                    Query = Query & " values"
                                    Query = Query & " ("
                                    Query = Query & " 0,"
                                    Query = Query & " " & IdListino.ToString & ","
                                    ' The stored importo is the gross Costo. The taxable part
                                    ' comes from CalcImponibile and the VAT amount from
                                    ' ScorporoIva, both called on Costo with -1. The price applies
                                    ' from sysdate with no end date, qta_uni 1 and idstato 0.
                                    Query = Query & " " & IvaArticolo.CalcImponibile(Costo, -1).ToString.Replace(",", ".") & ","
                                    Query = Query & " " & IvaArticolo.IdIva.ToString & ","
                                    Query = Query & " " & Costo.ToString.Replace(",", ".") & ","
                                    Query = Query & " " & IvaArticolo.ScorporoIva(Costo, -1).ToString.Replace(",", ".") & ","
                                    Query = Query & " null,"
                                    Query = Query & " null,"
                                    Query = Query & " 1,"
                                    Query = Query & " 0,"
                                    Query = Query & " sysdate,"
                                    Query = Query & " null"
                                    Query = Query & " )"

                                    ' The call names IDPREZZO as the column to return, and its
                                    ' return value is taken as the new price id.
                                    NewIdPrezzo = Connection.ExecuteNonQuery(Query, "IDPREZZO", False)
                                End If
                            Else
                                ' When several prices match, the first row's idprezzo is used.
                                NewIdPrezzo = RecordSet.Fields("idprezzo").Value
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any error along the way returns 0. Inserts that already ran before the error are
                ' not undone by this method.
                NewIdPrezzo = 0
            End Try
        End If
        Return NewIdPrezzo
    End Function

    ''' <summary>
    ''' Reads the next value of the Oracle sequence seq_idlistino. Gives 1 when no row or a null
    ''' comes back; an exception of the query reaches the caller.
    ''' </summary>
    Private Function GetNewIDLISTINO() As Long
        Dim nID As Long = 0

        Try
            Dim Query As String = "select seq_idlistino.nextval as idlistino from dual"

            Dim RecordSet As IRecordSet = Connection.ExecuteQuery(Query)
            If Not RecordSet.EOF Then
                If Not RecordSet.Fields("idlistino").IsNull Then
                    nID = RecordSet.Fields("idlistino").Value
                Else
                    nID = 1
                End If
            Else
                nID = 1
            End If
            RecordSet.Close()
        Catch ex As Exception
            Throw
        End Try

        Return nID
    End Function
#End Region

#Region "AGGIORNAMENTO VENDITE"
    ''' <summary>
    ''' Finds the movement row of the sale through GetIdMovFromIdVend. It then searches the grid for
    ''' the first row with the same article id and serial, and writes that row's GIACENZA into
    ''' qta_prec_tot. Returns True only when that update ran without an exception; no movement, no
    ''' matching row or a failed update all give False.
    ''' </summary>
    Private Function UpdateQtaPrec(ByVal Vendita As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal ConnectionMov As IConnection) As Boolean
        Dim lRet As Boolean = False
        Dim IdMov As Long = GetIdMovFromIdVend(Vendita.IdVend, ConnectionMov)

        Dim Query As String = ""

        Dim GiacenzaNew As Decimal = 0

        If IdMov > 0 Then
            ' Rows whose first cell is Nothing are skipped, and the loop stops at the first row
            ' that matches.
            For Each Riga As DataGridViewRow In Me.dgvInventario.Rows
                If Not Riga.Cells(0).Value Is Nothing Then
                    Dim ArtInvent As ClassiArticolo.ClassiArticoli.clsArticolo = CType(CType(Riga, System.Windows.Forms.DataGridViewRow).Cells(GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                    If ArtInvent.IdArticolo = Vendita.Articolo.IdArticolo AndAlso ArtInvent.IdSeriale = Vendita.Articolo.IdSeriale Then
                        Try
                            GiacenzaNew = CType(CType(Riga, System.Windows.Forms.DataGridViewRow).Cells(GetColumnIndex("GIACENZA")).Value, Decimal)
                            ' The table is chosen by the same test used in GetIdMovFromIdVend, so
                            ' the idmov found there is updated in the same table.
                            If nIdTipDocInventario = clsDocumento.DefTipiDocumento.MOV_STORAGE Then
                                ' The quantity is written as a numeric literal with a dot as
                                ' decimal separator, whatever the current culture.
                                Query = "update movimenti set qta_prec_tot = " & GiacenzaNew.ToString.Replace(",", ".") & " where idmov = " & IdMov.ToString
                            Else
                                Query = "update movimenti_prov set qta_prec_tot = " & GiacenzaNew.ToString.Replace(",", ".") & " where idmov = " & IdMov.ToString
                            End If

                            ConnectionMov.ExecuteNonQuery(Query, False)
                            lRet = True
                        Catch ex As Exception
                            lRet = False
                        End Try

                        Exit For
                    End If
                End If
            Next
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Returns "E" when the row's GIACENZA is less than or equal to its GIACENZA_NEW, and "U" when
    ''' it is greater. For example 5 and 7 give "E", 7 and 5 give "U", and equal values give "E". An
    ''' empty string comes back when no row matches or the comparison throws.
    ''' </summary>
    Private Function GetTipMovEntUsc(ByVal Vendita As ClassiArticolo.ClassiArticoli.clsRigaDocumento) As String
        Dim TipoMov As String = ""

        For Each Riga As DataGridViewRow In Me.dgvInventario.Rows
            If Not Riga.Cells(0).Value Is Nothing Then
                Dim ArtInvent As ClassiArticolo.ClassiArticoli.clsArticolo = CType(CType(Riga, System.Windows.Forms.DataGridViewRow).Cells(GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                If ArtInvent.IdArticolo = Vendita.Articolo.IdArticolo AndAlso ArtInvent.IdSeriale = Vendita.Articolo.IdSeriale Then
                    ' The two cell values are compared as Objects, so an empty or non-numeric cell
                    ' can throw. The exception is swallowed and TipoMov keeps its empty value.
                    Try
                        'se la qta della giacenza new e' superiore alla giacenza di quel momento allora ho uno E
                        If CType(Riga, System.Windows.Forms.DataGridViewRow).Cells(GetColumnIndex("GIACENZA")).Value <= _
                            CType(Riga, System.Windows.Forms.DataGridViewRow).Cells(GetColumnIndex("GIACENZA_NEW")).Value Then
                            TipoMov = "E"
                        Else
                            TipoMov = "U"
                        End If
                    Catch ex As Exception
                    End Try

                    Exit For
                End If
            End If
        Next

        Return TipoMov
    End Function

    ''' <summary>
    ''' Returns the idmov of the first row found for the sale, from movimenti or movimenti_prov
    ''' depending on nIdTipDocInventario. No row, a null idmov or any error gives 0, and callers
    ''' treat only values above 0 as found.
    ''' </summary>
    Private Function GetIdMovFromIdVend(ByVal IdVend As Long, ByVal ConnectionMov As IConnection) As Long
        Dim IdMov As Long = 0
        Try
            Dim Query As String = ""
            Dim RecordSet As IRecordSet = Nothing
            If nIdTipDocInventario = clsDocumento.DefTipiDocumento.MOV_STORAGE Then
                Query = "select idmov from movimenti where idvend = " & IdVend.ToString
            Else
                Query = "select idmov from movimenti_prov where idvend = " & IdVend.ToString
            End If
            RecordSet = ConnectionMov.ExecuteQuery(Query)
            If Not RecordSet.EOF AndAlso Not RecordSet.Fields("idmov").IsNull Then
                IdMov = RecordSet.Fields("idmov").Value
            End If
        Catch ex As Exception
            IdMov = 0
        End Try

        Return IdMov
    End Function

#End Region

    ''' <summary>
    ''' Lets the quantity box move the editing cell to the GIACENZA_NEW column of a neighbouring
    ''' row. Enter or Return goes down and Up goes up. A single row whose first cell is Nothing is
    ''' stepped over, and leaving the grid's edge ends editing.
    ''' </summary>
    Private Sub txtQta_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtQta.KeyDown
        If txtQta.Enabled Then
            If Not Me.RowSelected Is Nothing Then
                Dim row As Integer = Me.RowSelected.Index
                If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                    ' Suppressing the key stops Enter or Up from also being handled by the text
                    ' box itself.
                    e.SuppressKeyPress = True
                    ' RowCount - 1 is the last row index. Pressing Enter on the last row clears
                    ' the selection and closes the edit instead of moving.
                    If RowSelected.Index < dgvInventario.RowCount - 1 Then
                        If Not dgvInventario.Rows(RowSelected.Index + 1).Cells(0).Value Is Nothing Then
                            dgvInventario.ClearSelection()
                            Try
                                dgvInventario.CurrentCell = dgvInventario.Rows(RowSelected.Index + 1).Cells(GetColumnIndex("GIACENZA_NEW"))
                                dgvInventario.Rows(RowSelected.Index).Selected = True
                            Catch ex As Exception
                            End Try
                        Else
                            ' When the next row is empty, the row after it is used if it exists.
                            ' With RowCount 10 and index 7, row 8 is empty and 8 < 9, so the cell
                            ' moves to row 9. At index 8 with row 9 empty, 9 < 9 fails and the
                            ' edit closes.
                            If RowSelected.Index + 1 < dgvInventario.RowCount - 1 Then
                                dgvInventario.ClearSelection()
                                Try
                                    ' Only one empty row is stepped over. The target two rows down
                                    ' is not checked for content, and an error while setting the
                                    ' cell is ignored.
                                    dgvInventario.CurrentCell = dgvInventario.Rows(RowSelected.Index + 2).Cells(GetColumnIndex("GIACENZA_NEW"))
                                    dgvInventario.Rows(RowSelected.Index).Selected = True
                                Catch ex As Exception
                                End Try
                            Else
                                dgvInventario.ClearSelection()
                                ' There is no further row to move to, so editing ends and the
                                ' handler returns.
                                CloseEdit()
                                Exit Sub
                            End If
                        End If
                    Else
                        dgvInventario.ClearSelection()
                        CloseEdit()
                        Exit Sub
                    End If
                ElseIf e.KeyValue = 38 Then 'Freccia su
                    e.SuppressKeyPress = True
                    If RowSelected.Index > 0 Then
                        If Not dgvInventario.Rows(RowSelected.Index - 1).Cells(0).Value Is Nothing Then
                            dgvInventario.ClearSelection()
                            Try
                                dgvInventario.CurrentCell = dgvInventario.Rows(RowSelected.Index - 1).Cells(GetColumnIndex("GIACENZA_NEW"))
                                dgvInventario.Rows(RowSelected.Index).Selected = True
                            Catch ex As Exception
                            End Try
                        Else
                            ' Index - 1 > 0 makes sure Index - 2 is a valid row. On row 1, when
                            ' row 0 is empty, nothing happens and the edit stays open.
                            If RowSelected.Index - 1 > 0 Then
                                dgvInventario.ClearSelection()
                                Try
                                    dgvInventario.CurrentCell = dgvInventario.Rows(RowSelected.Index - 2).Cells(GetColumnIndex("GIACENZA_NEW"))
                                    dgvInventario.Rows(RowSelected.Index).Selected = True
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Else
                        ' On the first row, Up clears the selection and closes the edit.
                        dgvInventario.ClearSelection()
                        CloseEdit()
                    End If
                End If
            End If
        End If
    End Sub

End Class
