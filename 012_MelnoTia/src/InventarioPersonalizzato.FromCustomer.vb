' Loads stock items into the inventory grid, overlays two edit boxes on the quantity and cost
' cells of the selected row, looks up an item's purchase price list for a supplier, and handles
' the exit and confirm buttons. InitArticoli first reads general settings into form state (whether
' costs are editable, cost decimals, default stock category), then builds one grid row per query
' row, optionally preceded by category header rows. When a provisional inventory is involved, it
' overwrites new quantities with the counted ones and recomputes the row totals. OpenEdit later
' reads that same state, using GetColumnIndex and GetLocationCell to find cells by their bound
' property name. Both buttons signal the totals thread through StopThreadTotali before anything
' else.
Imports ClassiArticolo.ClassiArticoli
Imports System.Threading
Imports ClassiInterfaccia

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Places txtQta over the GIACENZA_NEW cell and txtCosto over the COSTO_NEW cell of
    ''' RowSelected, loads the cell values into them, and focuses the quantity box. The row is
    ''' scrolled into view first, because GetLocationCell only counts displayed rows and columns.
    ''' </summary>
    Private Sub OpenEdit()

        If Not RowSelected.Displayed Then
            Try
                ' A row above the visible area becomes the first displayed row.
                If RowSelected.Index < dgvInventario.FirstDisplayedScrollingRowIndex Then
                    dgvInventario.FirstDisplayedScrollingRowIndex = RowSelected.Index
                Else
                    ' Makes the selected row the last one fully shown: index 30 with 10 rows
                    ' shown scrolls to row 21. Errors are reported by the message box below.
                    dgvInventario.FirstDisplayedScrollingRowIndex = RowSelected.Index - dgvInventario.DisplayedRowCount(False) + 1
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If

        ' Rows whose first cell holds no value get no edit boxes.
        If RowSelected.Cells(0).Value Is Nothing Then
            Return
        End If

        txtQta.Enabled = False
        ' The quantity mask always allows six decimals, whatever the item's rounding.
        txtQta.Mask = "###,###,##0.000000"
        txtQta.Number = RowSelected.Cells(GetColumnIndex("GIACENZA_NEW")).Value
        txtQta.Enabled = True
        txtQta.Location = GetLocationCell(RowSelected.Index, "GIACENZA_NEW")
        txtQta.Visible = True
        txtQta.BringToFront()

        txtCosto.Enabled = False
        ' Cost decimals come from the row's ARROTONDAMENTO, raised to at least 2, only when costs
        ' are not editable; otherwise, or when the cell is empty, the cost list rounding
        ' nArrotondamentoCosti read in InitArticoli is used. Example: ARROTONDAMENTO 1 becomes 2,
        ' "0".PadRight(2, "0") gives "00", and the mask is "###,###,##0.00".
        If RowSelected.Cells(GetColumnIndex("ARROTONDAMENTO")).Value IsNot Nothing Then
            Dim nArrotonda As Long
            nArrotonda = RowSelected.Cells(GetColumnIndex("ARROTONDAMENTO")).Value
            If nArrotonda < 2 Then
                nArrotonda = 2
            End If


            If lEditPrezzi = False Then
                txtCosto.Mask = "###,###,##0." & "0".PadRight(nArrotonda, "0")
            Else
                txtCosto.Mask = "###,###,##0." & "0".PadRight(nArrotondamentoCosti, "0")

            End If

        Else
            ' PadRight never shortens, so a rounding of 0 or 1 still yields one decimal digit "0".
            txtCosto.Mask = "###,###,##0." & "0".PadRight(nArrotondamentoCosti, "0")
        End If
        txtCosto.Number = RowSelected.Cells(GetColumnIndex("COSTO_NEW")).Value
        ' The cost box is always shown but accepts input only when editing purchase prices is
        ' enabled.
        txtCosto.Enabled = lEditPrezzi
        txtCosto.Location = GetLocationCell(RowSelected.Index, "COSTO_NEW")
        txtCosto.Visible = True
        txtCosto.BringToFront()

        ' Selecting all the text lets the first keystroke replace the old quantity.
        txtQta.Select()
        txtQta.SelectAll()

    End Sub


    ''' <summary>
    ''' Linear search over the grid columns for the first one bound to the given DataPropertyName.
    ''' When none matches, Nothing converts to 0 for an Integer, which is also the first column's
    ''' index.
    ''' </summary>
    Private Function GetColumnIndex(ByVal DataPropertyName As String) As Integer
        For Each col As DataGridViewColumn In dgvInventario.Columns
            If col.DataPropertyName = DataPropertyName Then
                Return col.Index
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the screen point of a cell identified by bound property name. An index of 0, either
    ''' from no match or from a field in the first column, gives the point (0, 0) instead of a
    ''' computed location.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal DataPropertyName As String) As Point
        Dim nIdxColumn As Integer = GetColumnIndex(DataPropertyName)
        Dim oPointReturn As New Point(0, 0)

        If nIdxColumn > 0 Then
            oPointReturn = GetLocationCell(nRow, nIdxColumn)
        End If

        Return oPointReturn

    End Function


    ''' <summary>
    ''' Adds up the widths of displayed columns before nCol and the heights of displayed rows before
    ''' nRow, then offsets the sum by the grid's Left and Top, so the result is in the coordinates
    ''' of the grid's container. Example: columns 0 and 1 displayed with widths 50 and 80, no
    ''' dividers, 10 pixels of the first scrolled column hidden, nCol 2 gives x = 130 - 10 = 120
    ''' before the grid offset.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal nCol As Integer) As Point
        Dim _x As Single
        Dim _y As Single

        ' The divider width of the target column added here is subtracted again below, so it
        ' cancels out.
        _x = dgvInventario.Columns.Item(nCol).DividerWidth
        _y = dgvInventario.ColumnHeadersHeight + dgvInventario.Rows.Item(0).DividerHeight

        ' The loop runs up to nCol, but the i < nCol test leaves the target column itself out.
        For i As Integer = 0 To nCol
            If i < nCol AndAlso dgvInventario.Columns(i).Displayed Then
                _x += (dgvInventario.Columns.Item(i).Width + dgvInventario.Columns.Item(i).DividerWidth)
            End If
        Next
        _x -= (dgvInventario.FirstDisplayedScrollingColumnHiddenWidth + dgvInventario.Columns.Item(nCol).DividerWidth)

        ' Only displayed rows count, so rows scrolled off the top add nothing. Example: header 25,
        ' rows 20 high, rows 10 and 11 displayed, nRow 12 gives y = 25 + 40 = 65.
        For i As Integer = 0 To nRow
            If i < nRow AndAlso dgvInventario.Rows.Item(i).Displayed Then
                _y += (dgvInventario.Rows.Item(i).Height + dgvInventario.Rows.Item(i).DividerHeight)
            End If
        Next


        Return New Point(_x + dgvInventario.Left, _y + dgvInventario.Top)

    End Function

    ''' <summary>
    ''' Wraps the form's oConnection field; the stock-category block in InitArticoli uses the field
    ''' directly, and both reach the same object.
    ''' </summary>
    Private Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Private Function InitFornitoriArticoliProvvisorio() As Generic.Dictionary(Of Long, Long)
        Dim oDicReturn As New Generic.Dictionary(Of Long, Long)
        Dim oRecordReturn As Priradex.Data.IRecordSet
        Dim nIdArticolo As Long
        Dim nIdAnagrafica As Long

        If nIdDocInventarioProvvisorio > 0 Then
            Dim strBuilder As New Text.StringBuilder
            strBuilder.Append("SELECT")
            strBuilder.Append(" VENDITE .IDARTICOLO,")
            strBuilder.Append(" LISTINI_ARTICOLI.IDANAGRAFICA")
            strBuilder.Append(" FROM")
            strBuilder.Append(" VENDITE, LISTINO, LISTINI_ARTICOLI,")
            strBuilder.Append(" (")
            strBuilder.Append(" SELECT")
            strBuilder.Append(" VENDITE.IDARTICOLO,")
            strBuilder.Append(" MIN(VENDITE.IDVEND) AS IDVEND")
            strBuilder.Append(" FROM")
            strBuilder.Append(" VENDITE  ")
            strBuilder.Append(" WHERE")
            strBuilder.Append(" VENDITE.IDDOC = :pIDDOC ")
            strBuilder.Append(" GROUP BY")
            strBuilder.Append(" VENDITE.IDARTICOLO")
            strBuilder.Append(" ORDER BY")
            strBuilder.Append(" VENDITE.IDARTICOLO")
            strBuilder.Append(" ) LISTINI_APPLICATI")
            strBuilder.Append(" WHERE")
            strBuilder.Append(" VENDITE.IDDOC = :pIDDOC")
            strBuilder.Append(" AND")
            strBuilder.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
            strBuilder.Append(" AND")
            strBuilder.Append(" LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO")
            strBuilder.Append(" AND")
            strBuilder.Append(" VENDITE.IDVEND = LISTINI_APPLICATI.IDVEND")

            oRecordReturn = Connection.ExecuteQuery(strBuilder.ToString(), New Priradex.Data.clsParameters(":pIDDOC", nIdDocInventarioProvvisorio))

            Do While Not oRecordReturn.EOF

                nIdArticolo = IIf(oRecordReturn.Fields("IDARTICOLO").IsNull, 0, oRecordReturn.Fields("IDARTICOLO").Value)
                nIdAnagrafica = IIf(oRecordReturn.Fields("IDANAGRAFICA").IsNull, 0, oRecordReturn.Fields("IDANAGRAFICA").Value)
                ' Null ids read as 0 and are skipped; a repeated item keeps its first supplier.
                If nIdArticolo > 0 AndAlso nIdAnagrafica > 0 AndAlso Not oDicReturn.ContainsKey(nIdArticolo) Then
                    oDicReturn.Add(nIdArticolo, nIdAnagrafica)
                End If

                oRecordReturn.MoveNext()

            Loop

            oRecordReturn.Close()

        End If

        Return oDicReturn

    End Function

    ''' <summary>
    ''' Rebuilds the grid from the database while a progress window shows the count. Any exception
    ''' sets lErrorLoadinArticoli, closes the progress window and reports the error, leaving already
    ''' added rows in place. The row loop also stops as soon as lErrorLoadinArticoli becomes true.
    ''' </summary>
    Private Sub InitArticoli()
        Dim AddingRow As DataGridViewRow

        InitGrid()

        lErrorLoadinArticoli = False

        Dim oWait As ClassiInterfaccia.frmProgressBar = Nothing

        Try
            Dim strQuery As String = ""
            Dim oRecordArticoli As Priradex.Data.IRecordSet = Nothing


            Dim ListaMessaggi As New Collection
            oWait = New ClassiInterfaccia.frmProgressBar
            oWait.ApplyHourglassImage()
            oWait.InfoText = "Caricamento..."
            oWait.Show()
            oWait.Value = 0
            ' Lets the progress window paint before the first query blocks the UI thread.
            My.Application.DoEvents()

            strQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_ACQUISTO'"
            oRecordArticoli = Connection.ExecuteQuery(strQuery)
            ' A missing property or null value allows cost editing; otherwise only the exact text
            ' "ABILITATO" enables it.
            If oRecordArticoli.EOF OrElse oRecordArticoli.Fields("VALORE").IsNull Then
                lEditPrezzi = True
            Else
                lEditPrezzi = (oRecordArticoli.Fields("VALORE").Value).ToString = "ABILITATO"
            End If
            oRecordArticoli.Close()

            ' MAX with NVL always returns one row, and gives 2 decimals when no type-1 list
            ' exists.
            strQuery = "select nvl(max(ARROTONDAMENTO),2) as ARROTONDAMENTO from TIPO_LISTINO where IDTIPO_LISTINO = 1"
            oRecordArticoli = Connection.ExecuteQuery(strQuery)

            If Not oRecordArticoli.EOF Then
                nArrotondamentoCosti = oRecordArticoli.Fields("arrotondamento").Value
            End If
            oRecordArticoli.Close()

            ' Default stock category used by the query for items with no stock rows. It is 2, or 6
            ' when FLG_EDIT_CATGIACENZA is enabled, and then the numeric MAGAZZINO_VENDITA value
            ' if present. Example: "4" gives 4, "abc" leaves 6. Errors here are ignored, keeping
            ' whatever value was reached.
            Dim nProgrCatGiacenza As Long = 2

            Try
                Dim bFlg As Boolean = False
                Dim oRecordTest As Priradex.Data.IRecordSet
                oRecordTest = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_CATGIACENZA' AND VALORE = 'ABILITATO'")
                If Not oRecordTest.EOF Then
                    bFlg = True
                    nProgrCatGiacenza = 6
                End If
                oRecordTest.Close()

                If bFlg Then
                    oRecordTest = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO_VENDITA'")
                    If Not oRecordTest.EOF AndAlso Not oRecordTest.Fields("VALORE").IsNull AndAlso IsNumeric((oRecordTest.Fields("VALORE").Value).ToString) Then
                        nProgrCatGiacenza = (oRecordTest.Fields("VALORE").Value).ToString
                    End If
                    oRecordTest.Close()
                End If
            Catch ex As Exception

            End Try

            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo

            ' Kept in form state; computed before the item query so it reflects the same
            ' provisional document.
            ListaArticoliEFornitoriModificaProvvisorio = InitFornitoriArticoliProvvisorio()

            strQuery = ""
            strQuery &= " select"
            strQuery &= " c.descr as categoria,"
            strQuery &= " a.idarticolo,"
            strQuery &= " r.descrizione_estesa as descr,"
            strQuery &= " a.nome,"
            strQuery &= " a.idudm,"
            strQuery &= " a.scala_udm,"
            strQuery &= " a.idcategoria,"
            strQuery &= " nvl(a.bar_code,'') as bar_code,"
            strQuery &= " a.idstato,"
            strQuery &= " a.decimali,"
            strQuery &= " a.idflag_seriale,"
            strQuery &= " a.idtipo_giacenza,"
            strQuery &= " a.vendibile,"
            strQuery &= " nvl(a.idmodello_articolo,0) as idmodello_articolo,"
            strQuery &= " a.prezzo_variabile,"
            strQuery &= " a.validita_articolo,"
            strQuery &= " (select nvl(max(idfornitore),0) from fornitori_abituali where idarticolo = a.idarticolo) as idfornitore_default,"
            ' qta_provvisoria exists only in these two cases, and the reading below checks the
            ' same condition. For a provisional document it sums previous total plus movement
            ' quantity, negated for type 'U'. Example: qta_prec_tot 10, qta 3, tipo 'U' gives 7;
            ' any other tipo gives 13.
            If nIdDocInventarioProvvisorio > 0 Then
                strQuery &= " nvl((select sum(mp.qta_prec_tot + (nvl(mp.qta,0) * decode(mp.tipo,'U',-1,1))) as qta_prov from movimenti_prov mp, v_vendite vp where vp.iddoc = " & nIdDocInventarioProvvisorio.ToString & " and vp.idarticolo = a.idarticolo and vp.idvend = mp.idvend),0) as qta_provvisoria,"
            ElseIf nIdTipDocInventario = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then
                strQuery &= " (select sum(QTA_CONTATA) from BACK_INVENTARIO_PROVVISORIO where IDARTICOLO = a.idarticolo) as qta_provvisoria,"
            End If
            strQuery &= String.Format(" nvl(g.idcat_giacenza, {0}) as idcat_giacenza,", nProgrCatGiacenza.ToString)
            strQuery &= " nvl(g.qta,0) as qta"
            strQuery &= " from"
            ' Keeps only items with idstato 0 and stock type 1 that have an 'E' causal type and
            ' appear in the search view. Stock is outer-joined, so items without stock still
            ' appear with qta 0, and stock in two categories yields two rows for one item.
            strQuery &= " (select idarticolo, descrizione_estesa from v_ricerca_articoli group by idarticolo, descrizione_estesa) r, articoli a, categoria_articoli c, "
            strQuery &= " ("
            strQuery &= " select"
            strQuery &= " idarticolo,"
            strQuery &= " idcat_giacenza,"
            strQuery &= " sum(qta) as qta"
            strQuery &= " from"
            strQuery &= " giacenze"
            strQuery &= " where"
            strQuery &= " idstato = 1"
            strQuery &= " and"
            strQuery &= " idanagrafica = 1"
            strQuery &= " group by"
            strQuery &= " idarticolo,"
            strQuery &= " idcat_giacenza"
            strQuery &= " order by"
            strQuery &= " idarticolo, idcat_giacenza"
            strQuery &= " ) g,"
            strQuery &= " ("
            strQuery &= " select idarticolo "
            strQuery &= " from "
            strQuery &= " articoli_tipo_causale "
            strQuery &= " where "
            strQuery &= " tipo_movimento = 'E' "
            strQuery &= " and"
            strQuery &= " idtipo_causale <> 0"
            strQuery &= " order by idarticolo"
            strQuery &= " ) tc"
            strQuery &= " where"
            strQuery &= " a.idstato = 0"
            strQuery &= " and "
            strQuery &= " a.idtipo_giacenza = 1"
            strQuery &= " and "
            strQuery &= " a.idcategoria = c.idcategoria"
            strQuery &= " and "
            strQuery &= " a.idarticolo = g.idarticolo(+)"
            strQuery &= " and "
            strQuery &= " a.idarticolo = tc.idarticolo"
            strQuery &= " and "
            strQuery &= " a.idarticolo = r.idarticolo"
            strQuery &= " order by"
            strQuery &= " c.descr,"
            strQuery &= " a.descr"

            oRecordArticoli = Connection.ExecuteQuery(strQuery)
            Dim strCatAts As String = ""

            ' RecordCount sets the progress maximum, so the counter reads "n di total".
            oWait.MaxValue = Convert.ToInt64(oRecordArticoli.RecordCount)

            Do While Not oRecordArticoli.EOF AndAlso Not lErrorLoadinArticoli
                oWait.Value += 1
                oWait.InfoText = "Caricamento..." & oWait.Value.ToString & " di " & oWait.MaxValue.ToString
                My.Application.DoEvents()

                oArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo(oRecordArticoli.Fields("idarticolo").Value, (oRecordArticoli.Fields("descr").Value).ToString, (oRecordArticoli.Fields("nome").Value).ToString, (oRecordArticoli.Fields("bar_code").Value).ToString, oRecordArticoli.Fields("idudm").Value, oRecordArticoli.Fields("scala_udm").Value, oRecordArticoli.Fields("idcategoria").Value, oRecordArticoli.Fields("idtipo_giacenza").Value, oRecordArticoli.Fields("idflag_seriale").Value, oRecordArticoli.Fields("decimali").Value, oRecordArticoli.Fields("vendibile").Value = 0, oRecordArticoli.Fields("idstato").Value, oRecordArticoli.Fields("prezzo_variabile").Value > 0, oRecordArticoli.Fields("prezzo_variabile").Value = 2, (oRecordArticoli.Fields("validita_articolo").Value).ToString, oRecordArticoli.Fields("idmodello_articolo").Value, Connection)

                If Not oRecordArticoli.Fields("idfornitore_default").IsNull Then
                    oArticolo.IdFornitoreDefault = oRecordArticoli.Fields("idfornitore_default").Value
                End If

                ' The query is ordered by category description, so a change in this text marks the
                ' start of a new category; a header row is added only when chkCategoria is
                ' checked.
                If strCatAts <> (oRecordArticoli.Fields("categoria").Value).ToString Then
                    strCatAts = (oRecordArticoli.Fields("categoria").Value).ToString

                    If chkCategoria.Checked Then


                        Dim oRow As DataGridViewRow = CreateRow(oArticolo.Categoria)

                        dgvInventario.Rows.Add(oRow)

                    End If

                End If

                ' CreateRow can return Nothing, and such records add no row.
                AddingRow = CreateRow(oArticolo, oRecordArticoli.Fields("qta").Value, oRecordArticoli.Fields("idcat_giacenza").Value)

                If AddingRow IsNot Nothing Then
                    dgvInventario.Rows.Add(AddingRow)


                    ' Replaces the new quantity with the counted one, and sets QTA_MOV to the
                    ' absolute difference from current stock. Example: GIACENZA 10, counted 7
                    ' gives QTA_MOV 3. Totals are cost or net price times new quantity, with
                    ' differences from the expected totals; errors in these products are ignored
                    ' and leave the earlier values.
                    If nIdDocInventarioProvvisorio > 0 OrElse nIdTipDocInventario = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then
                        If Not oRecordArticoli.Fields("qta_provvisoria").IsNull Then
                            Dim nQtaProvvisoria As Decimal = oRecordArticoli.Fields("qta_provvisoria").Value
                            AddingRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value = nQtaProvvisoria
                            AddingRow.Cells(GetColumnIndex("QTA_MOV")).Value = Math.Abs(AddingRow.Cells(GetColumnIndex("GIACENZA")).Value - AddingRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value)
                            Try
                                AddingRow.Cells(GetColumnIndex("TOT_LORDO")).Value = AddingRow.Cells(GetColumnIndex("COSTO_NEW")).Value * AddingRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                                AddingRow.Cells(GetColumnIndex("TOT_NETTO")).Value = AddingRow.Cells(GetColumnIndex("IMPONIBILE_NEW")).Value * AddingRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                                AddingRow.Cells(GetColumnIndex("TOT_LORDO_DIFF")).Value = AddingRow.Cells(GetColumnIndex("TOT_LORDO")).Value - AddingRow.Cells(GetColumnIndex("TOT_LORDO_ATTESO")).Value
                                AddingRow.Cells(GetColumnIndex("TOT_NETTO_DIFF")).Value = AddingRow.Cells(GetColumnIndex("TOT_NETTO")).Value - AddingRow.Cells(GetColumnIndex("TOT_NETTO_ATTESO")).Value
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                End If
                oRecordArticoli.MoveNext()
            Loop


            ' Grand totals are computed once, after every row is in place.
            CalcTotaleContato()

            ' Reloads the provisional document's notes with the type set by InitTiponota, sets Id
            ' to 0, and shows them only when they have lines; failures are ignored so loading
            ' still completes.
            If nIdDocInventarioProvvisorio > 0 Then
                Try
                    InitTiponota()
                    If oNota IsNot Nothing Then
                        oNota = New clsNota("NOTE_DOCUMENTI", "IDDOC", nIdDocInventarioProvvisorio, oNota.TipoNota.IdTipo, Connection)
                        oNota.Id = 0
                        If oNota.Righe.Count > 0 Then
                            VisualizzaNote()

                        End If
                    End If
                Catch ex As Exception

                End Try
            End If


            ' On success the progress window is closed here, and the catch block closes it
            ' otherwise.
            oWait.Close()
            oWait.Dispose()

            oRecordArticoli.Close()

        Catch ex As Exception
            lErrorLoadinArticoli = True
            If oWait IsNot Nothing AndAlso Not oWait.IsDisposed Then
                oWait.Close()
                oWait.Dispose()
            End If
            BoxMsgBox.Message("Errore caricamento articoli inventario." & ControlChars.CrLf & ex.ToString, MsgBoxStyle.OkOnly, System.Drawing.ContentAlignment.MiddleCenter)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the purchase price list (type 1) of the item for the given supplier, matching the
    ''' supplier's list type and currency, loaded through InitListinoArticolo. Only the first
    ''' matching row is used; no match or any exception returns Nothing. The ids are numbers written
    ''' straight into the SQL text.
    ''' </summary>
    Private Function GetCostiArticolo(ByVal IdArticolo As Long, ByVal IdFornitore As Long) As ClassiArticolo.ClassiArticoli.clsListinoArticolo
        Dim objReturn As ClassiArticolo.ClassiArticoli.clsListinoArticolo

        Try
            Dim strQuery As String = ""
            Dim oRecord As Priradex.Data.IRecordSet = Nothing

            strQuery = ""

            strQuery = " select"
            strQuery &= " l.idlistino,"
            strQuery &= " l.idtipo_listino,"
            strQuery &= " l.idanagrafica,"
            strQuery &= " l.idvariante,"
            strQuery &= " l.idvaluta"
            strQuery &= " from"
            strQuery &= " listini_articoli l, anagrafica an"
            strQuery &= " where"
            strQuery &= " l.idarticolo = " & IdArticolo.ToString
            strQuery &= " and"
            strQuery &= " an.idanagrafica = " & IdFornitore.ToString
            strQuery &= " and"
            strQuery &= " l.idtipo_listino = 1"
            strQuery &= " and"
            strQuery &= " l.idanagrafica = an.idanagrafica"
            strQuery &= " and"
            strQuery &= " l.idtipo_listino = an.idtipo_listino"
            strQuery &= " and"
            strQuery &= " l.idvaluta = an.idvaluta"

            oRecord = Connection.ExecuteQuery(strQuery)

            If Not oRecord.EOF Then

                objReturn = New ClassiArticolo.ClassiArticoli.clsListinoArticolo(oRecord.Fields("idlistino").Value, oRecord.Fields("idtipo_listino").Value, oRecord.Fields("idanagrafica").Value, oRecord.Fields("idvariante").Value, (oRecord.Fields("idvaluta").Value).ToString, Connection)
                objReturn.InitListinoArticolo()

            Else
                objReturn = Nothing
            End If

            oRecord.Close()

        Catch ex As Exception
            objReturn = Nothing
        End Try




        Return objReturn

    End Function

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' The totals thread is signalled before the question, and lStopThreads stays set even when
        ' the user answers No.
        StopThreadTotali()

        If BoxMsgBox.Message("Abbandonare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    ''' <summary>
    ''' Sets lStopThreads and then, only while a worker exists and lWorkingThread is true, re-reads
    ''' its ThreadState. It returns without action for aborted, suspended, stopped or unstarted
    ''' threads, and spins while the state is anything other than Running. On Running it calls
    ''' Interrupt, which throws ThreadInterruptedException in the worker the next time it waits,
    ''' sleeps or joins.
    ''' </summary>
    Private Sub StopThreadTotali()
        lStopThreads = True

        If Not oThreadTotali Is Nothing AndAlso lWorkingThread Then
            Do

                If oThreadTotali.ThreadState = ThreadState.Aborted Then
                    Exit Do
                End If

                If oThreadTotali.ThreadState = ThreadState.Suspended Then
                    Exit Do
                End If

                If oThreadTotali.ThreadState = ThreadState.Stopped Then
                    Exit Do
                End If

                If oThreadTotali.ThreadState = ThreadState.Unstarted Then
                    Exit Do
                End If

                If oThreadTotali.ThreadState <> ThreadState.Running Then
                    Continue Do
                End If

                oThreadTotali.Interrupt()
                Exit Do

            Loop
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Disabled first so a second click cannot start another save; it is re-enabled only if
        ' creating the document or its snapshot fails.
        btnOK.Enabled = False

        StopThreadTotali()

        ' Text still open in the notes box is applied before the document is created, so it is
        ' included.
        If txtNote.Visible Then
            NascondiNote()
            ImpostaNote()
        End If

        ' A successful save closes the dialog with OK; a failure enables the button again for
        ' another attempt.
        If CreaDocumentoInventario() Then


            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            btnOK.Enabled = True
        End If

    End Sub

End Class
