' Computes, for one run up to a cutoff date, each article's current stock from giacenze, the
' quantity to deduct for its sales and the stock that would result, and lets the user inspect and
' confirm the run. On first activation StartScarico creates a clsScaricoVendite for the connection
' and date and relays its progress events into lblMessages. It may call
' BollaEntrataMerceAutomatica and rerun the analysis, then fills dgvArticoliGiacenze through
' CreateRow. The phase counter nFase decides what btnSave and btnExit do. Detail views build rows
' on a BackgroundWorker and queue them, and TimerDetails moves them into dgvDettagli on the UI
' thread.
Imports Priradex.Data

''' <summary>
''' Used as a dialog: btnExit sets DialogResult Abort and the final btnSave step sets OK. Both paths
''' that close the form after loading also call CloseScaricoVendite on the current oScarico.
''' </summary>
Public Class frmScaricoVendite
    ''' <summary>
    ''' The same connection is used for every query in this form and is passed on to
    ''' clsScaricoVendite, BollaEntrataMerceAutomatica and frmStoricizza.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Activated fires on every focus return, so this flag limits the load to the first activation.
    ''' </summary>
    Private lFirstActivation As Boolean = False
    ''' <summary>
    ''' Phase: 1 while loading or after a run with nothing to deduct, 2 once the grid is filled, 3
    ''' after ScaricoGiacenze succeeded. btnSave and btnExit branch on it.
    ''' </summary>
    Private nFase As Integer = 0
    ''' <summary>
    ''' Replaced by a fresh instance when the automatic goods entry is created. Its event handlers
    ''' must be detached before the field is reassigned.
    ''' </summary>
    Private oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite = Nothing
    ''' <summary>
    ''' Cutoff date passed unchanged to both clsScaricoVendite constructions and to
    ''' BollaEntrataMerceAutomatica.
    ''' </summary>
    Private dFinoAllaData As Date = Nothing
    ''' <summary>
    ''' Allows the automatic entry-and-rerun step in StartScarico. It is only one of the three
    ''' conditions that must hold.
    ''' </summary>
    Private lCreateEntrataMerceAutomatica As Boolean = False
    ''' <summary>
    ''' Modeless wait window created, shown, closed and disposed inside StartScarico only.
    ''' </summary>
    Private oFrmWait As ClassiInterfaccia.frmWaitMessage


    ''' <summary>
    ''' Only stores arguments and prepares both grids. The long work waits for the first Activated
    ''' event, so the form can appear before loading starts.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal FinoAllaData As Date, ByVal CreateEntrataMerceAutomatica As Boolean)

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata InitializeComponent().
        oConnection = Connection
        ' Armed here and consumed by the first Activated event.
        lFirstActivation = True
        dFinoAllaData = FinoAllaData
        lCreateEntrataMerceAutomatica = CreateEntrataMerceAutomatica

        ' Columns must exist before StartScarico adds rows built by CreateRow.
        Me.InitGrid()

        ' Mode 0 matches neither branch of InitGridDettagli, so the call only runs its tail. That
        ' tail clears dgvDettagli's wait cursor, since this runs on the UI thread, sets
        ' lLoadingDetails to False and sets nPercLoadingDetails to 100.
        Me.InitGridDettagli(0)

    End Sub

    ''' <summary>
    ''' Runs the whole load synchronously inside the first Activated event. Later activations do
    ''' nothing.
    ''' </summary>
    Private Sub frmScaricoVendite_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If lFirstActivation Then

            lFirstActivation = False
            ' Phase 1 stays in effect if CreateNewScarico finds nothing or an exception is caught.
            nFase = 1

            Me.btnExit.Enabled = False
            Me.btnSave.Enabled = False
            Me.btnDettaglioGlobale.Enabled = False
            Me.btnDettaglioComponente.Enabled = False
            Me.btnStopDettaglio.Enabled = False

            ' Repaints the form with all buttons disabled before the blocking StartScarico call
            ' begins.
            Me.Refresh()
            My.Application.DoEvents()

            Me.StartScarico()

        End If

    End Sub

    ''' <summary>
    ''' Rows are built cell by cell in CreateRow, not bound to data, so the DataPropertyName values
    ''' are only labels. The column order here must match CreateRow's cell order exactly. Column 0
    ''' is the hidden article id that the detail buttons read from the selected row.
    ''' </summary>
    Private Sub InitGrid()

        Dim oCol As DataGridViewColumn

        ' Prevents the grid from adding its own columns, which would break the match with
        ' CreateRow's eleven cells.
        dgvArticoliGiacenze.AutoGenerateColumns = False

        ' Rows are cleared before columns, so the grid is empty before its columns are rebuilt.
        dgvArticoliGiacenze.Rows.Clear()
        dgvArticoliGiacenze.Columns.Clear()

        'idarticolo
        oCol = New DataGridViewColumn
        ' Hidden; btnDettaglioComponente_Click and InitGridDettagli read the id from Cells(0) of
        ' the selected row.
        oCol.DataPropertyName = "IDARTICOLO"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oCol.Visible = False

        dgvArticoliGiacenze.Columns.Add(oCol)

        'descr
        oCol = New DataGridViewColumn
        oCol.DataPropertyName = "DESCRIZIONE"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Articolo")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'unita_di_misura
        oCol = New DataGridViewColumn
        oCol.DataPropertyName = "UNITA_DI_MISURA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("U.M.")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'GIACENZA
        oCol = New DataGridViewColumn
        oCol.DataPropertyName = "GIACENZA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Giacenza Attuale")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'QTA_VENDUTA
        oCol = New DataGridViewColumn
        ' CreateRow puts qta_scarico in this fifth position: the quantity counted from the last
        ' inventory onward.
        oCol.DataPropertyName = "QTA_VENDUTA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Q.tà")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'NUOVA_GIACENZA
        oCol = New DataGridViewColumn
        ' Receives qta_giacenza minus qta_scarico. A negative value makes CreateRow paint the
        ' whole row yellow.
        oCol.DataPropertyName = "NUOVA_GIACENZA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Nuova Giacenza")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'ULTIMO_INVENTARIO
        oCol = New DataGridViewColumn
        oCol.DataPropertyName = "ULTIMO_INVENTARIO"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Ultimo Inventario")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'PRIMA_VENDITA
        oCol = New DataGridViewColumn
        oCol.DataPropertyName = "PRIMA_VENDITA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Prima Vendita")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'ULTIMA_VENDITA
        oCol = New DataGridViewColumn
        oCol.DataPropertyName = "ULTIMA_VENDITA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Ultima Vendita")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'QTA_VENDUTA
        oCol = New DataGridViewColumn
        ' CreateRow puts qta_venduta here, the plain sum of svd.qta, which is a different column
        ' from the qta_articolo sums.
        oCol.DataPropertyName = "QTA_VENDUTA"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Qta Venduta")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

        'QTA_NON_SCARICO
        oCol = New DataGridViewColumn
        ' Receives qta_non_scarico, the quantity dated before the last inventory, or every
        ' quantity when the article has no inventory.
        oCol.DataPropertyName = "QTA_NON_SCARICO"
        oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Qta da NON Scaricare")
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.Visible = True

        dgvArticoliGiacenze.Columns.Add(oCol)

    End Sub

    ''' <summary>
    ''' Returns the article's name, or its descr when the name is null, followed by the text from
    ''' the f_propart_desc table function. Returns an empty string when there is no row, when the
    ''' value is null, or when any exception occurs, because the Catch is empty. CreateRow calls it
    ''' once per grid row, so each row costs one extra query.
    ''' </summary>
    Private Function GetDescrizioneEstesaArticolo(ByVal IdArticolo As Long) As String

        Dim cSql As String = ""

        ' The default result for every failure path, which lets CreateRow fall back to the descr
        ' column.
        GetDescrizioneEstesaArticolo = ""

        Try

            ' Example: nome null, descr "Tavolo" and a property text " rosso" give "Tavolo rosso".
            ' A missing property adds nothing because of the nvl.
            cSql = "select nvl(articoli.nome,articoli.descr)||nvl(proprieta.descr,'') as descr"
            cSql &= " from articoli, table(f_propart_desc) proprieta where articoli.idarticolo = :pIDARTICOLO"
            ' The (+) outer join keeps articles that have no property row. If the function returns
            ' several rows for an article, only the first is read.
            cSql &= " and articoli.idarticolo = proprieta.idarticolo(+)"

            ' The id is passed as a bound parameter, unlike the run id that StartScarico splices
            ' into its SQL text.
            Dim oRS As IRecordSet = oConnection.ExecuteQuery(cSql, New clsParameters(":pIDARTICOLO", IdArticolo))

            If Not oRS.EOF Then

                If Not oRS.Fields("descr").IsNull Then

                    GetDescrizioneEstesaArticolo = oRS.Fields("descr").Value.ToString.Trim

                End If

            End If

            ' Skipped when an exception is thrown earlier in the block, because the empty Catch
            ' returns straight away.
            oRS.Close()

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Builds one eleven-cell row in the column order set by InitGrid. It needs the fields
    ''' idarticolo, descr, sigla_udm, qta_giacenza, qta_scarico, ultimo_inventario, prima_vendita,
    ''' ultima_vendita, qta_venduta and qta_non_scarico. Both queries in StartScarico return all of
    ''' them.
    ''' </summary>
    Private Function CreateRow(ByVal oRS As IRecordSet) As DataGridViewRow

        Dim oRow As New DataGridViewRow
        Dim oCell As DataGridViewTextBoxCell
        ' Looked up first, so the description cell can choose between the extended text and the
        ' query's own descr.
        Dim cDescrizioneEstesa As String = GetDescrizioneEstesaArticolo(oRS.Fields("idarticolo").Value)

        'idArticolo
        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("idarticolo").Value
        oRow.Cells.Add(oCell)

        'descr
        oCell = New DataGridViewTextBoxCell
        ' Only a non-blank extended description replaces the plain descr from the main query.
        If cDescrizioneEstesa.Trim <> "" Then
            oCell.Value = cDescrizioneEstesa
        Else
            oCell.Value = oRS.Fields("descr").Value.ToString
        End If
        ' Each bold cell gets its own Font object, derived from the grid font.
        oCell.Style.Font = New Drawing.Font(dgvArticoliGiacenze.Font, FontStyle.Bold)
        oRow.Cells.Add(oCell)

        'unita_di_misura
        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("sigla_udm").Value
        oCell.Style.Font = New Drawing.Font(dgvArticoliGiacenze.Font, FontStyle.Bold)
        oRow.Cells.Add(oCell)

        'giacenza
        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("qta_giacenza").Value
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCell.Style.Font = New Drawing.Font(dgvArticoliGiacenze.Font, FontStyle.Bold)
        oRow.Cells.Add(oCell)

        'qta_vendita
        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("qta_scarico").Value
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCell.Style.Font = New Drawing.Font(dgvArticoliGiacenze.Font, FontStyle.Bold)
        oRow.Cells.Add(oCell)

        'nuova giacenza
        oCell = New DataGridViewTextBoxCell
        ' Example: qta_giacenza 5 and qta_scarico 8 give -3. The test before the return repeats
        ' the same subtraction to decide the highlight.
        oCell.Value = oRS.Fields("qta_giacenza").Value - oRS.Fields("qta_scarico").Value
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCell.Style.Font = New Drawing.Font(dgvArticoliGiacenze.Font, FontStyle.Bold)
        oRow.Cells.Add(oCell)

        'ultimo_inventario
        oCell = New DataGridViewTextBoxCell
        ' The fallback query in StartScarico always returns null here, so its rows always show
        ' "Nessuno".
        If oRS.Fields("ultimo_inventario").IsNull Then
            oCell.Value = "Nessuno"
        Else
            ' The field is turned into text, parsed back with the current culture, and shown as
            ' day-month-two-digit-year followed by hours.minutes.
            oCell.Value = Date.Parse(oRS.Fields("ultimo_inventario").Value.ToString).ToString("dd-MM-yy HH.mm")
        End If
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(oCell)

        'prima_vendita()
        oCell = New DataGridViewTextBoxCell
        ' A null first-sale time is shown as "Nessuna". The fallback query always returns null
        ' here.
        If oRS.Fields("prima_vendita").IsNull Then
            oCell.Value = "Nessuna"
        Else
            oCell.Value = Date.Parse(oRS.Fields("prima_vendita").Value.ToString).ToString("dd-MM-yy HH.mm")
        End If
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(oCell)

        'ultima_vendita()
        oCell = New DataGridViewTextBoxCell
        ' Same rule for the last-sale time. The date format matches the other two date cells.
        If oRS.Fields("ultima_vendita").IsNull Then
            oCell.Value = "Nessuna"
        Else
            oCell.Value = Date.Parse(oRS.Fields("ultima_vendita").Value.ToString).ToString("dd-MM-yy HH.mm")
        End If
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(oCell)

        'qta_venduta
        oCell = New DataGridViewTextBoxCell
        ' The cell holds a Decimal parsed from the field's text, not the raw field object.
        oCell.Value = IIf(oRS.Fields("qta_venduta").IsNull, 0, Decimal.Parse(oRS.Fields("qta_venduta").Value.ToString))
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell)

        'qta_non_scarico
        oCell = New DataGridViewTextBoxCell
        ' Same parsing as qta_venduta. Both fallback rows get the literal 0 from the query.
        oCell.Value = IIf(oRS.Fields("qta_non_scarico").IsNull, 0, Decimal.Parse(oRS.Fields("qta_non_scarico").Value.ToString))
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell)

        ' Projected stock below zero marks every cell of the row. Zero or more leaves the default
        ' colors.
        If (oRS.Fields("qta_giacenza").Value - oRS.Fields("qta_scarico").Value) < 0 Then

            ' Reuses oCell as the loop variable. Every cell added above is a
            ' DataGridViewTextBoxCell.
            For Each oCell In oRow.Cells

                oCell.Style.BackColor = Drawing.Color.Yellow

            Next

        End If

        Return oRow

    End Function

    ''' <summary>
    ''' Loading runs on the UI thread. Errors inside are shown and enable Exit, and the wait form is closed and
    ''' disposed on every path.
    ''' </summary>
    Private Sub StartScarico()

        ' Also disables the detail buttons, which could otherwise start a worker that reads
        ' oScarico while it is still Nothing.
        Me.btnExit.Enabled = False
        Me.btnSave.Enabled = False
        Me.btnDettaglioComponente.Enabled = False
        Me.btnDettaglioGlobale.Enabled = False

        ' Shown modeless, so this method keeps running. DoEvents lets it paint before the blocking
        ' calls.
        oFrmWait = New ClassiInterfaccia.frmWaitMessage
        oFrmWait.Title = ClassiInterfaccia.clsCulturMessages.Translate("Attendere...")
        oFrmWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Caricamento vendite in corso...")
        oFrmWait.Show()
        Me.UseWaitCursor = True
        My.Application.DoEvents()

        Try

            AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Inizializzazione..."))

            ' Handlers are attached before CreateNewScarico, so its progress events appear in
            ' lblMessages while it runs.
            oScarico = New ClassiArticolo.ClassiArticoli.clsScaricoVendite(oConnection, dFinoAllaData)
            AddhandlerScarico()

            ' False means nothing to deduct. The Else branch near the end reports this and enables
            ' only Exit.
            Dim lRet As Boolean = oScarico.CreateNewScarico()

            ' The automatic step needs all three: the run reports invalid stock, the constructor
            ' flag allows it, and IsAllInvalidGiacenzaEntrataAutomatica is True. Then
            ' BollaEntrataMerceAutomatica gets the list of affected articles, and the run is
            ' discarded and rebuilt, so its quantities are computed again after the entry.
            If oScarico.InvalidGiacenza AndAlso lCreateEntrataMerceAutomatica AndAlso oScarico.IsAllInvalidGiacenzaEntrataAutomatica Then

                AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Compensaz. Articoli negativi..."))
                ' prima creare un entrata merce per l'articolo solo se ha tutte le sue giacenze negative.

                lRet = MdlDocEntrataUscita.BollaEntrataMerceAutomatica(oConnection, dFinoAllaData, oScarico.ListArticoliInvalidGiacenza)

                ' Discards the first run with the same True argument that btnExit uses when
                ' cancelling. The value from BollaEntrataMerceAutomatica is then replaced by the
                ' rerun's result.
                oScarico.CloseScaricoVendite(True)
                ' Detaches handlers while oScarico still refers to the old instance. RemoveHandler
                ' works through the field, so reassigning first would leave the old object holding
                ' delegates to this form.
                RemoveHandlerScarico()

                AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Inizializzazione..."))
                ' A fresh instance with the same connection and date, wired the same way as the
                ' first.
                oScarico = New ClassiArticolo.ClassiArticoli.clsScaricoVendite(oConnection, dFinoAllaData)
                AddhandlerScarico()
                lRet = oScarico.CreateNewScarico()

            End If

            ' Loads the grid only when the final CreateNewScarico returned True. Otherwise phase 1
            ' remains and only Exit is enabled.
            If lRet Then

                AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Caricamento..."))

                'caricamento prodotti scaricati
                Dim cSql As String = ""

                ' Inner query s gives one row per article and last-inventory time, taken from this
                ' run's detail rows with elaborato 1, qta above 0 and tipo_scarico 'A'. g adds
                ' current stock, summing giacenze with idstato 1, where a missing stock row
                ' becomes 0. The result is joined to the article and its unit and sorted by
                ' description.
                cSql = "select"
                cSql &= " s.idarticolo,"
                cSql &= " a.descr,"
                cSql &= " s.qta_scarico,"
                cSql &= " nvl(g.qta_giacenza,0) as qta_giacenza,"
                cSql &= " su.sigla as sigla_udm,"
                cSql &= " s.ultimo_inventario,"
                cSql &= " s.prima_vendita,"
                cSql &= " s.ultima_vendita,"
                cSql &= " s.qta_non_scarico,"
                cSql &= " s.qta_venduta"
                cSql &= " from "
                cSql &= " ("
                cSql &= " select"
                cSql &= " svd.idarticolo,"
                cSql &= " sva.ultimo_inventario,"
                cSql &= " min(svd.data_vend) as prima_vendita,"
                cSql &= " max(svd.data_vend) as ultima_vendita,"
                ' Counts a sale when data_vend is at or after ultimo_inventario, because greatest
                ' returns data_vend only then. With no inventory it counts 0, since Oracle's
                ' decode matches null to null. Example: inventory at 10:00, sales of 2 at 09:00
                ' and 3 at 11:00 give qta_scarico 3.
                cSql &= " sum(decode(sva.ultimo_inventario, null, 0               , decode(greatest(svd.data_vend, sva.ultimo_inventario), svd.data_vend        , svd.qta_articolo, 0))) as qta_scarico,"
                ' This is the mirror of qta_scarico: it counts sales before the last inventory, or
                ' every sale when there is none. A sale timed exactly at the inventory is counted
                ' only in qta_scarico.
                cSql &= " sum(decode(sva.ultimo_inventario, null, svd.qta_articolo, decode(greatest(svd.data_vend, sva.ultimo_inventario), svd.data_vend        , 0, svd.qta_articolo))) as qta_non_scarico,"
                ' Sums svd.qta, while qta_scarico and qta_non_scarico sum svd.qta_articolo.
                cSql &= " sum(svd.qta) as qta_venduta"
                cSql &= " from"
                cSql &= " scarico_vendite_dettaglio svd,"
                cSql &= " scarico_vendite_articoli sva"
                cSql &= " where"
                cSql &= " svd.idscarico = #PAR_IDSCARICO#"
                cSql &= " and"
                ' With sva outer-joined, a plain equality on sva.idscarico would drop articles
                ' that have no sva row. nvl turns their null into the run id, so they stay, while
                ' sva rows from other runs are filtered out.
                cSql &= " nvl(sva.idscarico,#PAR_IDSCARICO#) = #PAR_IDSCARICO#"
                cSql &= " and"
                cSql &= " svd.elaborato = 1"
                cSql &= " and"
                cSql &= " svd.qta > 0"
                cSql &= " and"
                cSql &= " svd.tipo_scarico = 'A'"
                cSql &= " and"
                ' Outer join: sales of articles missing from scarico_vendite_articoli still
                ' appear, with a null inventory.
                cSql &= " svd.idarticolo = sva.idarticolo(+)"
                cSql &= " group by"
                cSql &= " svd.idarticolo,"
                ' Grouping includes ultimo_inventario, so an article with several different
                ' inventory times in this run yields one row for each.
                cSql &= " sva.ultimo_inventario"
                cSql &= " ) s,"
                ' Stock is summed only for idstato 1. The outer join and nvl make an article with
                ' no such rows show 0.
                cSql &= " (select idarticolo, sum(qta) as qta_giacenza from giacenze where idstato = 1 group by idarticolo) g,"
                cSql &= " articoli a, scala_udm su"
                cSql &= " where"
                cSql &= " s.idarticolo = g.idarticolo(+)"
                cSql &= " and"
                cSql &= " s.idarticolo = a.idarticolo"
                cSql &= " and"
                ' Both idudm and scala_udm must match for the unit symbol. An article with no
                ' matching unit row is left out of the list.
                cSql &= " a.idudm = su.idudm"
                cSql &= " and"
                cSql &= " a.scala_udm = su.scala_udm"
                cSql &= " order by"
                cSql &= " a.descr"

                ' Replaces all three placeholders with the run id as literal text.
                cSql = cSql.Replace("#PAR_IDSCARICO#", oScarico.IdScarico.ToString)

                Dim oRS As IRecordSet = oConnection.ExecuteQuery(cSql)

                ' No type 'A' detail rows: the grid is filled from the other detail types instead,
                ' showing stock with nothing deducted.
                If oRS.EOF Then

                    oRS.Close()

                    ' Lists articles with elaborato 1, qta above 0 and tipo_scarico other than 'A'
                    ' in this run. The outer columns report 0 for every quantity and null for
                    ' every date, so the inner sum only decides which articles appear. Each row's
                    ' new stock therefore equals its current stock.
                    cSql = "select"
                    cSql &= " s.idarticolo,"
                    cSql &= " a.descr,"
                    cSql &= " 0 as qta_scarico,"
                    cSql &= " nvl(g.qta_giacenza,0) as qta_giacenza,"
                    cSql &= " su.sigla as sigla_udm,"
                    cSql &= " null as ultimo_inventario,"
                    cSql &= " null as prima_vendita,"
                    cSql &= " null as ultima_vendita,"
                    cSql &= " 0 as qta_non_scarico,"
                    cSql &= " 0 as qta_venduta"
                    cSql &= " from"
                    cSql &= " ("
                    cSql &= " select"
                    cSql &= " idarticolo,"
                    cSql &= " sum(qta) as qta_giacenza"
                    cSql &= " from"
                    cSql &= " giacenze"
                    cSql &= " where"
                    cSql &= " idstato = 1"
                    cSql &= " group by"
                    cSql &= " idarticolo"
                    cSql &= " order by"
                    cSql &= " idarticolo"
                    cSql &= " ) g,"
                    cSql &= " ("
                    cSql &= " select"
                    cSql &= " idarticolo,"
                    cSql &= " sum(qta_articolo) as qta_scarico"
                    cSql &= " from"
                    cSql &= " scarico_vendite_dettaglio"
                    cSql &= " where"
                    ' The run id is concatenated directly, as in the main query's placeholders.
                    cSql &= " idscarico = " & oScarico.IdScarico.ToString
                    cSql &= " and"
                    cSql &= " elaborato = 1"
                    cSql &= " and"
                    cSql &= " tipo_scarico <> 'A'"
                    cSql &= " and"
                    cSql &= " qta > 0"
                    cSql &= " group by"
                    cSql &= " idarticolo"
                    cSql &= " order by"
                    cSql &= " idarticolo"
                    cSql &= " ) s, articoli a, scala_udm su"
                    cSql &= " where"
                    cSql &= " s.idarticolo = g.idarticolo(+)"
                    cSql &= " and"
                    cSql &= " s.idarticolo = a.idarticolo"
                    cSql &= " and"
                    cSql &= " a.idudm = su.idudm"
                    cSql &= " and"
                    cSql &= " a.scala_udm = su.scala_udm"
                    cSql &= " order by"
                    cSql &= " a.descr"

                    oRS = oConnection.ExecuteQuery(cSql)

                    Dim oRow As DataGridViewRow

                    ' Each record becomes one grid row. CreateRow runs its own description query
                    ' for each one.
                    Do While Not oRS.EOF

                        oRow = CreateRow(oRS)
                        dgvArticoliGiacenze.Rows.Add(oRow)

                        oRS.MoveNext()

                    Loop

                    oRS.Close()

                Else

                    Dim oRow As DataGridViewRow

                    Do While Not oRS.EOF

                        oRow = CreateRow(oRS)
                        dgvArticoliGiacenze.Rows.Add(oRow)

                        oRS.MoveNext()

                    Loop

                    oRS.Close()

                End If


                ' With invalid stock, Save stays disabled. The user can only view details or exit,
                ' and exiting cancels the run.
                If oScarico.InvalidGiacenza = True Then

                    AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Non tutti gli articoli hanno giacenza sufficiente."))

                Else

                    AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Elaborazione terminata. Visualizzare i dettagli o procedere allo scarico."))
                    ' Save is enabled only here. btnSave_Click then takes the phase-2 branch.
                    Me.btnSave.Enabled = True

                End If

                Me.btnExit.Enabled = True
                Me.btnDettaglioComponente.Enabled = True
                Me.btnDettaglioGlobale.Enabled = True
                Me.btnStopDettaglio.Enabled = False

                ' Phase 2 lets btnSave run ScaricoGiacenze and makes btnExit cancel with True.
                nFase = 2

            Else
                ' Nothing to deduct: only Exit is available, and nFase stays 1, so Exit closes the
                ' run with True.
                Me.btnExit.Enabled = True
                ClassiInterfaccia.BoxMsgBox.Message("Nessuna vendita da scaricare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If

        Catch ex As Exception

            ' Any exception leaves the detail and Save buttons disabled, and the phase unchanged.
            Me.btnExit.Enabled = True
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        End Try

        ' Runs after both the normal and the caught path, because the Catch does not rethrow.
        oFrmWait.Close()
        oFrmWait.Dispose()
        Me.UseWaitCursor = False
        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Writes a status line and forces it to paint during long synchronous work. DoEvents also
    ''' handles pending input, so the buttons disabled before each call decide what the user can
    ''' trigger meanwhile.
    ''' </summary>
    Private Sub AddMessage(ByVal cMsg As String)

        Me.lblMessages.Text = cMsg
        Me.lblMessages.Refresh()
        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Receives clsScaricoVendite's StartPrepareVendite event through AddhandlerScarico.
    ''' </summary>
    Private Sub CapturePrepareQueryVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)

        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Preparazione Archivi..."))

    End Sub

    Private Sub CaptureEndPrepareVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)

        ' Unlike most messages this text is not passed through Translate.
        AddMessage("Preparazione Archivi terminata.")

    End Sub

    Private Sub CaptureStartQueryVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)

        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Richiesta Dati Vendite..."))

    End Sub

    ''' <summary>
    ''' Example: an nRecordCount of 120 shows "Trovate 120 Vendite.", without translation.
    ''' </summary>
    Private Sub CaptureEndQueryVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, ByVal nRecordCount As Long)

        AddMessage("Trovate " & nRecordCount.ToString & " Vendite.")

    End Sub

    Private Sub CaptureStartAnalisiVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)

        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Inizio analisi vendite..."))

    End Sub

    Private Sub CaptureEndAnalisiVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)

        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Analisi vendite completata."))

    End Sub

    Private Sub CaptureRigaDiVenditaUpdated(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)

        ' Example: ProgrScarico 3 and CountScarico 10 give "Scarico 3 di 10". The numbers are
        ' inside the text passed to Translate.
        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Scarico " & Scarico.ProgrScarico.ToString & " di " & Scarico.CountScarico.ToString))

    End Sub

    Private Sub CaptureMovimentoScaricoCreated(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, ByVal IdMov As Long)

        ' Shows the same progress text without Translate. IdMov is not used.
        AddMessage("Scarico " & Scarico.ProgrScarico.ToString & " di " & Scarico.CountScarico.ToString)

    End Sub

    ''' <summary>
    ''' Wires eight progress events of the current oScarico to the Capture handlers. Each call must
    ''' be paired with RemoveHandlerScarico on the same instance before oScarico is replaced or the
    ''' form closes.
    ''' </summary>
    Private Sub AddhandlerScarico()

        AddHandler oScarico.StartPrepareVendite, AddressOf CapturePrepareQueryVendite
        AddHandler oScarico.EndPrepareVendite, AddressOf CaptureEndPrepareVendite
        AddHandler oScarico.StartQueryVendite, AddressOf CaptureStartQueryVendite
        AddHandler oScarico.EndQueryVendite, AddressOf CaptureEndQueryVendite
        AddHandler oScarico.StartAnalisiVendite, AddressOf CaptureStartAnalisiVendite
        AddHandler oScarico.EndAnalisiVendite, AddressOf CaptureEndAnalisiVendite
        AddHandler oScarico.RigaDiVenditaUpdated, AddressOf CaptureRigaDiVenditaUpdated
        AddHandler oScarico.MovimentoScaricoCreated, AddressOf CaptureMovimentoScaricoCreated

    End Sub

    ''' <summary>
    ''' Detaches the same eight delegates. Removing a delegate that is not attached does nothing, so
    ''' a second call on an instance is harmless.
    ''' </summary>
    Private Sub RemoveHandlerScarico()

        RemoveHandler oScarico.StartPrepareVendite, AddressOf CapturePrepareQueryVendite
        RemoveHandler oScarico.EndPrepareVendite, AddressOf CaptureEndPrepareVendite
        RemoveHandler oScarico.StartQueryVendite, AddressOf CaptureStartQueryVendite
        RemoveHandler oScarico.EndQueryVendite, AddressOf CaptureEndQueryVendite
        RemoveHandler oScarico.StartAnalisiVendite, AddressOf CaptureStartAnalisiVendite
        RemoveHandler oScarico.EndAnalisiVendite, AddressOf CaptureEndAnalisiVendite
        RemoveHandler oScarico.RigaDiVenditaUpdated, AddressOf CaptureRigaDiVenditaUpdated
        RemoveHandler oScarico.MovimentoScaricoCreated, AddressOf CaptureMovimentoScaricoCreated

    End Sub

    ''' <summary>
    ''' Phase 3 closes the run with False, the value btnSave uses after a successful
    ''' ScaricoGiacenze. Any other phase closes it with True, as when StartScarico discards its
    ''' first run. The form then always returns Abort.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        If nFase = 3 Then

            AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Chiusura in corso..."))

            oScarico.CloseScaricoVendite(False)

        Else

            AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Annullo operazione..."))

            oScarico.CloseScaricoVendite(True)

        End If

        ' After phase 3 the handlers were already removed in btnSave_Click, so this call changes
        ' nothing there.
        RemoveHandlerScarico()
        ' Setting DialogResult on a form shown with ShowDialog closes it.
        MyBase.DialogResult = System.Windows.Forms.DialogResult.Abort

    End Sub

    ''' <summary>
    ''' Two-step button. In phase 2 it runs ScaricoGiacenze with every button disabled. On success
    ''' it detaches the handlers, closes the run with False, moves to phase 3 and relabels itself
    ''' "Termina". In phase 3 it offers frmStoricizza and then closes the dialog with OK.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If nFase = 2 Then

            Me.btnDettaglioComponente.Enabled = False
            Me.btnDettaglioGlobale.Enabled = False
            Me.btnExit.Enabled = False
            Me.btnSave.Enabled = False

            ' On failure only Exit is re-enabled. nFase stays 2, so Exit then closes the run with
            ' True.
            If oScarico.ScaricoGiacenze Then

                RemoveHandlerScarico()
                oScarico.CloseScaricoVendite(False)
                nFase = 3
                ' The relabelled button is the only one enabled in phase 3.
                btnSave.Text = "Termina"
                Me.btnSave.Enabled = True

            Else
                Me.btnExit.Enabled = True
            End If

        ElseIf nFase = 3 Then

            ' Any answer leads to DialogResult OK below. Yes only adds the frmStoricizza step
            ' first.
            If ClassiInterfaccia.BoxMsgBox.Message("Storicizzazione ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                Dim oStoricizza As New frmStoricizza(oConnection, False)
                oStoricizza.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                oStoricizza.Close()
                oStoricizza.Dispose()

            End If

            ' Closes this dialog with OK after the optional frmStoricizza step.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Focusing the main grid shrinks the detail panel to 10 pixels. The detail buttons widen it
    ''' again to half the form width.
    ''' </summary>
    Private Sub dgvArticoliGiacenze_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvArticoliGiacenze.GotFocus

        Me.pnlGdvDettagli.Width = 10

    End Sub

    ''' <summary>
    ''' Starts the detail view for the selected article, Mode 1, only when no load is running: both
    ''' the flag and the worker's IsBusy must be false. Nothing loads when no row is selected or the
    ''' hidden id is 0.
    ''' </summary>
    Private Sub btnDettaglioComponente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDettaglioComponente.Click

        If lLoadingDetails = False And BackgroundWorkerDetails.IsBusy = False Then

            Me.btnDettaglioGlobale.Enabled = False
            Me.btnDettaglioComponente.Enabled = False
            Me.btnStopDettaglio.Enabled = True

            Dim lIdArticolo As Long = 0

            If Me.dgvArticoliGiacenze.SelectedRows.Count > 0 Then

                ' The hidden column 0 holds the id. InitGridDettagli reads it again from the
                ' worker thread.
                lIdArticolo = Me.dgvArticoliGiacenze.SelectedRows(0).Cells(0).Value

            End If

            If lIdArticolo > 0 Then

                ' Resets the queue, the timer and the flags, then builds the four Mode 1 columns.
                ' This must happen before the worker starts enqueuing rows.
                Me.InitGridDetailsColumns(1)

                Me.TimerDetails.Enabled = True
                ' Set before the worker starts, so the first Tick restarts the timer instead of
                ' reporting "Operazione Terminata".
                lLoadingDetails = True
                Me.TimerDetails.Start()

                Me.dgvDettagli.UseWaitCursor = True

                ' The argument becomes Mode in DoWork, which calls InitGridDettagli(1) off the UI
                ' thread.
                Me.BackgroundWorkerDetails.RunWorkerAsync(1)

                ' Width / 2 is a Double that is rounded to an Integer when assigned. Example: a
                ' width of 1001 gives 500.
                Me.pnlGdvDettagli.Width = Me.Width / 2

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same start sequence as the Componente button, but Mode 2 lists every detail row of the run
    ''' and needs no selection.
    ''' </summary>
    Private Sub btnDettaglioGlobale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDettaglioGlobale.Click

        If lLoadingDetails = False And BackgroundWorkerDetails.IsBusy = False Then

            Me.btnDettaglioGlobale.Enabled = False
            Me.btnDettaglioComponente.Enabled = False
            Me.btnStopDettaglio.Enabled = True

            Me.InitGridDetailsColumns(2)

            Me.TimerDetails.Enabled = True
            lLoadingDetails = True
            Me.TimerDetails.Start()

            Me.dgvDettagli.UseWaitCursor = True

            ' Mode 2 runs the indented listing in InitGridDettagli.
            Me.BackgroundWorkerDetails.RunWorkerAsync(2)

            Me.pnlGdvDettagli.Width = Me.Width / 2

        End If

    End Sub

    ''' <summary>
    ''' CancelAsync only raises CancellationPending, which the read loops check once per record. The
    ''' flag set here is what makes TimerDetails_Tick clear the queue and re-enable the detail
    ''' buttons.
    ''' </summary>
    Private Sub btnStopDettaglio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopDettaglio.Click
        Me.btnDettaglioGlobale.Enabled = False
        Me.btnDettaglioComponente.Enabled = False
        Me.btnStopDettaglio.Enabled = False
        BackgroundWorkerDetails.CancelAsync()
        lStoppedDetails = True
    End Sub

    '<<sezione gestione dettagli
    Private oQueueRecordSetDetails As Queue = Queue.Synchronized(New Queue)

    ''' <summary>
    ''' Written by ProgressChanged and by the tail of InitGridDettagli. It is only read for the
    ''' status text in TimerDetails_Tick.
    ''' </summary>
    Private nPercLoadingDetails As Decimal = 0
    ''' <summary>
    ''' Set by Stop, by the worker's Catch and by RunWorkerCompleted, and cleared only by
    ''' ResetDettagli. While it is True the timer discards queued rows.
    ''' </summary>
    Private lStoppedDetails As Boolean = False
    ''' <summary>
    ''' While True, TimerDetails_Tick keeps restarting even when the queue is empty.
    ''' </summary>
    Private lLoadingDetails As Boolean = False

    ''' <summary>
    ''' The worker only queries and builds rows. dgvDettagli rows are added only by
    ''' TimerDetails_Tick.
    ''' </summary>
    Private Sub BackgroundWorkerDetails_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerDetails.DoWork

        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        Dim Mode As Integer = CType(e.Argument, Integer)

        InitGridDettagli(Mode)

    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker, here the UI thread, and only stores the value
    ''' for the timer's label.
    ''' </summary>
    Private Sub BackgroundWorkerDetails_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorkerDetails.ProgressChanged

        nPercLoadingDetails = e.ProgressPercentage

    End Sub

    ''' <summary>
    ''' CancellationPending stays True after a cancel request, so lStoppedDetails stays True after
    ''' Stop and becomes False after a normal finish. Stop is re-enabled here, and the timer
    ''' disables it again once it finishes.
    ''' </summary>
    Private Sub BackgroundWorkerDetails_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerDetails.RunWorkerCompleted

        lLoadingDetails = False
        lStoppedDetails = BackgroundWorkerDetails.CancellationPending

        Me.btnDettaglioGlobale.Enabled = True
        Me.btnDettaglioComponente.Enabled = True
        Me.btnStopDettaglio.Enabled = True

        Me.dgvDettagli.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Stops itself first, so the DoEvents calls inside cannot run this handler again. Each run
    ''' then either finishes or restarts the timer.
    ''' </summary>
    Private Sub TimerDetails_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDetails.Tick

        Me.TimerDetails.Stop()

        ' An early stop clears the queue before any rows are added.
        If lStoppedDetails Then

            oQueueRecordSetDetails.Clear()

            Me.btnDettaglioGlobale.Enabled = True
            Me.btnDettaglioComponente.Enabled = True
            Me.btnStopDettaglio.Enabled = False

        End If

        ' Moves every queued row into dgvDettagli in one tick, repainting after each. DoEvents
        ' lets a Stop click during the drain set the flag and end the loop.
        If oQueueRecordSetDetails.Count > 0 Then

            Me.lblMessages.Text = ClassiInterfaccia.clsCulturMessages.Translate("Analisi ") & Me.nPercLoadingDetails.ToString & " %"

            Try

                Dim oDataRow As DataGridViewRow = Nothing

                Do While (oQueueRecordSetDetails.Count > 0 And lStoppedDetails = False)

                    oDataRow = CType(oQueueRecordSetDetails.Dequeue, DataGridViewRow)

                    Me.dgvDettagli.Rows.Add(oDataRow)

                    ' Example: 40 percent with 12 rows left shows "Analisi 40 % (12 righe
                    ' rimanenti da importare)".
                    Me.lblMessages.Text = ClassiInterfaccia.clsCulturMessages.Translate("Analisi ") & Me.nPercLoadingDetails.ToString & " % (" & oQueueRecordSetDetails.Count.ToString & " righe rimanenti da importare)"
                    Me.dgvDettagli.Refresh()
                    My.Application.DoEvents()

                Loop

                ' A stop that arrived during the drain throws away the rows not yet added.
                If lStoppedDetails Then

                    oQueueRecordSetDetails.Clear()

                    Me.btnDettaglioGlobale.Enabled = True
                    Me.btnDettaglioComponente.Enabled = True
                    Me.btnStopDettaglio.Enabled = False

                End If

            Catch ex As Exception

            End Try

        End If

        ' Final decision: a stop ends the view; a running load or rows still queued restart the
        ' timer; otherwise the view ends with "Operazione Terminata".
        If lStoppedDetails Then

            If oQueueRecordSetDetails.Count > 0 Then
                oQueueRecordSetDetails.Clear()
            End If

            Me.lblMessages.Text = ClassiInterfaccia.clsCulturMessages.Translate("Operazione interrotta")

            Me.btnDettaglioGlobale.Enabled = True
            Me.btnDettaglioComponente.Enabled = True
            Me.btnStopDettaglio.Enabled = False

            ' Stops any later restart. A new load needs a detail button, which passes through
            ' ResetDettagli.
            lLoadingDetails = False

        ElseIf lLoadingDetails Then

            ' The worker is still running: check again on the next tick.
            Me.TimerDetails.Start()

        Else

            ' The worker has finished but rows remain, for example after the Catch ended a drain,
            ' so another tick is scheduled.
            If oQueueRecordSetDetails.Count > 0 Then

                Me.TimerDetails.Start()

            Else

                ' Queue empty and loading finished: the normal end of a detail load.
                Me.lblMessages.Text = ClassiInterfaccia.clsCulturMessages.Translate("Operazione Terminata")

                Me.btnDettaglioGlobale.Enabled = True
                Me.btnDettaglioComponente.Enabled = True
                Me.btnStopDettaglio.Enabled = False

                lLoadingDetails = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns every piece of shared detail state to its starting value, including the stop flag. A
    ''' previous stop therefore does not affect the next load.
    ''' </summary>
    Private Sub ResetDettagli()

        oQueueRecordSetDetails.Clear()
        Me.TimerDetails.Stop()
        Me.TimerDetails.Enabled = False
        lLoadingDetails = False
        nPercLoadingDetails = 0
        lStoppedDetails = False

        Me.dgvDettagli.AutoGenerateColumns = False
        Me.dgvDettagli.Rows.Clear()
        Me.dgvDettagli.Columns.Clear()

        Me.lblTitleDettagli.Text = ClassiInterfaccia.clsCulturMessages.Translate("Dettagli")

        ' Clears the status line. InitGridDetailsColumns then overwrites it with the loading text.
        AddMessage("")

    End Sub

    ''' <summary>
    ''' Resets the detail state, then builds the columns for the mode. Mode 1 has four columns and
    ''' Mode 2 five, with the sale number first. Their order must match the cells InitGridDettagli
    ''' adds.
    ''' </summary>
    Private Sub InitGridDetailsColumns(ByVal nMode As Integer)

        Me.ResetDettagli()

        Dim oCol As DataGridViewColumn

        If nMode = 1 Then

            ' Cells(1) is the description column of the main grid. The Mode 1 caller reaches here
            ' only after finding a selected row with an id above 0.
            Me.lblTitleDettagli.Text = ClassiInterfaccia.clsCulturMessages.Translate("Dettaglio Vendite che scaricano q.tà di ") & Me.dgvArticoliGiacenze.SelectedRows(0).Cells(1).Value.ToString.Trim
            Me.lblMessages.Text = ClassiInterfaccia.clsCulturMessages.Translate("Caricamento dettaglio Componente...")

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "IDARTICOLO"
            oCol.HeaderText = ""
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oCol.Visible = False

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "DESCR"
            oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Articolo")
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "QTA"
            oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Q.tà")
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "U.M."
            oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Unità di misura")
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

        ElseIf nMode = 2 Then

            Me.lblTitleDettagli.Text = ClassiInterfaccia.clsCulturMessages.Translate("Dettaglio Vendite e Scarico per Articolo e Quantità Globale")
            Me.lblMessages.Text = ClassiInterfaccia.clsCulturMessages.Translate("Caricamento dettaglio Globale...")

            oCol = New DataGridViewColumn
            ' First column in Mode 2: receives nNumVendita, the running sale number computed in
            ' InitGridDettagli.
            oCol.DataPropertyName = ""
            oCol.HeaderText = "N°"
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "IDARTICOLO"
            oCol.HeaderText = ""
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oCol.Visible = False

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "DESCR"
            oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Articolo")
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "QTA"
            oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Q.tà")
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

            oCol = New DataGridViewColumn
            oCol.DataPropertyName = "U.M."
            oCol.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Unità di misura")
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oCol.Visible = True

            dgvDettagli.Columns.Add(oCol)

        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread for modes 1 and 2. It builds DataGridViewRow objects and enqueues
    ''' them, reporting progress per record and stopping when cancellation is pending. Mode 0 from
    ''' the constructor runs only the tail. Any exception is turned into a stop request.
    ''' </summary>
    Private Sub InitGridDettagli(ByVal Mode As Integer)

        Dim oCell As DataGridViewTextBoxCell
        Dim oDataRow As DataGridViewRow = Nothing
        Dim cSql As String = ""

        Dim oRS As IRecordSet = Nothing
        Try

            If Mode = 1 Then

                Dim lIdArticolo As Long = 0

                If Me.dgvArticoliGiacenze.SelectedRows.Count > 0 Then

                    ' Reads the same hidden id that btnDettaglioComponente_Click already checked.
                    lIdArticolo = Me.dgvArticoliGiacenze.SelectedRows(0).Cells(0).Value

                End If

                If lIdArticolo > 0 Then

                    ' First part: for each of this run's detail rows for the article, take
                    ' INDICE_PARENT and sum the QTA of the rows whose INDICE equals it, grouped by
                    ' article and unit. Second part: the article's own top-level rows of type 'A',
                    ' where INDICE_PARENT is 0. Both parts are merged and sorted by DESCR.
                    cSql = "select "
                    cSql &= " A.IDARTICOLO,"
                    cSql &= " A.DESCR,"
                    cSql &= " SU.SIGLA,"
                    cSql &= " sum(SP.QTA) as QTA"
                    cSql &= " from "
                    cSql &= " SCARICO_VENDITE_DETTAGLIO SP, ARTICOLI A, SCALA_UDM SU,"
                    cSql &= " (select "
                    cSql &= "  INDICE_PARENT"
                    cSql &= "  from"
                    cSql &= "  SCARICO_VENDITE_DETTAGLIO"
                    cSql &= "  where"
                    cSql &= "  IDSCARICO = " & oScarico.IdScarico.ToString
                    cSql &= "  and"
                    cSql &= "  IDARTICOLO = " & lIdArticolo.ToString
                    cSql &= "  ) SC"
                    cSql &= " where "
                    cSql &= " SP.IDSCARICO = " & oScarico.IdScarico.ToString
                    cSql &= " and "
                    cSql &= " SP.INDICE = SC.INDICE_PARENT"
                    cSql &= " and "
                    cSql &= " SP.IDARTICOLO = A.IDARTICOLO"
                    cSql &= " and "
                    cSql &= " SP.IDUDM = SU.IDUDM"
                    cSql &= " and "
                    cSql &= " SP.SCALA_UDM = SU.SCALA_UDM"
                    cSql &= " group by "
                    cSql &= " A.IDARTICOLO,"
                    cSql &= " A.DESCR,"
                    cSql &= " SU.SIGLA"
                    cSql &= " UNION ALL"
                    cSql &= " select "
                    cSql &= " A.IDARTICOLO,"
                    cSql &= " A.DESCR,"
                    cSql &= " SU.SIGLA,"
                    cSql &= " sum(SP.QTA) as QTA"
                    cSql &= " from "
                    cSql &= " SCARICO_VENDITE_DETTAGLIO SP, ARTICOLI A, SCALA_UDM SU"
                    cSql &= " where "
                    cSql &= " SP.IDSCARICO = " & oScarico.IdScarico.ToString
                    cSql &= " and "
                    cSql &= " SP.IDARTICOLO = A.IDARTICOLO"
                    cSql &= " and "
                    cSql &= " SP.IDUDM = SU.IDUDM"
                    cSql &= " and "
                    cSql &= " SP.SCALA_UDM = SU.SCALA_UDM"
                    cSql &= " and "
                    cSql &= " SP.TIPO_SCARICO = 'A' "
                    cSql &= " and"
                    cSql &= " SP.IDARTICOLO = " & lIdArticolo.ToString
                    cSql &= " and"
                    cSql &= " SP.INDICE_PARENT = 0"
                    cSql &= " group by "
                    cSql &= " A.IDARTICOLO,"
                    cSql &= " A.DESCR,"
                    cSql &= " SU.SIGLA"
                    cSql &= " order by"
                    cSql &= " DESCR"

                    oRS = oConnection.ExecuteQuery(cSql)

                    Dim i As Long = 0
                    ' Progress is (i * 100) / j, rounded on conversion. Example: 1 of 3 records
                    ' reports 33. An empty result never enters the loop, so there is no division
                    ' by 0.
                    Dim j As Long = CType(oRS.RecordCount, Long)

                    ' Cancellation is checked before each record, so Stop takes effect within one
                    ' row.
                    Do While oRS.EOF = False And BackgroundWorkerDetails.CancellationPending = False

                        oDataRow = New DataGridViewRow

                        'idArticolo
                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = oRS.Fields("idarticolo").Value.ToString
                        oDataRow.Cells.Add(oCell)

                        'descr
                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = oRS.Fields("descr").Value.ToString
                        oDataRow.Cells.Add(oCell)

                        'qta
                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = oRS.Fields("qta").Value.ToString
                        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        oDataRow.Cells.Add(oCell)

                        'unita_di_misura
                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = oRS.Fields("sigla").Value.ToString
                        oDataRow.Cells.Add(oCell)

                        ' The row is handed to the UI thread through the queue.
                        oQueueRecordSetDetails.Enqueue(oDataRow)

                        i += 1

                        Me.BackgroundWorkerDetails.ReportProgress(((i * 100) / j))

                        oRS.MoveNext()

                    Loop

                    oRS.Close()

                End If

            ElseIf Mode = 2 Then 'elenca tutte le vendite che scaricano determinata quantita' di un articolo

                ' Ancestor indexes are kept as SortedList keys, and the count is the indent depth.
                ' Example with rows in INDICE order: 1 with parent 0 is depth 0; 2 with parent 1
                ' gives {1}; 3 with parent 2 gives {1,2}; 4 with parent 1 trims back to {1}.
                ' Trimming by position works as a stack only while deeper parents have larger
                ' INDICE values.
                Dim bCollection As New System.Collections.SortedList

                Dim nIndex As Long = 0
                Dim nNumVendita As Long = 0
                Dim nCurrVendita As Long = 0

                cSql = "select "
                cSql &= " SP.IDVEND,"
                cSql &= " A.IDARTICOLO,"
                cSql &= " A.DESCR,"
                cSql &= " SP.QTA_ARTICOLO,"
                cSql &= " SU.SIGLA,"
                cSql &= " SP.INDICE,"
                cSql &= " SP.INDICE_PARENT"
                cSql &= " from "
                cSql &= " SCARICO_VENDITE_DETTAGLIO SP, ARTICOLI A, SCALA_UDM SU"
                cSql &= " where "
                cSql &= " SP.IDSCARICO = " & oScarico.IdScarico.ToString
                cSql &= " and "
                cSql &= " SP.IDARTICOLO = A.IDARTICOLO"
                cSql &= " and "
                cSql &= " SP.IDUDM_ARTICOLO = SU.IDUDM"
                cSql &= " and "
                cSql &= " SP.SCALA_UDM_ARTICOLO = SU.SCALA_UDM"
                cSql &= " order by SP.INDICE"

                Dim k As Long = 0
                Dim nCounts As Long = 0

                oRS = oConnection.ExecuteQuery(cSql)

                ' The total for the Mode 2 progress percentage. k counts the records built so far.
                nCounts = CType(oRS.RecordCount, Long)

                Do While oRS.EOF = False And BackgroundWorkerDetails.CancellationPending = False

                    ' A top-level row resets the depth to 0.
                    If oRS.Fields("INDICE_PARENT").Value = 0 Then

                        bCollection.Clear()

                    ElseIf bCollection.Contains(CLng(oRS.Fields("INDICE_PARENT").Value)) = False Then

                        ' A parent not seen yet is one level deeper than the current row.
                        bCollection.Add(CLng(oRS.Fields("INDICE_PARENT").Value), oRS.Fields("INDICE_PARENT").Value.ToString)

                    Else

                        ' A parent already in the list: entries after it are removed, so the row
                        ' sits just below that parent.
                        nIndex = bCollection.IndexOfKey(CLng(oRS.Fields("INDICE_PARENT").Value))

                        If (bCollection.Count - 1) <> nIndex Then

                            Do While (bCollection.Count - 1) > nIndex And bCollection.Count > 0

                                bCollection.RemoveAt(bCollection.Count - 1)

                            Loop

                        End If

                    End If

                    oDataRow = New DataGridViewRow
                    ' Add Num vendita and Articolo

                    If nCurrVendita <> oRS.Fields("idvend").Value Then
                        ' The sale number grows whenever idvend differs from the previous row.
                        ' Rows are in INDICE order, so idvend 50, 50, 51, 50 gives 1, 1, 2, 3.
                        nCurrVendita = CType(oRS.Fields("idvend").Value, Long)
                        nNumVendita += 1
                    End If

                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = nNumVendita
                    oDataRow.Cells.Add(oCell)

                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = oRS.Fields("idarticolo").Value.ToString
                    oDataRow.Cells.Add(oCell)

                    'descr
                    oCell = New DataGridViewTextBoxCell
                    If bCollection.Count > 0 Then
                        ' Two spaces per ancestor. Example: two list entries prefix four spaces to
                        ' the description.
                        oCell.Value = Space(bCollection.Count * 2) & oRS.Fields("descr").Value.ToString
                    Else
                        oCell.Value = oRS.Fields("descr").Value.ToString
                    End If

                    ' Counts records for the progress figure reported below.
                    k += 1

                    oDataRow.Cells.Add(oCell)

                    'qta
                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = oRS.Fields("qta_articolo").Value.ToString
                    oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    oDataRow.Cells.Add(oCell)

                    'unita_di_misura
                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = oRS.Fields("sigla").Value.ToString
                    oDataRow.Cells.Add(oCell)

                    oQueueRecordSetDetails.Enqueue(oDataRow)

                    ' Same rounding as Mode 1. Example: k 45 of nCounts 180 reports 25.
                    Me.BackgroundWorkerDetails.ReportProgress(((k * 100) / nCounts))

                    oRS.MoveNext()

                Loop

                oRS.Close()

            End If

        Catch ex As Exception

            ' Any failure becomes a stop, so the timer clears the queue and shows "Operazione
            ' interrotta".
            lStoppedDetails = True
            Me.BackgroundWorkerDetails.CancelAsync()

        End Try

        ' InvokeRequired is True on the worker thread, so this clears the cursor only in the
        ' constructor's Mode 0 call. RunWorkerCompleted clears it after worker runs.
        If Not Me.dgvDettagli.InvokeRequired Then Me.dgvDettagli.UseWaitCursor = False
        ' Lets the timer stop restarting once the queue is empty, even before RunWorkerCompleted
        ' runs.
        lLoadingDetails = False
        ' Set to 100 on every exit: success, cancellation or error.
        nPercLoadingDetails = 100

    End Sub

    '>>sezione gestione dettagli

End Class
