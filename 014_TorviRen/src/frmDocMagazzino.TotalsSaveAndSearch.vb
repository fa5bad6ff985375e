' Computes the document totals split by VAT rate, validates and saves the warehouse document
' through a pluggable saver, and runs a filterable article search panel over the items of
' cmbARTICOLO. CalcolaTotali reads the detail rows of dgvROWS and writes one grand-total row plus
' one row per rate into dgvTotali. Save calls CheckData first, and stops when a record already
' exists at or after the document date. OpenGridRicercaArticolo fills dgvSearch from the combo
' items and attaches three handlers. Typing filters the grid, and a selection or Enter writes the
' chosen article back into the combo. CloseSearchArticolo detaches the handlers, so each open
' should be matched by a close because AddHandler subscribes again every time.
Imports Priradex.Data

Partial Public Class frmDocMagazzino
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Combo item that carries a barcode next to its id and text, so the search grid can match
    ''' either the description or the barcode; the search code casts every item of cmbARTICOLO to
    ''' this type.
    ''' </summary>
    Private Class clsItemComboStandardBARCODE
        Inherits ClassiInterfaccia.clsItemComboStandard
        ''' <summary>
        ''' Stays an empty string only when the parameterless constructor is used.
        ''' </summary>
        Public BarCode As String = ""
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Fills the base Id and Text directly after the implicit base construction.
        ''' </summary>
        Public Sub New(ByVal Id As Object, ByVal Text As String, ByVal BarCode As String)
            MyBase.Id = Id
            MyBase.Text = Text
            Me.BarCode = BarCode
        End Sub
    End Class

    ''' <summary>
    ''' Rebuilds dgvTotali on each call. For example, two rows of 10 and 5 at one rate and a row of
    ''' 3 at another rate give a total of 18 and rate rows of 15 and 3.
    ''' </summary>
    Private Sub CalcolaTotali()
        Try
            InitGridTotali()
            Dim TotImp As Decimal
            TotImp = 0
            Dim htAliquote As SortedList
            htAliquote = New SortedList
            For Each r As DataGridViewRow In dgvROWS.Rows
                ' Only rows with an IDVEND value of zero or more are counted.
                If (Not r.Cells("IDVEND").Value Is Nothing AndAlso r.Cells("IDVEND").Value >= 0) Then
                    Dim dImporto As Decimal
                    dImporto = r.Cells("IMPORTO").Value
                    TotImp += dImporto
                    'recupero l'aliquota dell'articolo
                    Try
                        Dim objListino As ClassiArticolo.ClassiArticoli.clsListino
                        objListino = Nothing
                        ' A row without a price list, or whose price list has no Iva, still adds
                        ' to the grand total but to no rate row, so the rate rows can sum to less
                        ' than the total.
                        If Not r.Cells("LISTINO").Value Is Nothing Then
                            objListino = r.Cells("LISTINO").Value
                        End If
                        If Not objListino Is Nothing AndAlso Not objListino.Iva Is Nothing Then
                            If Not htAliquote.ContainsKey(objListino.Iva.IdIva) Then
                                htAliquote.Add(objListino.Iva.IdIva, dImporto)
                            Else
                                ' Accumulates per IdIva: an existing 10 plus a row of 5 becomes
                                ' 15, and removing then re-adding replaces the entry. SortedList
                                ' keeps the entries ordered by IdIva.
                                Dim dTot As Decimal = (CDec(htAliquote.Item(objListino.Iva.IdIva)) + r.Cells("IMPORTO").Value)
                                htAliquote.Remove(objListino.Iva.IdIva)
                                htAliquote.Add(objListino.Iva.IdIva, dTot)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' The grand-total row comes first; the columns are description, percentage, taxable
            ' amount, tax and amount.
            dgvTotali.Rows.Add("Totali", "", "", "", TotImp)
            If htAliquote.Count > 0 Then
                For Each d As DictionaryEntry In htAliquote
                    ' Each rate is loaded by its id through Connection. The tax is the gross
                    ' amount minus what CalcImponibile returns, so an amount of 122 with a taxable
                    ' result of 100 shows a tax of 22.
                    Dim obj As New ClassiArticolo.ClassiArticoli.clsIVA(d.Key, Connection, False)
                    Dim importo As Decimal = d.Value
                    Dim imponibile As Decimal = obj.CalcImponibile(importo, -1D)
                    Dim imposta As Decimal = (importo - imponibile)
                    dgvTotali.Rows.Add(obj.Descr, obj.Perc, imponibile, imposta, importo)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Date.MinValue means that no date was proposed, and the current date and time are used
    ''' instead.
    ''' </summary>
    Public Sub SetDataProposta(ByVal dDataPropostaInserimento As DateTime)
        If dDataPropostaInserimento = Date.MinValue Then
            dtDATA_DOCUMENTO.Value = Date.Now
            Exit Sub
        End If
        dtDATA_DOCUMENTO.Value = dDataPropostaInserimento
    End Sub
    ''' <summary>
    ''' The date check runs before anything is written. After it, Riferimento takes the trimmed
    ''' document number and DataDocumento takes the picker value, then the work is handed to
    ''' SaverProvider. Without a provider the result is False.
    ''' </summary>
    Private Function Save() As Boolean
        Dim ret As Boolean = False
        Dim dDataMinima As Date
        ret = CheckData(dtDATA_DOCUMENTO.Value, dDataMinima)
        If Not ret Then
            ' dDataMinima is set only when CheckData found a later record. After a query error it
            ' stays unset, so only the error message that CheckData already showed appears.
            If dDataMinima <> Nothing Then ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! La data del documento non può essere inferiore a" & Chr(13) & Chr(10) & Format(dDataMinima, "dddd dd-MM-yyyy HH.mm.ss"), MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
            Return False
        End If
        ret = False
        If Not Me.SaverProvider Is Nothing Then
            Documento.Riferimento = Me.txtNUM_DOC.Text.Trim()
            Documento.DataDocumento = dtDATA_DOCUMENTO.Value
            If Me.SaverProvider.SaveDocMagazzino(usrMittente.Anagrafica, usrDestinatario.Anagrafica, Me.Documento, Me) Then
                ret = True
            End If
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Returns True when no record of the listed document types, and no row of SCARICO_VENDITE or
    ''' SCARICO_VENDITE_ARK, has a DATA_INS at or after DataOra. Otherwise DataMin receives the
    ''' latest such DATA_INS and the result is False. MAX returns a single row that is null when
    ''' nothing matches, which leaves ok True.
    ''' </summary>
    Private Function CheckData(ByVal DataOra As DateTime, ByRef DataMin As DateTime) As Boolean
        Dim ok As Boolean = True
        Try
            Dim sSQL As New System.Text.StringBuilder
            sSQL.Append("select MAX(DATA_INS) as DATA_INS from (select ")
            sSQL.Append(" DOCUMENTI.DATA_INS as DATA_INS")
            sSQL.Append(" from ")
            sSQL.Append(" V_DOCUMENTI DOCUMENTI")
            sSQL.Append(" where ")
            sSQL.Append(" DOCUMENTI.IDTIP_DOC in (14,20,22,26,30,32,36)")
            sSQL.Append(" and ")
            sSQL.Append(" DOCUMENTI.DATA_INS >= :pDATA_INVENTARIO")
            sSQL.Append(" union all")
            sSQL.Append(" select DATA_INS")
            sSQL.Append(" from")
            sSQL.Append(" (")
            sSQL.Append(" select * from SCARICO_VENDITE")
            sSQL.Append(" union all")
            sSQL.Append(" select * from SCARICO_VENDITE_ARK")
            sSQL.Append(" )")
            sSQL.Append(" where DATA_INS >= :pDATA_INVENTARIO")
            sSQL.Append(" )")

            ' DataOra is bound once as :pDATA_INVENTARIO and serves both branches of the union.
            Dim rec As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, New clsParameters(":pDATA_INVENTARIO", DataOra))
            If rec.EOF Then
                ok = True
            Else
                If Not rec.Fields("data_ins").IsNull Then
                    DataMin = rec.Fields("data_ins").Value
                    ok = False
                End If
            End If
            rec.Close()

        Catch ex As Exception
            ' A failed query is reported and treated as a failed check, which blocks the save.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
            ok = False
        End Try
        Return ok
    End Function
    Private Sub btnArticolo_Click(sender As System.Object, e As System.EventArgs) Handles btnArticolo.Click
        OpenGridRicercaArticolo()
    End Sub
    ''' <summary>
    ''' Cells are added in the same order as the columns, because the rows are built by hand;
    ''' IDARTICOLO is hidden and is read back when an article is picked.
    ''' </summary>
    Private Sub InitGridRicercaArticolo()
        dgvSearch.Rows.Clear()
        dgvSearch.Columns.Clear()

        Dim dgvCol As DataGridViewTextBoxColumn
        dgvCol = New DataGridViewTextBoxColumn
        dgvCol.Visible = False
        dgvCol.Name = "IDARTICOLO"
        dgvSearch.Columns.Add(dgvCol)

        dgvCol = New DataGridViewTextBoxColumn
        dgvCol.Visible = True
        dgvCol.HeaderText = "Articolo"
        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvCol.Name = "ARTICOLO"
        dgvSearch.Columns.Add(dgvCol)

        dgvCol = New DataGridViewTextBoxColumn
        dgvCol.Visible = True
        dgvCol.HeaderText = "BarCode"
        dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvCol.Name = "BAR_CODE"
        dgvSearch.Columns.Add(dgvCol)

        'carica dati
        For Each i As clsItemComboStandardBARCODE In cmbARTICOLO.Items
            Dim row As New DataGridViewRow
            Dim col As DataGridViewTextBoxCell
            col = New DataGridViewTextBoxCell
            col.Value = i.Id
            row.Cells.Add(col)
            col = New DataGridViewTextBoxCell
            col.Value = i.Text
            row.Cells.Add(col)
            col = New DataGridViewTextBoxCell
            col.Value = i.BarCode
            row.Cells.Add(col)
            dgvSearch.Rows.Add(row)
        Next
    End Sub
    ''' <summary>
    ''' The panel opens at the combo position, with the width of the ARTICOLO_DESCR column. If its
    ''' bottom would pass the body height, it is lifted to fit inside pnlBODY. ClearSelection runs
    ''' before the selection handler is attached, so it picks nothing.
    ''' </summary>
    Private Sub OpenGridRicercaArticolo()
        UsrTxtSearch.SearchValue = ""
        UsrTxtSearch.SearchDescription = "Ricerca descrizione articolo..."
        InitGridRicercaArticolo()
        dgvSearch.ClearSelection()
        pnlSearchArticolo.Location = cmbARTICOLO.Location
        pnlSearchArticolo.Width = dgvROWS.Columns("ARTICOLO_DESCR").Width
        If pnlSearchArticolo.Bottom > pnlBODY.Height Then
            pnlSearchArticolo.Top = pnlBODY.Height - pnlSearchArticolo.Height - 1
        End If
        pnlSearchArticolo.Visible = True
        pnlSearchArticolo.BringToFront()
        AddHandler UsrTxtSearch.SearchTextChanged, AddressOf CaptureSearchTextChanged
        AddHandler UsrTxtSearch.SearchTextKeyDown, AddressOf CaptureSearchKeyDown
        AddHandler dgvSearch.SelectionChanged, AddressOf CaptureSearchGridSelectionChanged
        UsrTxtSearch.Focus()
    End Sub
    ''' <summary>
    ''' Runs on every selection change. A change that leaves no row selected does nothing.
    ''' </summary>
    Private Sub CaptureSearchGridSelectionChanged(sender As Object, e As System.EventArgs)
        If dgvSearch.SelectedRows.Count > 0 Then
            Dim lIdArticolo As Long = dgvSearch.SelectedRows(0).Cells("IDARTICOLO").Value
            ' The panel is closed, and its handlers are detached, before the combo selection is
            ' set.
            CloseSearchArticolo()
            For Each i As clsItemComboStandardBARCODE In cmbARTICOLO.Items
                If lIdArticolo = i.Id Then
                    cmbARTICOLO.SelectedItem = i
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub CaptureSearchKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter picks the topmost displayed row, that is, the first row still visible after
        ' filtering. ClearSelection runs while the selection handler is attached, but it leaves no
        ' row selected, so that handler ignores it. When a row is being edited, focus moves to the
        ' first enabled editor among the unit, quantity and price fields; otherwise EditNextRow is
        ' called.
        If e.KeyData = Keys.Return OrElse e.KeyData = Keys.Return Then
            If Not dgvSearch.FirstDisplayedCell Is Nothing AndAlso dgvSearch.FirstDisplayedCell.Visible Then
                dgvSearch.ClearSelection()
                Dim lIdArticolo As Long = dgvSearch.Rows(dgvSearch.FirstDisplayedCell.RowIndex).Cells("IDARTICOLO").Value
                CloseSearchArticolo()
                For Each i As clsItemComboStandardBARCODE In cmbARTICOLO.Items
                    If lIdArticolo = i.Id Then
                        cmbARTICOLO.SelectedItem = i
                        Exit For
                    End If
                Next
                If Not SelectedRow Is Nothing Then
                    Dim i As Integer = SelectedRow.Index
                    If cmbUDM.Enabled Then
                        cmbUDM.Focus()
                    ElseIf txtQta.Enabled Then
                        txtQta.Focus()
                    ElseIf txtPrezzo.Enabled Then
                        txtPrezzo.Focus()
                    Else
                        EditNextRow()
                    End If
                End If
            End If
        ElseIf e.KeyData = Keys.Escape Then
            CloseSearchArticolo()
        End If
    End Sub
    ''' <summary>
    ''' Matching is a case-insensitive substring test of the trimmed search text against the
    ''' description, or against a non-blank barcode, so "abc" matches "CABCO". An empty search shows
    ''' every row.
    ''' </summary>
    Private Sub CaptureSearchTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        For Each rw As DataGridViewRow In dgvSearch.Rows
            If UsrTxtSearch.SearchValue.Trim() = "" Then
                rw.Visible = True
            Else
                rw.Visible = (rw.Cells("ARTICOLO").Value.ToString().ToUpper().Contains(UsrTxtSearch.SearchValue.Trim().ToUpper()) _
                              OrElse (rw.Cells("BAR_CODE").Value.ToString().Trim() <> "" AndAlso rw.Cells("BAR_CODE").Value.ToString().ToUpper().Contains(UsrTxtSearch.SearchValue.Trim().ToUpper())))
            End If
        Next
    End Sub
    Private Sub btnCloseSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnCloseSearch.Click
        CloseSearchArticolo()
    End Sub
    ''' <summary>
    ''' The handlers are removed before SearchValue is cleared, so clearing the text does not
    ''' refilter the grid. Removing a handler that is not attached has no effect.
    ''' </summary>
    Private Sub CloseSearchArticolo()
        RemoveHandler UsrTxtSearch.SearchTextChanged, AddressOf CaptureSearchTextChanged
        RemoveHandler UsrTxtSearch.SearchTextKeyDown, AddressOf CaptureSearchKeyDown
        RemoveHandler dgvSearch.SelectionChanged, AddressOf CaptureSearchGridSelectionChanged
        UsrTxtSearch.SearchValue = ""
        pnlSearchArticolo.Visible = False
    End Sub
    ''' <summary>
    ''' Contract for the object held in SaverProvider. It receives the sender and recipient records,
    ''' the document and this form, and a True return makes Save report success.
    ''' </summary>
    Public Interface ISaverProvider
        Function SaveDocMagazzino(ByVal Mittente As ClassiArticolo.ClassiArticoli.clsAnagrafica, ByVal Destinatario As ClassiArticolo.ClassiArticoli.clsAnagrafica, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal FormDocumento As TorviRen.frmDocMagazzino) As Boolean
    End Interface

End Class
