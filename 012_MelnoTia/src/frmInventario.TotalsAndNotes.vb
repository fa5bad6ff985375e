' Fills a totals grid with inventory figures for a period and manages a free-text note attached to
' documents. CreateTotaliInventarioInternal opens its own Oracle connection and finds the period
' start from the newest type-20 document. It then adds each article's gross ("L"), net ("N") and
' quantity ("Q") figures from a simulation table function, followed by the period's sales, into
' grid rows. Every grid write goes through SetTotaliInventario, which marshals to the UI thread
' and recomputes derived columns, and lStopThreads is checked between steps so a run can be
' abandoned. The note code creates oNota lazily and lets one button toggle between showing the
' note lines and writing the edited text back into them.
Imports System.Runtime.InteropServices
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo

Partial Public Class frmInventario

    Inherits ClassiInterfaccia.frmBase

#Region "Private Variable"

#End Region

#Region "Totali Inventario"

    ''' <summary>
    ''' Runs the whole totals load, updating the grid row by row as data arrives. Every call that
    ''' touches controls goes through an Invoke-aware helper, so this method can run on a worker
    ''' thread. Any exception in the data steps jumps to the outer Catch and skips the remaining
    ''' steps, but the cleanup and the final FineTotaliInventario call below still run.
    ''' </summary>
    Private Sub CreateTotaliInventarioInternal()

        Dim cQuery As String = ""
        Dim oRecordSet As Priradex.Data.IRecordSet = Nothing

        ' A separate connection is built from the form's connection string rather than reusing
        ' Me.oConnection, so this work keeps its own connection while the form's stays free.
        Dim oConnection As New Priradex.Data.oracle.CConnectionOracle
        oConnection.ConnectionString = Me.oConnection.ConnectionString
        ' The check is case-insensitive because the string is trimmed and upper-cased before
        ' searching. A PASSWORD entry is appended only when the copied string has none.
        If Not oConnection.ConnectionString.Trim.ToUpper.Contains("PASSWORD=") Then
            oConnection.ConnectionString &= "PASSWORD=YOUR_PASSWORD;"
        End If
        Try

            If oConnection.Open Then
                ' Stays True until the end of the method, including after errors, because it is
                ' cleared only on the last line.
                lWorkingThread = True
                Dim nIddoc As Long = 0
                Dim dDataIniziale As Date
                dDataIniziale = Nothing
                If Not lStopThreads Then
                    ' MAX over an empty set returns one row holding NULL, so the IsNull check
                    ' below leaves nIddoc at 0 when no type-20 document exists.
                    cQuery = "select max(IDDOC) as IDDOC from V_DOCUMENTI where IDTIP_DOC = 20"
                    oRecordSet = oConnection.ExecuteQuery(cQuery)
                    If Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("iddoc").IsNull Then
                        nIddoc = CType(oRecordSet.Fields("iddoc").Value, Long)
                    End If
                    oRecordSet.Close()
                End If
                If Not lStopThreads AndAlso nIddoc > 0 Then
                    ' Reads the insert date of that newest document; it becomes the start of the
                    ' sales window and of the title shown above the grid.
                    cQuery = "select data_ins from V_DOCUMENTI where IDDOC = :pIDDOC"
                    oRecordSet = oConnection.ExecuteQuery(cQuery, New Priradex.Data.clsParameters(":pIDDOC", nIddoc))
                    If Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("data_ins").IsNull Then
                        ' A failed date conversion or title update is ignored here, so the rest of
                        ' the load still proceeds without a title.
                        Try
                            dDataIniziale = CType(oRecordSet.Fields("data_ins").Value, Date)
                            SetTotaliInventarioTITOLO("Totali Periodo DA " &
                                                      dDataIniziale.ToLongDateString & " " &
                                                      dDataIniziale.ToLongTimeString &
                                                      " A " & dDataInventario.ToLongDateString & " " &
                                                      dDataInventario.ToLongTimeString)
                        Catch ex As Exception

                        End Try
                    End If
                    oRecordSet.Close()
                End If
                ' With no starting document, dDataIniziale is left empty and the sales query
                ' further down is skipped entirely.
                If Not lStopThreads AndAlso nIddoc = 0 Then
                    dDataIniziale = Nothing
                End If
                ' Sends zero to INIZIALE for each of the three rows before any article data
                ' arrives. Because non-CONTATO columns accumulate, these calls add nothing to
                ' values already present.
                SetTotaliInventario("L", "INIZIALE", Decimal.Parse("0"))
                SetTotaliInventario("N", "INIZIALE", Decimal.Parse("0"))
                SetTotaliInventario("Q", "INIZIALE", Decimal.Parse("0"))

                If Not lStopThreads Then
                    cQuery = GetQuerySimulazione()
                    ' The simulation function is evaluated up to the inventory date, and it
                    ' returns one row per article.
                    oRecordSet = oConnection.ExecuteQuery(cQuery,
                                                            New Priradex.Data.clsParameters(":pFINO_ALLA_DATA", dDataInventario))
                    If Not oRecordSet.EOF Then
                        Do While Not oRecordSet.EOF
                            ' Recorded before this article's values are pushed, so it holds the
                            ' current article while its figures are added.
                            nIdArticoloTotali = CType(oRecordSet.Fields("IDARTICOLO").Value, Long)
                            ' Each call adds to the running column total. For example, three
                            ' articles with COSTO_LORDO_INIZIALE of 10, 5 and 2.5 leave 17.5 in
                            ' row L, column INIZIALE. A DBNull field turns into an empty string,
                            ' which makes Decimal.Parse throw and ends the run.
                            SetTotaliInventario("L", "INIZIALE",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_INIZIALE").Value.ToString()))
                            SetTotaliInventario("L", "ENTRATO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_ENTRATO").Value.ToString()))
                            SetTotaliInventario("L", "ENTRATO_AUTO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_ENTRATO_AUTO").Value.ToString()))
                            SetTotaliInventario("L", "ENTRATO_RESO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_ENTRATO_RESO").Value.ToString()))
                            SetTotaliInventario("L", "USCITO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_USCITO").Value.ToString()))
                            SetTotaliInventario("L", "DEPERITO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_DEPERITO").Value.ToString()))
                            SetTotaliInventario("L", "TRASFERIMENTI",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_TRASFERITO").Value.ToString()))
                            SetTotaliInventario("L", "CONSUMO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_CONSUMATO").Value.ToString()))
                            ' Adding to ATTESO also makes SetTotaliInventario recompute DIFFERENZA
                            ' and every tag-formula column for that row on each article.
                            SetTotaliInventario("L", "ATTESO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_LORDO_ATTESO").Value.ToString()))

                            SetTotaliInventario("N", "INIZIALE",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_INIZIALE").Value.ToString()))
                            SetTotaliInventario("N", "ENTRATO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_ENTRATO").Value.ToString()))
                            SetTotaliInventario("N", "ENTRATO_AUTO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_ENTRATO_AUTO").Value.ToString()))
                            SetTotaliInventario("N", "ENTRATO_RESO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_ENTRATO_RESO").Value.ToString()))
                            SetTotaliInventario("N", "USCITO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_USCITO").Value.ToString()))
                            SetTotaliInventario("N", "DEPERITO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_DEPERITO").Value.ToString()))
                            SetTotaliInventario("N", "TRASFERIMENTI",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_TRASFERITO").Value.ToString()))
                            SetTotaliInventario("N", "CONSUMO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_CONSUMATO").Value.ToString()))
                            SetTotaliInventario("N", "ATTESO",
                                                Decimal.Parse(oRecordSet.Fields("COSTO_NETTO_ATTESO").Value.ToString()))

                            SetTotaliInventario("Q", "INIZIALE",
                                                Decimal.Parse(oRecordSet.Fields("QTA_INIZIALE").Value.ToString()))
                            SetTotaliInventario("Q", "ENTRATO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_ENTRATA").Value.ToString()))
                            SetTotaliInventario("Q", "ENTRATO_AUTO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_ENTRATA_AUTO").Value.ToString()))
                            SetTotaliInventario("Q", "ENTRATO_RESO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_ENTRATA_RESO").Value.ToString()))
                            SetTotaliInventario("Q", "USCITO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_USCITA").Value.ToString()))
                            SetTotaliInventario("Q", "DEPERITO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_DEPERITA").Value.ToString()))
                            SetTotaliInventario("Q", "TRASFERIMENTI",
                                                Decimal.Parse(oRecordSet.Fields("QTA_TRASFERITA").Value.ToString()))
                            SetTotaliInventario("Q", "CONSUMO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_CONSUMATA").Value.ToString()))
                            SetTotaliInventario("Q", "ATTESO",
                                                Decimal.Parse(oRecordSet.Fields("QTA_ATTESA").Value.ToString()))

                            oRecordSet.MoveNext()
                        Loop
                    End If
                    oRecordSet.Close()
                    If Not lStopThreads Then
                        ' Runs only after all article rows have been read and the recordset is
                        ' closed.
                        CalcTotaleContato()
                    End If
                    If Not lStopThreads AndAlso nIddoc > 0 Then
                        ' The sales window runs from the newest type-20 document's insert date to
                        ' the inventory date, and both ends are inclusive in the query.
                        cQuery = GetQueryVendutoPeriodo()
                        Dim oParams As New Priradex.Data.clsParameters
                        oParams.Add(":pINIZIO", dDataIniziale)
                        oParams.Add(":pFINE", dDataInventario)
                        oRecordSet = oConnection.ExecuteQuery(cQuery, oParams)
                        ' The query is an aggregate with no GROUP BY, so it always yields exactly
                        ' one row. NVL turns an empty period into zeros, so the Parse calls get 0
                        ' rather than an empty value.
                        Do While Not oRecordSet.EOF

                            ' VENDUTO is one of the three columns that trigger the DIFFERENZA and
                            ' formula recomputation.
                            SetTotaliInventario("L", "VENDUTO", Decimal.Parse(oRecordSet.Fields("VENDUTO_LORDO").Value.ToString()))
                            SetTotaliInventario("N", "VENDUTO", Decimal.Parse(oRecordSet.Fields("VENDUTO_NETTO").Value.ToString()))
                            SetTotaliInventario("Q", "VENDUTO", Decimal.Parse(oRecordSet.Fields("VENDUTO_QTA").Value.ToString()))

                            oRecordSet.MoveNext()
                        Loop
                    End If

                    If Not lStopThreads Then
                        CalcTotaleContato()
                    End If
                    If Not lStopThreads Then
                        FineTotaliInventario()
                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception text is produced and then discarded, so a failed load leaves whatever
            ' totals were already written in the grid.
            ex.ToString()
        End Try

        Try
            ' Closing and disposing sit in separate Try blocks, so a failure while closing still
            ' lets Dispose run.
            If oConnection IsNot Nothing AndAlso oConnection.State = ConnectionState.Open Then
                oConnection.Close()
            End If
        Catch ex As Exception

        End Try

        Try
            If oConnection IsNot Nothing Then
                oConnection.Dispose()
            End If
        Catch ex As Exception
        End Try

        ' Called even after a stop or an error so the loading indicator is always hidden. On a
        ' normal run it has already been called once, and a second call just sets Visible to False
        ' again.
        FineTotaliInventario()
        lWorkingThread = False
    End Sub

    ''' <summary>
    ''' Builds one aggregate over sales lines joined to their document, price list entry and VAT
    ''' rate. It covers only documents of type 10 or 2 within the :pINIZIO to :pFINE window.
    ''' </summary>
    Private Function GetQueryVendutoPeriodo() As String
        Dim oSB As Text.StringBuilder = New Text.StringBuilder

        oSB.Append(" SELECT")
        ' The document-level percentage discount is taken off the already discounted amount. For
        ' example, IMPORTO_SCONTATO 200 with PERC_SCONTO 10 gives 200 - 200 / 100 * 10 = 180, and
        ' DECODE skips the division when the percentage is 0.
        oSB.Append(" nvl(SUM(VENDITE.IMPORTO_SCONTATO - DECODE(DOCUMENTI.PERC_SCONTO, 0, 0, VENDITE.IMPORTO_SCONTATO / 100 * DOCUMENTI.PERC_SCONTO)  ),0) AS VENDUTO_LORDO,")
        ' Net value is the list taxable price times quantity, minus F_CALC_IMPONIBILE applied to
        ' the line's discount value with the VAT rate and rounding. The same document percentage
        ' discount is then removed from that result.
        oSB.Append(" nvl(SUM((LISTINO.IMPONIBILE * VENDITE.QTA) - F_CALC_IMPONIBILE(VENDITE.VAL_SCONTO, IVA.PERC, IVA.ARROTONDAMENTO) - ")
        oSB.Append("     DECODE(DOCUMENTI.PERC_SCONTO, 0, 0, ((LISTINO.IMPONIBILE * VENDITE.QTA) - F_CALC_IMPONIBILE(VENDITE.VAL_SCONTO, IVA.PERC, IVA.ARROTONDAMENTO)) / 100 * DOCUMENTI.PERC_SCONTO)),0) AS VENDUTO_NETTO,")
        oSB.Append(" nvl(SUM(VENDITE.QTA),0) AS VENDUTO_QTA")
        oSB.Append(" FROM")
        oSB.Append(" V_DOCUMENTI DOCUMENTI, ")
        oSB.Append(" V_VENDITE VENDITE,")
        oSB.Append(" LISTINO,")
        oSB.Append(" IVA ")
        oSB.Append(" WHERE ")
        oSB.Append(" (DOCUMENTI.IDTIP_DOC = 10 OR DOCUMENTI.IDTIP_DOC = 2)")
        oSB.Append(" AND")
        ' When FlagScaricoImmediato is False, both documents and sales lines must also have
        ' IDSTATO = 0. When it is True, the state filter is dropped and only the dates limit the
        ' rows.
        If FlagScaricoImmediato() Then
            oSB.Append(" DOCUMENTI.DATA_INS >= :pINIZIO  AND DOCUMENTI.DATA_INS <= :pFINE ")
        Else
            oSB.Append(" DOCUMENTI.IDSTATO = 0 AND DOCUMENTI.DATA_INS >= :pINIZIO  AND DOCUMENTI.DATA_INS <= :pFINE ")
        End If
        oSB.Append(" AND ")
        If FlagScaricoImmediato() Then
            oSB.Append(" vendite.DATA_INS >= :pINIZIO  AND vendite.DATA_INS <= :pFINE ")
        Else
            oSB.Append(" vendite.IDSTATO = 0 AND vendite.DATA_INS >= :pINIZIO  AND vendite.DATA_INS <= :pFINE ")
        End If
        oSB.Append(" AND ")
        ' The joins use the old comma-style FROM list, so these three equalities are what link the
        ' four sources; removing one would produce a cross product.
        oSB.Append(" VENDITE.IDDOC = DOCUMENTI.IDDOC")
        oSB.Append(" AND")
        oSB.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
        oSB.Append(" AND")
        oSB.Append(" LISTINO.IDIVA = IVA.IDIVA")
        Return oSB.ToString()
    End Function

    ''' <summary>
    ''' Selects the per-article movement columns from the table function F_TABLE_SIMULAZIONE_CST,
    ''' called with the cut-off date and the constant 1. The loop above reads only the INIZIALE
    ''' through ATTESO columns and IDARTICOLO by name.
    ''' </summary>
    Private Function GetQuerySimulazione() As String
        Dim oSB As Text.StringBuilder = New Text.StringBuilder

        oSB.Append(" SELECT")
        oSB.Append(" IDARTICOLO,")
        oSB.Append(" COSTO_LORDO,")
        oSB.Append(" COSTO_NETTO,")
        oSB.Append(" COSTO_LORDO_INIZIALE,")
        oSB.Append(" COSTO_LORDO_ENTRATO,")
        oSB.Append(" COSTO_LORDO_ENTRATO_AUTO,")
        oSB.Append(" COSTO_LORDO_ENTRATO_RESO,")
        oSB.Append(" COSTO_LORDO_USCITO,")
        oSB.Append(" COSTO_LORDO_DEPERITO,")
        oSB.Append(" COSTO_LORDO_TRASFERITO,")
        oSB.Append(" COSTO_LORDO_CONSUMATO,")
        oSB.Append(" COSTO_LORDO_ATTESO,")
        ' The counted and difference columns are constant zeros and are never read by the loop.
        ' Counted values reach the grid only through the CONTATO column handled in
        ' SetTotaliInventario.
        oSB.Append(" 0 AS COSTO_LORDO_CONTATO,")
        oSB.Append(" 0 AS COSTO_LORDO_DIFF,")
        oSB.Append(" QTA_INIZIALE,")
        oSB.Append(" QTA_ENTRATA,")
        oSB.Append(" QTA_ENTRATA_AUTO,")
        oSB.Append(" QTA_ENTRATA_RESO,")
        oSB.Append(" QTA_USCITA,")
        oSB.Append(" QTA_DEPERITA,")
        oSB.Append(" QTA_TRASFERITA,")
        oSB.Append(" QTA_CONSUMATA,")
        oSB.Append(" QTA_ATTESA,")
        oSB.Append(" 0 QTA_CONTATA,")
        oSB.Append(" 0 QTA_DIFF,")
        oSB.Append(" COSTO_NETTO_INIZIALE,")
        oSB.Append(" COSTO_NETTO_ENTRATO,")
        oSB.Append(" COSTO_NETTO_ENTRATO_AUTO,")
        oSB.Append(" COSTO_NETTO_ENTRATO_RESO,")
        oSB.Append(" COSTO_NETTO_USCITO,")
        oSB.Append(" COSTO_NETTO_DEPERITO,")
        oSB.Append(" COSTO_NETTO_TRASFERITO,")
        oSB.Append(" COSTO_NETTO_CONSUMATO,")
        oSB.Append(" COSTO_NETTO_ATTESO,")
        oSB.Append(" 0 AS COSTO_NETTO_CONTATO,")
        oSB.Append(" 0 AS COSTO_NETTO_DIFF")

        oSB.Append(" FROM")
        oSB.Append(" (")
        oSB.Append(" select * from TABLE(F_TABLE_SIMULAZIONE_CST(:pFINO_ALLA_DATA, 1))")
        oSB.Append(" ) CALCOLI_INVENTARIO")

        Return oSB.ToString()
    End Function

    Private Delegate Sub DelegateSetTotaliInventarioTITOLO(ByVal cTitolo As String)

    ''' <summary>
    ''' When called from a worker thread, Invoke re-enters this same method on the UI thread and
    ''' waits for it to finish before returning.
    ''' </summary>
    Private Sub SetTotaliInventarioTITOLO(ByVal cTitolo As String)
        If Me.InvokeRequired Then
            Me.Invoke(New DelegateSetTotaliInventarioTITOLO(AddressOf SetTotaliInventarioTITOLO), cTitolo)
        Else
            lblTitleTotali.Text = cTitolo
        End If
    End Sub

    Private Delegate Sub DelegateSetTotaliInventario(ByVal cTipo As String, ByVal cCol As String,
                                                     ByVal nValue As Decimal)

    ''' <summary>
    ''' Finds the first grid row whose TIPO cell equals cTipo and updates column cCol there. CONTATO
    ''' is overwritten, while every other column is added to. Any error is swallowed, so a missing
    ''' row or column just leaves the grid unchanged.
    ''' </summary>
    Private Sub SetTotaliInventario(ByVal cTipo As String, ByVal cCol As String, ByVal nValue As Decimal)
        Try
            If Me.InvokeRequired Then
                ' Invoke is synchronous, so the worker thread waits for each cell update in turn
                ' and the updates reach the grid in call order.
                Me.Invoke(New DelegateSetTotaliInventario(AddressOf SetTotaliInventario), cTipo, cCol, nValue)
            Else
                Try
                    For Each r As DataGridViewRow In dgvTotali.Rows
                        If r.Cells("TIPO").Value.ToString = cTipo Then
                            If cCol = "CONTATO" Then
                                r.Cells(cCol).Value = nValue
                            Else
                                r.Cells(cCol).Value += nValue
                            End If
                            ' DIFFERENZA is counted minus expected. For example, CONTATO 120 and
                            ' ATTESO 100 give 20. It is refreshed only when one of these three
                            ' columns changes, not on every addition.
                            If cCol = "CONTATO" OrElse cCol = "ATTESO" OrElse cCol = "VENDUTO" Then
                                Dim nCONTATO As Decimal = CType(r.Cells("CONTATO").Value, Decimal)
                                Dim nATTESO As Decimal = CType(r.Cells("ATTESO").Value, Decimal)
                                r.Cells("DIFFERENZA").Value = nCONTATO - nATTESO

                                Try
                                    ' Every column with a Tag is treated as a two-operand formula
                                    ' of the form "<column><op><column>", and it is evaluated
                                    ' against the current row.
                                    For Each oColFormula As DataGridViewColumn In dgvTotali.Columns
                                        If oColFormula.Tag IsNot Nothing Then
                                            Try
                                                Dim cTAGFormula As String = oColFormula.Tag.ToString()
                                                Dim nV1 As Decimal = 0
                                                Dim nV2 As Decimal = 0
                                                Dim cOP As String = ""
                                                For Each oCol As DataGridViewColumn In dgvTotali.Columns
                                                    ' The first column in grid order whose name prefixes
                                                    ' the tag supplies the left operand. The single
                                                    ' character after it is the operator, and the
                                                    ' remaining text must start with the right operand's
                                                    ' column name.
                                                    If cTAGFormula.StartsWith(oCol.Name) Then
                                                        nV1 = CType(r.Cells(oCol.Name).Value, Decimal)
                                                        cTAGFormula = cTAGFormula.Substring(oCol.Name.Length).Trim()
                                                        cOP = cTAGFormula.Substring(0, 1)
                                                        cTAGFormula = cTAGFormula.Substring(1).Trim
                                                        Exit For
                                                    End If
                                                Next
                                                ' For example, a Tag "CONTATO / ATTESO" with CONTATO
                                                ' 50 and ATTESO 200 gives nV1 = 50, cOP = "/" and
                                                ' nV2 = 200. If no column name matches, that operand
                                                ' stays 0.
                                                For Each oCol As DataGridViewColumn In dgvTotali.Columns
                                                    If cTAGFormula.StartsWith(oCol.Name) Then
                                                        nV2 = CType(r.Cells(oCol.Name).Value, Decimal)
                                                        Exit For
                                                    End If
                                                Next
                                                Try
                                                    Dim nRIS As Decimal = 0
                                                    If cOP = "+" Then
                                                        nRIS = nV1 + nV2
                                                    ElseIf cOP = "-" Then
                                                        nRIS = nV1 - nV2
                                                    ElseIf cOP = "*" Then
                                                        nRIS = nV1 * nV2
                                                    ElseIf cOP = "/" Then
                                                        ' A zero divisor throws, and the inner Catch then
                                                        ' leaves that formula cell unchanged. Otherwise the
                                                        ' quotient is kept to 6 decimal places.
                                                        nRIS = nV1 / nV2
                                                        nRIS = Math.Round(nRIS, 6)
                                                    End If
                                                    ' Tags listed in oListColPercentuale store the
                                                    ' result scaled by 100. In the example above, 0.25
                                                    ' would be shown as 25.
                                                    If oListColPercentuale.ContainsKey(oColFormula.Tag) Then
                                                        r.Cells(oColFormula.Name).Value = nRIS * 100
                                                    Else
                                                        r.Cells(oColFormula.Name).Value = nRIS
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            ' Only the first row whose TIPO matches is updated.
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
                ' Clears the selection after every update so no cell appears highlighted while
                ' totals refresh.
                dgvTotali.ClearSelection()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides the loading picture from any thread by re-entering itself on the UI thread when
    ''' needed.
    ''' </summary>
    Private Sub FineTotaliInventario()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf FineTotaliInventario))
            Else
                pctLoadingTotali.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Note"

    ''' <summary>
    ''' Looks up the lowest IDTIPO whose description is 'Nota Documento', using the form's own
    ''' connection. oNota is created only when that ID is positive, so if none is found oNota stays
    ''' Nothing and the next caller tries again.
    ''' </summary>
    Private Sub InitTiponota()
        Try
            Dim nIdTipo As Long = 0
            Dim cQuery As String = "select MIN(IDTIPO) as IDTIPO from TIPO_NOTE_DOCUMENTI where DESCR = 'Nota Documento'"
            Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cQuery)
            If Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("idtipo").IsNull Then
                nIdTipo = CType(oRecordSet.Fields("idtipo").Value, Long)
            End If
            oRecordSet.Close()
            If nIdTipo > 0 Then
                oNota = New clsNota("NOTE_DOCUMENTI", "IDDOC", 0, nIdTipo, Me.Connection)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Shows the note box over other controls and fills it from oNota.Righe in enumeration order,
    ''' joining the values with new lines.
    ''' </summary>
    Private Sub VisualizzaNote()
        If oNota Is Nothing Then
            InitTiponota()
        End If

        If oNota IsNot Nothing Then
            txtNote.Size = New Size(567, 69)
            txtNote.Visible = True
            txtNote.BringToFront()
            txtNote.Text = ""
            For Each rigaNota As DictionaryEntry In oNota.Righe
                Dim dr As DictionaryEntry = rigaNota
                ' A newline is added only when the text built so far is not blank. For example,
                ' entries "", "a" produce just "a", so leading blank lines are not kept.
                txtNote.Text &= IIf(txtNote.Text.Trim = "", "", vbNewLine) & dr.Value.ToString
            Next
            ' Focus is requested only while the box is enabled.
            If txtNote.Enabled Then
                txtNote.Focus()
            End If
        End If
    End Sub

    Private Sub NascondiNote()
        txtNote.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds oNota.Righe from the text box, numbering lines from 1 with the count before each
    ''' insert. Three lines get keys 1, 2 and 3, and an empty box leaves Righe empty. Lines can
    ''' still be read while the box is hidden.
    ''' </summary>
    Private Sub ImpostaNote()
        If oNota Is Nothing Then
            InitTiponota()
        End If
        If oNota IsNot Nothing Then
            oNota.Righe.Clear()
            For Each s As String In txtNote.Lines
                oNota.Righe.Add(oNota.Righe.Count + 1, s)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Acts as a toggle. If the box is hidden it shows the stored note; otherwise it hides the box
    ''' and saves its lines back into oNota. Nothing happens when no note type could be found.
    ''' </summary>
    Private Sub btnNote_Click(sender As Object, e As EventArgs) Handles btnNote.Click
        If oNota Is Nothing Then
            InitTiponota()
        End If
        If oNota IsNot Nothing Then
            If txtNote.Visible = False Then
                VisualizzaNote()
            Else
                NascondiNote()
                ImpostaNote()
            End If
        End If
    End Sub

#End Region

End Class
