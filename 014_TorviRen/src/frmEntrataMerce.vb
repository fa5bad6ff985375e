''' <summary>
''' Runs a goods-entry dialog. It loads stock articles into a grid, either all of them or only those
''' linked to the chosen sender, and can group them under red category header rows. Quantity and
''' unit cost are typed into two masked boxes laid over the selected row. On OK it builds and saves
''' a document of type 22 with one line for each article whose quantity is above zero. Each article
''' row keeps its clsArticolo object in the hidden first cell, and every handler treats Nothing in
''' that cell as a category header. Setting Mittente, or any other LoadGrid call, rebuilds the grid
''' and drops typed quantities unless PreserveQtaInserted runs before it and RestoreQtaInserted
''' after it. A positive cost goes through CheckCreateCosto, which may insert price-list rows before
''' the document is saved.
''' </summary>
Public Class frmEntrataMerce
    Inherits ClassiInterfaccia.frmBase

    ' <<REF62>>
    ' Aggiunto controllo su flag di proprieta : "FLG_EDIT_LISTINO_ACQUISTO"
    ' Se valore "ABILITATO" viene disabilitata l'editazione del costo articolo
    '

    Private Class clsRowPreserved

        ''' <summary>
        ''' Holds one article row while the grid is reloaded. PreserveQtaInserted fills it, and
        ''' RestoreQtaInserted writes back only Quantita, so the typed Costo is stored but the
        ''' reloaded cost cell keeps its price-list value.
        ''' </summary>
        Public Sub New(ByVal IdArticolo As Long, ByVal Quantita As Decimal, ByVal Costo As Decimal)
            Me.IdArticolo = IdArticolo
            Me.Quantita = Quantita
            Me.Costo = Costo
        End Sub
        Public IdArticolo As Long = 0
        Public Quantita As Decimal = 0
        Public Costo As Decimal = 0

    End Class

    ''' <summary>
    ''' Backing field for Connection. GetIdCausaleFromTipoCausale and btnArticoli_Click read this
    ''' field directly instead of going through the property.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Stays True until the form's Shown event. While it is True, selecting a category header does
    ''' nothing and chkCategoria changes do not reload the grid, so events raised while the form is
    ''' being built are ignored.
    ''' </summary>
    Private lFirstTime As Boolean = True
    ''' <summary>
    ''' When True, txtCosto is shown but never enabled. Enter in txtQta then moves to the next
    ''' article row instead of moving focus to the cost box.
    ''' </summary>
    Private lCstArtLock As Boolean = False
    ''' <summary>
    ''' Connection must be set before Mittente, because the Mittente setter calls LoadGrid, which
    ''' queries through Connection. The grid is therefore first loaded inside the constructor with
    ''' anagrafica 3 as sender, before the cost-lock flag is read.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Connection = Connection

        Me.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(3, Me.Connection)

        ' Any error while reading the property is swallowed, which leaves lCstArtLock False so the
        ' cost stays editable.
        Try
            Dim cSql As String = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_ACQUISTO'"

            Dim rsTmp As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            If rsTmp.EOF = False Then
                ' A null value, or any text other than exactly "ABILITATO" (compared
                ' case-sensitively), leaves the cost editable. Only the first returned row is
                ' examined.
                If rsTmp.Fields("valore").IsNull = False Then
                    If rsTmp.Fields("valore").Value.ToString = "ABILITATO" Then
                        lCstArtLock = True
                    End If
                End If
            End If
            rsTmp.Close()
        Catch ex As Exception
        End Try

    End Sub

    Private Property Connection() As Priradex.Data.IConnection
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
        Get
            Return oConnection
        End Get
    End Property

    Dim oMittente As ClassiArticolo.ClassiArticoli.clsAnagrafica = Nothing

    ''' <summary>
    ''' Setting the sender updates the description box and always reloads the grid. For an id above
    ''' 3 it also forces the product filter on. For example, choosing anagrafica 57 checks the box,
    ''' and LoadGrid then limits the articles to those linked to 57 in articoli_anagrafica.
    ''' </summary>
    Private Property Mittente() As ClassiArticolo.ClassiArticoli.clsAnagrafica
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsAnagrafica)
            oMittente = value
            Me.txtMittente.Text = oMittente.Descr
            If oMittente IsNot Nothing AndAlso oMittente.IdAnagrafica > 3 Then
                ' The check box is disabled while it is being checked so that
                ' chkFilterProdottiMittente_CheckedChanged skips its own LoadGrid. The grid is
                ' then loaded once, at the end of this setter.
                Me.chkFilterProdottiMittente.Enabled = False
                Me.chkFilterProdottiMittente.Checked = True
                Me.chkFilterProdottiMittente.Enabled = True
            End If
            ' This runs on every assignment, and InitGrid clears all rows, so quantities typed
            ' before a sender change are lost unless the caller preserves them.
            LoadGrid()
        End Set
        Get
            Return oMittente
        End Get
    End Property


    ''' <summary>
    ''' Rows are added cell by cell rather than bound, so both CreateRow overloads must add their
    ''' cells in exactly this column order. DataPropertyName is only a lookup key for
    ''' GetColumnIndex. The resulting indexes are ARTICOLO 0, DESCRIZIONE 1, SCALA_UDM 2, SIGLA_UDM
    ''' 3, QTA_ENTRATA 4, IDPREZZO 5, COSTO 6.
    ''' </summary>
    Private Sub InitGrid()
        Me.dgvEntrata.RowHeadersVisible = False
        Me.dgvEntrata.ColumnHeadersVisible = True
        Me.dgvEntrata.AutoGenerateColumns = False

        ' Clearing both rows and columns means every reload starts from an empty grid and discards
        ' any values typed into it.
        Me.dgvEntrata.Rows.Clear()
        Me.dgvEntrata.Columns.Clear()

        Dim cv As DataGridViewColumn = Nothing

        ' One template cell is shared by all columns and gives centred text by default. CreateRow
        ' then sets alignment and format on each cell it builds.
        Dim ctb As New DataGridViewTextBoxCell
        ctb.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Hidden column that holds the clsArticolo object itself. Its value being Nothing is the
        ' only marker of a category header row.
        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "ARTICOLO"
        cv.HeaderText = ""
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = False
        cv.Width = 0
        Me.dgvEntrata.Columns.Add(cv)


        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "DESCRIZIONE"
        cv.HeaderText = "Articolo"
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = True
        cv.Width = 330
        Me.dgvEntrata.Columns.Add(cv)

        ' Hidden column that holds the ScalaUdm object. Only its Sigla is shown, in the next
        ' column.
        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "SCALA_UDM"
        cv.HeaderText = ""
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = False
        cv.Width = 0
        Me.dgvEntrata.Columns.Add(cv)

        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "SIGLA_UDM"
        cv.HeaderText = "U.M."
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = True
        cv.Width = 44
        Me.dgvEntrata.Columns.Add(cv)

        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "QTA_ENTRATA"
        cv.HeaderText = "Q.tà"
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = True
        cv.Width = 120
        Me.dgvEntrata.Columns.Add(cv)

        ' Hidden column that holds the clsListinoArticolo object built by CreateRow, not a numeric
        ' price id.
        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "IDPREZZO"
        cv.HeaderText = ""
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = False
        cv.Width = 0
        Me.dgvEntrata.Columns.Add(cv)

        ' Editable through txtCosto. A value above zero here makes CreaDocumentoBollaEntrata go
        ' through CheckCreateCosto for this article.
        cv = New DataGridViewColumn(ctb)
        cv.DataPropertyName = "COSTO"
        cv.HeaderText = "Costo Unitario"
        cv.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        cv.Visible = True
        cv.Width = 120
        Me.dgvEntrata.Columns.Add(cv)
    End Sub

    ''' <summary>
    ''' Builds an article row with quantity 0 and a cost seeded from the sender's price list. It
    ''' runs one GetCostiArticolo query per article, so the load time of the grid grows with the
    ''' number of articles. Requires Mittente to be set, because its list type and id are read here.
    ''' </summary>
    Private Function CreateRow(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo) As DataGridViewRow
        Dim oRow As New DataGridViewRow, cell As DataGridViewCell


        cell = New DataGridViewTextBoxCell
        cell.Value = oArticolo
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = oArticolo.Descr
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = oArticolo.ScalaUdm
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = oArticolo.ScalaUdm.Sigla
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = 0
        cell.Style.Format = "#,##0.000000"
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(cell)

        ' Looks up the price list for this article that belongs to the current sender and the
        ' sender's list type. On no match or on error it returns Nothing.
        Dim listino As ClassiArticolo.ClassiArticoli.clsListinoArticolo = GetCostiArticolo(oArticolo.IdArticolo, Me.Mittente.TipoListino.IdTipoListino, Me.Mittente.IdAnagrafica)

        ' Without a matching list, an empty one with id 0 and the default currency is stored, so
        ' the hidden cell still holds a clsListinoArticolo.
        If listino Is Nothing Then
            listino = New ClassiArticolo.ClassiArticoli.clsListinoArticolo(0, Me.Mittente.TipoListino.IdTipoListino, Me.Mittente.IdAnagrafica, 0, ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(Me.Connection).IdValuta, Me.Connection)
        End If

        cell = New DataGridViewTextBoxCell
        cell.Value = listino
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        ' The seed cost is the Lordo of the entry at index 1 of Listini, or 0 when the list is
        ' empty. A zero cost makes the save path use the article's current listino instead of
        ' CheckCreateCosto.
        If listino.Listini.Count > 0 Then
            cell.Value = CType(listino.Listini(1), ClassiArticolo.ClassiArticoli.clsListino).Lordo
        Else
            cell.Value = 0
        End If

        cell.Style.Format = "#,##0.00"
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(cell)

        Return oRow

    End Function

    ''' <summary>
    ''' Builds a category header row. Cells 0 and 5 are Nothing and the rest are empty strings, with
    ''' a red background. The Nothing in cell 0 is what SelectionChanged, RowSelected, both KeyDown
    ''' handlers, the preserve/restore pair and document creation test to skip or treat the row as a
    ''' header.
    ''' </summary>
    Private Function CreateRow(ByVal oCategoria As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo) As DataGridViewRow
        Dim oRow As New DataGridViewRow, cell As DataGridViewCell

        cell = New DataGridViewTextBoxCell
        cell.Value = Nothing
        oRow.Cells.Add(cell)


        cell = New DataGridViewTextBoxCell
        cell.Value = oCategoria.Descr
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = ""
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = ""
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = ""
        cell.Style.Format = ""
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = Nothing
        oRow.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = ""
        cell.Style.Format = ""
        cell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(cell)


        oRow.DefaultCellStyle.BackColor = Color.Red
        Return oRow
    End Function

    ''' <summary>
    ''' Disables chkCategoria while loading so its CheckedChanged handler cannot start a second
    ''' load. It then rebuilds the columns, runs one query and adds a row per record, with headers
    ''' when grouping is on. A progress form is shown during the load and is always closed in
    ''' Finally.
    ''' </summary>
    Private Sub LoadGrid()

        Me.chkCategoria.Enabled = False

        Me.InitGrid()
        Dim oFormProgress As ClassiInterfaccia.frmProgressBar = Nothing
        Try
            Dim cSql As String = ""
            Dim rsTmp As Priradex.Data.IRecordSet = Nothing
            Dim aListArticoli As New Collection


            oFormProgress = New ClassiInterfaccia.frmProgressBar


            oFormProgress.ApplyHourglassImage()
            oFormProgress.InfoText = "Caricamento..."
            oFormProgress.Show()
            oFormProgress.Value = 0

            ' Lets the progress form paint before the query blocks the UI thread.
            My.Application.DoEvents()
            Dim lIdAnagraficaFilter As Long = 0

            ' The filter applies only when the box is checked and the sender id is above 3. For
            ' example, anagrafica 3 with the box checked still loads every article.
            If Me.chkFilterProdottiMittente.Checked Then
                If Me.Mittente IsNot Nothing AndAlso Me.Mittente.IdAnagrafica > 3 Then
                    lIdAnagraficaFilter = Me.Mittente.IdAnagrafica
                End If
            End If

            ' Selects articles with idtipo_giacenza 1 and joins them to their category. It
            ' outer-joins summed stock quantities for fixed state, anagrafica and stock-category
            ' values. It inner-joins articoli_tipo_causale on entry movements ('E') with a
            ' non-zero causal type, so articles without such a row never appear. Ordering by
            ' category and then by description is what lets the loop insert one header per
            ' category.
            cSql = ""
            cSql &= " select"
            cSql &= " c.descr as categoria,"
            cSql &= " a.idarticolo,"
            cSql &= " a.descr,"
            cSql &= " a.nome,"
            cSql &= " a.idudm,"
            cSql &= " a.scala_udm,"
            cSql &= " a.scala_udm,"
            cSql &= " a.idcategoria,"
            cSql &= " nvl(a.bar_code,'') as bar_code,"
            cSql &= " a.idstato,"
            cSql &= " a.decimali,"
            cSql &= " a.idflag_seriale,"
            cSql &= " a.idtipo_giacenza,"
            cSql &= " a.vendibile,"
            cSql &= " nvl(a.idmodello_articolo,0) as idmodello_articolo,"
            cSql &= " a.prezzo_variabile,"
            cSql &= " a.validita_articolo,"
            cSql &= " nvl(g.qta,0) as qta"
            cSql &= " from"
            cSql &= " articoli a, categoria_articoli c, "
            cSql &= " ("
            cSql &= " select"
            cSql &= " idarticolo,"
            cSql &= " sum(qta) as qta"
            cSql &= " from"
            cSql &= " giacenze"
            cSql &= " where"
            cSql &= " idstato = 1"
            cSql &= " and"
            cSql &= " idanagrafica = 1"
            cSql &= " and"
            cSql &= " idcat_giacenza = 2"
            cSql &= " group by"
            cSql &= " idarticolo"
            cSql &= " order by"
            cSql &= " idarticolo"
            cSql &= " ) g,"
            cSql &= " ("
            cSql &= " select idarticolo "
            cSql &= " from "
            cSql &= " articoli_tipo_causale "
            cSql &= " where "
            cSql &= " tipo_movimento = 'E' "
            cSql &= " and"
            cSql &= " idtipo_causale <> 0"
            cSql &= " order by idarticolo"
            cSql &= " ) tc"
            ' This inline view joins only when filtering, and the leading comma continues the FROM
            ' list built above.
            If lIdAnagraficaFilter > 0 Then
                cSql &= " , (select idarticolo from articoli_anagrafica where idanagrafica = " & lIdAnagraficaFilter.ToString & ") art_for"
            End If
            cSql &= " where"
            cSql &= " a.idtipo_giacenza = 1"
            cSql &= " and "
            cSql &= " a.idcategoria = c.idcategoria"
            cSql &= " and "
            ' Oracle (+) outer join, so articles with no matching stock rows are still listed,
            ' with qta turned into 0 by nvl.
            cSql &= " a.idarticolo = g.idarticolo(+)"
            cSql &= " and "
            cSql &= " a.idarticolo = tc.idarticolo"
            If lIdAnagraficaFilter > 0 Then
                cSql &= " and "
                cSql &= " a.idarticolo = art_for.idarticolo "
            End If
            cSql &= " order by"
            cSql &= " c.descr,"
            cSql &= " a.descr"

            rsTmp = Me.Connection.ExecuteQuery(cSql)

            Dim odgvRow As DataGridViewRow
            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo
            Dim Categoria As String = ""
            ' The progress maximum is the record count, and the bar advances by one for each
            ' record read.
            oFormProgress.MaxValue = rsTmp.RecordCount
            Do While rsTmp.EOF = False
                oFormProgress.Value += 1
                oArticolo = Nothing

                ' vendibile is passed as True when the column equals 0. prezzo_variabile yields
                ' two flags: value 2 gives True and True, 1 gives True and False, 0 gives False
                ' and False.
                oArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo( _
                        CType(rsTmp.Fields("idarticolo").Value, Long), _
                        rsTmp.Fields("descr").Value.ToString, _
                        rsTmp.Fields("nome").Value.ToString, _
                        rsTmp.Fields("bar_code").Value.ToString, _
                        CType(rsTmp.Fields("idudm").Value, Long), _
                        CType(rsTmp.Fields("scala_udm").Value, Long), _
                        CType(rsTmp.Fields("idcategoria").Value, Long), _
                        CType(rsTmp.Fields("idtipo_giacenza").Value, Long), _
                        CType(rsTmp.Fields("idflag_seriale").Value, Long), _
                        CType(rsTmp.Fields("decimali").Value, Long), _
                        rsTmp.Fields("vendibile").Value = 0, _
                        CType(rsTmp.Fields("idstato").Value, Long), _
                        rsTmp.Fields("prezzo_variabile").Value > 0, _
                        rsTmp.Fields("prezzo_variabile").Value = 2, _
                        rsTmp.Fields("validita_articolo").Value.ToString, _
                        CType(rsTmp.Fields("idmodello_articolo").Value, Long), _
                        Me.Connection _
                    )

                ' Headers are inserted only when grouping is checked. Categoria starts empty, so
                ' the first article gets a header, and a new one follows each change of
                ' description. For example, categories A, A, B give header A, article, article,
                ' header B, article.
                If Me.chkCategoria.Checked Then
                    If Categoria <> oArticolo.Categoria.Descr Then
                        Categoria = oArticolo.Categoria.Descr
                        Dim oRowCategoria As DataGridViewRow = CreateRow(oArticolo.Categoria)
                        Me.dgvEntrata.Rows.Add(oRowCategoria)
                    End If
                End If

                odgvRow = CreateRow(oArticolo)
                Me.dgvEntrata.Rows.Add(odgvRow)

                rsTmp.MoveNext()
            Loop

            rsTmp.Close()

        Catch ex As Exception
            ' On any error, rows already added are removed too, so the grid is either fully loaded
            ' or empty.
            Me.dgvEntrata.Rows.Clear()
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante il caricamento degli articoli" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        Finally
            If oFormProgress IsNot Nothing Then
                oFormProgress.Close()
                oFormProgress.Dispose()
            End If
        End Try
        Me.dgvEntrata.ClearSelection()
        ' Re-enabled after failures as well, so the user can retry by toggling the category check
        ' box.
        Me.chkCategoria.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns the first listini_articoli row for the article that matches the given sender and
    ''' list type. It also requires the sender's own list type and currency to equal those of the
    ''' row. InitListinoArticolo is called on the result before it is returned. Any error gives
    ''' Nothing, which CreateRow replaces with an empty list.
    ''' </summary>
    Private Function GetCostiArticolo(ByVal IdArticolo As Long, ByVal IdTipoListino As Long, ByVal IdFornitore As Long) As ClassiArticolo.ClassiArticoli.clsListinoArticolo
        Dim oListino As ClassiArticolo.ClassiArticoli.clsListinoArticolo = Nothing
        Try
            Dim cSql As String = ""
            Dim rsTmp As Priradex.Data.IRecordSet = Nothing

            cSql = ""
            cSql &= " select"
            cSql &= " l.idlistino,"
            cSql &= " l.idtipo_listino,"
            cSql &= " l.idanagrafica,"
            cSql &= " l.idvariante,"
            cSql &= " l.idvaluta"
            cSql &= " from"
            cSql &= " listini_articoli l, anagrafica an"
            cSql &= " where"
            cSql &= " l.idarticolo = " & IdArticolo.ToString
            cSql &= " and"
            cSql &= " an.idanagrafica = " & IdFornitore.ToString
            cSql &= " and"
            cSql &= " l.idanagrafica = an.idanagrafica"
            cSql &= " and"
            cSql &= " l.idtipo_listino = " & IdTipoListino.ToString
            cSql &= " and"
            ' Combined with the line above, the list type passed in must equal the sender's
            ' current idtipo_listino, or no row is found.
            cSql &= " l.idtipo_listino = an.idtipo_listino"
            cSql &= " and"
            cSql &= " l.idvaluta = an.idvaluta"


            rsTmp = Me.Connection.ExecuteQuery(cSql)
            If rsTmp.EOF = False Then
                oListino = New ClassiArticolo.ClassiArticoli.clsListinoArticolo( _
                    CType(rsTmp.Fields("idlistino").Value, Long), _
                    CType(rsTmp.Fields("idtipo_listino").Value, Long), _
                    CType(rsTmp.Fields("idanagrafica").Value, Long), _
                    CType(rsTmp.Fields("idvariante").Value, Long), _
                    rsTmp.Fields("idvaluta").Value.ToString, _
                    Me.Connection _
                )
                oListino.InitListinoArticolo()
            End If
            rsTmp.Close()

        Catch ex As Exception
            oListino = Nothing
        End Try
        Return oListino
    End Function
    ''' <summary>
    ''' Setting an article row opens the overlaid edit boxes on it. Setting a header row or Nothing
    ''' hides them. SelectionChanged is the only caller, and it passes article rows only.
    ''' </summary>
    Private Property RowSelected() As DataGridViewRow
        Set(ByVal value As DataGridViewRow)
            oRowSelected = value
            If oRowSelected IsNot Nothing Then
                If oRowSelected.Cells(0).Value IsNot Nothing Then
                    OpenEdit()
                Else
                    CloseEdit()
                End If
            Else
                CloseEdit()
            End If
        End Set
        Get
            Return oRowSelected
        End Get
    End Property
    ''' <summary>
    ''' ClearSelection does not reset this field. Edits only reach the stored row while the boxes
    ''' are enabled, because the TextChanged handlers check Enabled first.
    ''' </summary>
    Dim oRowSelected As DataGridViewRow = Nothing
    ''' <summary>
    ''' Disabling the boxes is what makes both TextChanged and KeyDown handlers ignore input, and
    ''' hiding them uncovers the grid cells.
    ''' </summary>
    Private Sub CloseEdit()
        Me.txtQta.Enabled = False
        Me.txtQta.Visible = False
        Me.txtCosto.Enabled = False
        Me.txtCosto.Visible = False
    End Sub
    ''' <summary>
    ''' Scrolls the row into view before placing the boxes, because GetLocationCell only counts
    ''' displayed rows and would give a wrong position for a row that is off screen.
    ''' </summary>
    Private Sub OpenEdit()

        If Not Me.RowSelected.Displayed Then
            Try
                ' A row above the view becomes the first visible row; otherwise the first visible
                ' index is set to its index minus the visible row count plus one, e.g. row 40 with
                ' 15 rows shown gives 26, never below 0. Errors are shown in a message box.
                If Me.RowSelected.Index < Me.dgvEntrata.FirstDisplayedScrollingRowIndex Then
                    Me.dgvEntrata.FirstDisplayedScrollingRowIndex = Me.RowSelected.Index
                Else
                    Me.dgvEntrata.FirstDisplayedScrollingRowIndex = Math.Max(0, Me.RowSelected.Index - Me.dgvEntrata.DisplayedRowCount(False) + 1)
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If

        If Me.RowSelected.Cells(0).Value IsNot Nothing Then
            ' The box is disabled while Number is loaded so that txtQta_TextChanged does not write
            ' the value back into the cell during setup.
            Me.txtQta.Enabled = False
            Me.txtQta.Mask = "###,###,##0.000000"
            Me.txtQta.Number = CDec(Me.RowSelected.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value)
            Me.txtQta.Enabled = True
            Me.txtQta.Location = Me.GetLocationCell(Me.RowSelected.Index, "QTA_ENTRATA")
            Me.txtQta.Visible = True
            Me.txtQta.BringToFront()
            ' Focus goes to the quantity box with its text selected, so typing replaces the
            ' current value.
            Me.txtQta.Select()
            Me.txtQta.SelectAll()

            Me.txtCosto.Enabled = False
            Me.txtCosto.Mask = "###,###,##0.00"
            Me.txtCosto.Number = CDec(Me.RowSelected.Cells(GetColumnIndex("COSTO")).Value)
            ' The cost is always shown, but it is editable only when the property flag did not
            ' lock it.
            Me.txtCosto.Enabled = Not lCstArtLock
            Me.txtCosto.Location = Me.GetLocationCell(Me.RowSelected.Index, "COSTO")
            Me.txtCosto.Visible = True
            Me.txtCosto.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Linear scan by DataPropertyName, where the last match wins. A name not found returns 0,
    ''' which is the index of the ARTICOLO column.
    ''' </summary>
    Private Function GetColumnIndex(ByVal DataPropertyName As String) As Integer
        Dim oCol As DataGridViewColumn
        Dim idx As Integer = 0
        Dim vCol As Object
        For Each vCol In Me.dgvEntrata.Columns
            oCol = CType(vCol, DataGridViewColumn)
            If oCol.DataPropertyName = DataPropertyName Then
                idx = oCol.Index
            End If
        Next

        Return idx
    End Function
    ''' <summary>
    ''' Returns Point(0, 0) when the resolved index is 0, that is, for ARTICOLO or an unknown name.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal DataPropertyName As String) As Point
        Dim nCol As Integer = GetColumnIndex(DataPropertyName)
        Dim pt As New Point(0, 0)
        If nCol > 0 Then
            pt = GetLocationCell(nRow, nCol)
        End If
        Return pt
    End Function
    ''' <summary>
    ''' Adds the widths of displayed columns left of nCol and the heights of displayed rows above
    ''' nRow, then offsets by the grid's Left and Top. Hidden columns and rows scrolled off the top
    ''' are skipped. For example, with a header height of 23, zero dividers and three displayed
    ''' 22-pixel rows above the target, y is 23 + 66 = 89 before Top is added. For COSTO, the
    ''' visible widths 330 + 44 + 120 give x = 494 minus the horizontal scroll offset.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal nCol As Integer) As Point
        Dim x As Single = Me.dgvEntrata.Columns(nCol).DividerWidth
        Dim y As Single = Me.dgvEntrata.ColumnHeadersHeight + Me.dgvEntrata.Rows(0).DividerHeight

        Dim idx As Integer

        For idx = 0 To nCol
            If idx < nCol Then
                If Me.dgvEntrata.Columns(idx).Displayed Then
                    x += (Me.dgvEntrata.Columns(idx).Width + Me.dgvEntrata.Columns(idx).DividerWidth)
                End If
            End If
        Next
        ' Removes the width hidden by horizontal scrolling of the first visible column. It also
        ' cancels the starting divider width added when x was initialised.
        x -= (Me.dgvEntrata.FirstDisplayedScrollingColumnHiddenWidth + Me.dgvEntrata.Columns(nCol).DividerWidth)

        For idx = 0 To nRow
            If idx < nRow Then
                If Me.dgvEntrata.Rows(idx).Displayed Then
                    y += (Me.dgvEntrata.Rows(idx).Height + Me.dgvEntrata.Rows(idx).DividerHeight)
                End If
            End If
        Next

        ' Left and Top place the point in the grid's container coordinates, which is where the
        ' edit boxes' Location is applied.
        x += Me.dgvEntrata.Left
        y += Me.dgvEntrata.Top


        Return New Point(CInt(x), CInt(y))

    End Function
    ''' <summary>
    ''' Enter either moves to the next article row, when the cost is locked, or moves focus to the
    ''' cost box. Up arrow (key value 38) selects the previous article row, stepping over one
    ''' header. Changing the selection raises SelectionChanged, which reopens the edit boxes on the
    ''' new row.
    ''' </summary>
    Private Sub txtQta_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtQta.KeyDown

        If Me.txtQta.Enabled Then
            If Me.RowSelected IsNot Nothing Then
                Dim idx As Object = Me.RowSelected.Index
                If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then
                    'Premuto invio sull'operatore edit riga ordine
                    e.SuppressKeyPress = True
                    ' With the cost locked, Enter here behaves like Enter in the cost box, since
                    ' there is nothing else to edit on the row.
                    If Me.lCstArtLock Then
                        If Me.RowSelected.Index < Me.dgvEntrata.RowCount - 1 Then
                            Me.dgvEntrata.ClearSelection()
                            ' If the next row is a header, the row after it is selected. For
                            ' example, from an article at index 4 with a header at 5, row 6
                            ' becomes selected.
                            If Me.dgvEntrata.Rows(Me.RowSelected.Index + 1).Cells(0).Value IsNot Nothing Then
                                Me.dgvEntrata.Rows(Me.RowSelected.Index + 1).Selected = True
                            Else
                                If Me.RowSelected.Index + 1 < Me.dgvEntrata.RowCount Then
                                    Me.dgvEntrata.Rows(Me.RowSelected.Index + 2).Selected = True
                                End If
                            End If
                        End If
                    Else
                        Me.txtCosto.Select()
                        Me.txtCosto.SelectAll()
                    End If
                ElseIf e.KeyValue = 38 Then
                    e.SuppressKeyPress = True
                    'freccia su
                    If Me.RowSelected.Index > 0 Then
                        Me.dgvEntrata.ClearSelection()
                        If Me.dgvEntrata.Rows(Me.RowSelected.Index - 1).Cells(0).Value IsNot Nothing Then
                            Me.dgvEntrata.Rows(Me.RowSelected.Index - 1).Selected = True
                        Else
                            ' When the previous row is a header, the row before it is chosen only
                            ' if the header's index is above 1. For example, from index 3 with a
                            ' header at 2, row 1 is selected. From index 2 with a header at 1,
                            ' nothing is selected.
                            If Me.RowSelected.Index - 1 > 1 Then
                                Me.dgvEntrata.Rows(Me.RowSelected.Index - 2).Selected = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next article row, stepping over one header. Up arrow returns focus to the
    ''' quantity box on the same row. The Enabled check means that a locked cost box reacts to
    ''' nothing.
    ''' </summary>
    Private Sub txtCosto_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCosto.KeyDown

        If Me.txtCosto.Enabled Then
            If Me.RowSelected IsNot Nothing Then
                Dim idx As Object = Me.RowSelected.Index
                If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then
                    'Premuto invio sull'operatore edit riga ordine
                    e.SuppressKeyPress = True
                    ' On the last row Enter does nothing, and the current selection stays.
                    If Me.RowSelected.Index < Me.dgvEntrata.RowCount - 1 Then
                        Me.dgvEntrata.ClearSelection()
                        If Me.dgvEntrata.Rows(Me.RowSelected.Index + 1).Cells(0).Value IsNot Nothing Then
                            Me.dgvEntrata.Rows(Me.RowSelected.Index + 1).Selected = True
                        Else
                            If Me.RowSelected.Index + 1 < Me.dgvEntrata.RowCount Then
                                Me.dgvEntrata.Rows(Me.RowSelected.Index + 2).Selected = True
                            End If
                        End If
                    End If
                ElseIf e.KeyValue = 38 Then
                    e.SuppressKeyPress = True
                    'freccia su
                    Me.txtQta.Select()
                    Me.txtQta.SelectAll()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Every text change writes the box's Number straight into the cell, so the grid always holds
    ''' the value being typed, without a confirm step. The Enabled check stops writes while OpenEdit
    ''' loads a value and after CloseEdit.
    ''' </summary>
    Private Sub txtQta_TextChanged(sender As Object, e As System.EventArgs) Handles txtQta.TextChanged
        If Me.txtQta.Enabled Then
            If Me.RowSelected IsNot Nothing Then
                Me.RowSelected.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value = Me.txtQta.Number
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same write-through as the quantity box, for the COSTO cell. It never runs while lCstArtLock
    ''' keeps the box disabled.
    ''' </summary>
    Private Sub txtCosto_TextChanged(sender As Object, e As System.EventArgs) Handles txtCosto.TextChanged
        If Me.txtCosto.Enabled Then
            If Me.RowSelected IsNot Nothing Then
                Me.RowSelected.Cells(Me.GetColumnIndex("COSTO")).Value = Me.txtCosto.Number
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scrolling moves the cells away from the fixed box positions, so editing is closed. Selecting
    ''' a row again reopens it at the new location.
    ''' </summary>
    Private Sub dgvEntrata_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles dgvEntrata.Scroll
        Me.CloseEdit()
    End Sub

    ''' <summary>
    ''' An article row opens editing. A header row, once the form has been shown, toggles the
    ''' visibility of that category's articles. The selection is then cleared so the same header can
    ''' be clicked again. Before Shown, the grid's own default selection of a header row is ignored.
    ''' </summary>
    Private Sub dgventrata_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvEntrata.SelectionChanged
        If Me.dgvEntrata.SelectedRows.Count > 0 Then
            If Me.dgvEntrata.SelectedRows(0).Cells(0).Value IsNot Nothing Then
                RowSelected = Me.dgvEntrata.SelectedRows(0)
            Else
                If Not lFirstTime Then

                    ' On header rows, cell 1 holds the category description that identifies the
                    ' articles to toggle.
                    Me.HideShowArticoliCategoria(Me.dgvEntrata.SelectedRows(0).Cells(1).Value.ToString)
                    Me.dgvEntrata.ClearSelection()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Flips Visible on each matching article row, so a second click on the header shows them
    ''' again, while the header itself stays visible. Matching is by description text, so two
    ''' categories with the same description toggle together. Editing is closed first because the
    ''' selected row may become hidden.
    ''' </summary>
    Private Sub HideShowArticoliCategoria(ByVal cCategoria As String)
        Me.CloseEdit()
        Dim dgvRow As DataGridViewRow
        For Each dgvRow In dgvEntrata.Rows
            If dgvRow.Cells(0).Value IsNot Nothing Then
                If CType(dgvRow.Cells(0).Value, ClassiArticolo.ClassiArticoli.clsArticolo).Categoria.Descr = cCategoria Then
                    dgvRow.Visible = Not dgvRow.Visible
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Abort ends the dialog without creating any document.
    ''' </summary>
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    ''' <summary>
    ''' The dialog closes with OK only on success. After an error, a failed line or a "No" answer
    ''' the form stays open and keeps its values.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        If CreaDocumentoBollaEntrata() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Returns True when the dialog may close. If no article has a quantity above zero, the user is
    ''' asked, and Yes returns True without saving anything. Otherwise it builds the document, adds
    ''' lines, saves it, and then links the articles to the sender.
    ''' </summary>
    Private Function CreaDocumentoBollaEntrata() As Boolean
        Dim lReturn As Boolean = False
        Try
            Me.UseWaitCursor = True
            My.Application.DoEvents()
            Dim dgvRow As DataGridViewRow
            Dim bOkQty As Boolean = False
            ' This first pass only checks whether any article row has a positive quantity, and it
            ' stops at the first one found.
            For Each dgvRow In Me.dgvEntrata.Rows
                If dgvRow.Cells(0).Value IsNot Nothing Then
                    If CDec(dgvRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value) > 0 Then
                        bOkQty = True
                        Exit For
                    End If
                End If
            Next
            If bOkQty = False Then
                lReturn = (ClassiInterfaccia.BoxMsgBox.Message("Nessuna quantità inserita, proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            Else

                lReturn = True

                ' A new document with id 0 and type 22. Its sender is the chosen Mittente, or
                ' anagrafica 3 when none is set. Recipient and goods recipient are anagrafica 1,
                ' and every category id is 2.
                Dim oDocumento As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Me.Connection)
                oDocumento.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(22, Me.Connection)

                If Me.Mittente IsNot Nothing Then
                    oDocumento.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(Me.Mittente.IdAnagrafica, Me.Connection)
                Else
                    oDocumento.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(3, Me.Connection)
                End If


                oDocumento.IdCategoriaMittente = 2

                oDocumento.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Me.Connection)
                oDocumento.IdCategoriaDestinatario = 2

                oDocumento.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Me.Connection)
                oDocumento.IdCategoriaDestinatarioMerce = 2

                ' The document takes the sender's currency, and every line and price lookup below
                ' uses it.
                oDocumento.Valuta = oDocumento.Mittente.Valuta
                oDocumento.IdOperatore = ClassiArticolo.ClassiArticoli.clsEvWorking.IdOperatore
                oDocumento.IdPostazione = ClassiArticolo.ClassiArticoli.clsEvWorking.IdPostazione

                Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
                Dim IdCausale As Long = 0
                Dim lCnt As Long = 0
                ' Holds the price id found for the current row, and 0 means none was found. In the
                ' fallback branch it only records that a listino was found and is not passed to
                ' the line.
                Dim lPrz As Long = 0


                For Each dgvRow In Me.dgvEntrata.Rows
                    If dgvRow.Cells(0).Value IsNot Nothing Then
                        If CDec(dgvRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value) > 0 Then

                            lPrz = 0
                            oRigaDocumento = Nothing

                            ' Only positive costs go through CheckCreateCosto. It may insert
                            ' listini_articoli and listino rows before the document is saved, and
                            ' it returns 0 when it cannot resolve a price.
                            If CDec(dgvRow.Cells(Me.GetColumnIndex("COSTO")).Value) > 0 Then
                                lPrz = Me.CheckCreateCosto(CType(dgvRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo, oDocumento.Mittente.IdAnagrafica, CType(dgvRow.Cells(Me.GetColumnIndex("COSTO")).Value, Decimal))
                            End If


                            ' With a price id, the line uses the sender's list type and sender id.
                            ' Otherwise the article's current listino with type 0, in the document
                            ' currency and at this moment, decides whether a line is built, and
                            ' that line uses the recipient's list type.
                            If lPrz > 0 Then
                                oRigaDocumento = New ClassiArticolo.ClassiArticoli.clsRigaDocumento( _
                                    CType(dgvRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo, _
                                    oDocumento.Valuta.IdValuta, _
                                    New ClassiArticolo.ClassiArticoli.clsTipoListino(oDocumento.Mittente.TipoListino.IdTipoListino, Me.Connection).IdTipoListino, _
                                    CType(dgvRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value, Decimal), _
                                    Me.Connection, _
                                    oDocumento.Mittente.IdAnagrafica _
                                )
                            Else
                                Dim oListino As ClassiArticolo.ClassiArticoli.clsListino
                                ' The article's price lists are loaded before GetCurrentListino is
                                ' asked for the one in effect now.
                                CType(dgvRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).LoadListiniArticolo()
                                oListino = CType(dgvRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).GetCurrentListino(0, oDocumento.Valuta.IdValuta, Now)
                                If oListino IsNot Nothing Then
                                    lPrz = oListino.IdPrezzo
                                    oRigaDocumento = New ClassiArticolo.ClassiArticoli.clsRigaDocumento( _
                                            CType(dgvRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo, _
                                            oDocumento.Valuta.IdValuta, _
                                            New ClassiArticolo.ClassiArticoli.clsTipoListino(oDocumento.Destinatario.TipoListino.IdTipoListino, Me.Connection).IdTipoListino, _
                                            CType(dgvRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value, Decimal), _
                                            Me.Connection _
                                                                        )
                                End If
                            End If


                            ' A row that yields no line aborts the whole document. The user gets a
                            ' message, lReturn becomes False, the loop ends, and nothing is saved.
                            If oRigaDocumento IsNot Nothing Then

                                ' Qui l'idcausale deve essere prelevato dalle causali abbinate all'articolo stesso
                                ' In base al tipo di causale dell'articolo prendo una causale di quel tipo.
                                IdCausale = GetIdCausaleFromTipoCausale(oRigaDocumento.Articolo.TipoCausaleEnt.IdTipoCausale)

                                ' The causale is taken from the article's entry causal type. When
                                ' none is found, causale 4 is used.
                                If IdCausale = 0 Then
                                    IdCausale = 4
                                End If

                                oRigaDocumento.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(IdCausale, Me.Connection)

                                ' The line's sender is always anagrafica 3, whatever Mittente was
                                ' chosen for the document, and its recipients are always 1.
                                oRigaDocumento.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(3, Me.Connection)
                                oRigaDocumento.IdCategoriaMittente = 2

                                oRigaDocumento.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Me.Connection)
                                oRigaDocumento.IdCategoriaDestinatario = 2

                                oRigaDocumento.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Me.Connection)
                                oRigaDocumento.IdCategoriaDestinatarioMerce = 2

                                oRigaDocumento.Qta = CType(dgvRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value, Decimal)
                                oRigaDocumento.TipoGiacenza = New ClassiArticolo.ClassiArticoli.clsTipoGiacenza(1, Me.Connection)
                                oRigaDocumento.Valuta = oDocumento.Valuta
                                oRigaDocumento.IdOperatore = oDocumento.IdOperatore
                                oRigaDocumento.IdPostazione = oDocumento.IdPostazione
                                ' Lines are numbered 1, 2, 3 in grid order, counting only rows
                                ' that were actually added.
                                lCnt += 1
                                oRigaDocumento.NumRiga = lCnt
                                oDocumento.AddRiga(oRigaDocumento)
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Impossibile determinare il listino di Acquisto/Vendita per l'articolo " & vbCrLf & CType(dgvRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                lReturn = False
                                Exit For
                            End If

                        End If
                    End If
                Next

                ' Saves only when every row with a quantity produced a line.
                If lReturn Then
                    lReturn = oDocumento.SaveDocumento(False, False)
                End If

                If lReturn Then
                    If oDocumento IsNot Nothing Then
                        If oDocumento.Mittente IsNot Nothing Then
                            If oDocumento.Righe IsNot Nothing Then
                                ' After a successful save with a sender id above 3, each article
                                ' in the lines is linked to that sender, so it appears under the
                                ' product filter next time. CheckInsertArticoloAnagrafica swallows
                                ' its own errors.
                                If oDocumento.Mittente.IdAnagrafica > 3 Then
                                    Dim oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento
                                    For Each oRiga In oDocumento.Righe
                                        If oRiga.Articolo IsNot Nothing Then
                                            If oRiga.Articolo.IdArticolo > 0 Then
                                                Me.CheckInsertArticoloAnagrafica(oRiga.Articolo.IdArticolo, oDocumento.Mittente.IdAnagrafica)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If

                End If

            End If
        Catch ex As Exception
            ' Any exception, including ones from the price or causale queries, returns False and
            ' shows the message, so the form stays open.
            lReturn = False
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante la creazione del documento" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        Finally
            ' DoEvents lets the cursor change show before control returns to the caller.
            Me.UseWaitCursor = False
            My.Application.DoEvents()
        End Try
        Return lReturn
    End Function

    ''' <summary>
    ''' Returns the first IDCAUSALE the database yields for the type, or 0 when there is none or it
    ''' is null. Exceptions are not caught here and reach CreaDocumentoBollaEntrata's handler.
    ''' </summary>
    Private Function GetIdCausaleFromTipoCausale(ByVal IdTipoCausale As Long)
        Dim lReturn As Long = 0
        Dim cSQL As String = "select IDCAUSALE from CAUSALI where IDTIPO_CAUSALE = " & IdTipoCausale.ToString
        Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSQL)
        If rs.EOF = False AndAlso rs.Fields("idcausale").IsNull = False Then
            lReturn = CType(rs.Fields("idcausale").Value, Long)
        End If
        rs.Close()
        Return lReturn

    End Function

    ''' <summary>
    ''' Returns the IDPREZZO of a price in the sender's own list with exactly this amount and valid
    ''' now, creating it when needed. It reads the IVA from the article's list with anagrafica 0,
    ''' type 0 and currency 'EUR', then reads the sender's list type and currency. It finds or
    ''' creates the listini_articoli row, then finds or creates the listino price row. It returns 0
    ''' when there is no such default list or IVA row, when the sender currency is blank, or when
    ''' the list id is not above 0.
    ''' </summary>
    Private Function CheckCreateCosto(ByVal IdArticolo As Long, ByVal IdFornitore As Long, ByVal Costo As Decimal) As Long
        Dim cSql As String = ""
        Dim rsTmp As Priradex.Data.IRecordSet = Nothing
        Dim lReturn As Long = 0

        Dim lIdTipoListinoFornitore As Long
        Dim cIdValutaFornitore As String = ""
        ' -1 means "not found". The variable is reset at the step below and reused for the
        ' sender's list id.
        Dim lIdListinoDEFAULT As Long = -1
        Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA = Nothing


        cSql = ""
        cSql &= " select"
        cSql &= " l.idlistino,"
        cSql &= " l.idtipo_listino,"
        cSql &= " l.idanagrafica,"
        cSql &= " l.idvariante,"
        cSql &= " l.idvaluta"
        cSql &= " from"
        cSql &= " listini_articoli l"
        cSql &= " where"
        cSql &= " l.idarticolo = " & IdArticolo.ToString
        cSql &= " and"
        cSql &= " l.idanagrafica = 0"
        cSql &= " and"
        cSql &= " l.idtipo_listino = 0"
        cSql &= " and"
        cSql &= " l.idvaluta = 'EUR'"

        rsTmp = Me.Connection.ExecuteQuery(cSql)
        If rsTmp.EOF = False Then
            lIdListinoDEFAULT = CType(rsTmp.Fields("idlistino").Value, Long)
        End If
        rsTmp.Close()

        ' The check is >= 0, so a default list with id 0 still has its IVA read.
        If lIdListinoDEFAULT >= 0 Then
            cSql = ("select idiva from listino where idlistino = " & lIdListinoDEFAULT.ToString)
            rsTmp = Me.Connection.ExecuteQuery(cSql)
            If rsTmp.EOF = False Then
                oIva = New ClassiArticolo.ClassiArticoli.clsIVA(CType(rsTmp.Fields("idiva").Value, Long), Me.Connection, False)
            End If
            rsTmp.Close()
        End If


        ' Reset so that the sender's list search starts from "not found".
        lIdListinoDEFAULT = -1

        ' Everything after this depends on the IVA of the default list. Without it the function
        ' returns 0, and the caller falls back to the article's current listino.
        If oIva IsNot Nothing Then
            cSql = "select "
            cSql &= " an.idtipo_listino,"
            cSql &= " an.idvaluta"
            cSql &= " from"
            cSql &= " anagrafica an"
            cSql &= " where"
            cSql &= " an.idanagrafica = " & IdFornitore.ToString
            rsTmp = Me.Connection.ExecuteQuery(cSql)
            If rsTmp.EOF = False Then
                ' A null list type leaves lIdTipoListinoFornitore at 0, which still passes the
                ' check below. Only a null or blank currency stops the search.
                If rsTmp.Fields("idtipo_listino").IsNull = False Then
                    lIdTipoListinoFornitore = CType(rsTmp.Fields("idtipo_listino").Value, Long)
                End If

                If rsTmp.Fields("idvaluta").IsNull = False Then
                    cIdValutaFornitore = CType(rsTmp.Fields("idvaluta").Value, String)
                End If
            End If
            rsTmp.Close()

            If lIdTipoListinoFornitore >= 0 And cIdValutaFornitore.Trim <> "" Then

                cSql = ""
                cSql &= " select"
                cSql &= " l.idlistino,"
                cSql &= " l.idtipo_listino,"
                cSql &= " l.idanagrafica,"
                cSql &= " l.idvariante,"
                cSql &= " l.idvaluta"
                cSql &= " from"
                cSql &= " listini_articoli l, anagrafica an"
                cSql &= " where"
                cSql &= " l.idarticolo = " & IdArticolo.ToString
                cSql &= " and"
                cSql &= " an.idanagrafica = " & IdFornitore.ToString
                cSql &= " and"
                cSql &= " l.idanagrafica = an.idanagrafica"
                cSql &= " and"
                cSql &= " l.idtipo_listino = an.idtipo_listino"
                cSql &= " and"
                cSql &= " l.idvaluta = an.idvaluta"
                cSql &= " and "
                ' The currency is quoted, with single quotes doubled, so it forms a valid SQL
                ' literal.
                cSql &= " l.idvaluta = '" & cIdValutaFornitore.Replace("'", "''") & "'"
                cSql &= " and"
                cSql &= " l.idtipo_listino = " & lIdTipoListinoFornitore.ToString

                rsTmp = Me.Connection.ExecuteQuery(cSql)
                If rsTmp.EOF = True Then
                    ' The sender has no list for this article yet, so a new header row is inserted
                    ' with a sequence id and idvariante 0.
                    lIdListinoDEFAULT = GetNewIDLISTINO()
                    cSql = "insert into listini_articoli"
                    cSql &= " ("
                    cSql &= " idlistino,"
                    cSql &= " idarticolo,"
                    cSql &= " idanagrafica,"
                    cSql &= " idtipo_listino,"
                    cSql &= " idvariante,"
                    cSql &= " idvaluta"
                    cSql &= " )"
                    cSql &= " values"
                    cSql &= " ("
                    cSql &= " " & lIdListinoDEFAULT.ToString & ","
                    cSql &= " " & IdArticolo.ToString & ","
                    cSql &= " " & IdFornitore.ToString & ","
                    cSql &= " " & lIdTipoListinoFornitore.ToString & ","
                    cSql &= " 0,"
                    cSql &= " '" & cIdValutaFornitore.Replace("'", "''") & "'"
                    cSql &= " )"
                    Try
                        ' A failure to log is ignored, so logging never prevents the insert.
                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Me.Connection, "frmEntrataMerce (LISTINI_ARTICOLI) cSQ = " & cSql, Nothing)
                    Catch ex As Exception
                    End Try
                    Me.Connection.ExecuteNonQuery(cSql, False)
                Else
                    lIdListinoDEFAULT = CType(rsTmp.Fields("idlistino").Value, Long)
                End If
                rsTmp.Close()

                ' A list id of 0 or less skips pricing, leaving the return at 0.
                If lIdListinoDEFAULT > 0 Then
                    ' The cost is written with a dot as the decimal separator by replacing commas,
                    ' so under an Italian culture 12,50 becomes 12.50. The price must also be
                    ' valid today: it started at or before sysdate, and either has no end or ends
                    ' at or after sysdate.
                    cSql = "select * from listino where idlistino = " & lIdListinoDEFAULT.ToString & " and importo = " & Costo.ToString().Replace(",", ".")
                    cSql &= " and"
                    cSql &= " ("
                    cSql &= " (sysdate >= inizio_idprezzo and fine_idprezzo is null)"
                    cSql &= " or"
                    cSql &= " (sysdate >= inizio_idprezzo and sysdate <= fine_idprezzo)"
                    cSql &= " )"
                    rsTmp = Me.Connection.ExecuteQuery(cSql)
                    ' No current price with this amount exists, so one is inserted. It has state
                    ' 0, the IVA-exclusive amount from CalcImponibile, the cost as importo, the
                    ' VAT part from ScorporoIva, and qta_uni 1. It is valid from sysdate with no
                    ' end date.
                    If rsTmp.EOF Then
                        cSql = "insert into listino "
                        cSql &= " ("
                        cSql &= " idstato,"
                        cSql &= " idlistino,"
                        cSql &= " imponibile,"
                        cSql &= " idiva,"
                        cSql &= " importo,"
                        cSql &= " val_iva,"
                        cSql &= " qta_min,"
                        cSql &= " qta_max,"
                        cSql &= " qta_uni,"
                        cSql &= " prezzo_variabile,"
                        cSql &= " inizio_idprezzo,"
                        cSql &= " fine_idprezzo"
                        cSql &= " )"
                        cSql &= " values"
                        cSql &= " ("
                        cSql &= " 0,"
                        cSql &= " " & lIdListinoDEFAULT.ToString & ","
                        cSql &= " " & oIva.CalcImponibile(Costo).ToString.Replace(",", ".") & ","
                        cSql &= " " & oIva.IdIva.ToString & ","
                        cSql &= " " & Costo.ToString.Replace(",", ".") & ","
                        cSql &= " " & oIva.ScorporoIva(Costo).ToString.Replace(",", ".") & ","
                        cSql &= " null,"
                        cSql &= " null,"
                        cSql &= " 1,"
                        cSql &= " 0,"
                        cSql &= " sysdate,"
                        cSql &= " null"
                        cSql &= " )"
                        Try
                            ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Me.Connection, "frmEntrataMerce.CheckCreateCosto (LISTINO) cSQ = " & cSql, Nothing)
                        Catch ex As Exception
                        End Try

                        ' The return value of this ExecuteNonQuery overload, called with
                        ' "IDPREZZO", is converted to Long and returned as the new price id.
                        lReturn = CType(Me.Connection.ExecuteNonQuery(cSql, "IDPREZZO", False), Long)
                        Try
                            ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Me.Connection, "frmEntrataMerce (LISTINO) cSQ = " & cSql, Nothing)
                        Catch ex As Exception
                        End Try
                    Else
                        ' A matching current price is reused. For example, entering the same
                        ' article at 12.50 again on the same day returns that row's id without
                        ' inserting anything.
                        lReturn = CType(rsTmp.Fields("idprezzo").Value, Long)
                    End If
                End If

            End If

        End If

            Return lReturn

    End Function
    Private Function GetNewIDLISTINO() As Long
        Dim lReturn As Long = 0
        Try
            ' Ids come from seq_idlistino; a missing or null value gives 1, an exception reaches the caller.
            Dim cSql As String = "select seq_idlistino.nextval as idlistino from dual"
            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            If rs.EOF = False Then
                If rs.Fields("idlistino").IsNull = False Then
                    lReturn = CType(rs.Fields("idlistino").Value, Long)
                Else
                    lReturn = 1
                End If
            Else
                lReturn = 1
            End If
            rs.Close()
        Catch ex As Exception
            Throw
        End Try
        Return lReturn

    End Function
    ''' <summary>
    ''' Clears the selection the grid makes on first display and focuses chkCategoria. It then ends
    ''' lFirstTime, so from now on header clicks toggle categories and chkCategoria reloads the
    ''' grid.
    ''' </summary>
    Private Sub frmEntrataMerce_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        If lFirstTime Then
            Me.dgvEntrata.ClearSelection()
            Me.chkCategoria.Select()
            lFirstTime = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads only when the box is enabled, because LoadGrid disables it during a load. Typed
    ''' quantities are not preserved across this reload.
    ''' </summary>
    Private Sub chkCategoria_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkCategoria.CheckedChanged
        If Not lFirstTime Then
            If Me.chkCategoria.Enabled Then
                Me.LoadGrid()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the anagrafica picker for the category of type "FO". On OK with a positive id it sets
    ''' Mittente, which reloads the grid and discards typed quantities.
    ''' </summary>
    Private Sub btnSelectAnagrafica_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAnagrafica.Click
        Dim oCat As ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica = ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("FO", Connection)
        Dim frm As New ClassiAnagrafica.frmAnagraficaFatturazione(Connection, 3, oCat)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If frm.IdAnagrafica > 0 Then
                Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(frm.IdAnagrafica, Me.Connection)
            End If
        End If
        frm.Close()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Resets the sender to anagrafica 3. The filter box keeps its state, but LoadGrid ignores it
    ''' for this id.
    ''' </summary>
    Private Sub btnFornitoreAbituale_Click(sender As System.Object, e As System.EventArgs) Handles btnFornitoreAbituale.Click
        Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(3, Me.Connection)
    End Sub

    ''' <summary>
    ''' Reloads on user toggles only. The Mittente setter disables the box while changing it, to
    ''' avoid a second load.
    ''' </summary>
    Private Sub chkFilterProdottiMittente_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilterProdottiMittente.CheckedChanged
        If Me.chkFilterProdottiMittente.Enabled Then
            LoadGrid()
        End If
    End Sub

    ''' <summary>
    ''' Saves the typed quantities by article id, opens article maintenance modally, and reloads the
    ''' grid so that changes show. It then puts the quantities back on articles still listed. Costs
    ''' come back from the price lists, not from what was typed.
    ''' </summary>
    Private Sub btnArticoli_Click(sender As System.Object, e As System.EventArgs) Handles btnArticoli.Click
        Me.PreserveQtaInserted()
        Dim oFrm As New MelnoTia.frmMainArticoli(oConnection)
        oFrm.ShowDialog()
        oFrm.Close()
        oFrm.Dispose()
        Me.LoadGrid()
        Me.RestoreQtaInserted()
    End Sub

    ''' <summary>
    ''' When a new article is saved and the sender id is above 3, the article is linked to the
    ''' sender and the grid is reloaded with quantities preserved. In every other case the grid is
    ''' not reloaded, so the new article shows only after a later reload.
    ''' </summary>
    Private Sub btnNewArt_Click(sender As System.Object, e As System.EventArgs) Handles btnNewArt.Click
        Dim oFrm As New MelnoTia.frmEditArticolo(0, Me.Connection)
        Dim lInsert As Boolean = False
        If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If oFrm.Articolo IsNot Nothing Then
                If Me.Mittente IsNot Nothing Then
                    If Me.Mittente.IdAnagrafica > 3 Then
                        Me.CheckInsertArticoloAnagrafica(oFrm.Articolo.IdArticolo, Me.Mittente.IdAnagrafica)
                        lInsert = True
                    End If
                End If
            End If
        End If
        oFrm.Close()
        oFrm.Dispose()
        If lInsert Then
            Me.PreserveQtaInserted()
            Me.LoadGrid()
            Me.RestoreQtaInserted()
        End If

    End Sub
    ''' <summary>
    ''' Inserts the article-sender link only when it is missing, with sysdate and stato 0, and
    ''' commits at once, separately from the document. Any error is swallowed, so callers never
    ''' learn of a failure.
    ''' </summary>
    Private Sub CheckInsertArticoloAnagrafica(ByVal IdArticolo As Long, ByVal IdFornitore As Long)
        Try
            Dim cSql As String = ""
            cSql = "select * from ARTICOLI_ANAGRAFICA"
            cSql &= " where"
            cSql &= " idarticolo = " & IdArticolo.ToString
            cSql &= " and "
            cSql &= " idanagrafica = " & IdFornitore.ToString
            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            If rs.EOF Then
                cSql = "insert into ARTICOLI_ANAGRAFICA"
                cSql &= " ("
                cSql &= " IDANAGRAFICA, IDARTICOLO, DATA_INS, STATO"
                cSql &= " )"
                cSql &= " values"
                cSql &= " ("
                cSql &= " " & IdFornitore.ToString & ","
                cSql &= " " & IdArticolo.ToString & ","
                cSql &= " sysdate,"
                cSql &= " 0"
                cSql &= " )"
                Connection.ExecuteNonQuery(cSql, False)
                Connection.ExecuteNonQuery("commit", False)
            End If
            rs.Close()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps article id (Long) to clsRowPreserved. It is replaced with an empty list when
    ''' PreserveQtaInserted starts and when RestoreQtaInserted ends, so values never carry over to a
    ''' later reload.
    ''' </summary>
    Private oQtaPreserved As New System.Collections.SortedList
    ''' <summary>
    ''' Keeps only article rows with a quantity above zero. If the same article appears twice, the
    ''' first row wins. Any error empties the list, so nothing is restored.
    ''' </summary>
    Private Sub PreserveQtaInserted()
        oQtaPreserved = New System.Collections.SortedList
        Try
            Dim oRow As DataGridViewRow
            Dim oRowPreserved As clsRowPreserved
            For Each oRow In Me.dgvEntrata.Rows
                If oRow.Cells(0).Value IsNot Nothing Then
                    If CDec(oRow.Cells(GetColumnIndex("QTA_ENTRATA")).Value) > 0 Then
                        oRowPreserved = New clsRowPreserved(CType(oRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo, _
                                                            CType(oRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value, Decimal), _
                                                            CType(oRow.Cells(Me.GetColumnIndex("COSTO")).Value, Decimal))
                        If Not oQtaPreserved.ContainsKey(oRowPreserved.IdArticolo) Then
                            oQtaPreserved.Add(oRowPreserved.IdArticolo, oRowPreserved)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            oQtaPreserved = New System.Collections.SortedList
        End Try

    End Sub
    ''' <summary>
    ''' Every reloaded row whose article id was saved gets its quantity back. For example, article
    ''' 120 with quantity 5 before the reload shows 5 again. The cost is not restored, and an error
    ''' stops restoring silently.
    ''' </summary>
    Private Sub RestoreQtaInserted()
        Try
            Dim oRow As DataGridViewRow
            Dim oRowPreserved As clsRowPreserved
            For Each oRow In Me.dgvEntrata.Rows
                If oRow.Cells(0).Value IsNot Nothing Then
                    If oQtaPreserved.ContainsKey(CType(oRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo) Then
                        oRowPreserved = CType(oQtaPreserved.Item(CType(oRow.Cells(Me.GetColumnIndex("ARTICOLO")).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo), clsRowPreserved)
                        oRow.Cells(Me.GetColumnIndex("QTA_ENTRATA")).Value = oRowPreserved.Quantita
                    End If

                End If
            Next
        Catch ex As Exception

        End Try
        oQtaPreserved = New System.Collections.SortedList

    End Sub

End Class
