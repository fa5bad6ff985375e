''' <summary>
''' Records goods leaving stock. The form loads each eligible article and its current stock into a
''' grid, and the outgoing quantity is typed into a floating numeric box or raised by one for each
''' scanned bar code. On OK it saves a discharge document and then the matching movement rows. The
''' constructor stores the connection and fills the grid, so the connection must be usable before
''' the form is shown. Each grid row keeps its article object in a hidden first column, and other
''' code finds columns by data property name through GetColumnIndex. Selecting a row by mouse, key
''' or scan goes through RowSelected, which places the txtQta editor over that row's
''' outgoing-quantity cell.
''' </summary>
Public Class frmUscitaMerce

#Region " Variabili e Proprieta' "

    ''' <summary>
    ''' Used for every query and for building article and document objects; set once by the
    ''' constructor through the Connection property.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' Articles loaded by bar-code scans are added here under the article id as a string key and
    ''' stay for the life of the form.
    ''' </summary>
    Private oBarCodeScanned As New Collection

#End Region

#Region " Sub e Functions "

    ''' <summary>
    ''' The connection is stored first because InitArticoli, called right after, queries through it;
    ''' the grid is fully loaded before the form can be shown.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Connection = Connection

        ' Carico gli articoli
        InitArticoli()

    End Sub

    '***************************************************************
    ' Procedura di inizializzazione GRID
    '***************************************************************
    Private Sub InitGrid()
        Dim column As DataGridViewColumn
        Dim cell As DataGridViewTextBoxCell

        dgvUscita.RowHeadersVisible = False
        dgvUscita.ColumnHeadersVisible = True
        ' Rows are built by hand in CreateRow, so DataPropertyName serves only as the key that
        ' GetColumnIndex searches for.
        dgvUscita.AutoGenerateColumns = False

        ' Clearing rows and columns first lets this run again without duplicating columns.
        dgvUscita.Rows.Clear()
        dgvUscita.Columns.Clear()

        ' - Colonna ARTICOLO
        cell = New DataGridViewTextBoxCell
        ' This one cell template is shared by every column below, so all columns default to
        ' centred text; CreateRow sets each cell's own alignment over it.
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        column = New DataGridViewColumn(cell)
        ' Hidden column holding the clsArticolo object itself; CreaDocumentoUscitaMerce and the
        ' bar-code handler DirectCast this value back to read IdArticolo.
        column.DataPropertyName = "ARTICOLO"
        column.HeaderText = ""
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = False
        column.Width = 0
        dgvUscita.Columns.Add(column)

        ' - Colonna DESCRIZIONE
        column = New DataGridViewColumn(cell)
        column.DataPropertyName = "DESCRIZIONE"
        column.HeaderText = "Articolo"
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = True
        column.Width = 265
        dgvUscita.Columns.Add(column)

        ' - Colonna GIACENZA
        column = New DataGridViewColumn(cell)
        ' GIACENZA is the stock loaded from the database and is never edited here; GIACENZA_NEW is
        ' derived from it.
        column.DataPropertyName = "GIACENZA"
        column.HeaderText = "Q.tà Attuale"
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = True
        column.Width = 120
        dgvUscita.Columns.Add(column)

        ' - Colonna SCALA_UDM
        column = New DataGridViewColumn(cell)
        ' Hidden column keeping the article's ScalaUdm object; the visible U.M. column shows its
        ' Sigla.
        column.DataPropertyName = "SCALA_UDM"
        column.HeaderText = ""
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = False
        column.Width = 0
        dgvUscita.Columns.Add(column)

        ' - Colonna SIGLA_UDM
        column = New DataGridViewColumn(cell)
        column.DataPropertyName = "SIGLA_UDM"
        column.HeaderText = "U.M."
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = True
        column.Width = 44
        dgvUscita.Columns.Add(column)

        ' - Colonna QTA_MOV
        column = New DataGridViewColumn(cell)
        ' QTA_MOV is the only value the user changes, through txtQta or through bar-code scans.
        column.DataPropertyName = "QTA_MOV"
        column.HeaderText = "Q.ta Uscita"
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = True
        column.Width = 120
        dgvUscita.Columns.Add(column)

        ' - Colonna GIACENZA_NEW
        column = New DataGridViewColumn(cell)
        ' Always GIACENZA minus QTA_MOV, recomputed by txtQta_TextChanged and the bar-code
        ' handler; stock 10 with 3 going out shows 7.
        column.DataPropertyName = "GIACENZA_NEW"
        column.HeaderText = "Nuova Giacenza"
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Visible = True
        column.Width = 120
        dgvUscita.Columns.Add(column)

    End Sub

    '***************************************************************
    ' Crea una nuova riga da inserire nella GRID
    '***************************************************************
    Private Function CreateRow(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQuantita As Decimal) As DataGridViewRow
        ' Cells are added in the same order as the columns in InitGrid, because Rows.Add places
        ' cells by position; a cell out of place would appear under the wrong heading and be read
        ' wrongly by the GetColumnIndex lookups.
        Dim row As New DataGridViewRow

        '********************************************** 0 - ARTICOLO (INVISIBILE)

        Dim cellA As New DataGridViewTextBoxCell
        cellA.Value = oArticolo
        row.Cells.Add(cellA)

        '********************************************** 1 - Articolo

        cellA = New DataGridViewTextBoxCell
        cellA.Value = oArticolo.Descr
        cellA.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Articles with stock above zero are drawn in bold across the visible cells; zero or
        ' negative stock keeps the grid's normal font.
        If nQuantita > 0 Then
            cellA.Style.Font = New Font(dgvUscita.Font, FontStyle.Bold)
        End If
        row.Cells.Add(cellA)

        '********************************************** 2 - Giacenza

        cellA = New DataGridViewTextBoxCell
        ' nQuantita is the summed stock from InitArticoli's query, 0 when the article has no stock
        ' rows.
        cellA.Value = nQuantita
        cellA.Style.Format = "#,##0.000000"
        cellA.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        If nQuantita > 0 Then
            cellA.Style.Font = New Font(dgvUscita.Font, FontStyle.Bold)
        End If
        row.Cells.Add(cellA)

        '********************************************** 3 - SCALA_UDM

        cellA = New DataGridViewTextBoxCell
        cellA.Value = oArticolo.ScalaUdm
        row.Cells.Add(cellA)

        '********************************************** 4 - UDM

        cellA = New DataGridViewTextBoxCell
        cellA.Value = oArticolo.ScalaUdm.Sigla
        cellA.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        If nQuantita > 0 Then
            cellA.Style.Font = New Font(dgvUscita.Font, FontStyle.Bold)
        End If
        row.Cells.Add(cellA)

        '********************************************** 5 - Q.ta Uscita

        cellA = New DataGridViewTextBoxCell
        ' A new row starts with nothing going out, so the new stock equals the loaded stock;
        ' CreaDocumentoUscitaMerce treats rows whose two stock cells still match as unchanged.
        cellA.Value = 0
        cellA.Style.Format = "#,##0.000000"
        cellA.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        If nQuantita > 0 Then
            cellA.Style.Font = New Font(dgvUscita.Font, FontStyle.Bold)
        End If
        row.Cells.Add(cellA)

        '********************************************** 6 - Nuova Giacenza

        cellA = New DataGridViewTextBoxCell
        cellA.Value = nQuantita
        cellA.Style.Format = "#,##0.000000"
        cellA.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        If nQuantita > 0 Then
            cellA.Style.Font = New Font(dgvUscita.Font, FontStyle.Bold)
        End If
        row.Cells.Add(cellA)

        Return row

    End Function

#End Region

#Region " Proprieta' "

    Private Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Row currently being edited, or Nothing; assign it through RowSelected so the editor follows
    ''' it.
    ''' </summary>
    Private oRowSelected As DataGridViewRow = Nothing

    Private Property RowSelected() As DataGridViewRow
        Get
            Return oRowSelected
        End Get
        Set(ByVal value As DataGridViewRow)
            ' Setting a row moves txtQta over it and setting Nothing hides it; assigning the same
            ' row again still reruns OpenEdit, which reloads the editor from the cell.
            oRowSelected = value
            If Not oRowSelected Is Nothing Then
                OpenEdit()
            Else
                CloseEdit()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Disabling also makes txtQta_KeyDown and txtQta_TextChanged ignore events until OpenEdit runs
    ''' again.
    ''' </summary>
    Private Sub CloseEdit()
        txtQta.Enabled = False
        txtQta.Visible = False
    End Sub

    Private Sub OpenEdit()

        ' The editor position counts only displayed rows, so a row off screen is scrolled into
        ' view first.
        If Not RowSelected.Displayed Then
            Try
                ' A row above the visible area becomes the first shown row; a row below it becomes
                ' the last fully shown one. With row 30 and 12 rows fitting, the first shown row
                ' becomes 30 - 12 + 1 = 19.
                If RowSelected.Index < dgvUscita.FirstDisplayedScrollingRowIndex Then
                    dgvUscita.FirstDisplayedScrollingRowIndex = RowSelected.Index
                Else
                    dgvUscita.FirstDisplayedScrollingRowIndex = RowSelected.Index - dgvUscita.DisplayedRowCount(True) + 1
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            ' Repaints the grid after scrolling, before the editor's position is computed from the
            ' rows now shown.
            dgvUscita.Refresh()
        End If

        ' txtQta stays disabled while Number is loaded because txtQta_TextChanged exits when it is
        ' disabled; otherwise the loaded value would be written back to the row as if it had been
        ' typed.
        txtQta.Enabled = False
        txtQta.Mask = "###,###,##0.000000"
        txtQta.Number = CDec(RowSelected.Cells(GetColumnIndex("QTA_MOV")).Value)
        txtQta.Enabled = True
        ' GetLocationCell adds the grid's Left and Top, so the point is in the same coordinates as
        ' the grid's own position.
        txtQta.Location = GetLocationCell(RowSelected.Index, "QTA_MOV")
        txtQta.Visible = True
        txtQta.BringToFront()
        ' Selecting all the text lets the next keystrokes replace the shown quantity outright.
        txtQta.Select()
        txtQta.SelectAll()

    End Sub

    ''' <summary>
    ''' Linear search over the columns by DataPropertyName. With no match it returns 0, the hidden
    ''' ARTICOLO column, and with several matches the last one wins.
    ''' </summary>
    Private Function GetColumnIndex(DataPropertyName As String) As Integer
        Dim nIndex As Integer = 0

        For Each col As DataGridViewColumn In dgvUscita.Columns
            If col.DataPropertyName = DataPropertyName Then
                nIndex = col.Index
            End If

        Next

        Return nIndex

    End Function

    Private Function GetLocationCell(ByVal nRow As Integer, DataPropertyName As String) As Point
        Dim nCol As Integer

        nCol = GetColumnIndex(DataPropertyName)

        Dim ptRet As New Point(0, 0)
        ' Column index 0, the hidden ARTICOLO column and also the result for an unknown name,
        ' gives the point (0, 0) without measuring.
        If nCol > 0 Then
            ptRet = GetLocationCell(nRow, nCol)
        End If

        Return ptRet

    End Function

    Private Function GetLocationCell(ByVal nRow As Integer, ByVal nCol As Integer) As Point
        Dim X As Single
        Dim Y As Single
        ' Adds the widths and dividers of the displayed columns left of nCol and the heights of
        ' the displayed rows above nRow, starting below the column headers.
        X = dgvUscita.Columns(nCol).DividerWidth
        ' Callers reach this only with a selected row, so Rows(0) exists when its divider height
        ' is read.
        Y = dgvUscita.ColumnHeadersHeight + dgvUscita.Rows(0).DividerHeight
        For jj As Integer = 0 To nCol
            If jj < nCol AndAlso dgvUscita.Columns(jj).Displayed = True Then
                X += dgvUscita.Columns(jj).Width + dgvUscita.Columns(jj).DividerWidth
            End If
        Next
        ' Subtracting the hidden width of the first scrolled column corrects for horizontal
        ' scrolling; vertical scrolling needs no term because rows scrolled off the top are not
        ' Displayed and are skipped above.
        X -= (dgvUscita.FirstDisplayedScrollingColumnHiddenWidth + dgvUscita.Columns(nCol).DividerWidth)
        For jj As Integer = 0 To nRow
            If jj < nRow AndAlso dgvUscita.Rows(jj).Displayed = True Then
                Y += dgvUscita.Rows(jj).Height + dgvUscita.Rows(jj).DividerHeight
            End If
        Next
        X += dgvUscita.Left
        Y += dgvUscita.Top
        GetLocationCell = New Point(X, Y)
    End Function

#End Region

#Region " Gestione Grid "

    Private Sub InitArticoli()
        Dim oDataSet As Priradex.Data.IRecordSet = Nothing
        Dim sSql As String = ""
        Dim dsoProgressBar As ClassiInterfaccia.frmProgressBar = Nothing

        Dim coll As New Collection
        Dim art As ClassiArticolo.ClassiArticoli.clsArticolo
        Dim row As DataGridViewRow

        ' The grid is rebuilt before loading, so a reload starts from empty rows.
        InitGrid()

        Try

            dsoProgressBar = New ClassiInterfaccia.frmProgressBar
            dsoProgressBar.ApplyHourglassImage()
            dsoProgressBar.InfoText = "Caricamento..."
            dsoProgressBar.Show()
            dsoProgressBar.Value = 0

            ' DoEvents lets the progress window paint before the query blocks the UI thread.
            My.Application.DoEvents()

            ' Lists articles with idtipo_giacenza 1 that also appear in articoli_tipo_causale with
            ' tipo_movimento 'E' and a nonzero idtipo_causale. Each is joined with its category
            ' and with g, the sum of qta over giacenze rows with idstato 1, idanagrafica 1 and
            ' idcat_giacenza 2, and the result is ordered by category and then description.
            sSql = ""
            sSql &= " select"
            sSql &= " c.descr as categoria,"
            sSql &= " a.idarticolo,"
            sSql &= " a.descr,"
            sSql &= " a.nome,"
            sSql &= " a.idudm,"
            sSql &= " a.scala_udm,"
            sSql &= " a.scala_udm,"
            sSql &= " a.idcategoria,"
            sSql &= " nvl(a.bar_code,'') as bar_code,"
            sSql &= " a.idstato,"
            sSql &= " a.decimali,"
            sSql &= " a.idflag_seriale,"
            sSql &= " a.idtipo_giacenza,"
            sSql &= " a.vendibile,"
            sSql &= " nvl(a.idmodello_articolo,0) as idmodello_articolo,"
            sSql &= " a.prezzo_variabile,"
            sSql &= " a.validita_articolo,"
            ' nvl turns a missing stock sum into 0, so CDec on qta below never receives a null.
            sSql &= " nvl(g.qta,0) as qta"
            sSql &= " from"
            sSql &= " articoli a, categoria_articoli c, "
            ' Giacenza
            sSql &= " ("
            sSql &= " select"
            sSql &= " idarticolo,"
            sSql &= " sum(qta) as qta"
            sSql &= " from"
            sSql &= " giacenze"
            sSql &= " where"
            sSql &= " idstato = 1"
            sSql &= " and"
            sSql &= " idanagrafica = 1"
            sSql &= " and"
            sSql &= " idcat_giacenza = 2"
            sSql &= " group by"
            sSql &= " idarticolo"
            sSql &= " order by"
            sSql &= " idarticolo"
            sSql &= " ) g,"
            ' Articoli selezionabili
            sSql &= " ("
            sSql &= " select idarticolo "
            sSql &= " from "
            sSql &= " articoli_tipo_causale "
            sSql &= " where "
            sSql &= " tipo_movimento = 'E' "
            sSql &= " and"
            sSql &= " idtipo_causale <> 0"
            sSql &= " order by idarticolo"
            sSql &= " ) tc"
            sSql &= " where"
            sSql &= " a.idtipo_giacenza = 1"
            sSql &= " and "
            sSql &= " a.idcategoria = c.idcategoria"
            sSql &= " and "
            ' The (+) marker makes g an outer join, so articles without stock rows are still
            ' listed; the join to tc is inner, so only articles present there appear.
            sSql &= " a.idarticolo = g.idarticolo(+)"
            sSql &= " and "
            sSql &= " a.idarticolo = tc.idarticolo"
            sSql &= " order by"
            sSql &= " c.descr,"
            sSql &= " a.descr"

            oDataSet = Connection.ExecuteQuery(sSql)

            ' The bar's maximum is the record count, and the loop advances it by one per record
            ' read.
            dsoProgressBar.MaxValue = CLng(oDataSet.RecordCount)
            Do Until oDataSet.EOF

                dsoProgressBar.Value += 1

                ' The test vendibile = 0 and the tests prezzo_variabile > 0 and prezzo_variabile =
                ' 2 are passed as Boolean flags; nvl in the query supplies '' for bar_code and 0
                ' for idmodello_articolo when they are null.
                art = New ClassiArticolo.ClassiArticoli.clsArticolo(CLng(oDataSet.Fields("idarticolo").Value),
                                                                      oDataSet.Fields("descr").Value.ToString,
                                                                      oDataSet.Fields("nome").Value.ToString,
                                                                      oDataSet.Fields("bar_code").Value.ToString,
                                                                      CLng(oDataSet.Fields("idudm").Value),
                                                                      CLng(oDataSet.Fields("scala_udm").Value),
                                                                      CLng(oDataSet.Fields("idcategoria").Value),
                                                                      CLng(oDataSet.Fields("idtipo_giacenza").Value),
                                                                      CLng(oDataSet.Fields("idflag_seriale").Value),
                                                                      CLng(oDataSet.Fields("decimali").Value),
                                                                      (oDataSet.Fields("vendibile").Value = 0),
                                                                      CLng(oDataSet.Fields("idstato").Value),
                                                                      (oDataSet.Fields("prezzo_variabile").Value > 0),
                                                                      (oDataSet.Fields("prezzo_variabile").Value = 2),
                                                                      oDataSet.Fields("validita_articolo").Value.ToString,
                                                                      CLng(oDataSet.Fields("idmodello_articolo").Value),
                                                                      Connection)

                ' qta becomes both the loaded stock and the starting new stock of the row.
                row = CreateRow(art, CDec(oDataSet.Fields("qta").Value))

                dgvUscita.Rows.Add(row)

                oDataSet.MoveNext()

            Loop

            oDataSet.Close()

        Catch ex As Exception
            ' On failure the message is shown and the grid keeps the rows already added.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        Finally
            ' Closes the progress window whether loading succeeded or not.
            If Not dsoProgressBar Is Nothing Then
                dsoProgressBar.Close()
                dsoProgressBar.Dispose()
            End If
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Abort closes the dialog without saving anything.
        DialogResult = Windows.Forms.DialogResult.Abort

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DialogResult is set only on success, so after a failed check or save the form stays open
        ' with its edits.
        If CreaDocumentoUscitaMerce() Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region

#Region " Gestione Carico Documento di Uscita "

    ''' <summary>
    ''' Returns True when the form may close, either after saving or after the user agrees to go on
    ''' with no changes. A first pass checks every row and stops at the first negative new stock. A
    ''' second pass builds one document row per changed grid row, saves the document and then writes
    ''' the movements.
    ''' </summary>
    Private Function CreaDocumentoUscitaMerce() As Boolean
        Dim bRet As Boolean = False
        Dim bDocumentoSalvato As Boolean = False

        Try

            ' The wait cursor and DoEvents show the busy state before a possibly slow save.
            UseWaitCursor = True
            Application.DoEvents()

            Dim bDataGridVewRowModded As Boolean = False

            ' Controllo correttezza delle Giacenze inserite manualmente
            bRet = True
            For Each row As DataGridViewRow In dgvUscita.Rows
                ' A row counts as changed when its new stock differs from the loaded stock, which
                ' happens once QTA_MOV is not zero.
                If row.Cells(GetColumnIndex("GIACENZA")).Value <> row.Cells(GetColumnIndex("GIACENZA_NEW")).Value Then
                    bDataGridVewRowModded = True
                End If
                ' Stock 2 with 5 going out gives -3 here, which stops the save with a message and
                ' keeps the form open.
                If CDec(row.Cells(GetColumnIndex("GIACENZA_NEW")).Value) < 0 Then
                    bRet = False
                    ClassiInterfaccia.BoxMsgBox.Message("Attenzione. Non è possibile assegnare una giacenza negativa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Exit For
                End If
            Next

            If bRet Then
                If bDataGridVewRowModded = False Then
                    ' With nothing changed nothing is saved; the answer alone decides whether the
                    ' form closes.
                    bRet = (ClassiInterfaccia.BoxMsgBox.Message("Nessuna modifica, proseguire comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                Else

                    ' Header of the discharge document: the document type, the parties and their
                    ' categories are fixed ids, and the currency is taken from the sender's own
                    ' currency.
                    Dim docScarico As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Connection)
                    docScarico.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(26, Connection)
                    docScarico.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                    docScarico.IdCategoriaMittente = 2
                    docScarico.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                    docScarico.IdCategoriaDestinatario = 2
                    docScarico.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                    docScarico.IdCategoriaDestinatarioMerce = 2
                    docScarico.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(docScarico.Mittente.Valuta.IdValuta, Connection)
                    docScarico.IdOperatore = ClassiArticolo.ClassiArticoli.clsEvWorking.IdOperatore
                    docScarico.IdPostazione = ClassiArticolo.ClassiArticoli.clsEvWorking.IdPostazione

                    ' *************** Righe di scarico
                    Dim rigaDocumentoScarico As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
                    Dim idCausale As Long = 0
                    ' Numbers document rows 1, 2, 3 and on in grid order, counting only changed
                    ' rows.
                    Dim nrigaScarico As Long = 0

                    For Each row As DataGridViewRow In dgvUscita.Rows
                        If row.Cells(GetColumnIndex("GIACENZA")).Value <> row.Cells(GetColumnIndex("GIACENZA_NEW")).Value Then

                            ' The article id comes from the hidden ARTICOLO cell, and the quantity
                            ' is QTA_MOV as typed or scanned.
                            rigaDocumentoScarico = New ClassiArticolo.ClassiArticoli.clsRigaDocumento(DirectCast(row.Cells(GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo,
                                                                                                        docScarico.Valuta.IdValuta,
                                                                                                        New ClassiArticolo.ClassiArticoli.clsTipoListino(0, Connection).IdTipoListino,
                                                                                                        CDec(row.Cells(GetColumnIndex("QTA_MOV")).Value),
                                                                                                        Connection,
                                                                                                        0)
                            ' Every row uses causale 6, and unlike the header its destinatario and
                            ' destinatario merce are anagrafica 2.
                            idCausale = 6

                            rigaDocumentoScarico.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(idCausale, Connection)
                            rigaDocumentoScarico.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                            rigaDocumentoScarico.IdCategoriaMittente = 2
                            rigaDocumentoScarico.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(2, Connection)
                            rigaDocumentoScarico.IdCategoriaDestinatario = 2
                            rigaDocumentoScarico.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(2, Connection)
                            rigaDocumentoScarico.IdCategoriaDestinatarioMerce = 2
                            rigaDocumentoScarico.Qta = CDec(row.Cells(GetColumnIndex("QTA_MOV")).Value) ' Note: qta scaricata dalla riga = qta_gia_avuta - qta_da_avere_nuova
                            rigaDocumentoScarico.TipoGiacenza = New ClassiArticolo.ClassiArticoli.clsTipoGiacenza(1, Connection)
                            rigaDocumentoScarico.Valuta = docScarico.Valuta
                            rigaDocumentoScarico.IdOperatore = docScarico.IdOperatore
                            rigaDocumentoScarico.IdPostazione = docScarico.IdPostazione

                            nrigaScarico += 1
                            rigaDocumentoScarico.NumRiga = nrigaScarico
                            docScarico.AddRiga(rigaDocumentoScarico)

                        End If
                    Next

                    ' Movements are written only after the save reports success; bDocumentoSalvato
                    ' lets the Catch below tell a failure before the save from one after it.
                    bRet = docScarico.SaveDocumento(False, False)
                    bDocumentoSalvato = bRet

                    If bRet Then
                        Dim sSql As String = ""
                        ' GENERAZIONE MOVIMENTO DI USCITA
                        For Each dR As ClassiArticolo.ClassiArticoli.clsRigaDocumento In docScarico.Righe
                            ' MOVIMENTI USCITA
                            If Not dR.Causale Is Nothing AndAlso _
                               Not dR.Causale.TipoCausale Is Nothing AndAlso _
                               dR.Causale.TipoCausale.TipoMovimento.Uscita AndAlso _
                               dR.Causale.TipoCausale.Scarico.Tipo = "A" AndAlso _
                               dR.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" And _
                               dR.Mittente.TipoGiacenza.IdTipoGiacenza = 1 Then

                                ' A movement row is inserted only for document rows whose causale
                                ' is an outgoing type with scarico type 'A', whose article's
                                ' outgoing causale type also has scarico 'A' and whose sender has
                                ' stock type 1; other rows stay in the document without a
                                ' movement.
                                sSql = "insert into movimenti"
                                sSql &= " ("
                                sSql &= " idvend,"
                                sSql &= " tipo,"
                                sSql &= " idstato,"
                                sSql &= " idcausale,"
                                sSql &= " idanagrafica,"
                                sSql &= " idcat_giacenza,"
                                sSql &= " idarticolo,"
                                sSql &= " idseriale,"
                                sSql &= " qta,"
                                sSql &= " idudm,"
                                sSql &= " scala_udm,"
                                sSql &= " inizio_giacenza,"
                                sSql &= " fine_giacenza,"
                                sSql &= " idmov_prec,"
                                sSql &= " data_ins,"
                                sSql &= " iddistinta,"
                                sSql &= " riga_distinta"
                                sSql &= " )"

                                sSql &= " values"
                                sSql &= " ("
                                sSql &= " " & dR.IdVend.ToString & ","
                                sSql &= " '" & dR.Causale.TipoCausale.TipoMovimento.Tipo & "',"
                                sSql &= " " & 0 & ","
                                sSql &= " " & dR.Causale.IdCausale.ToString & ","
                                sSql &= " " & dR.Mittente.IdAnagrafica.ToString & ","
                                sSql &= " " & dR.IdCategoriaMittente.ToString & ","
                                sSql &= " " & dR.Articolo.IdArticolo.ToString & ","
                                sSql &= " " & 0 & ","
                                ' Decimal.ToString follows the current culture, so a comma
                                ' separator is turned into a point for the SQL literal; 3,5
                                ' becomes 3.5.
                                sSql &= " " & dR.Qta.ToString.Replace(",", ".") & ","
                                sSql &= " " & dR.Udm.IdUdm.ToString & ","
                                sSql &= " " & dR.ScalaUdm.ScalaUdm.ToString & ","
                                ' sysdate fills inizio_giacenza and data_ins; fine_giacenza,
                                ' idmov_prec, iddistinta and riga_distinta are null, and idstato
                                ' and idseriale are 0.
                                sSql &= " sysdate,"
                                sSql &= " " & "null" & ","
                                sSql &= " " & "null" & ","
                                sSql &= " sysdate,"
                                sSql &= " null,"
                                sSql &= " null"
                                sSql &= " )"
                                Connection.ExecuteNonQuery(sSql)
                                ' Each insert is committed on its own, so a failure partway
                                ' through keeps the movements already inserted.
                                Connection.ExecuteNonQuery("commit")
                            End If
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' An exception before the document is stored returns False, so btnOK_Click leaves the
            ' form open. Once the document is stored, True closes the form so it is not stored again.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            bRet = bDocumentoSalvato
        Finally
            ' Restores the cursor on every exit path, including after a caught exception.
            UseWaitCursor = False
            Application.DoEvents()
        End Try

        Return bRet
    End Function

#End Region

#Region " Gestione Grid "

    Private Sub txtQta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQta.KeyDown

        'clsTextBoxNumber
        If Not txtQta.Enabled OrElse RowSelected Is Nothing Then Exit Sub
        Dim nRowIndex As Integer = RowSelected.Index

        ' Enter moves the selection one row down and Up moves it one row up; SelectionChanged then
        ' makes that row RowSelected, so the editor jumps to it.
        If e.KeyCode = Windows.Forms.Keys.Return Or e.KeyCode = Windows.Forms.Keys.Return Then
            e.SuppressKeyPress = True ' leave event to be raised
            ' On the last row Enter is swallowed and the editor stays where it is; Up behaves the
            ' same on the first row.
            If RowSelected.Index < dgvUscita.RowCount - 1 Then
                dgvUscita.ClearSelection()
                dgvUscita.Rows(RowSelected.Index + 1).Selected = True
            End If
        ElseIf e.KeyValue = Windows.Forms.Keys.Up Then
            e.SuppressKeyPress = True ' leave event to be raised
            If RowSelected.Index > 0 Then
                dgvUscita.ClearSelection()
                dgvUscita.Rows(RowSelected.Index - 1).Selected = True
            End If
        End If

    End Sub

    Private Sub txtQta_TextChanged(sender As Object, e As EventArgs) Handles txtQta.TextChanged

        ' Ignored while txtQta is disabled, which is the state OpenEdit uses while loading a value
        ' and the state CloseEdit leaves.
        If Not txtQta.Enabled OrElse RowSelected Is Nothing Then Exit Sub

        ' Each edit writes the typed number to QTA_MOV and recomputes the new stock, so stock 10
        ' and a typed 3 give 7; a negative result is allowed here and rejected only at save.
        RowSelected.Cells(GetColumnIndex("QTA_MOV")).Value = txtQta.Number
        RowSelected.Cells(GetColumnIndex("GIACENZA_NEW")).Value = RowSelected.Cells(GetColumnIndex("GIACENZA")).Value - RowSelected.Cells(GetColumnIndex("QTA_MOV")).Value

    End Sub

    Private Sub dgvUscita_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvUscita.Scroll

        ' The editor's position was computed for the old scroll offset, so scrolling hides it;
        ' selecting a row shows it again.
        CloseEdit()

    End Sub

    Private Sub dgvUscita_SelectionChanged(sender As Object, e As EventArgs) Handles dgvUscita.SelectionChanged

        ' When the selection becomes empty RowSelected keeps its previous row; only a new
        ' selection reopens the editor.
        If dgvUscita.SelectedRows.Count > 0 Then
            RowSelected = dgvUscita.SelectedRows(0)
        End If

    End Sub
#End Region

#Region " Gestione BAR CODE "
    Private Sub txtBarCode_TextChanged(sender As Object, e As EventArgs) Handles txtBarCode.TextChanged

        ' A scanner that ends each code with a line break triggers the lookup; characters without
        ' one just accumulate in the box.
        If txtBarCode.Text.EndsWith(Chr(10)) OrElse txtBarCode.Text.EndsWith(Chr(13)) OrElse txtBarCode.Text.EndsWith(Chr(13) & Chr(10)) Then

            Try

                Dim strBarCode As String = ""
                strBarCode = txtBarCode.Text
                ' Removing CR LF pairs, then lone CR and lone LF, leaves only the code itself.
                strBarCode = strBarCode.Replace(Chr(13) & Chr(10), "")
                strBarCode = strBarCode.Replace(Chr(13), "")
                strBarCode = strBarCode.Replace(Chr(10), "")

                ' Single quotes are doubled so a quote in the code stays inside the SQL string
                ' literal.
                Dim sSql As String = "select * from ARTICOLI where BAR_CODE = '" & strBarCode.Replace("'", "''") & "'"
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSql)
                ' An empty result or a null idarticolo counts as not found and shows the image at
                ' index 2.
                If Not rs.EOF AndAlso Not rs.Fields("idarticolo").IsNull Then
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(1)
                    Dim idArticolo As Long = CLng(rs.Fields("idarticolo").Value)
                    Dim art As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                    If oBarCodeScanned.Contains(idArticolo) Then
                        art = oBarCodeScanned.Item(idArticolo.ToString)
                    Else
                        art = New ClassiArticolo.ClassiArticoli.clsArticolo(idArticolo, Connection)
                        oBarCodeScanned.Add(art, idArticolo.ToString)
                    End If

                    If Not art Is Nothing Then

                        ' Selects the grid row holding the same article id; through
                        ' SelectionChanged this also moves the editor to that row.
                        Dim colIndex As Integer = GetColumnIndex("ARTICOLO")

                        For Each row As DataGridViewRow In dgvUscita.Rows
                            ' A row whose hidden cell does not hold an article is passed over by
                            ' the empty Catch.
                            Try
                                If DirectCast(row.Cells(colIndex).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo = art.IdArticolo Then
                                    dgvUscita.ClearSelection()
                                    dgvUscita.Rows(row.Index).Selected = True
                                    Exit For
                                End If
                            Catch ex As Exception
                                ' eventuale gestione qualora un articolo non sia più disponibile in magazzino
                            End Try
                        Next

                        If dgvUscita.SelectedRows.Count > 0 Then
                            Dim row As DataGridViewRow = dgvUscita.SelectedRows(0)
                            ' Each scan adds one unit to the selected row's QTA_MOV and recomputes
                            ' its new stock, so 2 going out of 10 becomes 3, leaving 7.
                            row.Cells(GetColumnIndex("QTA_MOV")).Value += 1
                            row.Cells(GetColumnIndex("GIACENZA_NEW")).Value = row.Cells(GetColumnIndex("GIACENZA")).Value - row.Cells(GetColumnIndex("QTA_MOV")).Value
                            ' Assigning RowSelected reloads txtQta with the new quantity; focus
                            ' then goes back to txtBarCode so the next scan lands there and not in
                            ' the editor.
                            RowSelected = row
                            txtBarCode.Focus()
                            pctBarCodeFound.Image = ImageListBarCodeSearch.Images(1)
                        Else
                            pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                        End If
                    End If
                Else
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                End If
                rs.Close()
            Catch ex As Exception
                pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
            End Try

            ' Clearing raises TextChanged again, but the empty text has no trailing line break, so
            ' the lookup does not repeat.
            txtBarCode.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clicks on the bar-code area's label, pictures and panel all send focus to txtBarCode so a
    ''' scan is received there.
    ''' </summary>
    Private Sub pctViewBarCode_Click(sender As Object, e As EventArgs) Handles pctViewBarCode.Click
        txtBarCode.Focus()
    End Sub

    Private Sub lblBarCode_Click(sender As Object, e As EventArgs) Handles lblBarCode.Click
        txtBarCode.Focus()
    End Sub

    Private Sub pctBarCodeFound_Click(sender As Object, e As EventArgs) Handles pctBarCodeFound.Click
        txtBarCode.Focus()
    End Sub

    Private Sub pnlBarCode_MouseClick(sender As Object, e As MouseEventArgs) Handles pnlBarCode.MouseClick
        txtBarCode.Focus()
    End Sub
#End Region

End Class
