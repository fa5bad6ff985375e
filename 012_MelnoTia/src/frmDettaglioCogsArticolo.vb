' Shows, for one clsArticolo, a grid of its currently valid Vendita prices per anagrafica next to
' a cost and the cost-to-PREZZO_NETTO percentage (Cogs). When the product has variant
' combinations, each row also gets a cost and Cogs pair per combination, and a one-row footer grid
' (dgvMedi) shows weighted averages. Shown triggers InitGrid, which builds the columns and reads
' nCombinazioni from the database, and then LoadGrid, which fills the rows on a worker thread. The
' worker chooses the cost list, builds rows with GetRow and passes them to the UI thread through
' AddRow. It then calls CalcMedie, also run on the UI thread, to fill the combination cells,
' per-row averages and footer. InitGrid, GetRow and AddRowMedi must agree on the cell order,
' because cells are added by position.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports System.Text
Imports System.Threading


''' <summary>
''' Holds the state shared by the init, load and averaging steps. InitGrid must run before LoadGrid,
''' because GetRow and CalcMedie read nCombinazioni and look columns up by name.
''' </summary>
Public Class frmDettaglioCogsArticolo

    ''' <summary>
    ''' Used for every query: the combination count and headers, anagrafica descriptions and
    ''' combination costs. The queries made through GetRow and GetDescAnagrafica run on the worker
    ''' thread.
    ''' </summary>
    Private oConnection As IConnection
    Private oArticolo As clsArticolo = Nothing
    ''' <summary>
    ''' Totals passed by the caller. They become the cost list's Lordo and Netto only when the
    ''' TipoGiacenza and TipoCausaleUsc test in LoadGridInternal holds.
    ''' </summary>
    Private nTotLordoComponenti As Decimal = 0
    Private nTotNettoComponenti As Decimal = 0

    ''' <summary>
    ''' Cost list chosen in LoadGridInternal. Its Netto fills the COSTO column and the Cogs, and its
    ''' Lordo is added to every combination cost in CalcMedie. It is never Nothing once rows are
    ''' built, because a zero list is substituted.
    ''' </summary>
    Private oListinoCosto As clsListino = Nothing

    ''' <summary>
    ''' Captured once when the form is created, so every price-list validity check compares against
    ''' the same instant, however long loading takes.
    ''' </summary>
    Private dDataAdesso As DateTime = DateTime.Now

    ''' <summary>
    ''' Highest IDCOMBINAZIONE for the product, or 0. GetRow and AddRowMedi add this many VAL/PRC
    ''' cell pairs, so it must equal the number of column pairs InitGrid created. A failure in
    ''' InitGrid resets it to 0 and removes those columns.
    ''' </summary>
    Private nCombinazioni As Long = 0

    ''' <summary>
    ''' Maps a dgvRows row index, boxed as Long, to its clsRowMedia. Keys must always be Long,
    ''' because SortedList compares keys through IComparable and Long.CompareTo rejects an Integer;
    ''' that is why the lookups use CLng.
    ''' </summary>
    Private oListCosti As New SortedList

    ''' <summary>
    ''' One distinct value and how many times it occurred. Averages are the sum of Value times Qta
    ''' divided by the sum of Qta.
    ''' </summary>
    Private Class clsItemMedio
        Public Value As Decimal = 0
        Public Qta As Long

        Public Sub New(ByVal Value As Decimal, ByVal Qta As Long)
            Me.Value = Value
            Me.Qta = Qta
        End Sub
    End Class
    ''' <summary>
    ''' Per-row collections for the weighted averages: ListaCosti holds combination costs and
    ''' ListaCogs holds combination Cogs percentages. Both are keyed by the Decimal value, so a
    ''' repeated value only raises Qta.
    ''' </summary>
    Private Class clsRowMedia
        Public IndexRow As Integer = 0
        Public ListaCosti As SortedList
        Public ListaCogs As SortedList
        Public Sub New(ByVal IndexRow As Integer)
            ListaCosti = New SortedList()
            ListaCogs = New SortedList()
            Me.IndexRow = IndexRow
        End Sub
    End Class


    ''' <summary>
    ''' Only stores the arguments; no query runs here, and all loading waits for Shown. The label is
    ''' set only when an article is given.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal Articolo As clsArticolo, ByVal TotLordoComponenti As Decimal, ByVal TotNettoComponenti As Decimal)

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        Me.oConnection = Connection
        Me.oArticolo = Articolo
        Me.nTotLordoComponenti = TotLordoComponenti
        Me.nTotNettoComponenti = TotNettoComponenti

        If Not Me.oArticolo Is Nothing Then
            Me.lblArticolo.Text = Me.oArticolo.Descr
        End If
    End Sub

    ''' <summary>
    ''' Loading starts here rather than in the constructor, because the window handle needed by the
    ''' worker thread's Invoke calls exists by now.
    ''' </summary>
    Private Sub frmDettaglioCogsArticolo_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.InitFormDettaglio()
    End Sub

    ''' <summary>
    ''' Setting DialogResult to Abort closes the form when it is shown modally, and lets the caller
    ''' tell this exit apart from other results.
    ''' </summary>
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Order matters: InitGrid sets nCombinazioni and creates the named columns that LoadGrid's
    ''' rows and CalcMedie's lookups rely on.
    ''' </summary>
    Private Sub InitFormDettaglio()
        Me.InitGrid()
        Me.LoadGrid()
    End Sub

    ''' <summary>
    ''' Builds the six fixed columns first. If the product has combinations, it then adds the two
    ''' AVG columns and one VAL/PRC pair per combination. Finally it mirrors every column into
    ''' dgvMedi under the same name.
    ''' </summary>
    Private Sub InitGrid()
        Dim oColumn As DataGridViewTextBoxColumn
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "IDANAGRAFICA"
        oColumn.Visible = False
        ' Frozen columns stay in view while the combination columns scroll sideways.
        oColumn.Frozen = True
        dgvRows.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "ANAGRAFICA"
        oColumn.HeaderText = "Anagrafica"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.Visible = True
        oColumn.Frozen = True
        dgvRows.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PREZZO_LORDO"
        oColumn.HeaderText = "Prezzo Lordo"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ' GetRow copies this style into each cell, so the Decimal prices show two decimals and
        ' thousands separators.
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "#,##0.00"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.Visible = True
        oColumn.Frozen = True
        dgvRows.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PREZZO_NETTO"
        oColumn.HeaderText = "Prezzo Netto"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "#,##0.00"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.Visible = True
        oColumn.Frozen = True
        dgvRows.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "COSTO"
        oColumn.HeaderText = "Costo"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "#,##0.00"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.Frozen = True
        oColumn.Visible = True
        dgvRows.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "COGS"
        oColumn.HeaderText = "Cogs"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ' Cogs cells hold preformatted text such as "25,00 %", so no Format is set.
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.Visible = True
        dgvRows.Columns.Add(oColumn)

        Try
            Dim oParameters As New clsParameters
            Dim sbSql As StringBuilder
            Dim oRecordSet As IRecordSet

            ' Reset before querying, so that a failed or empty query leaves the rows with no
            ' combination cells.
            Me.nCombinazioni = 0
            sbSql = New StringBuilder
            oParameters = New clsParameters
            oParameters.Add(":pIDPRODOTTO", oArticolo.IdArticolo)

            ' MAX over no rows yields NULL, which NVL turns into 0; the combination columns are
            ' then skipped.
            sbSql.Append("select NVL(MAX(IDCOMBINAZIONE),0) as COMBINAZIONI " &
                          "from V_COMB_VARIANTI WHERE IDPRODOTTO = :pIDPRODOTTO")
            oRecordSet = oConnection.ExecuteQuery(sbSql.ToString, oParameters)
            If Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("combinazioni").IsNull Then
                ' This is the highest combination id, not a count of distinct ids, and it decides
                ' how many cell pairs each row gets.
                Me.nCombinazioni = oRecordSet.Fields("combinazioni").Value
            End If
            oRecordSet.Close()

            If Me.nCombinazioni > 0 Then

                oColumn = New DataGridViewTextBoxColumn
                oColumn.Name = "COMBINAZIONE_VAL_AVG"
                oColumn.HeaderText = "Media Pond. Costo Tot."
                oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                oColumn.CellTemplate.Style.Format = "#,##0.00"
                oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oColumn.Visible = True
                dgvRows.Columns.Add(oColumn)

                oColumn = New DataGridViewTextBoxColumn
                oColumn.Name = "COMBINAZIONE_PRC_AVG"
                oColumn.HeaderText = "Media Pond. Cogs"
                oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oColumn.Visible = True
                dgvRows.Columns.Add(oColumn)

                sbSql = New StringBuilder
                oParameters = New clsParameters
                oParameters.Add(":pIDPRODOTTO", oArticolo.IdArticolo)

                ' Rows come ordered by combination and then by description, which the
                ' control-break loop below needs in order to group each combination's components.
                sbSql.Append("select DISTINCT IDCOMBINAZIONE, DESCR_COMPONENTE " &
                              "from V_COMB_VARIANTI " &
                              "WHERE IDPRODOTTO = :pIDPRODOTTO " &
                              "ORDER BY IDCOMBINAZIONE, DESCR_COMPONENTE")
                oRecordSet = oConnection.ExecuteQuery(sbSql.ToString, oParameters)
                Dim nComb As Long = 0
                Dim sDesComp As String = ""
                ' Control break: when the id changes, the previous combination's column pair is
                ' emitted with its collected component names as header lines. For example, rows
                ' (1,A), (1,B), (2,C) emit pair 1, headed with A and B, when 2 is reached, and
                ' pair 2 is added after the loop. nComb starts at 0, so the first row emits
                ' nothing.
                Do Until oRecordSet.EOF
                    If oRecordSet.Fields("idcombinazione").Value <> nComb Then
                        If nComb > 0 Then
                            oColumn = New DataGridViewTextBoxColumn
                            ' The name ends in the combination id, which CalcMedie rebuilds from
                            ' IDCOMBINAZIONE to find each cost's cell.
                            oColumn.Name = "COMBINAZIONE_VAL_" & nComb.ToString.Trim
                            oColumn.HeaderText = nComb.ToString.Trim & "° Costo Tot." & vbCrLf & sDesComp
                            oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                            oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            oColumn.CellTemplate.Style.Format = "#,##0.00"
                            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            oColumn.Visible = True
                            dgvRows.Columns.Add(oColumn)

                            oColumn = New DataGridViewTextBoxColumn
                            oColumn.Name = "COMBINAZIONE_PRC_" & nComb.ToString.Trim
                            oColumn.HeaderText = nComb.ToString.Trim & "° Cogs" & vbCrLf & sDesComp
                            oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                            oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            oColumn.Visible = True
                            dgvRows.Columns.Add(oColumn)
                        End If
                        nComb = oRecordSet.Fields("idcombinazione").Value
                        sDesComp = oRecordSet.Fields("descr_componente").Value.ToString
                    Else
                        ' Same combination, so the description is appended as a new header line,
                        ' shown because WrapMode is set.
                        sDesComp = sDesComp & vbCrLf & oRecordSet.Fields("descr_componente").Value.ToString
                    End If
                    oRecordSet.MoveNext()
                Loop
                oRecordSet.Close()

                ' The last group is never emitted inside the loop, since no later id change
                ' follows it.
                If nComb > 0 Then
                    oColumn = New DataGridViewTextBoxColumn
                    oColumn.Name = "COMBINAZIONE_VAL_" & nComb.ToString.Trim
                    oColumn.HeaderText = nComb.ToString.Trim & "° Costo Tot." & vbCrLf & sDesComp
                    oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                    oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    oColumn.CellTemplate.Style.Format = "#,##0.00"
                    oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    oColumn.Visible = True
                    dgvRows.Columns.Add(oColumn)

                    oColumn = New DataGridViewTextBoxColumn
                    oColumn.Name = "COMBINAZIONE_PRC_" & nComb.ToString.Trim
                    oColumn.HeaderText = nComb.ToString.Trim & "° Cogs" & vbCrLf & sDesComp
                    oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                    oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    oColumn.Visible = True
                    dgvRows.Columns.Add(oColumn)
                End If
            End If
        Catch ex As Exception
            ' Without all combination columns the rows are built with no combination cells.
            Me.nCombinazioni = 0
            ' Walks backwards so that removing a column does not shift the indexes still to be
            ' visited.
            For i As Integer = dgvRows.Columns.Count - 1 To 0 Step -1
                If dgvRows.Columns(i).Name.StartsWith("COMBINAZIONE_") Then
                    dgvRows.Columns.RemoveAt(i)
                End If
            Next
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

        ' dgvMedi gets one column per dgvRows column, with the same name, alignment, format,
        ' visibility and freezing. This lets footer cells line up and be addressed by the same
        ' names; widths are copied later, in CalcMedie.
        Dim OColumnM As DataGridViewColumn
        Try
            ' OColumn is the oColumn variable declared above, reused here as the loop variable.
            For Each OColumn In dgvRows.Columns
                OColumnM = New DataGridViewTextBoxColumn
                OColumnM.Name = OColumn.Name
                ' AutoSizeMode None keeps the widths copied from dgvRows, instead of sizing to the
                ' footer's single row.
                OColumnM.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                OColumnM.CellTemplate.Style.Alignment = OColumn.CellTemplate.Style.Alignment
                OColumnM.CellTemplate.Style.Format = OColumn.CellTemplate.Style.Format
                OColumnM.Visible = OColumn.Visible
                OColumnM.Frozen = OColumn.Frozen
                dgvMedi.Columns.Add(OColumnM)
            Next
        Catch ex As Exception
        End Try

        ' The footer has no scrollbars; its horizontal position follows dgvRows through
        ' CaptureScroll.
        Me.dgvMedi.ScrollBars = ScrollBars.None

        AddHandler dgvRows.Scroll, AddressOf CaptureScroll
    End Sub

    ''' <summary>
    ''' Copies the main grid's horizontal offset so footer cells stay under the matching columns
    ''' while scrolling. Errors are ignored.
    ''' </summary>
    Private Sub CaptureScroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs)
        Try
            Me.dgvMedi.HorizontalScrollingOffset = Me.dgvRows.HorizontalScrollingOffset
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once. The worker thread does the row building, including GetRow's description
    ''' queries, and ends after CalcMedie returns.
    ''' </summary>
    Private Sub LoadGrid()
        Dim oTh As New Thread(AddressOf LoadGridInternal)
        oTh.Start()
    End Sub

    ''' <summary>
    ''' Chooses the cost list, adds the default row for IdAnagrafica 0, then adds one row per
    ''' anagrafica with a currently valid Vendita list, then calls CalcMedie. Nothing is added when
    ''' oArticolo or its ListiniArticolo is Nothing.
    ''' </summary>
    Private Sub LoadGridInternal()
        Try

            If Not Me.oArticolo Is Nothing AndAlso Not Me.oArticolo.ListiniArticolo Is Nothing Then

                ' When TipoGiacenza is 1 and TipoCausaleUsc.Scarico.Tipo is "C", the cost list is
                ' built in memory from the totals given to the constructor, and no purchase list
                ' is searched.
                If Not Me.oArticolo.TipoGiacenza Is Nothing AndAlso Me.oArticolo.TipoGiacenza.IdTipoGiacenza = 1 AndAlso _
                    Not Me.oArticolo.TipoCausaleUsc Is Nothing AndAlso Not Me.oArticolo.TipoCausaleUsc.Scarico Is Nothing AndAlso _
                    Me.oArticolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                    Me.oListinoCosto = New clsListino(0, Me.oConnection)
                    Me.oListinoCosto.Lordo = Me.nTotLordoComponenti
                    Me.oListinoCosto.Netto = Me.nTotNettoComponenti
                Else

                    ' Otherwise the first Listino_Acquisto item that has a currently valid list
                    ' supplies the cost.
                    For Each oListinItem As clsListinoArticolo In Me.oArticolo.ListiniArticolo

                        If Not oListinItem.TipoListino Is Nothing AndAlso _
                            oListinItem.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto Then

                            If Not oListinItem.Listini Is Nothing Then
                                Dim oListino As clsListino
                                ' There is no Exit here, so when several lists of one item are
                                ' valid, the last one in the collection wins. A list is valid when
                                ' IdStato is 0, InizioIdPrezzo has been reached, and FineIdPrezzo
                                ' is either MinValue (open-ended) or later than dDataAdesso.
                                For Each oListino In oListinItem.Listini
                                    If oListino.IdStato = 0 AndAlso _
                                        oListino.InizioIdPrezzo <= Me.dDataAdesso AndAlso _
                                        (oListino.FineIdPrezzo = DateTime.MinValue OrElse oListino.FineIdPrezzo > Me.dDataAdesso) Then
                                        Me.oListinoCosto = oListino
                                    End If
                                Next
                            End If

                            ' Stops at the first item that yielded a list; an item with none lets
                            ' the search continue to the next purchase item.
                            If Not Me.oListinoCosto Is Nothing Then
                                Exit For
                            End If

                        End If
                    Next
                End If

                ' Without a currently valid cost list the cost is taken as zero.
                If Me.oListinoCosto Is Nothing Then
                    Me.oListinoCosto = New clsListino(0, Me.oConnection)
                    Me.oListinoCosto.Lordo = 0
                    Me.oListinoCosto.Netto = 0
                End If

                Dim oRowCli As DataGridViewRow
                ' The row for IdAnagrafica 0 is added before the others, so it sits at index 0.
                For Each oListinItem As clsListinoArticolo In Me.oArticolo.ListiniArticolo
                    If oListinItem.IdAnagrafica = 0 AndAlso _
                        Not oListinItem.TipoListino Is Nothing AndAlso oListinItem.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Vendita Then
                        If oListinItem.Listini Is Nothing Then
                            Exit For
                        End If

                        For Each oListino As clsListino In oListinItem.Listini
                            If oListino.IdStato = 0 AndAlso _
                                oListino.InizioIdPrezzo <= Me.dDataAdesso AndAlso _
                                (oListino.FineIdPrezzo = DateTime.MinValue OrElse oListino.FineIdPrezzo > Me.dDataAdesso) Then
                                ' Only the first currently valid list of the item becomes a row.
                                oRowCli = Me.GetRow(oListinItem, oListino, oListinoCosto)
                                AddRow(oRowCli)
                                Exit For
                            End If
                        Next
                        ' Only the first Vendita item with IdAnagrafica 0 is considered. If none
                        ' of its lists is currently valid, no default row is added.
                        Exit For
                    End If
                Next

                ' Each other anagrafica gets at most one row per Vendita item, taken from that
                ' item's first currently valid list, in ListiniArticolo order.
                For Each oListinItem As clsListinoArticolo In Me.oArticolo.ListiniArticolo
                    If oListinItem.IdAnagrafica <> 0 AndAlso _
                        Not oListinItem.TipoListino Is Nothing AndAlso oListinItem.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Vendita Then

                        If Not oListinItem.Listini Is Nothing Then
                            For Each oListino As clsListino In oListinItem.Listini
                                If oListino.IdStato = 0 AndAlso _
                                    oListino.InizioIdPrezzo <= Me.dDataAdesso AndAlso _
                                    (oListino.FineIdPrezzo = DateTime.MinValue OrElse oListino.FineIdPrezzo > Me.dDataAdesso) Then
                                    oRowCli = Me.GetRow(oListinItem, oListino, oListinoCosto)
                                    AddRow(oRowCli)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next

                ' Called even when no row was added, so the footer row is always built.
                CalcMedie()

            End If

        Catch ex As Exception
            ' This runs on the worker thread: the message is shown on the UI thread, and only while
            ' the form is still open (closing it during the load makes Invoke throw).
            Try
                If Not Me.IsDisposed Then Me.BeginInvoke(New MethodInvoker(Sub() BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)))
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Delegate used to re-enter AddRow on the UI thread.
    ''' </summary>
    Private Delegate Sub DelegateAddRow(ByVal oRow As DataGridViewRow)
    ''' <summary>
    ''' Called from the worker thread. Invoke blocks it until the row is added, so rows keep the
    ''' order in which GetRow produced them.
    ''' </summary>
    Private Sub AddRow(ByVal oRow As DataGridViewRow)
        If Me.InvokeRequired Then
            Me.Invoke(New DelegateAddRow(AddressOf AddRow), oRow)
        Else
            Me.dgvRows.Rows.Add(oRow)
        End If
    End Sub

    ''' <summary>
    ''' Marshals itself to the UI thread, so the cost query and every grid update below run there.
    ''' It builds the footer row, fills each row's combination cells, and computes the per-row AVG
    ''' cells. It then copies the column widths to dgvMedi and writes each numeric column's average
    ''' into the footer.
    ''' </summary>
    Private Sub CalcMedie()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf CalcMedie))
        Else
            AddRowMedi()

            If Me.nCombinazioni > 0 Then
                Dim sbSql As StringBuilder
                Dim oParameters As clsParameters
                Dim oRecordSet As IRecordSet

                sbSql = New StringBuilder
                oParameters = New clsParameters
                ' Gives one cost per anagrafica and combination, because the variant costs are
                ' summed in the query.
                sbSql.Append("SELECT IDANAGRAFICA, IDCOMBINAZIONE, SUM(COSTO_VARIANTI) AS COSTO " &
                              "FROM V_COMB_VARIANTI_COSTI_N " &
                              "WHERE IDPRODOTTO = :pIDPRODOTTO " &
                              "GROUP BY IDANAGRAFICA, IDCOMBINAZIONE")
                oParameters.Add(New clsParameter(":pIDPRODOTTO", oArticolo.IdArticolo))
                oRecordSet = oConnection.ExecuteQuery(sbSql.ToString, oParameters)
                Do Until oRecordSet.EOF
                    Dim nIdAnagrafica As Long = oRecordSet.Fields("idanagrafica").Value
                    ' A combination's cost is its summed variant cost plus the cost list's Lordo,
                    ' e.g. 12.50 + 40.00 = 52.50.
                    Dim nCosto As Decimal = oRecordSet.Fields("costo").Value + Me.oListinoCosto.Lordo
                    Dim lIndexRow As Long = -1

                    ' Finds the grid row for the query's anagrafica. Id 1 matches a row with
                    ' IDANAGRAFICA 0 or 1, whichever comes first, in line with GetDescAnagrafica
                    ' reading anagrafica 1 for id 0. Records whose anagrafica has no row are
                    ' skipped.
                    For Each oDgvRow As DataGridViewRow In Me.dgvRows.Rows
                        If nIdAnagrafica = 1 Then
                            If oDgvRow.Cells("IDANAGRAFICA").Value = 0 OrElse oDgvRow.Cells("IDANAGRAFICA").Value = 1 Then
                                lIndexRow = oDgvRow.Index
                                Exit For
                            End If
                        ElseIf oDgvRow.Cells("IDANAGRAFICA").Value = nIdAnagrafica Then
                            lIndexRow = oDgvRow.Index
                            Exit For
                        End If
                    Next

                    If lIndexRow <> -1 Then
                        Dim oDgvRowM As DataGridViewRow = Me.dgvRows.Rows(lIndexRow)
                        Dim nNewCogs As Decimal = 0
                        ' Column names are rebuilt from the id exactly as InitGrid built them.
                        Dim sCodeComb As String = oRecordSet.Fields("idcombinazione").Value.ToString.Trim
                        Dim sCosto_Col_Value As String = "COMBINAZIONE_VAL_" & sCodeComb
                        Dim sPRC_Col_Value As String = "COMBINAZIONE_PRC_" & sCodeComb
                        Dim nIdxValue As Integer = Me.dgvRows.Columns(sCosto_Col_Value).Index
                        Dim nIdxPrc As Integer = Me.dgvRows.Columns(sPRC_Col_Value).Index


                        ' Each combination cost is recorded for the row. A value already present
                        ' raises that entry's Qta instead of adding a key.
                        Dim oItemCosto As New clsItemMedio(nCosto, 1)
                        If Not Me.oListCosti.ContainsKey(lIndexRow) Then
                            Dim oRowItem As New clsRowMedia(lIndexRow)
                            oRowItem.ListaCosti.Add(oItemCosto.Value, oItemCosto)
                            Me.oListCosti.Add(lIndexRow, oRowItem)
                        Else
                            Dim oRowItem As clsRowMedia = oListCosti(lIndexRow)
                            If Not oRowItem.ListaCosti.ContainsKey(oItemCosto.Value) Then
                                oRowItem.ListaCosti.Add(oItemCosto.Value, oItemCosto)
                            Else
                                CType(oRowItem.ListaCosti(oItemCosto.Value), clsItemMedio).Qta += 1
                            End If
                        End If
                        ' Index bounds are checked before writing. The cost is stored as text
                        ' formatted with two decimals.
                        If nIdxValue >= 0 And nIdxValue <= Me.dgvRows.Columns.Count - 1 Then
                            oDgvRowM.Cells(nIdxValue).Value = nCosto.ToString("#,##0.00")

                            If nIdxPrc >= 0 And nIdxPrc <= Me.dgvRows.Columns.Count - 1 Then
                                ' Cogs is the cost over the row's PREZZO_NETTO as a percentage,
                                ' rounded to two places, e.g. 52.50 / 210 × 100 = 25.00. A zero
                                ' cost, or a Netto of zero or less, gives 0.
                                If nCosto > 0 AndAlso oDgvRowM.Cells("PREZZO_NETTO").Value > 0 Then
                                    nNewCogs = Math.Round(((nCosto / CDec(oDgvRowM.Cells("PREZZO_NETTO").Value)) * 100), 2)
                                    oDgvRowM.Cells(nIdxPrc).Value = nNewCogs.ToString("#,##0.00") & " %"
                                Else
                                    nNewCogs = 0
                                    oDgvRowM.Cells(nIdxPrc).Value = nNewCogs.ToString("#,##0.00") & " %"
                                End If
                                ' The Cogs value is recorded the same way as the cost, keyed by
                                ' value with a count.
                                oItemCosto = New clsItemMedio(nNewCogs, 1)
                                If Not Me.oListCosti.ContainsKey(lIndexRow) Then
                                    Dim oRowItem As New clsRowMedia(lIndexRow)
                                    oRowItem.ListaCogs.Add(oItemCosto.Value, oItemCosto)
                                    Me.oListCosti.Add(lIndexRow, oRowItem)
                                Else
                                    Dim oRowItem As clsRowMedia = oListCosti(lIndexRow)
                                    If Not oRowItem.ListaCogs.ContainsKey(oItemCosto.Value) Then
                                        oRowItem.ListaCogs.Add(oItemCosto.Value, oItemCosto)
                                    Else
                                        CType(oRowItem.ListaCogs(oItemCosto.Value), clsItemMedio).Qta += 1
                                    End If
                                End If
                            End If
                        End If


                    End If

                    oRecordSet.MoveNext()
                Loop
                oRecordSet.Close()
            End If

            ' Computes per-row weighted means over that row's combinations as the sum of Value
            ' times Qta over the total Qta. For example, costs 10, 10 and 16 are stored as 10 (Qta
            ' 2) and 16 (Qta 1), giving (20 + 16) / 3 = 12.00. Rows with no recorded combination
            ' keep their placeholders.
            For Each oDgvRowMedi As DataGridViewRow In Me.dgvRows.Rows
                If Me.oListCosti.ContainsKey(CLng(oDgvRowMedi.Index)) Then
                    Dim oItemC As clsItemMedio
                    Dim oItemD As DictionaryEntry
                    Dim nCosto As Decimal = 0
                    Dim nCosto_Qta As Long = 0
                    For Each oItemD In CType(Me.oListCosti(CLng(oDgvRowMedi.Index)), clsRowMedia).ListaCosti
                        oItemC = CType(oItemD.Value, clsItemMedio)
                        nCosto += oItemC.Value * oItemC.Qta
                        nCosto_Qta += oItemC.Qta
                    Next
                    oDgvRowMedi.Cells("COMBINAZIONE_VAL_AVG").Value = Math.Round(nCosto / nCosto_Qta, 2)

                    nCosto = 0
                    nCosto_Qta = 0
                    For Each oItemD In CType(Me.oListCosti(CLng(oDgvRowMedi.Index)), clsRowMedia).ListaCogs
                        oItemC = CType(oItemD.Value, clsItemMedio)
                        nCosto += oItemC.Value * oItemC.Qta
                        nCosto_Qta += oItemC.Qta
                    Next
                    ' The Cogs average is stored as text with a percent sign, like the
                    ' per-combination cells.
                    oDgvRowMedi.Cells("COMBINAZIONE_PRC_AVG").Value = Math.Round(nCosto / nCosto_Qta, 2).ToString("#,##0.00") & " %"
                End If
            Next

            Dim OColumnM As DataGridViewColumn
            ' Footer widths follow dgvRows now that its auto-sized columns have been measured
            ' against the rows, which keeps the mirrored columns aligned.
            For Each OColumnM In dgvMedi.Columns
                OColumnM.Width = Me.dgvRows.Columns(OColumnM.Name).Width
            Next

            ' Each numeric column is averaged over every dgvRows row, whether its cells hold
            ' Decimal values or preformatted text. Cells still holding a "0,00" placeholder count
            ' as 0.
            For Each oColumnDgv As DataGridViewTextBoxColumn In Me.dgvRows.Columns
                If oColumnDgv.Name = "PREZZO_LORDO" OrElse _
                    oColumnDgv.Name = "PREZZO_NETTO" OrElse _
                    oColumnDgv.Name = "COSTO" OrElse _
                    oColumnDgv.Name = "COGS" OrElse _
                    oColumnDgv.Name = "COMBINAZIONE_VAL_AVG" OrElse _
                    oColumnDgv.Name = "COMBINAZIONE_PRC_AVG" OrElse _
                    oColumnDgv.Name.StartsWith("COMBINAZIONE_VAL_") OrElse _
                    oColumnDgv.Name.StartsWith("COMBINAZIONE_PRC_") Then
                    Dim nAvg As Decimal = 0
                    Dim nAvgQta As Long = 0

                    Dim oAvg As SortedList = New SortedList
                    Dim sPerc As String = ""
                    For Each oDgvRowMedia As DataGridViewRow In Me.dgvRows.Rows
                        Dim oItem As clsItemMedio
                        Dim nValue As Decimal = 0
                        ' Once any cell in the column contains "%", the footer value also gets a
                        ' percent sign.
                        If oDgvRowMedia.Cells(oColumnDgv.Name).Value.ToString.Contains("%") Then
                            sPerc = " %"
                        End If
                        ' Percent signs, dots and spaces are stripped before parsing, so "." is
                        ' treated as a thousands separator. The comma, as in the "0,00"
                        ' placeholders, must be the current culture's decimal separator. Text that
                        ' fails to parse counts as 0.
                        Decimal.TryParse(oDgvRowMedia.Cells(oColumnDgv.Name).Value.ToString.Replace("%", "").Replace(".", "").Replace(" ", ""), nValue)
                        oItem = New clsItemMedio(nValue, 1)
                        If Not oAvg.ContainsKey(nValue) Then
                            oAvg.Add(oItem.Value, oItem)
                        Else
                            CType(oAvg.Item(oItem.Value), clsItemMedio).Qta += 1
                        End If
                    Next

                    ' After the last entry the cell holds sum(Value × Qta) / sum(Qta); for
                    ' example, 25 and 35 once each give "30,00 %". With no rows, the footer cell
                    ' keeps the value AddRowMedi gave it.
                    For Each oItemM As DictionaryEntry In oAvg
                        Dim oItem As clsItemMedio = CType(oItemM.Value, clsItemMedio)
                        Me.dgvMedi.Rows(0).Cells(oColumnDgv.Name).Value = "0,00" & sPerc
                        nAvg += oItem.Value * oItem.Qta
                        nAvgQta += oItem.Qta

                        Me.dgvMedi.Rows(0).Cells(oColumnDgv.Name).Value = Math.Round(nAvg / nAvgQta, 2).ToString("#,##0.00") & sPerc
                    Next

                End If
            Next


        End If

    End Sub

    ''' <summary>
    ''' Builds one detail row whose cells follow dgvRows' column order. Each cell's style is copied
    ''' from its column's cell template, so format and alignment match.
    ''' </summary>
    Private Function GetRow(ByVal oListinoArticolo As clsListinoArticolo, ByVal oListino As clsListino, ByVal oListinoCosto As clsListino) As DataGridViewRow
        Dim oRow As New DataGridViewRow
        Dim oCell As DataGridViewCell

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oListinoArticolo.IdAnagrafica
        oCell.Style = Me.dgvRows.Columns("IDANAGRAFICA").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Me.GetDescAnagrafica(oListinoArticolo.IdAnagrafica)
        oCell.Style = Me.dgvRows.Columns("ANAGRAFICA").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oListino.Lordo
        oCell.Style = Me.dgvRows.Columns("PREZZO_LORDO").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oListino.Netto
        oCell.Style = Me.dgvRows.Columns("PREZZO_NETTO").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oListinoCosto.Netto
        oCell.Style = Me.dgvRows.Columns("COSTO").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        Dim nCogs As Decimal = 0
        ' Cogs is COSTO over PREZZO_NETTO times 100, shown with two decimals but not rounded
        ' first: 30 over 120 gives "25,00 %". A zero or negative value on either side gives "0,00
        ' %".
        If oListinoCosto.Netto > 0 AndAlso oListino.Netto > 0 Then
            nCogs = (oListinoCosto.Netto / oListino.Netto)
        End If
        oCell.Value = (nCogs * 100).ToString("#,##0.00") & " %"
        oCell.Style = Me.dgvRows.Columns("COGS").CellTemplate.Style
        oRow.Cells.Add(oCell)

        ' Adds placeholders for the two AVG cells and one VAL/PRC pair per combination id from 1
        ' to nCombinazioni. CalcMedie overwrites the cells of combinations that have costs.
        If Me.nCombinazioni > 0 Then

            oCell = New DataGridViewTextBoxCell
            oCell.Value = "0,00"
            oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            oRow.Cells.Add(oCell)

            oCell = New DataGridViewTextBoxCell
            oCell.Value = "0,00 %"
            oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oRow.Cells.Add(oCell)


            For i As Long = 1 To Me.nCombinazioni
                oCell = New DataGridViewTextBoxCell
                oCell.Value = "0,00"
                oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                oRow.Cells.Add(oCell)

                oCell = New DataGridViewTextBoxCell
                oCell.Value = "0,00 %"
                oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oRow.Cells.Add(oCell)
            Next
        End If

        Return oRow
    End Function

    ''' <summary>
    ''' Returns the anagrafica's DESCR, reading id 1 when given 0, the default row's id. Any query
    ''' error yields an empty string, and NVL turns a null DESCR into a single space.
    ''' </summary>
    Private Function GetDescAnagrafica(ByVal IdAnagrafica As Long) As String
        Dim sDesc As String = ""
        Try
            Dim sSql As String = "select nvl(DESCR,' ') as DESCR from ANAGRAFICA where IDANAGRAFICA = :pIDANAGRAFICA"
            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSql, _
                                                              New clsParameters(":pIDANAGRAFICA", _
                                                                                IIf(IdAnagrafica = 0, 1, IdAnagrafica)))
            If Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull Then
                sDesc = oRs.Fields("descr").Value.ToString
            End If

            oRs.Close()
        Catch ex As Exception
        End Try

        Return sDesc
    End Function

    ''' <summary>
    ''' Replaces dgvMedi's content with one row laid out like GetRow's and labelled "Valori Medi
    ''' Ponderati". Its numeric cells are placeholders that CalcMedie overwrites column by column;
    ''' only COSTO starts with a real value, oListinoCosto.Netto.
    ''' </summary>
    Private Sub AddRowMedi()
        Dim oRow As New DataGridViewRow
        Dim oCell As DataGridViewCell

        oCell = New DataGridViewTextBoxCell
        oCell.Value = 0
        oCell.Style = Me.dgvRows.Columns("IDANAGRAFICA").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = "Valori Medi Ponderati"
        oCell.Style = Me.dgvRows.Columns("ANAGRAFICA").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell()
        oCell.Value = CDec("0")
        oCell.Style = Me.dgvRows.Columns("PREZZO_LORDO").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell()
        oCell.Value = CDec("0")
        oCell.Style = Me.dgvRows.Columns("PREZZO_NETTO").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell()
        oCell.Value = Me.oListinoCosto.Netto
        oCell.Style = Me.dgvRows.Columns("COSTO").CellTemplate.Style
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell()
        oCell.Value = "0,00 %"
        oCell.Style = Me.dgvRows.Columns("COGS").CellTemplate.Style
        oRow.Cells.Add(oCell)

        If Me.nCombinazioni > 0 Then
            oCell = New DataGridViewTextBoxCell
            oCell.Value = "0,00"
            oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            oRow.Cells.Add(oCell)

            oCell = New DataGridViewTextBoxCell
            oCell.Value = "0,00 %"
            oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oRow.Cells.Add(oCell)

            For i As Long = 1 To Me.nCombinazioni
                oCell = New DataGridViewTextBoxCell
                oCell.Value = "0,00"
                oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                oRow.Cells.Add(oCell)

                oCell = New DataGridViewTextBoxCell
                oCell.Value = "0,00 %"
                oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oRow.Cells.Add(oCell)
            Next
        End If

        ' Clearing first keeps exactly one footer row, which the averaging code addresses as
        ' Rows(0).
        Me.dgvMedi.Rows.Clear()

        Me.dgvMedi.Rows.Add(oRow)

        ' The footer grid is sized to its single row plus a small margin, since it has no
        ' scrollbars.
        oRow.Height = oRow.Height + 2
        Me.dgvMedi.Height = oRow.Height + 2
    End Sub
End Class
