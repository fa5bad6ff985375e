' Fills the article search grid in one of two ways, then lays out the pair of grids that work
' together. When a barcode or field filter is set and TabListaArticoli already holds rows,
' LoadArticoli walks that recordset and copies the matching rows into a fresh
' DataTableListArticolo. Otherwise it clears both and reloads them with a SQL query against
' ViewDiRicerca, or against V_RICERCA_ARTICOLI when that name is blank. dgvRow shows the data,
' while dgvHeader holds one row of blank cells whose columns mirror dgvRow in name, width and
' visibility. The method runs between RemovehandlersGrids and AddhandlersGrids and clears
' lFirstLoad and lFirstLoadEmpty near its end, so the first-load-only steps run once. Last, it
' rebuilds the column context menu and may open the search editor on the filtered field.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports System.Windows.Forms
Imports System.Drawing
Imports ImageResizer

Partial Public Class usrSearchArticolo
    Inherits UserControl

#Region "Caricamento dati"

    ''' <summary>
    ''' Reloads the grid from the current filter state: BarCodeToSearch, FieldFilterName with
    ''' FiledFilterValue, IdAnagraficaFilter, IdCatGiacenzaFilter, the negative-articles list and
    ''' the check boxes. RemovehandlersGrids runs first and AddhandlersGrids runs last, so whatever
    ''' they detach stays detached while the data source, columns and menu change.
    ''' </summary>
    Public Sub LoadArticoli()
        RemovehandlersGrids()

        ' The selection is cleared before the data source changes. lLoading is set here and is
        ' reset to False only on the last line of the method.
        dgvRow.ClearSelection()
        lLoading = True

        ' The horizontal scroll position is captured now and written back to both grids near the
        ' end, after rebinding and any column rebuild, so the view returns to the same horizontal
        ' offset.
        Dim oHorizontalScrollingOffset As Integer = dgvHeader.HorizontalScrollingOffset

        ' Both flags start True and are replaced by CheckExistsFieldNameListaColonne in whichever
        ' branch runs. Later they decide whether the supplier filter may read IDANAGRAFICA and
        ' whether the IDARTICOLO and IDANAGRAFICA columns get hidden.
        Dim lCheckIdAnagrafica As Boolean = True
        Dim lCheckIdArticolo As Boolean = True

        ' In-memory path. It is taken only when a barcode or field filter is set and a previous
        ' load left TabListaArticoli populated, and it filters those rows without a new query.
        ' When TabListaArticoli is Nothing, as on the first call or after a failed query, the
        ' query path below runs instead, even with the same filters.
        If (BarCodeToSearch.Trim <> "" OrElse FieldFilterName.Trim <> "") AndAlso TabListaArticoli IsNot Nothing Then

            lCheckIdAnagrafica = CheckExistsFieldNameListaColonne("IDANAGRAFICA")
            lCheckIdArticolo = CheckExistsFieldNameListaColonne("IDARTICOLO")

            ' The previous pass left the record pointer at EOF, so it is rewound before the loop
            ' reads rows again.
            TabListaArticoli.MoveFirst()

            ' The new, empty table gets the same column names and data types as the loaded
            ' recordset, in the same order, so each ItemArray copied below lines up column for
            ' column. Only name and type are carried over.
            DataTableListArticolo = New DataTable

            For Each oColumn As DataColumn In CType(TabListaArticoli, DataTable).Columns
                Dim oNewColumn As New DataColumn(oColumn.ColumnName, oColumn.DataType)
                DataTableListArticolo.Columns.Add(oNewColumn)
            Next


            ' Each row starts as accepted and is then narrowed, in this order, by the barcode or
            ' field test, the supplier test, the stock category test and the negative-articles
            ' test. Every test after the first runs only while lAdd is still True.
            While (Not TabListaArticoli.EOF)
                Dim lAdd As Boolean = True

                ' Barcode test. The trimmed barcode must equal, exactly and case-sensitively, the
                ' text of at least one of BAR_CODE, BAR_CODE_FORNITORE and CODICE_CATALOGO,
                ' counting only the columns present in the configured list; the nested Ifs cover
                ' the eight combinations. The stored values are not trimmed. Example: with
                ' BAR_CODE and CODICE_CATALOGO configured and BarCodeToSearch " 8001 ", a row with
                ' BAR_CODE 9999 and CODICE_CATALOGO 8001 is kept.
                If BarCodeToSearch.Trim <> "" Then

                    If CheckExistsFieldNameListaColonne("BAR_CODE") Then
                        If CheckExistsFieldNameListaColonne("BAR_CODE_FORNITORE") Then
                            If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then

                                lAdd = (TabListaArticoli.Fields("BAR_CODE").Value.ToString = BarCodeToSearch.Trim OrElse TabListaArticoli.Fields("BAR_CODE_FORNITORE").Value.ToString = BarCodeToSearch.Trim OrElse TabListaArticoli.Fields("CODICE_CATALOGO").Value.ToString = BarCodeToSearch.Trim)

                            Else
                                lAdd = (TabListaArticoli.Fields("BAR_CODE").Value.ToString = BarCodeToSearch.Trim OrElse TabListaArticoli.Fields("BAR_CODE_FORNITORE").Value.ToString = BarCodeToSearch.Trim)

                            End If
                        Else
                            If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then
                                lAdd = (TabListaArticoli.Fields("BAR_CODE").Value.ToString = BarCodeToSearch.Trim OrElse TabListaArticoli.Fields("CODICE_CATALOGO").Value.ToString = BarCodeToSearch.Trim)

                            Else
                                lAdd = (TabListaArticoli.Fields("BAR_CODE").Value.ToString = BarCodeToSearch.Trim)

                            End If

                        End If
                    Else
                        If CheckExistsFieldNameListaColonne("BAR_CODE_FORNITORE") Then
                            If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then
                                lAdd = (TabListaArticoli.Fields("BAR_CODE_FORNITORE").Value.ToString = BarCodeToSearch.Trim OrElse TabListaArticoli.Fields("CODICE_CATALOGO").Value.ToString = BarCodeToSearch.Trim)

                            Else
                                lAdd = (TabListaArticoli.Fields("BAR_CODE_FORNITORE").Value.ToString = BarCodeToSearch.Trim)

                            End If
                        Else
                            If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then
                                lAdd = (TabListaArticoli.Fields("CODICE_CATALOGO").Value.ToString = BarCodeToSearch.Trim)

                            Else
                                ' None of the three barcode columns is configured, so the barcode
                                ' cannot exclude any row.
                                lAdd = True

                            End If

                        End If
                    End If

                ElseIf FieldFilterName.Trim <> "" Then
                    ' Field filter test. A Nothing filter value keeps every row, a String value is
                    ' matched as text, and any other type goes to the database similarity check
                    ' below.
                    If FiledFilterValue IsNot Nothing Then
                        ' Comparing with the type of a string literal tests whether the value is a
                        ' String. Matching is a case-insensitive substring search after trimming
                        ' both sides: filter vite matches the field text Vite M6 because VITE M6
                        ' contains VITE. A blank string keeps the row.
                        If FiledFilterValue.GetType Is ".".GetType Then
                            If FiledFilterValue.ToString.Trim <> "" Then
                                lAdd = (TabListaArticoli.Fields(FieldFilterName).Value.ToString().ToUpper().Trim.Contains(FiledFilterValue.ToString().Trim().ToUpper()) = True)
                            Else
                                lAdd = True
                            End If
                        Else
                            ' Non-string filter: one query per row asks Oracle's
                            ' UTL_MATCH.EDIT_DISTANCE_SIMILARITY, a score from 0 to 100, to
                            ' compare the filter with the field value. A null field drops the row
                            ' before any query runs. Any exception, whether from the query or from
                            ' reading the field, keeps the row.
                            Try
                                If TabListaArticoli.Fields(FieldFilterName).IsNull Then
                                    lAdd = False
                                Else

                                    Dim oSqlParameters As New clsParameters
                                    oSqlParameters.Add(":pFILTER", FiledFilterValue)
                                    oSqlParameters.Add(":pVALUE", TabListaArticoli.Fields(FieldFilterName).Value)
                                    Dim oRsMatch As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT UTL_MATCH.EDIT_DISTANCE_SIMILARITY(:pFILTER, :pVALUE) AS NUM_MATCH FROM DUAL", oSqlParameters)
                                    ' The row is kept only when a result row exists, its NUM_MATCH
                                    ' is not null and it is above zero. The recordset is closed
                                    ' right after the test.
                                    lAdd = (Not oRsMatch.EOF AndAlso Not oRsMatch.Fields("num_match").IsNull AndAlso oRsMatch.Fields("num_match").Value > 0)
                                    oRsMatch.Close()
                                End If
                            Catch ex As Exception
                                lAdd = True
                            End Try

                        End If
                    Else
                        lAdd = True
                    End If
                End If

                ' The supplier filter applies only when IDANAGRAFICA is a configured column,
                ' IdAnagraficaFilter is positive and chkAnagrafica is checked. When
                ' chkArticoliAbituali is also checked, CheckExistIdFornitorieAbituale must also
                ' return True for the row's IDARTICOLO and that supplier.
                If lAdd Then
                    If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then
                        lAdd = (TabListaArticoli.Fields("IDANAGRAFICA").Value = IdAnagraficaFilter)
                        If lAdd AndAlso chkArticoliAbituali.Checked Then
                            lAdd = CheckExistIdFornitorieAbituale(TabListaArticoli.Fields("IDARTICOLO").Value, IdAnagraficaFilter)
                        End If
                    End If
                End If


                ' A positive IdCatGiacenzaFilter requires an equal IDCAT_GIACENZA, and a value of
                ' zero or less turns this test off. Unlike the supplier filter, this field read
                ' has no configured-column check in front of it.
                If lAdd AndAlso IdCatGiacenzaFilter > 0 Then
                    lAdd = (TabListaArticoli.Fields("IDCAT_GIACENZA").Value = IdCatGiacenzaFilter)
                End If

                ' When the negative-articles check box is visible and checked and
                ' oListaArticoliNegativi has entries, only rows whose IDARTICOLO is in that list
                ' survive. An empty or Nothing list turns the test off rather than hiding every
                ' row.
                If lAdd AndAlso oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                    lAdd = oListaArticoliNegativi.Contains(TabListaArticoli.Fields("IDARTICOLO").Value)
                End If

                If lAdd Then
                    ' The current row is found by RecordPointer in CurrentDataRows, and its values
                    ' are copied into the new table. TabListaArticoli itself is left unchanged as
                    ' the source for later in-memory filters.
                    Dim oDataRow As DataRow = TabListaArticoli.CurrentDataRows(TabListaArticoli.RecordPointer)
                    DataTableListArticolo.Rows.Add(oDataRow.ItemArray)
                End If

                ' The pointer advances whether or not the row was kept; without this step the
                ' While loop would never reach EOF.
                TabListaArticoli.MoveNext()
            End While

            ' Sorting the default view orders the grid by the filtered field, as most of the
            ' field-filter query variants do with ORDER BY.
            If FieldFilterName.Trim <> "" Then
                DataTableListArticolo.DefaultView.Sort = FieldFilterName
            End If

            ' Binding the copy leaves TabListaArticoli holding the last query result, so a later
            ' filter change narrows from that result again.
            dgvRow.DataSource = DataTableListArticolo

        Else


            ' Query path. Both tables are cleared before the Try, so if building or running the
            ' query throws they stay Nothing. The empty Catch then skips the rebinding, dgvRow
            ' keeps its previous DataSource, and the next call queries again because
            ' TabListaArticoli is Nothing.
            DataTableListArticolo = Nothing
            TabListaArticoli = Nothing


            Try
                Dim oSQL As System.Text.StringBuilder = Nothing
                Dim oParam As clsParameters = Nothing

                ' The select list comes from GetColonneQueryRicerca and is inserted as text into
                ' every SELECT built below.
                Dim cColonneQuery As String = GetColonneQueryRicerca()

                lCheckIdAnagrafica = CheckExistsFieldNameListaColonne("IDANAGRAFICA")
                lCheckIdArticolo = CheckExistsFieldNameListaColonne("IDARTICOLO")

                ' Every variant below repeats the same choice of view name: ViewDiRicerca when it
                ' is not blank, otherwise V_RICERCA_ARTICOLI. That name qualifies the columns and
                ' fills the #VIEW# placeholder of the correlated subqueries.
                oSQL = New System.Text.StringBuilder

                ' Barcode query. The WHERE clause is a parenthesised OR of equality tests, one per
                ' configured barcode column, all bound to the single :pBAR_CODE parameter, which
                ' receives the untrimmed BarCodeToSearch. Example with the default view and
                ' BAR_CODE plus CODICE_CATALOGO configured: WHERE ( V_RICERCA_ARTICOLI.BAR_CODE =
                ' :pBAR_CODE OR V_RICERCA_ARTICOLI.CODICE_CATALOGO = :pBAR_CODE ).
                If BarCodeToSearch.Trim <> "" Then
                    oSQL.Append("SELECT " & cColonneQuery)
                    oSQL.Append(" FROM " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca))

                    oParam = New clsParameters
                    oSQL.Append(" WHERE ")

                    If CheckExistsFieldNameListaColonne("BAR_CODE") Then
                        oSQL.Append(" (")
                        oParam.Add(":pBAR_CODE", BarCodeToSearch)
                        oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".BAR_CODE = :pBAR_CODE")


                        If CheckExistsFieldNameListaColonne("BAR_CODE_FORNITORE") Then
                            oSQL.Append(" OR ")
                            oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".BAR_CODE_FORNITORE = :pBAR_CODE")
                        End If

                        If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then
                            oSQL.Append(" OR ")
                            oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".CODICE_CATALOGO = :pBAR_CODE")
                        End If

                        oSQL.Append(" )")

                    Else
                        If CheckExistsFieldNameListaColonne("BAR_CODE_FORNITORE") Then

                            oSQL.Append(" (")
                            oParam.Add(":pBAR_CODE", BarCodeToSearch)
                            oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".BAR_CODE_FORNITORE = :pBAR_CODE")

                            If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then
                                oSQL.Append(" OR ")
                                oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".CODICE_CATALOGO = :pBAR_CODE")
                            End If

                            oSQL.Append(" )")

                        Else
                            If CheckExistsFieldNameListaColonne("CODICE_CATALOGO") Then

                                oSQL.Append(" (")
                                oParam.Add(":pBAR_CODE", BarCodeToSearch)

                                oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".CODICE_CATALOGO = :pBAR_CODE")

                                oSQL.Append(" )")


                            End If

                        End If
                    End If

                    ' Every condition after the barcode group starts with AND, because the group
                    ' already opens the WHERE clause.
                    If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then
                        oParam.Add(":pIDANAGRAFICA", IdAnagraficaFilter)
                        oSQL.Append(" AND IDANAGRAFICA = :pIDANAGRAFICA")
                        If chkArticoliAbituali.Checked Then
                            ' #VIEW# is replaced with the view name so the EXISTS subquery
                            ' correlates with the outer row: the article's supplier must appear
                            ' for that article in FORNITORI_ABITUALI.
                            oSQL.Append(" AND EXISTS (SELECT NULL FROM FORNITORI_ABITUALI WHERE FORNITORI_ABITUALI.IDARTICOLO = #VIEW#.IDARTICOLO AND FORNITORI_ABITUALI.IDFORNITORE = #VIEW#.IDANAGRAFICA)".Replace("#VIEW#", IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca)))
                        End If
                    End If

                    ' The stock category condition binds :pIDCAT_GIACENZA and is left out when the
                    ' filter is zero or less.
                    If IdCatGiacenzaFilter > 0 Then
                        oSQL.Append(" AND IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                        oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                    End If

                    ' Unless lViewCancellati is set, only articles whose ARTICOLI row has IDSTATO
                    ' 0 are returned. The EXISTS joins on IDARTICOLO.
                    If Not lViewCancellati Then
                        oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                    End If


                    ' The negative-articles list is written into the SQL as literal text from
                    ' GetStringListaArticoliNegativi inside an IN clause, not as a bound
                    ' parameter. The condition is skipped when that string is blank.
                    If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                        If GetStringListaArticoliNegativi.Trim <> "" Then
                            oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                        End If
                    End If

                    ' The parameterised overload is used only when at least one parameter was
                    ' added; otherwise the plain overload runs the text as it is. The barcode
                    ' query has no ORDER BY.
                    If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                        TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                    Else
                        TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                    End If
                ElseIf FieldFilterName.Trim <> "" Then

                    If FiledFilterValue IsNot Nothing Then
                        ' String filter value: a case-insensitive LIKE on the filtered column. The
                        ' value is uppercased and wrapped in percent signs, so bullone becomes
                        ' %BULLONE% and matches any value that contains it. The column name from
                        ' FieldFilterName is placed into the SQL as text, while the value is
                        ' bound.
                        If FiledFilterValue.GetType Is ".".GetType Then
                            If FiledFilterValue.ToString.Trim <> "" Then
                                oSQL.Append("SELECT " & cColonneQuery & " FROM ")
                                oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca))
                                oSQL.Append(" WHERE ")
                                oSQL.Append(" UPPER(" & FieldFilterName & ")" & " LIKE :pFILTER")

                                oParam = New clsParameters
                                oParam.Add(":pFILTER", "%" & FiledFilterValue.ToString.ToUpper & "%")
                                ' After the LIKE condition, each further filter is appended with
                                ' AND in this order: supplier, habitual supplier, stock category,
                                ' status, negative list.
                                If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then
                                    oParam.Add(":pIDANAGRAFICA", IdAnagraficaFilter)
                                    oSQL.Append(" AND IDANAGRAFICA = :pIDANAGRAFICA")
                                    If chkArticoliAbituali.Checked Then
                                        oSQL.Append(" AND EXISTS (SELECT NULL FROM FORNITORI_ABITUALI WHERE FORNITORI_ABITUALI.IDARTICOLO = #VIEW#.IDARTICOLO AND FORNITORI_ABITUALI.IDFORNITORE = #VIEW#.IDANAGRAFICA)".Replace("#VIEW#", IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca)))
                                    End If
                                End If

                                If IdCatGiacenzaFilter > 0 Then
                                    oSQL.Append(" AND IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                    oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                                End If

                                If Not lViewCancellati Then
                                    oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                End If

                                If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                    If GetStringListaArticoliNegativi.Trim <> "" Then
                                        oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                    End If
                                End If

                                ' The results are ordered by the filtered column.
                                oSQL.Append(" ORDER BY " & FieldFilterName)

                                If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                                    TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                                Else
                                    TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                                End If
                            Else

                                ' Blank string filter value: there is no text condition. The first
                                ' filter present must open with WHERE and the rest with AND, so
                                ' the code takes one of three shapes: led by the supplier filter,
                                ' else by the stock category filter, else by the status and
                                ' negative-list conditions.
                                oSQL.Append("SELECT " & cColonneQuery & " FROM ")
                                oSQL.Append(IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca))

                                ' oParam starts as Nothing so that, when no bound filter is added,
                                ' the unparameterised overload is chosen below.
                                oParam = Nothing

                                If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then

                                    oParam = New clsParameters

                                    oParam.Add(":pIDANAGRAFICA", IdAnagraficaFilter)

                                    oSQL.Append(" WHERE IDANAGRAFICA = :pIDANAGRAFICA")
                                    If chkArticoliAbituali.Checked Then
                                        oSQL.Append(" AND EXISTS (SELECT NULL FROM FORNITORI_ABITUALI WHERE FORNITORI_ABITUALI.IDARTICOLO = #VIEW#.IDARTICOLO AND FORNITORI_ABITUALI.IDFORNITORE = #VIEW#.IDANAGRAFICA)".Replace("#VIEW#", IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca)))
                                    End If

                                    If IdCatGiacenzaFilter > 0 Then
                                        oSQL.Append(" AND IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                        oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                                    End If

                                    If Not lViewCancellati Then
                                        oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                    End If

                                    If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                        If GetStringListaArticoliNegativi.Trim <> "" Then
                                            oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                        End If
                                    End If

                                    oSQL.Append(" ORDER BY " & FieldFilterName)

                                    If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                                        TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                                    Else
                                        TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                                    End If

                                Else


                                    ' Without a supplier filter, a positive stock category filter
                                    ' opens the WHERE clause.
                                    If IdCatGiacenzaFilter > 0 Then
                                        oParam = New clsParameters
                                        oSQL.Append(" WHERE IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                        oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                                        If Not lViewCancellati Then
                                            oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                        End If

                                        If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                            If GetStringListaArticoliNegativi.Trim <> "" Then
                                                oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                            End If
                                        End If
                                    Else

                                        ' With lViewCancellati set and no usable negative list,
                                        ' nothing is appended, so the query returns every row of
                                        ' the view, ordered by the filtered field.
                                        If lViewCancellati Then
                                            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                                If GetStringListaArticoliNegativi.Trim <> "" Then
                                                    oSQL.Append(" WHERE " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                                End If
                                            End If
                                        Else
                                            ' The status condition opens the WHERE clause, and the
                                            ' negative list, if any, follows with AND.
                                            oSQL.Append(" WHERE EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                                If GetStringListaArticoliNegativi.Trim <> "" Then
                                                    oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                                End If
                                            End If

                                        End If

                                    End If

                                    oSQL.Append(" ORDER BY " & FieldFilterName)

                                    If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                                        TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                                    Else
                                        TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                                    End If
                                End If

                            End If

                        Else

                            ' Non-string filter value. An inner query adds UTL_ORDINE, the
                            ' UTL_MATCH.EDIT_DISTANCE_SIMILARITY score between :pFILTER and the
                            ' filtered column, and keeps only rows scoring above 0; the status and
                            ' negative-list conditions sit inside it. The outer query applies the
                            ' supplier or stock category filter and orders by score descending,
                            ' then by the field, so closer matches come first.
                            oSQL.Append("SELECT " & cColonneQuery & " FROM")

                            oSQL.Append(" (")
                            oSQL.Append("  SELECT " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".*,")
                            ' The score is computed twice, once as a column for ordering and once
                            ' in the WHERE, because a select-list alias cannot be referenced in
                            ' the WHERE of the same query level.
                            oSQL.Append("  UTL_MATCH.EDIT_DISTANCE_SIMILARITY(:pFILTER, " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & "." & FieldFilterName & ") AS UTL_ORDINE")

                            oSQL.Append("  FROM " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca))
                            oSQL.Append("  WHERE ")
                            oSQL.Append("  UTL_MATCH.EDIT_DISTANCE_SIMILARITY(:pFILTER, " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & "." & FieldFilterName & ") " & "> 0")

                            If Not lViewCancellati Then
                                oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                            End If

                            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                If GetStringListaArticoliNegativi.Trim <> "" Then
                                    oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                End If
                            End If


                            oSQL.Append(" )")

                            ' oParam always holds at least :pFILTER here, so the parameterised
                            ' overload is the one used below.
                            oParam = New clsParameters

                            oParam.Add(":pFILTER", FiledFilterValue)
                            If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then
                                oParam.Add(":pIDANAGRAFICA", IdAnagraficaFilter)
                                ' These conditions open the outer WHERE and apply to the rows the
                                ' subquery returns.
                                oSQL.Append(" WHERE IDANAGRAFICA = :pIDANAGRAFICA")

                                If chkArticoliAbituali.Checked Then
                                    oSQL.Append(" AND EXISTS (SELECT NULL FROM FORNITORI_ABITUALI WHERE FORNITORI_ABITUALI.IDARTICOLO = #VIEW#.IDARTICOLO AND FORNITORI_ABITUALI.IDFORNITORE = #VIEW#.IDANAGRAFICA)".Replace("#VIEW#", IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca)))
                                End If

                                If IdCatGiacenzaFilter > 0 Then
                                    oSQL.Append(" AND IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                    oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                                End If
                            ElseIf IdCatGiacenzaFilter > 0 Then
                                oSQL.Append(" WHERE IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                            End If


                            oSQL.Append(" ORDER BY UTL_ORDINE DESC, " & FieldFilterName)

                            If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                                TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                            Else
                                TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                            End If

                        End If
                    Else

                        ' Nothing as the filter value: there is no text condition, and the query
                        ' takes the same three shapes as in the blank-string case, with one more
                        ' condition possible in the last shape.
                        oSQL.Append("SELECT " & cColonneQuery)
                        oSQL.Append(" FROM " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca))
                        oParam = Nothing

                        ' In the supplier shape, the stock category is appended before the
                        ' habitual-supplier EXISTS. All conditions are joined with AND, so this
                        ' order does not change which rows match.
                        If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then


                            oParam = New clsParameters
                            oParam.Add(":pIDANAGRAFICA", IdAnagraficaFilter)
                            oSQL.Append(" WHERE IDANAGRAFICA = :pIDANAGRAFICA")


                            If IdCatGiacenzaFilter > 0 Then
                                oSQL.Append(" AND IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                            End If

                            If chkArticoliAbituali.Checked Then
                                oSQL.Append(" AND EXISTS (SELECT NULL FROM FORNITORI_ABITUALI WHERE FORNITORI_ABITUALI.IDARTICOLO = #VIEW#.IDARTICOLO AND FORNITORI_ABITUALI.IDFORNITORE = #VIEW#.IDANAGRAFICA)".Replace("#VIEW#", IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca)))
                            End If

                            If Not lViewCancellati Then
                                oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                            End If

                            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                If GetStringListaArticoliNegativi.Trim <> "" Then
                                    oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                End If
                            End If

                            oSQL.Append(" ORDER BY " & FieldFilterName)


                            If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                                TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                            Else
                                TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                            End If


                        Else


                            If IdCatGiacenzaFilter > 0 Then
                                oParam = New clsParameters
                                oSQL.Append(" WHERE IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                                oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                                If Not lViewCancellati Then
                                    oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                End If

                                If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                    If GetStringListaArticoliNegativi.Trim <> "" Then
                                        oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                    End If
                                End If
                            Else

                                If lViewCancellati Then
                                    If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                        If GetStringListaArticoliNegativi.Trim <> "" Then
                                            oSQL.Append(" WHERE " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                        End If
                                    ElseIf lFirstLoadEmpty AndAlso Not ContestualeAbilitata Then
                                        oSQL.Append(" WHERE " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO = -1")

                                    End If
                                Else
                                    ' The status condition opens the WHERE clause. Either the
                                    ' negative list or the same -1 condition as above then follows
                                    ' with AND.
                                    oSQL.Append(" WHERE EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                    If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                        If GetStringListaArticoliNegativi.Trim <> "" Then
                                            oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                        End If
                                    ElseIf lFirstLoadEmpty AndAlso Not ContestualeAbilitata Then
                                        oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO = -1")

                                    End If

                                End If
                            End If

                            oSQL.Append(" ORDER BY " & FieldFilterName)

                            If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                                TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                            Else
                                TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                            End If
                        End If
                    End If
                Else

                    ' No barcode and no field filter: the query takes the same shapes as in the
                    ' Nothing-value case but has no ORDER BY, so the row order is left to the
                    ' database.
                    oSQL.Append("SELECT " & cColonneQuery)
                    oSQL.Append(" FROM " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca))
                    oParam = Nothing

                    If lCheckIdAnagrafica AndAlso IdAnagraficaFilter > 0 AndAlso chkAnagrafica.Checked Then

                        oParam = New clsParameters
                        oParam.Add(":pIDANAGRAFICA", IdAnagraficaFilter)
                        oSQL.Append(" WHERE IDANAGRAFICA = :pIDANAGRAFICA")

                        If IdCatGiacenzaFilter > 0 Then
                            oSQL.Append(" AND IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                            oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                        End If

                        If chkArticoliAbituali.Checked Then
                            oSQL.Append(" AND EXISTS (SELECT NULL FROM FORNITORI_ABITUALI WHERE FORNITORI_ABITUALI.IDARTICOLO = #VIEW#.IDARTICOLO AND FORNITORI_ABITUALI.IDFORNITORE = #VIEW#.IDANAGRAFICA)".Replace("#VIEW#", IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca)))
                        End If

                        If Not lViewCancellati Then
                            oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                        End If

                        If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                            If GetStringListaArticoliNegativi.Trim <> "" Then
                                oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                            End If
                        End If

                        If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                            TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                        Else
                            TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                        End If


                    Else
                        If IdCatGiacenzaFilter > 0 Then
                            oParam = New clsParameters
                            oSQL.Append(" WHERE IDCAT_GIACENZA = :pIDCAT_GIACENZA")
                            oParam.Add(":pIDCAT_GIACENZA", IdCatGiacenzaFilter)
                            If Not lViewCancellati Then
                                oSQL.Append(" AND EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                            End If

                            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                If GetStringListaArticoliNegativi.Trim <> "" Then
                                    oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                End If
                            End If


                        Else

                            If lViewCancellati Then
                                If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                    If GetStringListaArticoliNegativi.Trim <> "" Then
                                        oSQL.Append(" WHERE " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                    End If
                                ElseIf lFirstLoadEmpty AndAlso Not ContestualeAbilitata Then
                                    oSQL.Append(" WHERE " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO = -1")

                                End If
                            Else
                                oSQL.Append(" WHERE EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO AND IDSTATO = 0)")
                                If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 AndAlso chkCheckArticoliNegativi.Visible AndAlso chkCheckArticoliNegativi.Checked Then
                                    If GetStringListaArticoliNegativi.Trim <> "" Then
                                        oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & String.Format(".IDARTICOLO IN ({0})", GetStringListaArticoliNegativi))
                                    End If
                                ElseIf lFirstLoadEmpty AndAlso Not ContestualeAbilitata Then
                                    oSQL.Append(" AND " & IIf(ViewDiRicerca.Trim = "", "V_RICERCA_ARTICOLI", ViewDiRicerca) & ".IDARTICOLO = -1")

                                End If
                            End If
                        End If

                        If oParam IsNot Nothing AndAlso oParam.Parameters.Count > 0 Then
                            TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString, oParam)
                        Else
                            TabListaArticoli = Connection.ExecuteQuery(oSQL.ToString)
                        End If

                    End If
                End If

                ' The query result becomes the grid's table. The in-memory path reads
                ' TabListaArticoli again later, so a barcode or field filter set afterwards
                ' narrows this result without a new query.
                DataTableListArticolo = TabListaArticoli

                dgvRow.DataSource = DataTableListArticolo
            Catch ex As Exception

            End Try

        End If

        ' First load only: each grid column takes the Visible value of the oListaColonne entry
        ' whose Nome equals the column name. The search is linear and stops at the first match,
        ' and columns with no entry keep their default visibility.
        If lFirstLoad Then
            For Each oColonna As DataGridViewColumn In dgvRow.Columns

                Dim oItemColonna As clsItemColonna = Nothing
                For Each oDictionary As DictionaryEntry In oListaColonne
                    If CType(oDictionary.Value, clsItemColonna).Nome = oColonna.Name Then
                        oItemColonna = CType(oDictionary.Value, clsItemColonna)
                        dgvRow.Columns(oColonna.Name).Visible = oItemColonna.Visible
                        Exit For
                    End If
                Next

            Next
        End If

        ' Column setup runs only when binding produced columns. After a failed query on the first
        ' call, the grid can have none.
        If dgvRow.Columns.Count > 0 Then
            ' The ID columns are hidden whenever they are configured, whatever oListaColonne says,
            ' so their values stay in the data but are not shown.
            If lCheckIdArticolo Then dgvRow.Columns("IDARTICOLO").Visible = False
            If lCheckIdAnagrafica Then dgvRow.Columns("IDANAGRAFICA").Visible = False
            Try
                ' Each key of ColumnsShadows names a column to hide. Keys with no matching grid
                ' column are skipped, and any exception is ignored so the load continues.
                If ColumnsShadows IsNot Nothing AndAlso ColumnsShadows.Count > 0 Then
                    For Each item As DictionaryEntry In ColumnsShadows
                        Dim ColumnKey As String = item.Key.ToString
                        If dgvRow.Columns.Contains(ColumnKey) Then
                            dgvRow.Columns(ColumnKey).Visible = False
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            Try
                ' ColumnsFormats maps column names to clsItemColonna items, whose Format and Align
                ' become the column's default cell format and alignment. Errors here, such as a
                ' value that is not a clsItemColonna, are ignored.
                If ColumnsFormats IsNot Nothing AndAlso ColumnsFormats.Count > 0 Then
                    For Each item As DictionaryEntry In ColumnsFormats
                        Dim ColumnFormat As String = item.Key.ToString
                        If dgvRow.Columns.Contains(ColumnFormat) Then
                            dgvRow.Columns(ColumnFormat).DefaultCellStyle.Format = CType(item.Value, clsItemColonna).Format
                            dgvRow.Columns(ColumnFormat).DefaultCellStyle.Alignment = CType(item.Value, clsItemColonna).Align
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            ' The header grid is rebuilt when it has no columns or on the first load. On later
            ' reloads its columns and widths are kept as they are.
            If dgvHeader.Columns.Count = 0 OrElse lFirstLoad Then


                ' dgvHeader gets one text column per dgvRow column, in the same order, so column
                ' indices match between the two grids. The width code below indexes both grids
                ' with the same index.
                dgvHeader.Columns.Clear()
                dgvHeader.Rows.Clear()
                Dim owRow As New DataGridViewRow


                For Each oColumn As DataGridViewTextBoxColumn In dgvRow.Columns
                    Dim owColumn As New DataGridViewTextBoxColumn

                    Dim oItemColonna As clsItemColonna = Nothing
                    For Each oDictionary As DictionaryEntry In oListaColonne
                        If CType(oDictionary.Value, clsItemColonna).Nome = oColumn.Name Then
                            oItemColonna = CType(oDictionary.Value, clsItemColonna)
                            Exit For
                        End If
                    Next

                    ' The header text comes from the configured Desc when it is not blank;
                    ' otherwise TransformColumnNameToDesc derives it from DataPropertyName. The
                    ' same text is written to both grids.
                    If oItemColonna IsNot Nothing AndAlso oItemColonna.Desc.Trim <> "" Then
                        owColumn.HeaderText = oItemColonna.Desc
                        oColumn.HeaderText = oItemColonna.Desc

                    Else
                        owColumn.HeaderText = TransformColumnNameToDesc(oColumn.DataPropertyName)
                        oColumn.HeaderText = TransformColumnNameToDesc(oColumn.DataPropertyName)

                    End If

                    ' Name, width, visibility and auto-size mode are copied so each header column
                    ' sits directly above its data column. The header cells are centred and wrap
                    ' their text.
                    owColumn.Name = oColumn.Name
                    owColumn.Width = oColumn.Width
                    owColumn.Visible = oColumn.Visible

                    owColumn.AutoSizeMode = oColumn.AutoSizeMode

                    owColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    owColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True

                    dgvHeader.Columns.Add(owColumn)
                    ' Each column adds one blank cell to the single header row.
                    Dim oWCell As New DataGridViewTextBoxCell
                    oWCell.Value = ""
                    owRow.Cells.Add(oWCell)

                Next

                ' The row is added once, after all columns exist, and is then made editable.
                dgvHeader.Rows.Add(owRow)
                owRow.ReadOnly = False

                ' Print configuration: widths come from the configuration, not from the content.
                ' Auto-sizing is turned off and the grids are refreshed. Each header column then
                ' gets its configured Width when that is positive, otherwise its current width,
                ' and the chosen width is applied at the same index in both grids.
                If ConfigurazioneDiStampa Then


                    dgvHeader.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    dgvRow.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    dgvHeader.Refresh()
                    dgvRow.Refresh()



                    ' The SortedList is keyed by column index, so the widths stay in index order.
                    ' Each index occurs once, so Add never meets a duplicate key.
                    Dim oArrayHeaderWidth As New Collections.SortedList

                    For Each oColumn As DataGridViewColumn In dgvHeader.Columns

                        Dim oItemColonna As clsItemColonna = Nothing
                        For Each oDictionary As DictionaryEntry In oListaColonne
                            If CType(oDictionary.Value, clsItemColonna).Nome = oColumn.Name Then
                                oItemColonna = CType(oDictionary.Value, clsItemColonna)
                                Exit For
                            End If
                        Next

                        If oItemColonna IsNot Nothing AndAlso oItemColonna.Width > 0 Then
                            oArrayHeaderWidth.Add(oColumn.Index, oItemColonna.Width)
                        Else
                            oArrayHeaderWidth.Add(oColumn.Index, dgvHeader.Columns(oColumn.Index).Width)
                        End If
                    Next

                    dgvHeader.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    dgvRow.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    For Each oDictionary As DictionaryEntry In oArrayHeaderWidth
                        Dim indice As Integer = CInt(oDictionary.Key)
                        Dim headerWidth As Integer = CInt(oDictionary.Value)
                        dgvHeader.Columns(indice).Width = headerWidth
                        dgvRow.Columns(indice).Width = headerWidth
                    Next
                Else
                    ' Normal mode: both grids are auto-sized to AllCells and refreshed so their
                    ' widths reflect the content. Each column then takes the larger of the header
                    ' width and the data width. Example: a header column 120 wide over a data
                    ' column 80 wide sets both to 120.
                    dgvHeader.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                    dgvRow.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                    dgvHeader.Refresh()
                    dgvRow.Refresh()
                    Dim oArrayHeaderWidth As New Collections.SortedList
                    For Each oColumn As DataGridViewColumn In dgvHeader.Columns
                        If dgvHeader.Columns(oColumn.Index).Width > dgvRow.Columns(oColumn.Index).Width Then
                            oArrayHeaderWidth.Add(oColumn.Index, dgvHeader.Columns(oColumn.Index).Width)
                        Else
                            oArrayHeaderWidth.Add(oColumn.Index, dgvRow.Columns(oColumn.Index).Width)
                        End If
                    Next

                    ' Auto-sizing is switched to None before the widths are assigned, so the
                    ' AllCells mode does not recompute and override them.
                    dgvHeader.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    dgvRow.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    For Each oDictionary As DictionaryEntry In oArrayHeaderWidth
                        Dim indice As Integer = CInt(oDictionary.Key)
                        Dim headerWidth As Integer = CInt(oDictionary.Value)
                        dgvHeader.Columns(indice).Width = headerWidth
                        dgvRow.Columns(indice).Width = headerWidth
                    Next
                End If
                ' The header panel height is the search box height plus the header grid's column
                ' header height plus the panel's vertical padding plus 2. For example, 20 + 23 + 6
                ' + 2 gives 51.
                pnlHeaders.Height = txtSearch.Height + dgvHeader.ColumnHeadersHeight + pnlHeaders.Padding.Vertical + 2
            End If
        End If

        ' From here on, reloads skip the first-load visibility pass and rebuild the header grid
        ' only when it has no columns.
        lFirstLoad = False

        ' The configuration is saved only when lConfigurazioneChanged is set.
        If lConfigurazioneChanged Then
            SaveConfigurazione()
        End If

        ' The offset captured at the start is restored on both grids, keeping the header and the
        ' data scrolled together.
        dgvHeader.HorizontalScrollingOffset = oHorizontalScrollingOffset

        dgvRow.HorizontalScrollingOffset = oHorizontalScrollingOffset

        If Not chkRicerca.Checked Then
            dgvRow.ClearSelection()
        End If

        ' The old column items' handlers are detached before the items are cleared, so discarded
        ' column items keep no delegate to this control. The cast to ToolStripMenuItem holds
        ' because only such items are added below. The command items were wired to
        ' CaptureMenuFunzioneItemClick, so removing CaptureMenuColonnaItemClick from them has no
        ' effect.
        If ContextMenuColonne.Items.Count > 0 Then
            For Each oMenuChild As ToolStripMenuItem In ContextMenuColonne.Items
                RemoveHandler oMenuChild.Click, AddressOf CaptureMenuColonnaItemClick
            Next
        End If

        ContextMenuColonne.Items.Clear()

        ' One check item is added per header column, skipping IDARTICOLO, IDANAGRAFICA and shadow
        ' columns. The item's Tag holds the column name for CaptureMenuColonnaItemClick, and its
        ' check mark mirrors the column's current visibility.
        For Each owColumn As DataGridViewColumn In dgvHeader.Columns

            If owColumn.Name <> "IDARTICOLO" AndAlso owColumn.Name <> "IDANAGRAFICA" AndAlso Not CheckColumnShadow(owColumn.Name) Then
                Dim oMenuRoot As New ToolStripMenuItem(owColumn.HeaderText)
                oMenuRoot.Tag = owColumn.Name
                oMenuRoot.Checked = owColumn.Visible

                AddHandler oMenuRoot.Click, AddressOf CaptureMenuColonnaItemClick

                ContextMenuColonne.Items.Add(oMenuRoot)
            End If
        Next

        ' The five command items follow the column items. Their Tags start with %, and all of them
        ' route to CaptureMenuFunzioneItemClick, so the Tag is the only thing that tells them
        ' apart.
        Dim oMenuColonnaTutti As New ToolStripMenuItem("Tutti")
        oMenuColonnaTutti.Tag = "%ALL"
        oMenuColonnaTutti.Checked = False

        AddHandler oMenuColonnaTutti.Click, AddressOf CaptureMenuFunzioneItemClick

        ContextMenuColonne.Items.Add(oMenuColonnaTutti)

        Dim oMenuColonnaNessuno As New ToolStripMenuItem("Nessuno")
        oMenuColonnaNessuno.Tag = "%NONE"
        oMenuColonnaNessuno.Checked = False

        AddHandler oMenuColonnaNessuno.Click, AddressOf CaptureMenuFunzioneItemClick

        ContextMenuColonne.Items.Add(oMenuColonnaNessuno)

        Dim oMenuColonnaInvert As New ToolStripMenuItem("Inverti")
        oMenuColonnaInvert.Tag = "%REVERSE"
        oMenuColonnaInvert.Checked = False

        AddHandler oMenuColonnaInvert.Click, AddressOf CaptureMenuFunzioneItemClick

        ContextMenuColonne.Items.Add(oMenuColonnaInvert)

        Dim oMenuColonnaSave As New ToolStripMenuItem("Salva configurazione")
        oMenuColonnaSave.Tag = "%SAVE"
        oMenuColonnaSave.Checked = False

        AddHandler oMenuColonnaSave.Click, AddressOf CaptureMenuFunzioneItemClick

        ContextMenuColonne.Items.Add(oMenuColonnaSave)

        Dim oMenuColonnaExit As New ToolStripMenuItem("Chiudi")
        oMenuColonnaExit.Tag = "%EXIT"
        oMenuColonnaExit.Checked = False

        AddHandler oMenuColonnaExit.Click, AddressOf CaptureMenuFunzioneItemClick

        ContextMenuColonne.Items.Add(oMenuColonnaExit)


        ' When a field filter is active and the search text box is hidden, the header cell of the
        ' filtered column is selected, MirrosGridSizesAndScroll is called for that column, and
        ' then OpenEditSearch runs. RowCount > 0 guards the Rows(0) access, and the Visible check
        ' avoids selecting a hidden cell. A header column named FieldFilterName must exist.
        If FieldFilterName.Trim <> "" AndAlso Not txtSearch.Visible AndAlso dgvHeader.RowCount > 0 AndAlso dgvHeader.Rows(0).Cells(FieldFilterName).Visible Then
            dgvHeader.Rows(0).Cells(FieldFilterName).Selected = True
            MirrosGridSizesAndScroll(dgvHeader, dgvRow, FieldFilterName)
            OpenEditSearch()
        End If

        ' The selection is cleared again after the header work, so the load ends with no data row
        ' selected.
        dgvRow.ClearSelection()

        ' The handlers are restored only now, after all binding, layout and menu changes.
        AddhandlersGrids()

        ' Both flags are reset last: lFirstLoadEmpty so the -1 condition is not added again, and
        ' lLoading to mark the reload as finished.
        lFirstLoadEmpty = False
        lLoading = False

    End Sub


#End Region

End Class
