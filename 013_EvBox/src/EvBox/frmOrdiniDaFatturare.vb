' Shows the sale groups waiting to be invoiced, one row per document/group pair, on a touch
' screen. The operator marks rows, narrows the list by typing an order number on the numeric
' keypad, and sees the lines of the current order in a second grid. The form closes with OK to
' invoice or Abort to leave, or it moves the marked groups out of the listed state. Choosing a row
' always sets IdGruppo before IdOrdine, because the IdOrdine setter reloads the lines grid using
' both values. After OK the caller reads Orders, built from the mark flag kept in each row's first
' cell.
Namespace EvBox
Public Class frmOrdiniDaFatturare
    Inherits ClassiInterfaccia.frmBase

#Region " Dichiarazione delle variabili "
    ''' <summary>
    ''' Current order. It is written only through IdOrdine, whose setter also enables the invoice
    ''' button and loads the lines grid; zero means no current order.
    ''' </summary>
    Private nIdOrdine As Long = 0
    Private nIdGruppo As Long = 0
    ''' <summary>
    ''' Optional limits given to the constructor. They are read only by LoadGridORDINI to narrow its
    ''' query and, for the auto-select flag, to mark every loaded row.
    ''' </summary>
    Private nIdOrdineProposed As Long = 0
    Private nIdGruppoProposed As Long = 0
    Private nIdOperatoreProposed As Long = 0
    Private lAutoSelectAllProposed As Boolean = False
    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Digits typed on the keypad, kept behind the Filter property so that each change refilters
    ''' the grid.
    ''' </summary>
    Private cFilter As String = ""
#End Region

#Region " Costruttore "
    ''' <summary>
    ''' A zero or False argument means no restriction. InitializeComponent must run first because
    ''' the handler and the grid loading use designer controls. The connection and proposed values
    ''' must be stored before LoadGridORDINI, which reads them.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, _
                   Optional ByVal IdOrdine As Long = 0, Optional ByVal IdGruppo As Long = 0, _
                   Optional ByVal IdOperatore As Long = 0, Optional ByVal AutoSelectAll As Boolean = False)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Impostiamo la connessione in uso
        Me.oConnection = Connection

        ' Impostiamo alcune informazioni
        Me.nIdOrdineProposed = IdOrdine
        Me.nIdGruppoProposed = IdGruppo
        Me.nIdOperatoreProposed = IdOperatore
        Me.lAutoSelectAllProposed = AutoSelectAll

        ' Impostiamo gli eventi della tastiera numerica
        AddHandler Me.usrKeyboardNumeric.ButtonPressed, AddressOf NumberKeyPressed

        ' Carichiamo la griglia degli Ordini
        Me.LoadGridORDINI()

    End Sub
#End Region

#Region " Tastiera numerica "
    ''' <summary>
    ''' ENTER closes with OK only when an order is current. DELETE drops the last typed character,
    ''' and any other key appends its ValueChar. For example, the filter "12" becomes "1" after one
    ''' DELETE and "" after a second.
    ''' </summary>
    Private Sub NumberKeyPressed(ByVal Tasto As ClassiInterfaccia.usrTasto)
        If Tasto.ValueChar = "ENTER" Then
            If Me.IdOrdine > 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        ElseIf Tasto.ValueChar = "DELETE" Then
            ' Lengths 0 and 1 both fall to the else branch, so Substring is never called with a
            ' negative length.
            If Me.Filter.Length > 1 Then
                Me.Filter = Me.Filter.Substring(0, Me.Filter.Length - 1)
            Else
                Me.Filter = ""
            End If
        Else
            Me.Filter = Me.Filter & Tasto.ValueChar
        End If
    End Sub
#End Region

#Region " Proprietà "
    ''' <summary>
    ''' The setter updates the title and the row visibility at once. An empty filter unmarks and
    ''' shows every row and clears the current order; any other text hides rows whose order id does
    ''' not start with it.
    ''' </summary>
    Private Property Filter() As String
        Set(ByVal vNewValue As String)
            Dim row As Windows.Forms.DataGridViewRow

            Me.cFilter = vNewValue

            If Me.cFilter.Trim = "" Then
                Me.lblTitleOrdini.Text = "Ordini da Fatturare"
            Else
                Me.lblTitleOrdini.Text = "Ricerca Ordine " & Me.cFilter.Trim
            End If

            If Me.cFilter.Length = 0 Then
                Me.IdOrdine = 0
                ' Each row's flag is reset to 0 with the matching image, so Orders returns nothing
                ' after the filter is cleared.
                For Each row In Me.dgvORDINI.Rows
                    row.Cells(Me.GetColumnIndex("IMAGE_INDEX")).Value = 0
                    row.Cells(Me.GetColumnIndex("IMAGE")).Value = Me.ImageListFLAG.Images(0)
                    row.Visible = True
                Next
                Me.dgvORDINI.ClearSelection()
                Me.dgvORDINI.Refresh()
                System.Windows.Forms.Application.DoEvents()
            Else
                For Each row In Me.dgvORDINI.Rows
                    ' The cell holds a Long and the filter a String, so this equality is
                    ' late-bound. With filter "12", row 12 is marked and made current, row 123
                    ' stays visible, and row 45 is hidden.
                    If row.Cells(Me.GetColumnIndex("IDORDINE")).Value = Me.cFilter Then
                        row.Visible = True
                        row.Cells(Me.GetColumnIndex("IMAGE_INDEX")).Value = 1
                        row.Cells(Me.GetColumnIndex("IMAGE")).Value = Me.ImageListFLAG.Images(1)
                        ' The group is set before the order because the IdOrdine setter loads
                        ' lines for the pair. If several groups share the order id, each is marked
                        ' and the last one in grid order stays current.
                        Me.IdGruppo = row.Cells(Me.GetColumnIndex("IDGRUPPO")).Value
                        Me.IdOrdine = row.Cells(Me.GetColumnIndex("IDORDINE")).Value
                    ElseIf row.Cells(Me.GetColumnIndex("IDORDINE")).Value.ToString.StartsWith(Me.cFilter.Trim, StringComparison.Ordinal) Then
                        row.Visible = True
                    Else
                        ' A hidden row is also unmarked, so Orders never returns a row the
                        ' operator cannot see.
                        row.Cells(Me.GetColumnIndex("IMAGE_INDEX")).Value = 0
                        row.Cells(Me.GetColumnIndex("IMAGE")).Value = Me.ImageListFLAG.Images(0)
                        row.Visible = False
                    End If
                Next
            End If
        End Set
        Get
            Return Me.cFilter
        End Get
    End Property
#End Region

#Region " Pulsanti Uscita "
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort tells the caller nothing is to be invoiced; the delete path uses the same result.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnFatturaOrdine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFatturaOrdine.Click
        ' The button is enabled only when IdOrdine is above zero; this check repeats that rule for
        ' safety of the result.
        If Me.IdOrdine > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
#End Region

#Region " Proprietà pubbliche accessibili dal chiamante "
    ''' <summary>
    ''' The setter has side effects: it enables the invoice button and reloads the lines grid for
    ''' the current IdGruppo when the value is positive. Zero only disables the button.
    ''' </summary>
    Private Property IdOrdine() As Long
        Set(ByVal Value As Long)
            Me.nIdOrdine = Value
            Me.btnFatturaOrdine.Enabled = (Me.nIdOrdine > 0)
            If Me.nIdOrdine > 0 Then
                Me.LoadGridRIGHE()
            End If
        End Set
        Get
            Return Me.nIdOrdine
        End Get
    End Property

    Private Property IdGruppo() As Long
        Set(ByVal Value As Long)
            Me.nIdGruppo = Value
        End Set
        Get
            Return Me.nIdGruppo
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt on every read from the rows whose flag cell equals 1. Key and value are both
    ''' "order/group" text, so the list sorts as strings: "10/1" comes before "9/1". The query
    ''' groups by document and group, so each key appears once and Add does not meet a duplicate.
    ''' </summary>
    Public ReadOnly Property Orders() As SortedList
        Get
            Dim lstOrdini As New SortedList
            Dim row As Windows.Forms.DataGridViewRow
            For Each row In Me.dgvORDINI.Rows
                ' Cell 0 is the hidden IMAGE_INDEX column, the first one InitGridORDINI adds, and
                ' it holds the 0/1 mark.
                If row.Cells(0).Value = 1 Then
                    lstOrdini.Add(row.Cells(Me.GetColumnIndex("IDORDINE")).Value.ToString & "/" & _
                                  row.Cells(Me.GetColumnIndex("IDGRUPPO")).Value.ToString, _
                                  row.Cells(Me.GetColumnIndex("IDORDINE")).Value.ToString & "/" & _
                                  row.Cells(Me.GetColumnIndex("IDGRUPPO")).Value.ToString)
                End If
            Next
            Return lstOrdini
        End Get
    End Property

    ''' <summary>
    ''' Does a linear search of the ORDINI columns by DataPropertyName. A name that is not found
    ''' returns -1, which makes the callers' Cells(...) lookups throw, so every name used must match
    ''' one set in InitGridORDINI.
    ''' </summary>
    Private Function GetColumnIndex(ByVal PropertyName As String) As Integer
        Dim column As Windows.Forms.DataGridViewColumn
        For Each column In Me.dgvORDINI.Columns
            If column.DataPropertyName = PropertyName Then
                Return column.Index
            End If
        Next
        Return -1
    End Function
#End Region

#Region " GRIGLIA ORDINI "
    ''' <summary>
    ''' The rows are unbound and built cell by cell, so the column order here must match the cell
    ''' order in GetNewRowORDINI. DataPropertyName serves only as the lookup key for GetColumnIndex.
    ''' </summary>
    Private Sub InitGridORDINI()
        Dim iCol As Windows.Forms.DataGridViewTextBoxColumn = Nothing
        Dim iCam As Windows.Forms.DataGridViewImageColumn = Nothing

        Me.dgvORDINI.Rows.Clear()
        Me.dgvORDINI.Columns.Clear()

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = ""
        iCol.Visible = False
        iCol.DataPropertyName = "IMAGE_INDEX"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvORDINI.Columns.Add(iCol)

        ' The False argument makes the column hold Image values taken from ImageListFLAG, not
        ' icons.
        iCam = New Windows.Forms.DataGridViewImageColumn(False)
        iCam.HeaderText = ""
        iCam.Visible = True
        iCam.DataPropertyName = "IMAGE"
        iCam.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        iCam.Width = 40
        Me.dgvORDINI.Columns.Add(iCam)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = ""
        iCol.Visible = True
        iCol.DataPropertyName = "DESCRIZIONE"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvORDINI.Columns.Add(iCol)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = ""
        iCol.Visible = True
        iCol.DataPropertyName = "IDORDINE"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvORDINI.Columns.Add(iCol)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = ""
        iCol.Visible = True
        iCol.DataPropertyName = "IDGRUPPO"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvORDINI.Columns.Add(iCol)

    End Sub

    ''' <summary>
    ''' Builds one unbound row with five cells in the column order of InitGridORDINI. It starts
    ''' unmarked, with flag 0 and image 0.
    ''' </summary>
    Private Function GetNewRowORDINI(ByVal Operatore As String, ByVal DataIns As DateTime, ByVal IdOrdine As Long, ByVal IdGruppo As Long) As Windows.Forms.DataGridViewRow
        Dim cel As Windows.Forms.DataGridViewTextBoxCell = Nothing
        Dim img As Windows.Forms.DataGridViewImageCell = Nothing
        Dim row As New Windows.Forms.DataGridViewRow
        ' Imposta l'altezza
        row.Height = 40
        ' Imposta INDICE IMMAGINE
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = 0
        row.Cells.Add(cel)
        ' Imposta IMMAGINE FLAG
        img = New Windows.Forms.DataGridViewImageCell
        img.Value = Me.ImageListFLAG.Images(0)
        img.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        row.Cells.Add(img)
        ' Imposta Operatore
        cel = New Windows.Forms.DataGridViewTextBoxCell
        ' CR LF together with WrapMode True puts the operator on the first line and the insertion
        ' time on the second.
        cel.Value = Operatore & Chr(13) & Chr(10) & Format(DataIns, "dd-MM-yy HH.mm")
        cel.Style.WrapMode = Windows.Forms.DataGridViewTriState.True
        cel.Style.Font = New System.Drawing.Font(Me.dgvORDINI.Font.Name, 10, System.Drawing.FontStyle.Regular)
        cel.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        row.Cells.Add(cel)
        ' Imposta Ordine
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = IdOrdine
        cel.Style.Font = New System.Drawing.Font(Me.dgvORDINI.Font.Name, 20, System.Drawing.FontStyle.Regular)
        cel.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        row.Cells.Add(cel)
        ' Imposta Gruppo
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = IdGruppo
        cel.Style.Font = New System.Drawing.Font(Me.dgvORDINI.Font.Name, 20, System.Drawing.FontStyle.Regular)
        cel.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        row.Cells.Add(cel)
        ' Ritorna la riga
        Return row
    End Function

    ''' <summary>
    ''' Rebuilds the orders grid from an Oracle query (dual, decode, nvl, ||). The inline view o
    ''' adds a row for operator 0 so that sales with a null operator still join through nvl. It also
    ''' yields the name, or the login when the name is 'NONE' or null, followed by the surname.
    ''' Grouping by document and group gives one row per pair, with the earliest insertion time.
    ''' </summary>
    Private Sub LoadGridORDINI()
        Dim cSql As String = ""

        ' Inizializza la griglia in modo da farla diventare come voluta
        Me.InitGridORDINI()

        Try
            ' Carica i dati negli ORDINI
            cSql = ""
            cSql = "select v.iddoc, v.idgruppo, min(v.data_ins) as data_ins, min(o.descrizione) as descrizione from vendite v, documenti d, (select 0 as idoperatore, 'Nessun Operatore' as descrizione from dual union all select idoperatore, decode(nome,'NONE',login,null,login,nome)||' '||decode(cognome,'NONE','',null,'',cognome) as descrizione from operatori) o"
            cSql = cSql & " where"

            ' A proposed order restricts both tables. The group limit applies only together with
            ' an order. Each condition ends in " and " so the fixed conditions below can follow.
            If Me.nIdOrdineProposed > 0 Then
                cSql = cSql & " d.iddoc = " & Me.nIdOrdineProposed.ToString
                cSql = cSql & " and "
                cSql = cSql & " v.iddoc = " & Me.nIdOrdineProposed.ToString
                cSql = cSql & " and "
                If Me.nIdGruppoProposed > 0 Then
                    cSql = cSql & " v.idgruppo = " & Me.nIdGruppoProposed.ToString
                    cSql = cSql & " and "
                End If
            End If

            ' The operator limit is independent of the order limit and tests the operator of the
            ' document.
            If Me.nIdOperatoreProposed > 0 Then
                cSql = cSql & " d.idoperatore = " & Me.nIdOperatoreProposed.ToString
                cSql = cSql & " and "
            End If

            ' Fixed state codes. The same idstato_avanzamento value appears in LoadGridRIGHE, so
            ' the lines grid shows only lines of rows listed here.
            cSql = cSql & " v.idstato_avanzamento = 22"
            cSql = cSql & " and"
            cSql = cSql & " d.idtip_doc = 16"
            cSql = cSql & " and"
            cSql = cSql & " d.idstato = 0"
            cSql = cSql & " and"
            cSql = cSql & " v.idstato = 0"
            cSql = cSql & " and"
            cSql = cSql & " nvl(v.idoperatore,0) = o.idoperatore"
            cSql = cSql & " and"
            cSql = cSql & " v.iddoc = d.iddoc"
            cSql = cSql & " group by v.iddoc, v.idgruppo"
            cSql = cSql & " order by v.iddoc, v.idgruppo"

            ' Reads the records in query order. A null in data_ins, iddoc or idgruppo makes CDate
            ' or CLng throw, which ends loading in the Catch.
            Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cSql)
            While Not oRs.EOF

                ' Aggiunge una riga vuota
                Dim row As Windows.Forms.DataGridViewRow = Me.GetNewRowORDINI(oRs.Fields("descrizione").Value.ToString, _
                                                                              CDate(oRs.Fields("data_ins").Value), _
                                                                              CLng(oRs.Fields("iddoc").Value), _
                                                                              CLng(oRs.Fields("idgruppo").Value))
                Me.dgvORDINI.Rows.Add(row)

                ' Every row is marked. Setting IdOrdine for each one runs a lines query per row,
                ' and the last row stays current.
                If Me.lAutoSelectAllProposed = True Then
                    row.Cells(0).Value = 1
                    row.Cells(Me.GetColumnIndex("IMAGE")).Value = Me.ImageListFLAG.Images(1)
                    Me.IdGruppo = row.Cells(Me.GetColumnIndex("IDGRUPPO")).Value
                    Me.IdOrdine = row.Cells(Me.GetColumnIndex("IDORDINE")).Value
                End If

                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception
            ' Rows added before the failure stay in the grid and a message is shown.
            Dim err As Exception = ex
            Call ClassiInterfaccia.BoxMsgBox.Message("Errore durante il caricamento degli ordini.", MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
        End Try

        ' Deseleziona tutto
        Me.dgvORDINI.ClearSelection()
        Me.dgvORDINI.CurrentCell = Nothing
    End Sub
#End Region

#Region " GRIGLIA RIGHE "
    ''' <summary>
    ''' Same unbound pattern as the orders grid. The hidden IDVEND column comes first, so the first
    ''' visible column is index 1.
    ''' </summary>
    Private Sub InitGridRIGHE()
        Dim iCol As Windows.Forms.DataGridViewTextBoxColumn = Nothing

        Me.dgvRIGHE.Rows.Clear()
        Me.dgvRIGHE.Columns.Clear()

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = ""
        iCol.Visible = False
        iCol.DataPropertyName = "IDVEND"
        Me.dgvRIGHE.Columns.Add(iCol)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = "Prodotto"
        iCol.HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        iCol.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        iCol.Visible = True
        iCol.DataPropertyName = "ARTICOLO"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvRIGHE.Columns.Add(iCol)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = "Q.tà"
        iCol.HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        iCol.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        iCol.Visible = True
        iCol.DataPropertyName = "QTA"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvRIGHE.Columns.Add(iCol)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = "Prezzo"
        iCol.HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        iCol.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        iCol.Visible = True
        iCol.DataPropertyName = "PREZZO"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvRIGHE.Columns.Add(iCol)

        iCol = New Windows.Forms.DataGridViewTextBoxColumn
        iCol.HeaderText = "Importo"
        iCol.HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        iCol.DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        iCol.Visible = True
        iCol.DataPropertyName = "IMPORTO"
        iCol.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvRIGHE.Columns.Add(iCol)

    End Sub

    ''' <summary>
    ''' Cell order must follow InitGridRIGHE. Numbers are formatted to text with the current
    ''' culture's separators, so 1234.5 shows as "1,234.50" under an English culture, and "#,##0"
    ''' shows quantities with no decimals.
    ''' </summary>
    Private Function GetNewRowRIGHE(ByVal oRS As Priradex.Data.IRecordSet) As Windows.Forms.DataGridViewRow
        Dim cel As Windows.Forms.DataGridViewTextBoxCell = Nothing
        Dim row As New Windows.Forms.DataGridViewRow()

        ' Imposta AUTOINCREMENT
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = oRS.Fields("IDVEND").Value
        row.Cells.Add(cel)

        ' Imposta Prodotto
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = oRS.Fields("ARTICOLO").Value.ToString
        row.Cells.Add(cel)

        ' Imposta Quantita
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = Format(oRS.Fields("QTA").Value, "#,##0")
        row.Cells.Add(cel)

        ' Imposta Prezzo
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = Format(oRS.Fields("PREZZO").Value, "#,##0.00")
        row.Cells.Add(cel)

        ' Imposta Importo
        cel = New Windows.Forms.DataGridViewTextBoxCell
        cel.Value = Format(oRS.Fields("IMPORTO").Value, "#,##0.00")
        row.Cells.Add(cel)

        ' Ritorna la riga
        row.Height = 30
        Return row
    End Function

    ''' <summary>
    ''' Clears and rebuilds the lines grid for the current IdOrdine/IdGruppo pair on every call.
    ''' Importo is the price per qta_uni units times the quantity, rounded to the list's
    ''' arrotondamento digits. For example, price 12 for 6 units with quantity 4 gives 12/6*4 = 8.
    ''' </summary>
    Private Sub LoadGridRIGHE()
        Dim cSql As String = ""

        ' Inizializza la griglia in modo da farla diventare come voluta
        Me.InitGridRIGHE()

        ' With no current order the grid is left empty after the reset above.
        If Me.IdOrdine > 0 Then
            Try
                ' Carica le righe dell'ordine
                cSql = ""
                cSql = "select "
                cSql = cSql & " v.idvend,"
                cSql = cSql & " a.descr as articolo,"
                cSql = cSql & " nvl(v.qta,0) as qta,"
                cSql = cSql & " nvl(l.importo,0) as prezzo,"
                ' nvl turns a null from any operand into 0. A zero qta_uni makes the database
                ' raise an error, which lands in the Catch.
                cSql = cSql & " nvl(round(((l.importo / l.qta_uni) * v.qta),l.arrotondamento),0) as importo"
                cSql = cSql & " from"
                cSql = cSql & " vendite v, listino l, articoli a"
                cSql = cSql & " where"
                cSql = cSql & " v.iddoc = " & Me.IdOrdine.ToString
                cSql = cSql & " and"
                cSql = cSql & " v.idgruppo = " & Me.IdGruppo.ToString
                cSql = cSql & " and"
                cSql = cSql & " v.idstato = 0"
                cSql = cSql & " and"
                cSql = cSql & " v.idstato_avanzamento = 22"
                cSql = cSql & " and"
                cSql = cSql & " v.idarticolo = a.idarticolo"
                cSql = cSql & " and"
                cSql = cSql & " v.idprezzo = l.idprezzo"

                Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cSql)
                While Not oRs.EOF
                    ' Aggiunge una riga
                    Me.dgvRIGHE.Rows.Add(Me.GetNewRowRIGHE(oRs))
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception
                Dim err As Exception = ex
                Call ClassiInterfaccia.BoxMsgBox.Message("Errore durante il caricamento delle righe.", MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
            End Try
        End If
    End Sub
#End Region

#Region " TASTIERA SCORRIMENTO DATAGRIDVIEW (ORDINI)"
    ''' <summary>
    ''' GetPreviousRow with the Visible state skips rows hidden by the filter and returns -1 at the
    ''' top. With no current row, CurrentRow is Nothing, and the exception is swallowed so the
    ''' button does nothing. Moving here changes neither the marks nor IdOrdine.
    ''' </summary>
    Private Sub btnORDINI_UP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnORDINI_UP.Click
        Dim nCurrRow As Integer = 0

        Try
            nCurrRow = Me.dgvORDINI.Rows.GetPreviousRow(Me.dgvORDINI.CurrentRow.Index, Windows.Forms.DataGridViewElementStates.Visible)
            If nCurrRow >= 0 Then

                ' Deseleziona tutte le righe
                Me.dgvORDINI.ClearSelection()

                ' Sposta la cella corrente sulla riga precedente
                Me.dgvORDINI.CurrentCell = Me.dgvORDINI.Rows(nCurrRow).Cells(2)

                ' Seleziona la riga precedente
                Me.dgvORDINI.Rows(nCurrRow).Selected = True
                Me.dgvORDINI.Refresh()
            End If
        Catch ex As System.Exception
            Dim err As Exception = ex
        End Try

    End Sub

    Private Sub btnORDINI_DN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnORDINI_DN.Click
        Dim nCurrRow As Integer = 0

        Try
            ' Same as the up button, but moves to the next visible row; -1 past the last visible
            ' row leaves the position unchanged.
            nCurrRow = Me.dgvORDINI.Rows.GetNextRow(Me.dgvORDINI.CurrentRow.Index, Windows.Forms.DataGridViewElementStates.Visible)
            If nCurrRow >= 0 Then

                ' Deseleziona tutte le righe
                Me.dgvORDINI.ClearSelection()

                ' Sposta la cella corrente sulla riga successiva
                Me.dgvORDINI.CurrentCell = Me.dgvORDINI.Rows(nCurrRow).Cells(2)

                ' Seleziona la riga successiva
                Me.dgvORDINI.Rows(nCurrRow).Selected = True
                Me.dgvORDINI.Refresh()
            End If
        Catch ex As System.Exception
            Dim err As Exception = ex
        End Try
    End Sub
#End Region

#Region " TASTIERA SCORRIMENTO DATAGRIDVIEW (RIGHE)"
    Private Sub btnRIGHE_UP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRIGHE_UP.Click
        Dim nCurrRow As Integer = 0

        Try
            ' Line rows are never hidden, so plain index arithmetic is used instead of
            ' visibility-aware lookups.
            nCurrRow = Me.dgvRIGHE.CurrentRow.Index
            If nCurrRow > 0 Then

                ' Deseleziona tutte le righe
                Me.dgvRIGHE.ClearSelection()

                ' Sposta la cella corrente sulla riga precedente
                Me.dgvRIGHE.CurrentCell = Me.dgvRIGHE.Rows(nCurrRow - 1).Cells(1)

                ' Seleziona la riga precedente
                Me.dgvRIGHE.Rows(nCurrRow - 1).Selected = True
                Me.dgvRIGHE.Refresh()
            End If
        Catch ex As System.Exception
            Dim err As Exception = ex
        End Try
    End Sub

    Private Sub btnRIGHE_DN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRIGHE_DN.Click
        Dim nCurrRow As Integer = 0

        Try
            nCurrRow = Me.dgvRIGHE.CurrentRow.Index
            ' Stops at the last row: RowCount - 1 is the highest valid index.
            If nCurrRow < Me.dgvRIGHE.RowCount - 1 Then

                ' Deseleziona tutte le righe
                Me.dgvRIGHE.ClearSelection()

                ' Sposta la cella corrente sulla riga successiva
                Me.dgvRIGHE.CurrentCell = Me.dgvRIGHE.Rows(nCurrRow + 1).Cells(1)

                ' Seleziona la riga successiva
                Me.dgvRIGHE.Rows(nCurrRow + 1).Selected = True
                Me.dgvRIGHE.Refresh()
            End If
        Catch ex As System.Exception
            Dim err As Exception = ex
        End Try
    End Sub
#End Region

#Region " Altri Click "
    ''' <summary>
    ''' Toggles the mark of the selected row between 0 and 1, shows the matching image and makes
    ''' that row current. If no row is left marked, the current order is cleared and invoicing is
    ''' disabled. Unmarking one of two marked rows still leaves that unmarked row current.
    ''' </summary>
    Private Sub dgvORDINI_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvORDINI.MouseClick
        If Me.dgvORDINI.SelectedRows.Count > 0 Then
            If Me.dgvORDINI.SelectedRows(0).Cells(0).Value = 0 Then
                Me.dgvORDINI.SelectedRows(0).Cells(0).Value = 1
            Else
                Me.dgvORDINI.SelectedRows(0).Cells(0).Value = 0
            End If
            ' The image index is read back from the flag cell just toggled, so image and flag stay
            ' in step.
            Me.dgvORDINI.SelectedRows(0).Cells(Me.GetColumnIndex("IMAGE")).Value = Me.ImageListFLAG.Images(Me.dgvORDINI.SelectedRows(0).Cells(Me.GetColumnIndex("IMAGE_INDEX")).Value)
            Me.IdGruppo = Me.dgvORDINI.SelectedRows(0).Cells(Me.GetColumnIndex("IDGRUPPO")).Value
            Me.IdOrdine = Me.dgvORDINI.SelectedRows(0).Cells(Me.GetColumnIndex("IDORDINE")).Value
            If Me.Orders.Count = 0 Then Me.IdOrdine = 0
        End If
        Me.dgvORDINI.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Needs at least one marked row and a Yes answer. It then sets idstato_avanzamento to 21 for
    ''' every marked document/group inside one transaction, with a progress window. On success the
    ''' form closes with Abort so nothing is invoiced. On any error the work is rolled back and the
    ''' form stays open.
    ''' </summary>
    Private Sub btnElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        Dim bOk As Boolean = False
        Dim oOrdini As SortedList = Me.Orders
        If oOrdini.Count > 0 Then
            If ClassiInterfaccia.BoxMsgBox.Message("Eliminare gli ordini selezionati ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                Dim pb As New ClassiInterfaccia.frmProgressBar
                pb.MaxValue = oOrdini.Count
                pb.Value = 0
                pb.ApplyHourglassImage()
                pb.TopMost = True
                pb.Show()
                System.Windows.Forms.Application.DoEvents()
                Try
                    Dim oItem As DictionaryEntry
                    Dim cSql As String = ""
                    Dim strIdOrdineGruppo As String = ""
                    Dim tOrdine As Long = 0
                    Dim tGruppo As Long = 0

                    Me.oConnection.BeginTransaction()

                    Dim i As System.Collections.IDictionaryEnumerator = oOrdini.GetEnumerator
                    While i.MoveNext
                        oItem = CType(i.Current, DictionaryEntry)
                        pb.Value += 1
                        strIdOrdineGruppo = oItem.Value.ToString

                        ' Entries from Orders always hold "order/group". A bare order id would
                        ' take the else branch with group 0, which updates every group of that
                        ' document.
                        If strIdOrdineGruppo.Contains("/") = True Then
                            tOrdine = CLng(strIdOrdineGruppo.Split("/"c)(0))
                            tGruppo = CLng(strIdOrdineGruppo.Split("/"c)(1))
                            pb.InfoText = "Eliminazione Ordine " & tOrdine.ToString & "/" & tGruppo.ToString
                        Else
                            tGruppo = 0
                            tOrdine = CLng(strIdOrdineGruppo)
                            pb.InfoText = "Eliminazione Ordine " & tOrdine.ToString
                        End If
                        ' DoEvents lets the progress window repaint between updates.
                        System.Windows.Forms.Application.DoEvents()

                        ' A group above zero narrows the update to that group; otherwise the whole
                        ' document is updated.
                        If tOrdine > 0 Then
                            cSql = "update vendite"
                            cSql += " set "
                            cSql += " idstato_avanzamento = 21"
                            cSql += " where "
                            cSql += " iddoc = " & tOrdine.ToString
                            If tGruppo > 0 Then
                                cSql += " and "
                                cSql += " idgruppo = " & tGruppo.ToString
                            End If
                            Me.oConnection.ExecuteNonQuery(cSql, False)
                        End If
                    End While

                    ' Reached only if every update succeeded; any exception skips it and the Catch
                    ' calls RollBack instead.
                    Me.oConnection.EndTransaction()
                    bOk = True
                Catch ex As Exception
                    Dim errEliminazione As Exception = ex
                    Me.oConnection.RollBack()
                    bOk = False
                End Try
                ' The progress window is closed in both outcomes, before the result message
                ' appears.
                pb.Close()
                pb.Dispose()

                If bOk = True Then
                    Call ClassiInterfaccia.BoxMsgBox.Message("Eliminazione terminata.", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                Else
                    Call ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'emilinazione.", MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                End If
            End If
        Else
            Call ClassiInterfaccia.BoxMsgBox.Message("Selezionare almeno un ordine", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
        End If

    End Sub
#End Region

End Class
End Namespace
