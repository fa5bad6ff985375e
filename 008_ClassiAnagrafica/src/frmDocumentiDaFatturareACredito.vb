' Shows, for one anagrafica id, the documents still waiting to be invoiced with their total, and
' the line details of the document the user clicks. The constructor stores the connection and id,
' builds the columns and loads the document grid. A click on a document row stores its id and runs
' the detail query. The two buttons set the selected documents to state 1 or 2, archive them and
' reload the list. InitGridDOC also rebuilds the detail grid, so every document reload empties the
' details.
Imports Priradex.Data

Public Class frmDocumentiDaFatturareACredito

    ''' <summary>
    ''' Connection passed in by the caller; every query and state change in this form runs through
    ''' it.
    ''' </summary>
    Private oConnection As IConnection

    ''' <summary>
    ''' Filters the document query; 0 means no filter was given, and then the grid gets its columns
    ''' but no rows.
    ''' </summary>
    Private nIdAnagrafica As Long = 0
    ''' <summary>
    ''' Id of the document whose details are shown; only dgvDOC_CellClick sets it, and 0 means none.
    ''' </summary>
    Private nIdDocSelected As Long = 0


    Public Sub New(ByVal Connection As IConnection, Optional ByVal IdAnagrafica As Long = 0)

        'La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oConnection = Connection

        nIdAnagrafica = IdAnagrafica


        'carico i documenti
        Call InitGridDOC()
        ' With the default id of 0 the list stays empty, and LoadGridDOC would also load nothing
        ' later.
        If nIdAnagrafica > 0 Then
            Call LoadGridDOC()
        End If


    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Returns OK whatever was done; the state changes are already written by then.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' The DataPropertyName values matter only under data binding; the rows here are built cell by
    ''' cell, so the column order must match the cells added in LoadGridDOC.
    ''' </summary>
    Private Sub InitGridDOC()
        dgvDOC.Rows.Clear()
        dgvDOC.Columns.Clear()

        ' Clearing the details here keeps them from showing a document that the reload may have
        ' removed.
        Call InitGridDETAILS()

        Dim oColumn As New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Documento"
        oColumn.DataPropertyName = "DOCUMENTO"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvDOC.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Data"
        oColumn.DataPropertyName = "DATA"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDOC.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Importo"
        oColumn.DataPropertyName = "Importo"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDOC.Columns.Add(oColumn)


    End Sub

    Private Sub LoadGridDOC()

        ' Rebuilding the columns also drops the old rows, so repeated calls do not add rows twice.
        Call InitGridDOC()

        Try

            If nIdAnagrafica > 0 Then

                Try

                    Dim sSQL As String = ""
                    Dim oListino As ClassiArticolo.ClassiArticoli.clsAnagrafica

                    ' The anagrafica object is loaded only so that its Descr can be shown as the
                    ' heading.
                    oListino = New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagrafica, oConnection)

                    lblAnagrafica.Text = oListino.Descr


                    sSQL = "select "
                    'documento
                    sSQL += " IDDOC AS DOCUMENTO,"
                    '--data
                    sSQL += " DATA_INS AS DATA,"
                    sSQL += " IMPORTO_DA_FATTURARE AS IMPORTO"
                    sSQL += " FROM"
                    sSQL += " V_DOC_DA_FATTURARE"
                    sSQL += " WHERE"
                    '-- se = 0 nn fatturati, =1 fatturati
                    sSQL += " IDSTATO = 0"
                    sSQL += " AND"
                    ' The id is a Long, so only digits are added to the query text.
                    sSQL += " IDANAGRAFICA_FATTURA = " + nIdAnagrafica.ToString
                    sSQL += " order by IDDOC"

                    Dim oRecordset As IRecordSet = oConnection.ExecuteQuery(sSQL)

                    Dim r As DataGridViewRow
                    Dim c As DataGridViewTextBoxCell
                    Dim nTotale As Decimal = 0

                    Do While Not oRecordset.EOF

                        r = New DataGridViewRow
                        r.DefaultCellStyle = dgvDOC.DefaultCellStyle

                        c = New DataGridViewTextBoxCell
                        ' The document id must stay in cell 0, because the click handler and both
                        ' buttons parse that cell back to a Long.
                        c.Value = oRecordset.Fields("documento").Value.ToString
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        r.Cells.Add(c)

                        c = New DataGridViewTextBoxCell
                        c.Value = oRecordset.Fields("data").Value.ToString
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        r.Cells.Add(c)

                        c = New DataGridViewTextBoxCell
                        ' The shown text is formatted with the current culture, for example 1234.5
                        ' becomes 1,234.50 in an en-US culture. The total on the next line adds
                        ' the raw field value, not this text.
                        c.Value = CDec(oRecordset.Fields("importo").Value.ToString).ToString("#,##0.00")
                        nTotale += oRecordset.Fields("importo").Value
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        r.Cells.Add(c)

                        dgvDOC.Rows.Add(r)

                        Call oRecordset.MoveNext()

                    Loop

                    oRecordset.Close()


                    ' The totals row is added only when at least one document was read. Its first
                    ' cell is empty, so parsing it fails in the click handler and the buttons, and
                    ' those handlers skip it.
                    If dgvDOC.Rows.Count > 0 Then

                        r = New DataGridViewRow
                        r.DefaultCellStyle = dgvDOC.DefaultCellStyle

                        c = New DataGridViewTextBoxCell
                        c.Value = ""
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        r.Cells.Add(c)

                        c = New DataGridViewTextBoxCell
                        c.Value = "Totale"
                        c.Style.Alignment = DataGridViewContentAlignment.BottomRight
                        r.Cells.Add(c)

                        c = New DataGridViewTextBoxCell
                        c.Value = nTotale.ToString("#,##0.00")
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        r.Cells.Add(c)

                        dgvDOC.Rows.Add(r)

                    End If


                Catch ex As Exception
                    ' The error is shown here, and the grid keeps any rows added before the
                    ' failure.
                    ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End Try
            End If

        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' Four columns, filled in this order by LoadGridDETAILS.
    ''' </summary>
    Private Sub InitGridDETAILS()
        dgvDetails.Rows.Clear()
        dgvDetails.Columns.Clear()

        Dim oColumn As New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Articolo"
        oColumn.DataPropertyName = "ARTICOLO"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvDetails.Columns.Add(oColumn)


        oColumn = New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Prezzo"
        oColumn.DataPropertyName = "PREZZO"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDetails.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Q.tà"
        oColumn.DataPropertyName = "QTA"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDetails.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.HeaderText = "Importo"
        oColumn.DataPropertyName = "IMPORTO_ROGA"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDetails.Columns.Add(oColumn)
    End Sub

    Private Sub LoadGridDETAILS()

        Call InitGridDETAILS()

        Try

            ' With no document selected, the detail grid keeps only its columns.
            If nIdDocSelected > 0 Then

                Dim sSQL As String = ""


                ' The first SELECT gives one row of type 0 per article and unit price. The unit
                ' price is IMPORTO / QTA_UNI rounded to ARROTONDAMENTO places, and the amount is
                ' price × quantity minus VAL_SCONTO. For example, IMPORTO 10, QTA_UNI 3 and
                ' rounding 2 give 3.33; with quantity 4 and discount 1 the amount is 12.32.
                sSQL += " SELECT"
                sSQL += " 0 AS TIPO_RIGA,"
                sSQL += " A.DESCR AS ARTICOLO,"
                sSQL += " V.PREZZO,"
                sSQL += " V.QTA,"
                sSQL += " V.IMPORTO_RIGA"
                sSQL += " FROM"
                sSQL += " ("
                sSQL += " select "
                sSQL += " V.IDARTICOLO,"
                '--unitario -round(importo / qta_uni, arrotondamento)
                sSQL += " ROUND(L.IMPORTO / L.QTA_UNI, L.ARROTONDAMENTO) AS PREZZO,"
                sSQL += " SUM(V.QTA) AS QTA,"
                '--totale scontato
                sSQL += " SUM((ROUND(L.IMPORTO / L.QTA_UNI, L.ARROTONDAMENTO) * V.QTA) - V.VAL_SCONTO) AS IMPORTO_RIGA "
                sSQL += " FROM "
                sSQL += " VENDITE V, LISTINO L"
                sSQL += " WHERE"
                'nIdDoc
                sSQL += " V.IDDOC = #IDDOC#"
                sSQL += " AND"
                sSQL += " V.IDSTATO = 0"
                sSQL += " AND"
                sSQL += " V.IDPREZZO = L.IDPREZZO"
                sSQL += " GROUP BY"
                sSQL += " V.IDARTICOLO,"
                ' Grouping also by unit price means an article sold at two prices shows as two
                ' rows.
                sSQL += " ROUND(L.IMPORTO / L.QTA_UNI, L.ARROTONDAMENTO)"
                '-- unitario -round(importo / qta_uni, arrotondamento) 
                sSQL += " ) V, ARTICOLI A"
                sSQL += " WHERE"
                sSQL += " V.IDARTICOLO = A.IDARTICOLO"
                ' The second SELECT adds a single row of type 1, marked '#Totale#'. It sums
                ' quantity and amount over the document and then takes off the document's
                ' PERC_SCONTO. For example, a total of 200 at 10% becomes 200 - 200/100*10 = 180,
                ' rounded to 2 places. DECODE returns 0 discount when the percentage is 0.
                sSQL += " UNION ALL"
                sSQL += " SELECT"
                sSQL += " 1 AS TIPO_RIGA,"
                sSQL += " ARTICOLO,"
                sSQL += " PREZZO,"
                sSQL += " QTA,"
                sSQL += " ROUND(TOTALE - DECODE(PERC_SCONTO,0,0,TOTALE/100*PERC_SCONTO),2) AS TOTALE"
                sSQL += " FROM"
                sSQL += " ("
                sSQL += " SELECT"
                sSQL += " '#Totale#' AS ARTICOLO,"
                sSQL += " 0 AS PREZZO,"
                sSQL += " D.PERC_SCONTO,"
                sSQL += " SUM(V.QTA) AS QTA,"
                sSQL += " SUM(V.IMPORTO_RIGA) AS TOTALE"
                sSQL += " FROM"
                sSQL += " DOCUMENTI D,"

                sSQL += " ("
                sSQL += " select"
                sSQL += " V.IDDOC, "
                sSQL += " SUM(V.QTA) AS QTA,"
                '--totale scontato
                sSQL += " SUM((ROUND(L.IMPORTO / L.QTA_UNI, L.ARROTONDAMENTO) * V.QTA) - V.VAL_SCONTO) AS IMPORTO_RIGA "
                sSQL += " FROM "
                sSQL += " VENDITE V, LISTINO L"
                sSQL += " WHERE"
                'nIdDoc
                sSQL += " V.IDDOC = #IDDOC#"
                sSQL += " AND"
                sSQL += " V.IDSTATO = 0"
                sSQL += " AND"
                sSQL += " V.IDPREZZO = L.IDPREZZO"
                sSQL += " GROUP BY"
                sSQL += " V.IDDOC"
                sSQL += " ) V"
                sSQL += " WHERE"
                'nIdDoc
                sSQL += " D.IDDOC = #IDDOC#"
                sSQL += " AND"
                ' This join with DOCUMENTI means that a document with no state-0 sales rows gets
                ' no total row.
                sSQL += " V.IDDOC = D.IDDOC"
                sSQL += " GROUP BY"
                sSQL += " 'Totale', 0, D.PERC_SCONTO"
                sSQL += " )"
                ' Type 0 sorts before type 1, so the article rows come first by name and the total
                ' row comes last.
                sSQL += " ORDER BY TIPO_RIGA, ARTICOLO"


                ' The placeholder appears three times, and Replace puts the numeric id into each
                ' one.
                Dim oRecordset As IRecordSet = oConnection.ExecuteQuery(sSQL.Replace("#IDDOC#", nIdDocSelected.ToString))

                Do While Not oRecordset.EOF
                    Dim r As New DataGridViewRow
                    r.DefaultCellStyle = dgvDetails.DefaultCellStyle

                    Dim c As New DataGridViewTextBoxCell
                    ' The marker row is shown as "Totale" and aligned to the right to set it apart
                    ' from the article rows.
                    If oRecordset.Fields("ARTICOLO").Value.ToString = "#Totale#" Then
                        c.Value = "Totale"
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    Else
                        c.Value = oRecordset.Fields("articolo").Value.ToString
                        c.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    r.Cells.Add(c)

                    c = New DataGridViewTextBoxCell
                    c.Value = CDec(oRecordset.Fields("prezzo").Value.ToString).ToString("#,##0.00")
                    c.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    r.Cells.Add(c)

                    c = New DataGridViewTextBoxCell
                    ' Quantities are shown without decimals, so a fractional sum appears rounded.
                    c.Value = CDec(oRecordset.Fields("qta").Value.ToString).ToString("#,##0")
                    c.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    r.Cells.Add(c)

                    c = New DataGridViewTextBoxCell
                    ' In a UNION the column names come from the first SELECT, so the total row's
                    ' amount is read under IMPORTO_RIGA as well.
                    c.Value = CDec(oRecordset.Fields("importo_riga").Value.ToString).ToString("#,##0.00")
                    c.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    r.Cells.Add(c)


                    dgvDetails.Rows.Add(r)

                    Call oRecordset.MoveNext()
                Loop

                oRecordset.Close()


            End If

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' A header click (RowIndex -1) or a click on the totals row makes the parse throw.
    ''' nIdDocSelected and the details then stay as they were.
    ''' </summary>
    Private Sub dgvDOC_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDOC.CellClick
        Try

            nIdDocSelected = Long.Parse(dgvDOC.Rows(e.RowIndex).Cells(0).Value.ToString)
            Call LoadGridDETAILS()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnFATTURATO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFATTURATO.Click
        ' With nothing selected, or when the user answers No, no state changes, but the list is
        ' still reloaded.
        If dgvDOC.SelectedRows.Count > 0 Then

            If ClassiInterfaccia.BoxMsgBox.Message("Impostare i documenti selezionato come fatturati ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                ' Each selected row is handled on its own, so a failure on one row does not stop
                ' the others.
                For Each oRow As DataGridViewRow In dgvDOC.SelectedRows
                    Try
                        Dim nIdDOC As Long = Long.Parse(oRow.Cells(0).Value.ToString)
                        ' State 1 marks the document as invoiced. The list shows only IDSTATO = 0,
                        ' so the document drops out on reload. A failure to change the state skips
                        ' only this document; a failure to archive it is shown.
                        ClassiArticolo.ClassiArticoli.clsDocumentoDaFatturare.ChangeStato(nIdDOC, 1, oConnection)
                        Try
                            ClassiArticolo.ClassiArticoli.clsDocumentoDaFatturare.Archivia(nIdDOC, oConnection)
                        Catch exArchivia As Exception
                            ClassiInterfaccia.BoxMsgBox.Message(exArchivia.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If
        ' The reload removes the changed documents, because the query shows only state 0. It also
        ' empties the detail grid, while nIdDocSelected keeps its last value.
        Call LoadGridDOC()
    End Sub

    ''' <summary>
    ''' Same flow as btnFATTURATO_Click, except that the state is set to 2. Since the list shows
    ''' only state 0, these documents also drop out on reload.
    ''' </summary>
    Private Sub btnNON_FATTURATO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNON_FATTURATO.Click
        If dgvDOC.SelectedRows.Count > 0 Then
            If ClassiInterfaccia.BoxMsgBox.Message("Impostare i documenti selezionato come NON fatturati ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                For Each oRow As DataGridViewRow In dgvDOC.SelectedRows
                    Try
                        Dim nIdDOC As Long = Long.Parse(oRow.Cells(0).Value.ToString)
                        ' A parse or ChangeStato failure skips the document silently; an Archivia
                        ' failure is shown in a message box.
                        ClassiArticolo.ClassiArticoli.clsDocumentoDaFatturare.ChangeStato(nIdDOC, 2, oConnection)
                        Try
                            ClassiArticolo.ClassiArticoli.clsDocumentoDaFatturare.Archivia(nIdDOC, oConnection)
                        Catch exArchivia As Exception
                            ClassiInterfaccia.BoxMsgBox.Message(exArchivia.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                    Catch ex As Exception

                    End Try
                Next

            End If
        End If
        Call LoadGridDOC()
    End Sub

End Class
