' Lets the user pick one sales document and previews it as a receipt before returning its id to
' the caller through IdDocSelected with DialogResult OK. The constructor sets the station and
' operator filters and the server-side day, and the first Activated event fills the grid. The
' filter buttons and the number search change the shared filter fields and then call LoadGrid.
' LoadGrid resets the preview, requeries, rebinds the grid and previews the newest row through
' LoadDocumento. LoadDocumento builds one panel per sale line and starts a timer that scrolls long
' receipts down and back up.
Namespace EvBox
Public Class frmListaDoc
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Backing field of the Connection property; every query in the form goes through it, so it
    ''' must be set before any method that reads the database runs.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    Private oConCinema As Priradex.Data.IConnection = Nothing
    Private oClientPc As ClassiInterfaccia.ClientPC = Nothing
    Private oOperatore As clsOperatoreBox = Nothing
    ''' <summary>
    ''' A VB DateTime assigned Nothing is DateTime.MinValue, which LoadGrid reads as "no day
    ''' filter"; the constructor replaces it with the server date. Always write it through Giorno so
    ''' the day label stays in step.
    ''' </summary>
    Private dGiorno As DateTime = Nothing
    Private oOperatoreAutorizzato As clsOperatoreBox = Nothing
    ''' <summary>
    ''' Makes the first Activated event load the grid and skips later activations, so returning to
    ''' the form does not requery.
    ''' </summary>
    Private lFirstTime As Boolean = True
    ''' <summary>
    ''' The recordset stays open as the grid's DataSource while the form is shown; LoadGrid closes
    ''' the previous one before it replaces it.
    ''' </summary>
    Private oRSDocumenti As Priradex.Data.IRecordSet = Nothing
    ''' <summary>
    ''' Direction of the receipt auto-scroll: 0 moves down towards MaxValue, 1 moves back up towards
    ''' 0.
    ''' </summary>
    Private nDirectionTimer As Byte = 0
    ''' <summary>
    ''' Id of the document in the preview, and the value IdDocSelected returns; 0 means nothing is
    ''' previewed and disables the select button's effect.
    ''' </summary>
    Private nIdDocCorrente As Long = 0
    Private cDescTipoDocumento As String = ""
    ''' <summary>
    ''' For the filter fields below, 0 means "no filter". nIdDocFilter is a one-shot: LoadGrid
    ''' clears it before it runs its query.
    ''' </summary>
    Private nIdPostazioneFilter As Long = 0
    Private nIdOperatoreFilter As Long = 0
    Private nIdDocFilter As Long = 0
    Private nIdTipDocFilter As Long = 0
    Private oTaxFreeProvider As ClassiArticolo.ClassiArticoli.ITaxFreeProvider = Nothing
    ''' <summary>
    ''' Set when auto-scroll starts; the tick handler waits one second after this moment before it
    ''' moves the receipt.
    ''' </summary>
    Private dLastTimeAutoScroll As DateTime = Nothing

    ''' <summary>
    ''' IdTipDoc limits the grid to one document type, and 0 shows every type. A Nothing operator or
    ''' client PC leaves the matching filter at 0, which shows all operators or all stations.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal ClientPc As ClassiInterfaccia.ClientPC, ByVal Operatore As clsOperatoreBox, ByVal IdTipDoc As Long, ByVal TaxFreeProvider As ClassiArticolo.ClassiArticoli.ITaxFreeProvider)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Must come before GetSysDate, which queries through this connection.
        Me.Connection = Connection
        oClientPc = ClientPc
        oOperatore = Operatore
        nIdTipDocFilter = IdTipDoc
        oTaxFreeProvider = TaxFreeProvider

        ' The Giorno setter also writes the day label, so the label shows the server date from the
        ' start.
        Giorno = GetSysDate()

        ' The grid opens on this operator's and this station's documents, and the buttons show
        ' which filters are active.
        If Not oOperatore Is Nothing Then
            nIdOperatoreFilter = oOperatore.IdOperatore
            btnOperatore.Text = oOperatore.Descrizione
        End If
        If Not oClientPc Is Nothing Then
            nIdPostazioneFilter = oClientPc.ClientID
            btnCassa.Text = oClientPc.Descr
        End If

        lFirstTime = True

        ' Keys pressed on the on-screen numeric keyboard reach CaptureKeybordButtonPressed, which
        ' drives the document-number search.
        AddHandler UsrKeyboardNumeric.ButtonPressed, AddressOf CaptureKeybordButtonPressed 'Intercetto la pressione di un tasto

    End Sub

    ''' <summary>
    ''' Reads the current date and time from the database server through Oracle's dual table, so the
    ''' "today" and "yesterday" buttons follow the server clock. It falls back to the local clock
    ''' when the query returns no row or a null value, or when it throws.
    ''' </summary>
    Private Function GetSysDate() As DateTime
        Dim cSQL As String, oRs As Priradex.Data.IRecordSet, ret = Now
        Try
            cSQL = "select sysdate as data_ora from dual"
            oRs = Connection.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                If Not oRs.Fields("data_ora").IsNull Then
                    ret = oRs.Fields("data_ora").Value
                Else
                    ret = Now
                End If
            Else
                ret = Now
            End If
            oRs.Close()
            oRs = Nothing
        Catch ex As Exception
            ret = Now
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Activated fires on every activation; the lFirstTime flag limits the grid load to the first
    ''' one, when the form is already on screen.
    ''' </summary>
    Private Sub frmListaDoc_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lFirstTime Then
            lFirstTime = False
            LoadGrid()
            If Not oClientPc Is Nothing Then
                ' GetProprieta returns "DISABILITATO" when the property is missing. Only the exact
                ' value "ABILITATO" forces a repaint and a message pump after the load.
                If oClientPc.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_BARCODE_IDDOC", "DISABILITATO") = "ABILITATO" Then
                    Me.Refresh()
                    My.Application.DoEvents()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' The caller reads this after the dialog returns OK; it is the previewed document, not just
    ''' the highlighted grid row.
    ''' </summary>
    Public ReadOnly Property IdDocSelected() As Long
        Get
            Return nIdDocCorrente
        End Get
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property
    ''' <summary>
    ''' The label format uses the current culture's names for the weekday and the month.
    ''' </summary>
    Private Property Giorno() As DateTime
        Get
            Return dGiorno
        End Get
        Set(ByVal value As DateTime)
            dGiorno = value
            lblGiorno.Text = Format(dGiorno, "dddd dd MMMM yyyy")

        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the document list from the current filter fields. Only documents with idstato 0 are
    ''' listed, newest first. It previews the first row and then resizes the custom grid scrollbar.
    ''' Any exception is swallowed and leaves the grid as it was last bound, but the preview is
    ''' still reset and the scrollbar is still recomputed.
    ''' </summary>
    Private Sub LoadGrid()
        Dim cSQL As String
        Dim col As DataGridViewTextBoxColumn

        ' Clears the preview first, so a stale document can never stay selected if the query below
        ' fails.
        ResetDocumento()

        Try
            UseWaitCursor = True
            My.Application.DoEvents()
            cSQL = ""

            ' Errors from closing the old recordset are ignored, so a recordset that is already
            ' closed or broken does not block the reload.
            If Not oRSDocumenti Is Nothing Then
                Try
                    oRSDocumenti.Close()
                Catch ex As Exception
                End Try
            End If

            ' The operator filter is reset from the constructor's operator on every load. When an
            ' operator was passed in, a choice made with btnOperatore lasts only until the next
            ' LoadGrid.
            If Not oOperatore Is Nothing Then
                nIdOperatoreFilter = oOperatore.IdOperatore
            End If

            cSQL &= " select "
            cSQL &= " d.iddoc,"
            cSQL &= " nvl(p.descr,'Sconosciuta') as postazione,"
            cSQL &= " d.data_ins as data_ord,"
            cSQL &= " to_char(d.data_ins,'DD-MM-YYYY') as data_ins, "
            cSQL &= " to_char(d.data_ins,'HH24.MI') as ora_ins "
            cSQL &= " from"
            ' The inline view adds a station row with id 0 named 'Sconosciuta'. Documents with a
            ' null idpostazione are mapped to 0 by the nvl join below and pick up that name, and
            ' the outer join (+) keeps documents whose station has no row at all.
            cSQL &= " (select 0 as idpostazione, 'Sconosciuta' as descr from dual union all select idpostazione, descr from postazioni) p,"
            cSQL &= " documenti d  "
            cSQL &= " where"

            ' A searched document number becomes the first condition. When it is set, the day,
            ' station and operator filters are skipped, but the state and document-type conditions
            ' still apply.
            If nIdDocFilter > 0 Then
                cSQL &= " d.iddoc = " & nIdDocFilter.ToString
                cSQL &= " and"
            End If


            cSQL &= " d.idstato = 0"
            If nIdDocFilter = 0 Then

                If dGiorno <> DateTime.MinValue Then
                    cSQL &= " and "
                    ' The day comes from dGiorno, formatted as dd-MM-yyyy and converted back with
                    ' the matching Oracle mask.
                    cSQL &= " d.data_ins like to_date('" & Format(dGiorno, "dd-MM-yyyy") & "','DD-MM-YYYY')"
                End If

                If nIdPostazioneFilter > 0 Then
                    cSQL &= " and "
                    cSQL &= " d.idpostazione = " & nIdPostazioneFilter.ToString
                End If

                If nIdOperatoreFilter > 0 Then
                    cSQL &= " and "
                    cSQL &= " d.idoperatore = " & nIdOperatoreFilter.ToString
                End If

            End If

            cSQL &= " and "
            cSQL &= " nvl(d.idpostazione,0) = p.idpostazione(+)"
            If nIdTipDocFilter > 0 Then
                cSQL &= " and "
                cSQL &= " d.idtip_doc = " & nIdTipDocFilter.ToString
            End If
            ' The group by covers every selected expression, so each document appears once.
            cSQL &= " group by"
            cSQL &= " d.iddoc,"
            cSQL &= " d.data_ins,"
            cSQL &= " nvl(p.descr,'Sconosciuta'),"
            cSQL &= " to_char(d.data_ins,'DD-MM-YYYY'), "
            cSQL &= " to_char(d.data_ins,'HH24.MI')"
            cSQL &= " order by"
            ' Newest first, so the row previewed automatically after the load is the latest
            ' matching document.
            cSQL &= " d.data_ins desc"


            ' Cleared before the query runs, so a number search affects only this load, even if
            ' the query throws.
            nIdDocFilter = 0
            oRSDocumenti = Connection.ExecuteQuery(cSQL)
            dgvDoc.DataSource = oRSDocumenti
            dgvDoc.Columns.Clear()

            '-----N°
            col = New DataGridViewTextBoxColumn
            ' The id must stay the first column, because GetIdDocSelected reads Cells(0).
            col.DataPropertyName = "IDDOC"
            col.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("N°")
            col.Visible = True
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            col.Width = 67
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvDoc.Columns.Add(col)

            '-----Postazione
            col = New DataGridViewTextBoxColumn
            col.DataPropertyName = "POSTAZIONE"
            col.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Postazione")
            col.Visible = True
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            col.Width = 67
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvDoc.Columns.Add(col)

            '-----DATA
            col = New DataGridViewTextBoxColumn
            col.DataPropertyName = "DATA_INS"
            col.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Data")
            col.Visible = True
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            col.Width = 75
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvDoc.Columns.Add(col)
            '-----ORA
            col = New DataGridViewTextBoxColumn
            col.DataPropertyName = "ORA_INS"
            col.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Ora")
            col.Visible = True
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            col.Width = 41
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvDoc.Columns.Add(col)

            ' Previews the newest document right away, which also sets nIdDocCorrente, so OK can
            ' be pressed without clicking a row.
            If oRSDocumenti.RecordCount > 0 Then
                LoadDocumento(oRSDocumenti.Fields("Iddoc").Value)
            End If

        Catch ex As Exception
        Finally
            ' The custom scrollbar measures in pixels. SizeView is the visible row area and
            ' SizeCtrl is the total row height; for example, 20 rows of 30 px give 600. The bar is
            ' refreshed twice with a message pump in between, so the new sizes are applied after
            ' the grid has laid out.
            UseWaitCursor = False
            vScrollDoc.SizeView = dgvDoc.Height - dgvDoc.ColumnHeadersHeight
            vScrollDoc.SizeCtrl = dgvDoc.RowCount * dgvDoc.RowTemplate.Height
            vScrollDoc.RefreshBar()
            My.Application.DoEvents()
            vScrollDoc.RefreshBar()
            My.Application.DoEvents()



        End Try
    End Sub

    ''' <summary>
    ''' Maps the scrollbar's pixel value to a row: nRow = Round(value * RowCount / SizeCtrl). For
    ''' example, value 300 with 20 rows and SizeCtrl 600 gives row 10. The result is clamped to the
    ''' grid and that row is selected. The preview does not change here; only CellClick loads it.
    ''' </summary>
    Private Sub ScrollDocuments(ByVal nNewValue As Single) Handles vScrollDoc.ValueChanged

        Dim nRow As Integer = Math.Round(nNewValue * dgvDoc.RowCount / vScrollDoc.SizeCtrl)

        If nRow < 0 Then nRow = 0
        If nRow > (dgvDoc.RowCount - 1) Then nRow = dgvDoc.RowCount - 1

        dgvDoc.ClearSelection()
        dgvDoc.CurrentCell = dgvDoc.Rows(nRow).Cells(0)
        dgvDoc.CurrentRow.Selected = True

    End Sub

    ''' <summary>
    ''' Requeries with the current filters; the newest matching document is previewed, since the
    ''' list is ordered by insertion time descending.
    ''' </summary>
    Private Sub btnUltimoScontrino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUltimoScontrino.Click

        LoadGrid()

        SetFocusOnKey()

    End Sub

    ''' <summary>
    ''' Uses the server date, as the constructor does.
    ''' </summary>
    Private Sub btnOggi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOggi.Click

        Giorno = GetSysDate()
        LoadGrid()

        SetFocusOnKey()

    End Sub

    ''' <summary>
    ''' Yesterday relative to the server's clock, not the local one.
    ''' </summary>
    Private Sub btnIeri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIeri.Click

        Giorno = GetSysDate().AddDays(-1)
        LoadGrid()
        SetFocusOnKey()

    End Sub


    ''' <summary>
    ''' The day and the grid change only when the calendar returns OK; cancelling keeps the current
    ''' list.
    ''' </summary>
    Private Sub btnCalendario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendario.Click

        Dim oFrmCalend As New frmCalend

        oFrmCalend.StartPosition = FormStartPosition.CenterScreen

        If oFrmCalend.ShowDialog() = DialogResult.OK Then
            Giorno = oFrmCalend.DaySelected
            LoadGrid()
        End If

        SetFocusOnKey()

    End Sub

    ''' <summary>
    ''' Abort tells the caller that no document was chosen, as distinct from OK.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        DialogResult = DialogResult.Abort
        Close()

    End Sub

    ''' <summary>
    ''' The grid is disabled while the preview loads, because LoadDocumento pumps messages with
    ''' DoEvents and a second click could otherwise start a nested load. An id of 0 from
    ''' GetIdDocSelected leaves the current preview alone.
    ''' </summary>
    Private Sub dgvDoc_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDoc.CellClick
        Dim nIdDoc As Long
        If dgvDoc.SelectedRows.Count > 0 Then
            dgvDoc.Enabled = False
            dgvDoc.CurrentRow.Selected = True

            nIdDoc = GetIdDocSelected()
            If nIdDoc > 0 Then
                LoadDocumento(nIdDoc)
            End If

            dgvDoc.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any failure, such as no selected row or an empty or non-numeric cell, yields 0, which
    ''' callers treat as "no document".
    ''' </summary>
    Private Function GetIdDocSelected() As Long

        Dim nRet As Long = 0

        Try
            nRet = CType(dgvDoc.SelectedRows(0).Cells(0).Value, Long)
        Catch ex As Exception
            nRet = 0
        End Try
        Return nRet

    End Function

    ''' <summary>
    ''' Brings the preview back to its empty state. It clears the current id, so the select button
    ''' has no effect, and it stops auto-scroll. It then re-lays out the receipt viewport below the
    ''' header, leaving room for the receipt scrollbar. The inner panel is emptied, moved to the
    ''' top-left and sized to the viewport, which is its minimum height.
    ''' </summary>
    Private Sub ResetDocumento()
        nIdDocCorrente = 0
        cDescTipoDocumento = ""

        lblTitDoc.Text = "Documento"
        lblRifNumDoc.Text = ""
        lblRifDatDoc.Text = ""
        lblRifOraDoc.Text = ""
        StopTimerAutoScroll()

        pnlScrollScontrino.Left = 0
        pnlScrollScontrino.Top = pnlHeaderScontrino.Bottom
        pnlScrollScontrino.Height = pnlScontrino.Height - pnlScrollScontrino.Top
        pnlScrollScontrino.Width = pnlScontrino.Width - vScrollScontrino.Width - 1

        pnlScontrinoInside.Controls.Clear()
        pnlScontrinoInside.Location = New Point(0, 0)

        pnlScontrinoInside.Width = pnlScrollScontrino.Width
        pnlScontrinoInside.Height = pnlScrollScontrino.Height

    End Sub

    ''' <summary>
    ''' Builds the text shown in place of an article's description. Before each lookup it checks
    ''' user_tab_columns, so a schema whose V_RICERCA_ARTICOLI view lacks the column is skipped
    ''' instead of failing. The two lookups fail independently. Example: description "X" with
    ''' barcode "123" gives "X " + CRLF + "123"; a barcode alone gives "123"; neither gives "". It
    ''' runs once per sale line, so each line costs up to four queries.
    ''' </summary>
    Private Function GetDescEstesa(ByVal nIdArticolo As Long) As String
        Dim ret As String = ""
        Dim cDescEstesa As String = ""
        Dim cBarCode As String = ""

        Try
            Dim [oR] As Priradex.Data.IRecordSet = connection.ExecuteQuery("select column_name from user_tab_columns where table_name = 'V_RICERCA_ARTICOLI' and column_name='DESCRIZIONE_ESTESA'")
            Dim lColumnExists As Boolean = Not [oR].EOF
            [oR].Close()
            If lColumnExists Then
                [oR] = connection.ExecuteQuery("select descrizione_estesa from v_ricerca_articoli where idarticolo = :pIDARTICOLO", New Priradex.Data.clsParameters(":pIDARTICOLO", nIdArticolo))
                If Not [oR].EOF Then
                    If Not [oR].Fields("descrizione_estesa").IsNull Then
                        cDescEstesa = [oR].Fields("descrizione_estesa").Value.ToString
                    End If
                End If
                [oR].Close()
                [oR] = Nothing
            End If
        Catch ex As Exception
            cDescEstesa = ""
        End Try

        Try
            Dim [oR] As Priradex.Data.IRecordSet = connection.ExecuteQuery("select column_name from user_tab_columns where table_name = 'V_RICERCA_ARTICOLI' and column_name='BAR_CODE'")
            Dim lColumnExists As Boolean = Not [oR].EOF
            [oR].Close()
            If lColumnExists Then
                [oR] = connection.ExecuteQuery("select BAR_CODE from v_ricerca_articoli where idarticolo = :pIDARTICOLO", New Priradex.Data.clsParameters(":pIDARTICOLO", nIdArticolo))
                If Not [oR].EOF Then
                    If Not [oR].Fields("BAR_CODE").IsNull Then
                        cBarCode = [oR].Fields("BAR_CODE").Value.ToString
                    End If
                End If
                [oR].Close()
                [oR] = Nothing
            End If
        Catch ex As Exception
            cBarCode = ""
        End Try

        If cDescEstesa.Trim <> "" Or cBarCode.Trim <> "" Then
            ret = cDescEstesa.Trim
            If cBarCode.Trim <> "" Then
                If ret.Trim <> "" Then
                    ret &= " " & vbCrLf & cBarCode
                Else
                    ret = cBarCode
                End If
            End If
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Shows one document as a receipt. A header query fills the type title, date, time and total,
    ''' and a lines query builds one row panel per sale line. Errors in either part are swallowed,
    ''' leaving whatever was already shown. The current id is set before any query, so even a
    ''' document whose header cannot be read can still be returned with OK.
    ''' </summary>
    Private Sub LoadDocumento(ByVal IdDoc As Long)
        Dim cSQL As String = "", oRS As Priradex.Data.IRecordSet = Nothing
        Dim nTotImp As Decimal = 0, nValSconto As Decimal, nPercSconto As Decimal
        Dim oSplitPanel As Panel
        Dim oSplitLabel As Label
        Dim nRowSingle As Single = 40
        Dim nTotArt As Decimal = 0

        ResetDocumento()

        ' A temporary "loading" label, painted by the DoEvents below before the queries start; the
        ' Controls.Clear before the lines query removes it.
        Dim oLoadLabel As New Label
        oLoadLabel.Text = ClassiInterfaccia.clsCulturMessages.Translate("Caricamento...")
        oLoadLabel.TextAlign = ContentAlignment.MiddleCenter
        oLoadLabel.Dock = DockStyle.Fill
        pnlScontrinoInside.Controls.Add(oLoadLabel)
        oLoadLabel.Visible = True
        My.Application.DoEvents()

        cDescTipoDocumento = ""
        lblTitDoc.Text = ""
        lblRifNumDoc.Text = IdDoc.ToString
        lblRifDatDoc.Text = ""
        lblRifOraDoc.Text = ""

        lblTotDoc.Text = ""

        nIdDocCorrente = IdDoc

        Try

            cSQL = "select idtip_doc, data_ins, importo_scontato, perc_sconto, val_sconto from documenti where iddoc = " & IdDoc.ToString
            oRS = connection.ExecuteQuery(cSQL)
            If Not oRS.EOF Then
                If Not oRS.Fields("idtip_doc").IsNull Then
                    ' The type's description comes from clsTipoDocumento. Date, time and totals
                    ' are filled only when the header has a type; otherwise the labels stay blank
                    ' and the total stays 0.
                    Dim oTipoDoc As New ClassiArticolo.ClassiArticoli.clsTipoDocumento(oRS.Fields("idtip_doc").Value, Connection)

                    cDescTipoDocumento = oTipoDoc.Descr
                    lblTitDoc.Text = cDescTipoDocumento
                    lblRifNumDoc.Text = IdDoc.ToString

                    If Not oRS.Fields("data_ins").IsNull Then
                        lblRifDatDoc.Text = Format(oRS.Fields("data_ins").Value, "dd-MM-yyyy")
                        lblRifOraDoc.Text = Format(oRS.Fields("data_ins").Value, "HH.mm")
                    End If

                    If Not oRS.Fields("perc_sconto").IsNull Then
                        nPercSconto = oRS.Fields("perc_sconto").Value
                    End If
                    If Not oRS.Fields("val_sconto").IsNull Then
                        nValSconto = oRS.Fields("val_sconto").Value
                    End If
                    If Not oRS.Fields("importo_scontato").IsNull Then
                        nTotImp = oRS.Fields("importo_scontato").Value
                    End If

                End If
            End If
            oRS.Close()
            oRS = Nothing


        Catch ex As Exception

        End Try


        nRowSingle = 40
        nTotArt = 0

        oSplitPanel = Nothing
        oSplitLabel = Nothing

        pnlScontrinoInside.Controls.Clear()


        Try
            ' Only lines with idstato 0 are shown. The inner join with ARTICOLI drops lines whose
            ' article row is missing. IDVEND order fixes the receipt's line order.
            cSQL = " SELECT"
            cSQL &= " V.IDVEND,"
            cSQL &= " V.IDARTICOLO,"
            cSQL &= " NVL(V.QTA,0) AS QTA,"
            cSQL &= " NVL(A.DESCR,' ') AS ARTICOLO,"
            cSQL &= " NVL(A.DECIMALI,0) AS DECIMALI,"
            cSQL &= " NVL(V.VAL_SCONTO,0) AS VAL_SCONTO,"
            cSQL &= " V.IMPORTO AS IMPORTO,"
            cSQL &= " V.IMPORTO_SCONTATO"
            cSQL &= " FROM"
            cSQL &= " VENDITE V, ARTICOLI A"
            cSQL &= " WHERE"
            cSQL &= " V.IDDOC = " & IdDoc.ToString
            cSQL &= " AND"
            cSQL &= " V.IDSTATO = 0"
            cSQL &= " AND"
            cSQL &= " V.IDARTICOLO = A.IDARTICOLO"
            cSQL &= " ORDER BY"
            cSQL &= " V.IDVEND"

            oRS = connection.ExecuteQuery(cSQL)

            While Not oRS.EOF

                ' Each line is a panel docked to the top. BringToFront on each new panel makes it
                ' dock after the earlier ones, so the lines stack downward in query order. The
                ' panel's Tag holds IDVEND.
                oSplitPanel = New Panel
                oSplitPanel.Dock = DockStyle.Top
                oSplitPanel.Height = nRowSingle

                oSplitLabel = New Label
                oSplitLabel.AutoSize = False
                ' The decimals column sets the quantity pattern. For example, decimali 3 gives
                ' "0".PadRight(3, "0") = "000", so the pattern is "#,##0.000" and 1.5 shows as
                ' 1.500 in the current culture's separators; decimali 0 shows whole numbers.
                If oRS.Fields("decimali").Value = 0 Then
                    oSplitLabel.Text = Format(oRS.Fields("qta").Value, "#,##0")
                Else
                    oSplitLabel.Text = Format(oRS.Fields("qta").Value, "#,##0." & "0".PadRight(oRS.Fields("decimali").Value, "0"))
                End If

                ' Each cell's width follows its header label plus 2 for the border, so the columns
                ' line up with the receipt header.
                oSplitLabel.Width = lblTitQTA.Width + 2
                oSplitLabel.TextAlign = ContentAlignment.MiddleRight
                oSplitLabel.Dock = DockStyle.Left
                oSplitLabel.BorderStyle = BorderStyle.FixedSingle
                oSplitPanel.Controls.Add(oSplitLabel)
                oSplitLabel.Visible = True

                oSplitLabel = New Label
                oSplitLabel.AutoSize = False
                oSplitLabel.Text = ""
                oSplitLabel.Width = lblStorno.Width + 2
                oSplitLabel.TextAlign = ContentAlignment.MiddleCenter
                oSplitLabel.Dock = DockStyle.Left
                oSplitLabel.BorderStyle = BorderStyle.FixedSingle
                oSplitPanel.Controls.Add(oSplitLabel)
                oSplitLabel.Visible = True
                ' This cell is left blank and is marked by its Tag "CHECK" under the lblStorno
                ' header.
                oSplitLabel.Tag = "CHECK"

                oSplitLabel = New Label
                oSplitLabel.AutoSize = False
                ' A non-blank extended description or barcode from GetDescEstesa replaces the
                ' plain article description.
                Dim cDescEstesa As String = GetDescEstesa(oRS.Fields("IDARTICOLO").Value)
                Dim cDescrizione As String = oRS.Fields("articolo").Value.ToString
                If cDescEstesa.Trim <> "" Then
                    cDescrizione = cDescEstesa
                End If
                ' A discounted line shows the gross amount and the discount in brackets. For
                ' example, importo 10 with val_sconto 2 gives "Item(10 € - 2 €)", while the value
                ' cell shows importo_scontato, here 8.00.
                If Not oRS.Fields("val_sconto").IsNull AndAlso oRS.Fields("val_sconto").Value > 0 Then
                    oSplitLabel.Text = cDescrizione & "(" & oRS.Fields("importo").Value.ToString & " € - " & oRS.Fields("val_sconto").Value.ToString & " €)"
                Else
                    oSplitLabel.Text = cDescrizione
                End If

                oSplitLabel.Width = lblTitART.Width + 2
                oSplitLabel.TextAlign = ContentAlignment.MiddleLeft
                oSplitLabel.Dock = DockStyle.Left
                oSplitLabel.BorderStyle = BorderStyle.FixedSingle
                oSplitPanel.Controls.Add(oSplitLabel)
                oSplitLabel.Visible = True
                oSplitLabel.BringToFront()

                oSplitLabel = New Label
                oSplitLabel.AutoSize = False
                oSplitLabel.Text = Format(oRS.Fields("importo_scontato").Value, "#,##0.00")
                oSplitLabel.Width = lblTitVAL.Width + 2
                oSplitLabel.TextAlign = ContentAlignment.MiddleRight
                ' The Fill label must dock last to take the remaining width, which BringToFront on
                ' it ensures.
                oSplitLabel.Dock = DockStyle.Fill
                oSplitLabel.BorderStyle = BorderStyle.FixedSingle
                oSplitPanel.Controls.Add(oSplitLabel)
                oSplitLabel.Visible = True
                oSplitLabel.BringToFront()

                ' Adds up the undiscounted line amounts.
                nTotArt += oRS.Fields("importo").Value

                pnlScontrinoInside.Controls.Add(oSplitPanel)
                oSplitPanel.Tag = oRS.Fields("idvend").Value
                oSplitPanel.Visible = True
                oSplitPanel.BringToFront()
                ' The inner panel grows to just below the newest line; it never shrinks below the
                ' viewport height set by ResetDocumento. This height is what tells the receipt
                ' scrollbar how far it can scroll.
                pnlScontrinoInside.Height = Math.Max(pnlScontrinoInside.Height, oSplitPanel.Bottom + 1)

                ' Once the lines exceed the viewport, auto-scroll starts. It restarts on each
                ' later line, which resets the direction and the one-second delay.
                vScrollScontrino.RefreshBar()
                If vScrollScontrino.CanScroll Then
                    StartTimerAutoScroll()
                End If

                ' Pumps messages so the lines appear as they load; this is why dgvDoc_CellClick
                ' disables the grid during a load.
                My.Application.DoEvents()
                oRS.MoveNext()
            End While
            oRS.Close()

        Catch ex As Exception

        End Try

        ' The footer uses the header's discounted total, not the sum of the lines, and shows 0 if
        ' the header could not be read.
        lblTotDoc.Text = "Totale Documento " & nTotImp.ToString & " €"

    End Sub


    ''' <summary>
    ''' Always starts by moving down, and the one-second delay counts from this call.
    ''' </summary>
    Private Sub StartTimerAutoScroll()
        nDirectionTimer = 0
        dLastTimeAutoScroll = Now
        TimerAutoScrollScontrino.Start()
    End Sub

    Private Sub StopTimerAutoScroll()
        nDirectionTimer = 0
        TimerAutoScrollScontrino.Stop()
    End Sub

    ''' <summary>
    ''' After the initial second, each tick moves the receipt one unit. It goes down to MaxValue,
    ''' flips direction, goes back up to 0 and flips again, for as long as the content is
    ''' scrollable. The start time is set only at start, so the pause happens once. The timer stops
    ''' itself when the receipt no longer needs scrolling.
    ''' </summary>
    Private Sub TimerAutoScrollScontrino_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAutoScrollScontrino.Tick


        If vScrollScontrino.CanScroll Then
            If Now > dLastTimeAutoScroll.AddSeconds(1) Then
                If nDirectionTimer = 0 Then
                    If vScrollScontrino.Value < vScrollScontrino.MaxValue Then
                        vScrollScontrino.Value += 1
                    Else
                        nDirectionTimer = 1
                    End If
                Else
                    If vScrollScontrino.Value > 0 Then
                        vScrollScontrino.Value -= 1
                    Else
                        nDirectionTimer = 0
                    End If
                End If
            End If
        Else
            TimerAutoScrollScontrino.Stop()
        End If

    End Sub

    ''' <summary>
    ''' False when no tax-free provider was supplied or when the provider throws.
    ''' </summary>
    Private Function CheckDocumentoEmessoConTaxFree(ByVal nIdDoc As Long) As Boolean
        Dim bRet As Boolean = False
        Try
            If Not oTaxFreeProvider Is Nothing Then
                bRet = oTaxFreeProvider.CheckDocumentoIsTaxFree(nIdDoc)
            End If
        Catch ex As Exception
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' True when the document has at least one payment in state 1, on an instalment in state 0,
    ''' whose payment mode has TIPO 'X'. Query errors give False.
    ''' </summary>
    Private Function CheckDocumentoPagatoConCoupon(ByVal nIdDoc As Long) As Boolean

        Dim bRet As Boolean = False
        Try
            Dim sSQL As New System.Text.StringBuilder
            Dim [oR] As Priradex.Data.IRecordSet

            sSQL.Append("SELECT DOCUMENTI.IDDOC FROM ")
            sSQL.Append(" V_DOCUMENTI DOCUMENTI, V_SCADENZE SCADENZE, V_PAGAMENTI PAGAMENTI, MOD_PAG")
            sSQL.Append(" WHERE DOCUMENTI.IDDOC = :pIDDOC")
            sSQL.Append(" AND SCADENZE.IDSTATO = 0")
            sSQL.Append(" AND PAGAMENTI.IDSTATO = 1")
            sSQL.Append(" AND MOD_PAG.TIPO = 'X'")
            sSQL.Append(" AND DOCUMENTI.IDDOC = SCADENZE.IDDOC")
            sSQL.Append(" AND SCADENZE.IDSCAD = PAGAMENTI.IDSCAD")
            sSQL.Append(" AND PAGAMENTI.IDMOD_PAG = MOD_PAG.IDMOD_PAG")

            [oR] = Connection.ExecuteQuery(sSQL.ToString, New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))
            bRet = Not [oR].EOF
            [oR].Close()

        Catch ex As Exception

        End Try
        Return bRet

    End Function

    ''' <summary>
    ''' Sums the payments in state 1, on instalments in state 0, whose payment mode TIPO is C, R or
    ''' X. Any error leaves 0.
    ''' </summary>
    Private Function GetPagatoNonVirtuale(ByVal nIdDoc As Long) As Decimal

        Dim nRet As Decimal = 0
        Try
            Dim sSQL As New System.Text.StringBuilder
            Dim [oR] As Priradex.Data.IRecordSet

            sSQL.Append("SELECT SUM(PAGAMENTI.IMPORTO) AS TOTALE FROM ")
            sSQL.Append(" V_DOCUMENTI DOCUMENTI, V_SCADENZE SCADENZE, V_PAGAMENTI PAGAMENTI, MOD_PAG")
            sSQL.Append(" WHERE DOCUMENTI.IDDOC = :pIDDOC")
            sSQL.Append(" AND SCADENZE.IDSTATO = 0")
            sSQL.Append(" AND PAGAMENTI.IDSTATO = 1")
            sSQL.Append(" AND MOD_PAG.TIPO IN ('C','R','X')")
            sSQL.Append(" AND DOCUMENTI.IDDOC = SCADENZE.IDDOC")
            sSQL.Append(" AND SCADENZE.IDSCAD = PAGAMENTI.IDSCAD")
            sSQL.Append(" AND PAGAMENTI.IDMOD_PAG = MOD_PAG.IDMOD_PAG")

            [oR] = Connection.ExecuteQuery(sSQL.ToString, New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))

            If Not [oR].EOF Then
                nRet = [oR].Fields("totale").Value
            End If
            [oR].Close()

        Catch ex As Exception

        End Try
        Return nRet
    End Function


    ''' <summary>
    ''' The highest document id recorded for a station, or 0 when it has none or the query fails.
    ''' The parameter is untyped and is passed to the query as it is.
    ''' </summary>
    Private Function GetLastDocumentoPostazione(ByVal IdPostazione) As Long
        Dim nRet As Long = 0

        Try
            Dim cSQL As String = "SELECT MAX(IDDOC) AS IDDOC FROM DOCUMENTI WHERE IDPOSTAZIONE = :pIDPOSTAZIONE"
            Dim [oR] As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDPOSTAZIONE", IdPostazione))
            If Not [oR].EOF Then
                If Not [oR].Fields("iddoc").IsNull Then
                    nRet = [oR].Fields("iddoc").Value
                End If
            End If
            [oR].Close()
        Catch ex As Exception

        End Try

        Return nRet

    End Function

    ''' <summary>
    ''' Stops the auto-scroll timer, so it does not keep ticking against a closing form.
    ''' </summary>
    Private Sub frmListaDoc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        StopTimerAutoScroll()

    End Sub

    ''' <summary>
    ''' A click on the receipt scrollbar stops auto-scroll, so the position the user chose stays
    ''' put.
    ''' </summary>
    Private Sub vScrollScontrino_MouseClicked(ByVal Value As Single) Handles vScrollScontrino.MouseClicked
        StopTimerAutoScroll()
    End Sub

    ''' <summary>
    ''' Builds a station menu whose first entry, "Tutte le casse", carries id 0, which means no
    ''' station filter. Each option returns "IDPOSTAZIONE_&lt;id&gt;#&lt;descr&gt;". For example,
    ''' "IDPOSTAZIONE_3#Cassa 2" sets the filter to 3 and the button text to "Cassa 2". A result
    ''' without '#' sets only the id and keeps the button text. A blank result changes nothing, and
    ''' any error is swallowed.
    ''' </summary>
    Private Sub btnCassa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCassa.Click
        Dim cSQL As String
        Dim [oR] As Priradex.Data.IRecordSet
        Dim vMenu As Collection
        Dim cRetSelect As String

        Try
            cSQL = "select idpostazione, descr from postazioni order by descr"
            [oR] = oConnection.ExecuteQuery(cSQL)

            vMenu = New Collection

            vMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Tutte le casse", "IDPOSTAZIONE_0#Tutte le casse", vMenu.Count))

            While Not [oR].EOF
                vMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu([oR].Fields("descr").Value.ToString, "IDPOSTAZIONE_" & [oR].Fields("idpostazione").Value.ToString.Trim & "#" & [oR].Fields("descr").Value.ToString, vMenu.Count))
                [oR].MoveNext()
            End While

            [oR].Close()


            cRetSelect = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Cassa", "Selezionare una cassa", vMenu, True, New Font(Font.Name, 12, FontStyle.Bold))

            If cRetSelect.Trim <> "" Then
                If cRetSelect.StartsWith("IDPOSTAZIONE_") Then
                    If cRetSelect.Contains("#") Then
                        nIdPostazioneFilter = Long.Parse(cRetSelect.Replace("IDPOSTAZIONE_", "").Split("#")(0))
                        btnCassa.Text = cRetSelect.Replace("IDPOSTAZIONE_", "").Split("#")(1)
                    Else
                        nIdPostazioneFilter = Long.Parse(cRetSelect.Replace("IDPOSTAZIONE_", ""))
                    End If
                    LoadGrid()
                End If
            End If


        Catch ex As Exception
        End Try


        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' Works like btnCassa_Click, for operators. The label is the surname, or else the login,
    ''' followed by the name. Id 0 means all operators, but LoadGrid reapplies the constructor's
    ''' operator when there was one.
    ''' </summary>
    Private Sub btnOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOperatore.Click
        Dim cSQL As String
        Dim [oR] As Priradex.Data.IRecordSet
        Dim vMenu As Collection
        Dim cRetSelect As String

        Try
            cSQL = "select idoperatore, nvl(cognome,nvl(login,' '))||' '||nvl(nome,'') as descr from operatori order by cognome,login,nome"
            [oR] = oConnection.ExecuteQuery(cSQL)

            vMenu = New Collection

            vMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Tutti gli operatori", "IDOPERATORE_0#Tutti gli operatori", vMenu.Count))

            While Not [oR].EOF
                vMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu([oR].Fields("descr").Value.ToString, "IDOPERATORE_" & [oR].Fields("idoperatore").Value.ToString.Trim & "#" & [oR].Fields("descr").Value.ToString.Trim, vMenu.Count))
                [oR].MoveNext()
            End While

            [oR].Close()


            cRetSelect = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Operatore", "Selezionare un operatore", vMenu, True, New Font(Font.Name, 12, FontStyle.Bold))

            If cRetSelect.Trim <> "" Then
                If cRetSelect.StartsWith("IDOPERATORE_") Then
                    If cRetSelect.Contains("#") Then
                        nIdOperatoreFilter = Long.Parse(cRetSelect.Replace("IDOPERATORE_", "").Split("#")(0))
                        btnOperatore.Text = cRetSelect.Replace("IDOPERATORE_", "").Split("#")(1)
                    Else
                        nIdOperatoreFilter = Long.Parse(cRetSelect.Replace("IDOPERATORE_", ""))
                    End If
                    LoadGrid()
                End If
            End If


        Catch ex As Exception
        End Try


        SetFocusOnKey()

    End Sub

    Private Sub btnNumeroDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNumeroDoc.Click
        ShowNumeroDoc()
    End Sub

    ''' <summary>
    ''' Disables the search buttons and the grid and opens the number-entry panel. Digits then
    ''' collect in lblSearchNumDoc, either from the on-screen keyboard (CaptureKeybordButtonPressed)
    ''' or from the physical keyboard (frmListaDoc_KeyPress). Both paths close the panel again.
    ''' </summary>
    Private Sub ShowNumeroDoc()

        pnlSearch.Enabled = False
        pnlGrid.Enabled = False
        lblSearchNumDoc.Text = ""
        nIdDocFilter = 0
        pnlNumeroDoc.Visible = True
        pnlNumeroDoc.BringToFront()
        lblSearchNumDoc.Focus()

    End Sub

    ''' <summary>
    ''' "DELETE" cancels the whole entry and closes the panel; it does not remove just one
    ''' character. "ENTER" closes the panel and reloads the grid only when the text parses to an id
    ''' above 0. Any other key's ValueChar is appended to the typed text.
    ''' </summary>
    Private Sub CaptureKeybordButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto)
        If oTasto.ValueChar = "DELETE" Then
            nIdDocFilter = 0
            pnlSearch.Enabled = True
            pnlGrid.Enabled = True
            pnlNumeroDoc.Visible = False
            lblSearchNumDoc.Text = ""
        ElseIf oTasto.ValueChar = "ENTER" Then
            nIdDocFilter = 0
            pnlSearch.Enabled = True
            pnlGrid.Enabled = True
            pnlNumeroDoc.Visible = False
            If IsNumeric(lblSearchNumDoc.Text) Then
                Long.TryParse(lblSearchNumDoc.Text, nIdDocFilter)
            End If
            lblSearchNumDoc.Text = ""
            If nIdDocFilter > 0 Then
                LoadGrid()
            End If
        Else
            lblSearchNumDoc.Text &= oTasto.ValueChar
        End If

    End Sub

    Private Sub frmListaDoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub

    ''' <summary>
    ''' Keeps the keyboard focus on the search label, so typed characters keep reaching the number
    ''' search. Any focus error is ignored.
    ''' </summary>
    Private Sub SetFocusOnKey()
        Try
            lblSearchNumDoc.Focus()
            lblSearchNumDoc.Select()
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Acts only while the number panel is visible. Characters collect until a CR or LF closes the
    ''' panel. Only text made of digits and spaces is looked up. If Long.Parse fails, for example on
    ''' "12 34" or on a number too big for Long, the text is tried as a tax-free reference, and a
    ''' message is shown when that finds nothing too.
    ''' </summary>
    Private Sub frmListaDoc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        e.Handled = False
        If pnlNumeroDoc.Visible Then
            If e.KeyChar = vbCr OrElse e.KeyChar = vbLf OrElse e.KeyChar = vbCr & vbLf Then
                nIdDocFilter = 0
                pnlSearch.Enabled = True
                pnlGrid.Enabled = True
                pnlNumeroDoc.Visible = False
                Dim oRegex As New System.Text.RegularExpressions.Regex("^[0-9 ]+$")
                If oRegex.IsMatch(lblSearchNumDoc.Text) Then
                    Try
                        nIdDocFilter = Long.Parse(lblSearchNumDoc.Text)
                    Catch ex As Exception
                        nIdDocFilter = GetIdDocFromRiferimento(lblSearchNumDoc.Text)
                        If nIdDocFilter = 0 Then
                            ClassiInterfaccia.BoxMsgBox.Message("Nessun documento trovato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End Try
                End If
                lblSearchNumDoc.Text = ""
                If nIdDocFilter > 0 Then
                    LoadGrid()
                End If
            Else
                lblSearchNumDoc.Text &= e.KeyChar
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the document id the tax-free provider links to the reference, or 0 when there is no
    ''' provider or it throws.
    ''' </summary>
    Private Function GetIdDocFromRiferimento(ByVal cRif As String) As Long
        Dim nRet As Long = 0

        If nRet = 0 Then
            If Not oTaxFreeProvider Is Nothing Then
                Try
                    nRet = oTaxFreeProvider.CheckRifDocumentoIsTaxFree(cRif)
                Catch ex As Exception
                End Try
            End If
        End If


        Return nRet
    End Function

    ''' <summary>
    ''' Focus is pulled straight back to the search label whenever it leaves it.
    ''' </summary>
    Private Sub lblSearchNumDoc_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSearchNumDoc.LostFocus
        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' The select button hands the focus back to the search label as soon as it gets it, so the
    ''' number search still receives keys.
    ''' </summary>
    Private Sub btnSelectDoc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectDoc.GotFocus
        SetFocusOnKey()
    End Sub

    Private Sub btnSelectDocVendita_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' Closes the modal form with OK only while a document is previewed; with none, the click does
    ''' nothing.
    ''' </summary>
    Private Sub btnSelectDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDoc.Click
        If IdDocSelected > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


End Class
End Namespace
