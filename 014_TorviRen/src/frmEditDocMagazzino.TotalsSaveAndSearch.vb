' Code for the warehouse document form covering row amounts, the VAT totals grid, date validation
' before saving, and a pop-up article search. CalcolaTotaliRiga writes quantity, price and amount
' from the edit boxes into a row of dgvROWS, and CalcolaTotali then reads those IMPORTO cells to
' rebuild dgvTotali. Save first asks CheckData whether the document date is later than every
' matching document and sales record. The search panel is filled from cmbARTICOLO's items, and its
' handlers are attached on open and detached on close, so each open must be paired with a close.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports System.Collections.Generic

Partial Public Class frmEditDocmagazzino
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Contract for the object that persists the document; it receives the sender and recipient
    ''' registry records, the document and the document form, and returns a Boolean.
    ''' </summary>
    Public Interface ISaverProvider
        Function SaveDocMagazzino(ByVal Mittente As clsAnagrafica, ByVal Destinatario As clsAnagrafica, ByVal Documento As clsDocumento, ByVal FormDocumento As frmDocMagazzino) As Boolean
    End Interface


#Region "Gestione Riga"
    ''' <summary>
    ''' Copies the quantity and price edit boxes into the row and sets IMPORTO to price times
    ''' quantity. When the row's unit scale differs from the article's own scale, the price is
    ''' divided by a power of ten before multiplying. For example, an article scale of 3, a row
    ''' scale of 1, price 10 and quantity 2 give 10 / 10^2 * 2 = 0.2.
    ''' </summary>
    Private Sub CalcolaTotaliRiga(ByVal Row As DataGridViewRow)
        Dim Articolo As clsArticolo = Nothing
        Dim ScalaUdmDoc As clsScalaUDM = Nothing
        Dim Qta, Prezzo, Importo As Decimal
        Dim PrezzoCalcolato As Decimal
        Qta = Me.txtQta.Number

        Prezzo = Me.txtPrezzo.Number

        Importo = Prezzo * Me.txtQta.Number

        PrezzoCalcolato = Prezzo

        If Row.Cells("ARTICOLO").Value IsNot Nothing Then
            Articolo = CType(Row.Cells("ARTICOLO").Value, clsArticolo)
        End If
        If Row.Cells("SCALA_UDM").Value IsNot Nothing Then
            ScalaUdmDoc = CType(Row.Cells("SCALA_UDM").Value, clsScalaUDM)
        End If
        ' The adjustment needs both an article and a row scale; if either cell is empty, the plain
        ' price times quantity stands.
        If Articolo IsNot Nothing AndAlso ScalaUdmDoc IsNot Nothing Then
            If ScalaUdmDoc.ScalaUdm <> Articolo.ScalaUdm.ScalaUdm Then
                ' The ^ operator yields a Double, so this expression is computed in Double and
                ' converted back to Decimal on assignment.
                PrezzoCalcolato = (Prezzo / (10 ^ (Articolo.ScalaUdm.ScalaUdm - ScalaUdmDoc.ScalaUdm))) * Qta
                Importo = PrezzoCalcolato
            End If
        End If

        Row.Cells("QTA").Value = Qta
        Row.Cells("PREZZO").Value = Prezzo
        Row.Cells("IMPORTO").Value = Importo

    End Sub
#End Region

#Region "Totali"
    ''' <summary>
    ''' Rebuilds the totals grid from scratch each time so no earlier rows or columns survive a
    ''' recalculation. The column order here (ALIQUOTA, PERC_IVA, IMPONIBILE, VAL_IVA, IMPORTO) is
    ''' the positional order that CalcolaTotali relies on in Rows.Add.
    ''' </summary>
    Private Sub InitGridTotali()
        Me.dgvTotali.Rows.Clear()
        Me.dgvTotali.Columns.Clear()
        Dim ColTot As New DataGridViewTextBoxColumn
        ColTot.HeaderText = "Aliquota"
        ColTot.Name = "ALIQUOTA"

        ColTot.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColTot.Visible = True
        dgvTotali.Columns.Add(ColTot)


        ColTot = New DataGridViewTextBoxColumn
        ColTot.HeaderText = "Perc. IVA"
        ColTot.Name = "PERC_IVA"
        ColTot.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColTot.Visible = True
        dgvTotali.Columns.Add(ColTot)

        ColTot = New DataGridViewTextBoxColumn
        ColTot.HeaderText = "Imponibile"
        ColTot.Name = "IMPONIBILE"

        ColTot.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColTot.Visible = True
        dgvTotali.Columns.Add(ColTot)

        ColTot = New DataGridViewTextBoxColumn
        ColTot.HeaderText = "Totale IVA"
        ColTot.Name = "VAL_IVA"
        ColTot.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColTot.Visible = True
        dgvTotali.Columns.Add(ColTot)

        ColTot = New DataGridViewTextBoxColumn
        ColTot.HeaderText = "Totale"
        ColTot.Name = "IMPORTO"

        ColTot.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ColTot.Visible = True
        dgvTotali.Columns.Add(ColTot)


    End Sub
    ''' <summary>
    ''' Sums IMPORTO over every row whose IDVEND is set and not negative, and groups the same
    ''' amounts by the VAT id of the row's price list. It writes a "Totali" row, then one row per
    ''' VAT id in ascending id order, because SortedList keeps its keys sorted.
    ''' </summary>
    Private Sub CalcolaTotali()
        Try
            Me.InitGridTotali()

            Dim TotDoc As Decimal = 0
            Dim arrIVA As Collections.SortedList
            arrIVA = New SortedList

            For Each Row As DataGridViewRow In dgvROWS.Rows
                If Not Row.Cells("IDVEND").Value Is Nothing AndAlso Row.Cells("IDVEND").Value >= 0 Then
                    Dim Imponibile As Decimal = CDec(Row.Cells("IMPORTO").Value)
                    ' The amount is added to the document total before the price-list lookup, so a
                    ' row whose VAT step fails or has no VAT still counts in the grand total but
                    ' not in any VAT line.
                    TotDoc += Imponibile
                    Try
                        Dim Listino As clsListino = Nothing
                        If Row.Cells("LISTINO").Value IsNot Nothing Then
                            Listino = CType(Row.Cells("LISTINO").Value, clsListino)
                        End If
                        If Listino IsNot Nothing AndAlso Listino.Iva IsNot Nothing Then
                            If Not arrIVA.ContainsKey(Listino.Iva.IdIva) Then
                                arrIVA.Add(Listino.Iva.IdIva, Imponibile)
                            Else
                                ' SortedList has no in-place add, so the running amount is read,
                                ' removed and re-added under the same key. For example, rows of
                                ' 100 and 50 with the same VAT id end as one entry of 150.
                                Dim AppImponibile As Decimal = CDec(CDec(arrIVA.Item(Listino.Iva.IdIva)) + Row.Cells("IMPORTO").Value)
                                arrIVA.Remove(Listino.Iva.IdIva)
                                arrIVA.Add(Listino.Iva.IdIva, AppImponibile)
                            End If
                        End If
                    Catch ex As Exception
                        'nothing
                    End Try

                End If
            Next
            dgvTotali.Rows.Add("Totali", "", "", "", TotDoc)
            If arrIVA.Count > 0 Then
                Dim oEnum As IDictionaryEnumerator = arrIVA.GetEnumerator()
                While oEnum.MoveNext()
                    Dim oEntry As DictionaryEntry = oEnum.Current
                    ' Each grouped amount is treated as gross. The taxable part comes from the VAT
                    ' record loaded by id, and the tax is the difference between the two.
                    Dim ivaTot As New clsIVA(CLng(oEntry.Key), Me.Connection, False)
                    Dim ImportoLordo As Decimal = CDec(oEntry.Value)
                    Dim ImponibileCalc As Decimal = ivaTot.CalcImponibile(ImportoLordo, -1D)
                    Dim Imposta As Decimal = ImportoLordo - ImponibileCalc
                    dgvTotali.Rows.Add(ivaTot.Descr, ivaTot.Perc, ImponibileCalc, Imposta, ImportoLordo)
                End While
            End If

        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub
#End Region

#Region "Data modificata"
    ''' <summary>
    ''' A Date compared with Nothing matches the type's default value, so an unset date falls back
    ''' to the current time.
    ''' </summary>
    Public Sub SetDataProposta(ByVal dDataPropostaInserimento As Date)
        If (dDataPropostaInserimento = Nothing) Then
            dtDATA_DOCUMENTO.Value = DateTime.Now
        Else
            dtDATA_DOCUMENTO.Value = dDataPropostaInserimento
        End If
    End Sub
    ''' <summary>
    ''' Validates the document date before anything else. A rejection that carries a found date
    ''' shows the earliest allowed moment; a rejection caused by a query error has already shown its
    ''' own message and leaves the date at its default, so no second message appears.
    ''' </summary>
    Private Function Save() As Boolean

        Dim ret As Boolean
        Dim base As Boolean
        Dim minDataOra As DateTime

        base = Me.CheckData(Me.dtDATA_DOCUMENTO.Value, minDataOra)

        If base = False Then
            If minDataOra <> Nothing Then
                BoxMsgBox.Message("Attenzione !!! La data del documento non può essere inferiore a" & vbCrLf _
                                  & Format(minDataOra, "dddd dd-MM-yyyy HH.mm.ss"), MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If

            Return False

        End If
        ret = False

        ' The reference number and date are copied onto the document only when a saver provider is
        ' present.
        If Not Me.SaverProvider Is Nothing Then
            Me.Documento.Riferimento = Me.txtNUM_DOC.Text.Trim
            Me.Documento.DataDocumento = Me.dtDATA_DOCUMENTO.Value
        End If


        Return ret
    End Function

    ''' <summary>
    ''' Rejects DataOra when any document of the listed types, or any current or archived sales
    ''' record, has an insertion time at or after it. In that case DataMin receives the latest such
    ''' time. For example, with a sale stored at 10:00 and DataOra at 09:00, the method returns
    ''' False with DataMin at 10:00.
    ''' </summary>
    Private Function CheckData(ByVal DataOra As DateTime, ByRef DataMin As DateTime) As Boolean
        Dim Base As Boolean = True
        Try
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("select MAX(DATA_INS) as DATA_INS from (")
            SQL.Append(" select ")
            SQL.Append(" MAX(DOCUMENTI.DATA_INS) as DATA_INS")
            SQL.Append(" from ")
            SQL.Append(" V_DOCUMENTI DOCUMENTI")
            SQL.Append(" where ")
            SQL.Append(" DOCUMENTI.IDTIP_DOC in (14,20,22,26,30,32,36)")
            SQL.Append(" and ")
            SQL.Append(" DOCUMENTI.DATA_INS >= :pDATA_INVENTARIO")
            SQL.Append(" union all")
            SQL.Append(" select DATA_INS")
            SQL.Append(" from")
            SQL.Append(" (")
            ' Current and archived sales tables are merged so that both count against the date.
            SQL.Append(" select * from SCARICO_VENDITE")
            SQL.Append(" union all")
            SQL.Append(" select * from SCARICO_VENDITE_ARK")
            SQL.Append(" )")
            SQL.Append(" where DATA_INS >= :pDATA_INVENTARIO")
            SQL.Append(" )")


            Dim rs As IRecordSet = Me.Connection.ExecuteQuery(SQL.ToString, New clsParameters(":pDATA_INVENTARIO", DataOra))
            ' The outer aggregate yields one row holding the latest date of documents and sales,
            ' null when nothing matches, and a null leaves the date accepted.
            If rs.EOF Then
                Base = True
            Else
                If rs.Fields("data_ins").IsNull = False Then
                    DataMin = CDate(rs.Fields("data_ins").Value)
                    Base = False
                End If
            End If
            rs.Close()
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            Base = False
        End Try

        Return Base
    End Function
#End Region

#Region "Articolo ricerca"

    Private Sub btnArticolo_Click(sender As Object, e As EventArgs) Handles btnArticolo.Click
        OpenGridRicercaArticolo()
    End Sub

    ''' <summary>
    ''' Fills the search grid from the items already loaded in cmbARTICOLO, with a hidden id column
    ''' used to find the matching combo item again.
    ''' </summary>
    Private Sub InitGridRicercaArticolo()
        Me.dgvSearch.Rows.Clear()
        Me.dgvSearch.Columns.Clear()
        Dim Col As New DataGridViewTextBoxColumn
        Col.Visible = False
        Col.Name = "IDARTICOLO"

        Me.dgvSearch.Columns.Add(Col)

        Col = New DataGridViewTextBoxColumn
        Col.Visible = True
        Col.HeaderText = "Articolo"
        Col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Col.Name = "ARTICOLO"
        Me.dgvSearch.Columns.Add(Col)
        For Each Art As clsItemComboStandard In Me.cmbARTICOLO.Items

            Dim Row As New DataGridViewRow

            Dim Cell As New DataGridViewTextBoxCell
            Cell.Value = Art.Id
            Row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Art.Text
            Row.Cells.Add(Cell)

            Me.dgvSearch.Rows.Add(Row)
        Next
    End Sub
    ''' <summary>
    ''' Clears the selection before attaching SelectionChanged, so only a later user choice triggers
    ''' the handler. The panel sits over the article combo and is as wide as the description column.
    ''' It is raised when its bottom would pass the body panel.
    ''' </summary>
    Private Sub OpenGridRicercaArticolo()
        Me.UsrTxtSearch.SearchValue = ""
        Me.UsrTxtSearch.SearchDescription = "Ricerca descrizione articolo..."
        Call InitGridRicercaArticolo()
        Me.dgvSearch.ClearSelection()
        Me.pnlSearchArticolo.Location = Me.cmbARTICOLO.Location

        Me.pnlSearchArticolo.Width = Me.dgvROWS.Columns.Item("ARTICOLO_DESCR").Width

        If Me.pnlSearchArticolo.Bottom > Me.pnlBODY.Height Then
            Me.pnlSearchArticolo.Top = (Me.pnlBODY.Height - Me.pnlSearchArticolo.Height) - 1
        End If
        Me.pnlSearchArticolo.Visible = True
        Me.pnlSearchArticolo.BringToFront()

        AddHandler UsrTxtSearch.SearchTextChanged, AddressOf CaptureSearchTextChanged
        AddHandler UsrTxtSearch.SearchTextKeyDown, AddressOf CaptureSearchKeyDown
        AddHandler Me.dgvSearch.SelectionChanged, AddressOf CaptureSearchGridSelectionChanged

        Me.UsrTxtSearch.Focus()
    End Sub
    ''' <summary>
    ''' The panel is closed before the combo selection changes, so the search handlers are already
    ''' detached when the combo reacts.
    ''' </summary>
    Private Sub CaptureSearchGridSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.dgvSearch.SelectedRows.Count > 0 Then
            Dim IdArticolo As Long
            IdArticolo = CLng(Me.dgvSearch.SelectedRows(0).Cells("IDARTICOLO").Value)
            CloseSearchArticolo()
            For Each Art As clsItemComboStandard In Me.cmbARTICOLO.Items
                If IdArticolo = Art.Id Then
                    Me.cmbARTICOLO.SelectedItem = Art
                    Exit For
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Enter takes the first displayed row, which is the first match left visible by the filter.
    ''' Focus then moves to the first enabled field among unit, quantity and price, and when none is
    ''' enabled the next row is edited. Escape only closes the panel.
    ''' </summary>
    Private Sub CaptureSearchKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyData = Keys.Enter OrElse e.KeyData = Keys.Enter Then
            If Me.dgvSearch.FirstDisplayedCell IsNot Nothing AndAlso Me.dgvSearch.FirstDisplayedCell.Visible Then
                Me.dgvSearch.ClearSelection()
                Dim IdArticolo As Long
                IdArticolo = CLng(Me.dgvSearch.Rows(Me.dgvSearch.FirstDisplayedCell.RowIndex).Cells("IDARTICOLO").Value)
                CloseSearchArticolo()
                For Each Art As clsItemComboStandard In Me.cmbARTICOLO.Items
                    If IdArticolo = Art.Id Then
                        Me.cmbARTICOLO.SelectedItem = Art
                        Exit For
                    End If
                Next

                If Me.SelectedRow IsNot Nothing Then
                    Dim idRow As Integer = Me.SelectedRow.Index

                    If Me.cmbUDM.Enabled Then  'passa all'udm
                        Me.cmbUDM.Focus()
                        Exit Sub
                    End If
                    If Me.txtQta.Enabled Then  'passa alla quantità
                        Me.txtQta.Focus()
                        Exit Sub
                    End If
                    If Me.txtPrezzo.Enabled Then   'passa al prezzo
                        Me.txtPrezzo.Focus()
                        Exit Sub
                    End If

                    Me.EditNextRow()
                End If


            End If
        ElseIf e.KeyData = Keys.Escape Then
            CloseSearchArticolo()
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive substring filter on the description; a blank or whitespace-only search
    ''' shows every row again.
    ''' </summary>
    Private Sub CaptureSearchTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        For Each riga As DataGridViewRow In dgvSearch.Rows
            If UsrTxtSearch.SearchValue.Trim = "" Then
                riga.Visible = True
            Else
                riga.Visible = riga.Cells.Item("ARTICOLO").Value.ToString.ToUpper.Contains(UsrTxtSearch.SearchValue.Trim.ToUpper)
            End If
        Next

    End Sub

    Private Sub btnCloseSearch_Click(sender As Object, e As EventArgs) Handles btnCloseSearch.Click
        CloseSearchArticolo()
    End Sub

    ''' <summary>
    ''' The handlers are removed before SearchValue is cleared, so the reset does not run the filter
    ''' again. Removing them also stops the next open from attaching a second copy of each handler.
    ''' </summary>
    Private Sub CloseSearchArticolo()
        RemoveHandler UsrTxtSearch.SearchTextChanged, AddressOf CaptureSearchTextChanged
        RemoveHandler UsrTxtSearch.SearchTextKeyDown, AddressOf CaptureSearchKeyDown
        RemoveHandler Me.dgvSearch.SelectionChanged, AddressOf CaptureSearchGridSelectionChanged

        Me.UsrTxtSearch.SearchValue = ""
        Me.pnlSearchArticolo.Visible = False
    End Sub
#End Region


End Class
