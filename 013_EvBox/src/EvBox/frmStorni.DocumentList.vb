' A form partial that lists confirmed receipt documents and loads the chosen one into a detail
' panel. The constructor reads workstation properties into the filter and permission fields,
' probes a second database for a table, and picks an electronic-invoice module. On first
' activation, and after each "last", "today", "yesterday" or calendar button, the code sets
' Ultimo/Giorno and calls LoadGrid. LoadGrid builds the query from those fields, binds the grid
' and loads the newest row. After that, grid clicks and the custom scrollbar move the selection.
' ResetDocumento clears the detail panel before each reload.
Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' When True, LoadGrid limits the list to the single document returned by GetLastDocumento
    ''' instead of a whole day; it is set through the Ultimo property, which also moves Giorno to
    ''' now.
    ''' </summary>
    Private lUltimo As Boolean = False
    ''' <summary>
    ''' Lets the Activated handler load the grid only on the first activation, not every time the
    ''' form regains focus.
    ''' </summary>
    Private lFirstTime As Boolean = True
    Private nDirectionTimer As Byte = 0
    Private nIdDocCorrente As Long = 0
    Private cDescTipoDocumento As String = ""

    ''' <summary>
    ''' A value of 0 means no workstation filter. It starts as the client's ID, and LoadGrid forces
    ''' it back to that ID whenever same-workstation reversal is enabled.
    ''' </summary>
    Private nIdPostazioneFilter As Long = 0
    ''' <summary>
    ''' A value of 0 means no operator filter. It starts as the logged-in operator, and LoadGrid
    ''' forces it back when same-operator reversal is enabled.
    ''' </summary>
    Private nIdOperatoreFilter As Long = 0
    'Usato per filtrare il documento
    ''' <summary>
    ''' Document whose lines the grid shows. 0 means none, and LoadGrid is only called when it is
    ''' above 0.
    ''' </summary>
    Private nIdDocFilter As Long = 0
    ''' <summary>
    ''' A value of 0 means LoadGrid adds no session join. It is set from the client session only
    ''' when the same-session flag is on, and reset to 0 otherwise.
    ''' </summary>
    Private nIdSessioneFilter As Long = 0

    Private nIdVendSelected As Long = 0
    ''' <summary>
    ''' Recreated empty by ResetDocumento, so it never carries entries over from a previously loaded
    ''' document.
    ''' </summary>
    Private oListIdVendSelected As New SortedList
    ''' <summary>
    ''' Each of these three flags is True only when the matching workstation property reads exactly
    ''' "ABILITATO"; a missing property defaults to "DISABILITATO" and leaves the flag False.
    ''' </summary>
    Private lCanStornoDocumentiStessaPOSTAZIONE As Boolean = False
    Private lCanStornoDocumentiStessoOPERATORE As Boolean = False
    Private lCanStornoDocumentiStessaSESSIONE As Boolean = False
    ''' <summary>
    ''' Parsed from STORNO_CONTROLLO_GIORNI; it stays 0 when the property is not numeric or there is
    ''' no client.
    ''' </summary>
    Private nGiorniControlloStorno As Long = 0
    ''' <summary>
    ''' True only when the EVO_TRANSACTION table is found through the second connection; any error
    ''' during that probe leaves it False.
    ''' </summary>
    Private lWriteDetailsOnCinema As Boolean = False

    Private cNotaStornoDocumento As String = ""

    Private cTnsConnessioneCinema As String = ""
    Private lScaricoImmediato As Boolean = False
    ''' <summary>
    ''' Stock category whose description labels the returns button, for example 6 when
    ''' FLG_EDIT_CATGIACENZA is disabled.
    ''' </summary>
    Private nContoResi As Long = 0
    Private nIdDocStorno As Long = 0
    Private nIdDocSospeso As Long = 0

    Private nIdClientePerStorno As Long = 0
    Private IdExpEF_Documento As Long = 0

    ''' <summary>
    ''' Connection must be assigned before ExtractTnsNameFromConnectionString runs, because that
    ''' function reads oConnection; the order below keeps it so.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal ClientPc As ClassiInterfaccia.ClientPC, ByVal Operatore As clsOperatoreBox, ByVal PrinterFiscale As Printers.IPrinterFiscale, ByVal OperatoreAutorizzato As clsOperatoreBox, ByVal TaxFreeProvider As ClassiArticolo.ClassiArticoli.ITaxFreeProvider)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oBackupImageStorni = pctStorni.Image
        nGiorniControlloStorno = 0
        Me.Connection = Connection
        oClientPc = ClientPc
        oOperatore = Operatore
        oPrinterFiscale = PrinterFiscale

        ' Operator and workstation default to the current ones, so the first list shows only this
        ' operator's documents from this till.
        If oOperatore IsNot Nothing Then
            nIdOperatoreFilter = oOperatore.IdOperatore
            btnOperatore.Text = oOperatore.Descrizione
        End If

        If (oClientPc IsNot Nothing) Then
            nIdPostazioneFilter = oClientPc.ClientID
            btnCassa.Text = oClientPc.Descr
        End If

        ' Going through the property also sets Giorno to now and writes the "last document issued"
        ' label before the grid ever loads.
        Ultimo = True
        lFirstTime = True

        If (oClientPc IsNot Nothing) Then
            lCanStornoDocumentiStessaPOSTAZIONE = oClientPc.GetProprieta("STORNO_STESSA_POSTAZIONE", "DISABILITATO") = "ABILITATO"
            lCanStornoDocumentiStessoOPERATORE = oClientPc.GetProprieta("STORNO_STESSO_OPERATORE", "DISABILITATO") = "ABILITATO"
            lCanStornoDocumentiStessaSESSIONE = oClientPc.GetProprieta("STORNO_STESSA_SESSIONE", "DISABILITATO") = "ABILITATO"
            lScaricoImmediato = oClientPc.ProprietaGenerali.GetProprieta("FLG_SCARICO_IMMEDIATO", "DISABILITATO") = "ABILITATO"
            ' Example: with category editing enabled and MAGAZZINO_RESI_CLIENTE = "x", TryParse
            ' fails and the account becomes 4; with editing disabled it is always 6.
            If oClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO" Then
                If Not Long.TryParse(oClientPc.ProprietaGenerali.GetProprieta("MAGAZZINO_RESI_CLIENTE", "4"), nContoResi) Then
                    nContoResi = 4
                End If
            Else
                nContoResi = 6
            End If
            ' Builds a category object from nContoResi only to read its description for the
            ' two-line button caption.
            btnCatGiacenza.Text = "Reso in" & vbCrLf & New ClassiArticolo.ClassiArticoli.clsCategoriaGiacenza(nContoResi, Me.Connection).Descr
            If Not Long.TryParse(oClientPc.GetProprieta("STORNO_CONTROLLO_GIORNI", "0"), nGiorniControlloStorno) Then
                nGiorniControlloStorno = 0
            End If
        End If

        ' When reversal is limited to the current session, picking another day makes no sense, so
        ' the day-browsing buttons are disabled.
        If lCanStornoDocumentiStessaSESSIONE Then
            btnIeri.Enabled = False
            btnCalendario.Enabled = False
        End If

        Try
            Dim oSql As Object = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'EVO_TRANSACTION'"

            ' The second connection is opened with the same data source name as the main
            ' connection string.
            cTnsConnessioneCinema = ExtractTnsNameFromConnectionString()

            Dim oRs As Priradex.Data.IRecordSet = frmBoxBar.GetConnessioneCinema("", cTnsConnessioneCinema).ExecuteQuery(oSql)
            ' An empty result means the table is absent, so details are not written there.
            If oRs.EOF Then
                lWriteDetailsOnCinema = False
            Else
                lWriteDetailsOnCinema = True
            End If
            oRs.Close()
        Catch ex As Exception
            lWriteDetailsOnCinema = False
        End Try
        Me.oOperatoreAutorizzato = OperatoreAutorizzato

        Me.oTaxFreeProvider = TaxFreeProvider

        AddHandler UsrKeyboardNumeric.ButtonPressed, AddressOf CaptureKeybordButtonPressed

        'ATTIVAZIONE FATTURE ELETTRONICHE
        'INIZIALIZZO L'OGGETTO PER LA FATTURA ELETTRONICA
        Try
            ' The code takes the first module that lists the electronic-invoice print action and
            ' accepts normal receipts. Errors inside one module are swallowed, so the loop moves
            ' on to the next module. If none matches, FatturaElettronicaProvider keeps whatever
            ' value it already had.
            Dim enumModuli As IDictionaryEnumerator = ClassiAnagrafica.clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(Me.Connection, ClassiAnagrafica.defCheckAnagraficaActions.STAMPA_FATTURA_ELETTRONICA).GetEnumerator

            Do While enumModuli.MoveNext
                Dim elemento As DictionaryEntry = DirectCast(enumModuli.Current, DictionaryEntry)

                Try

                    Dim oItemCheck As ClassiAnagrafica.ICheckDatiAnagrafici = DirectCast(elemento.Value, ClassiAnagrafica.ICheckDatiAnagrafici)
                    Dim aAnagraficaActions As List(Of ClassiAnagrafica.defCheckAnagraficaActions) = oItemCheck.ActionsEnabled(Me.Connection)
                    Dim aTipoDocumentiAbilitati As List(Of Long) = oItemCheck.GetTypeDocumentsEnabled

                    If aAnagraficaActions IsNot Nothing AndAlso aAnagraficaActions.Count > 0 AndAlso aAnagraficaActions.Contains(ClassiAnagrafica.defCheckAnagraficaActions.STAMPA_FATTURA_ELETTRONICA) AndAlso _
                        aTipoDocumentiAbilitati IsNot Nothing AndAlso aTipoDocumentiAbilitati.Contains(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE) Then
                        'Controlla se le tipologie di documenti sono abilitate.
                        FatturaElettronicaProvider = oItemCheck
                        Exit Do
                    End If

                Catch ex As Exception

                End Try

            Loop

        Catch ex As Exception

        End Try
        'FINE BLOCCO ATTIVAZIONE FATTURAZIONE ELETTRONICA

    End Sub

    ''' <summary>
    ''' Returns the uppercased text after the last "DATA SOURCE=" up to the next semicolon, or ""
    ''' when the key is absent. Example: "User Id=u;Data Source=orcl;Pooling=true" becomes "ORCL".
    ''' </summary>
    Private Function ExtractTnsNameFromConnectionString() As String
        ExtractTnsNameFromConnectionString = ""
        If oConnection.ConnectionString.Trim.ToUpper.Contains("DATA SOURCE=") Then
            ' 12 is the length of "DATA SOURCE=", so Substring starts right after the equals sign.
            Dim cTns As String = oConnection.ConnectionString.Trim.ToUpper.Substring(oConnection.ConnectionString.Trim.ToUpper.LastIndexOf("DATA SOURCE=") + 12)
            If cTns.Contains(";") Then
                cTns = cTns.Split(";"c)(0)
            End If
            ExtractTnsNameFromConnectionString = cTns
        End If

    End Function

    Private Sub frmStorni_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If lFirstTime Then
            lFirstTime = False
            LoadGrid()
            ' Refresh and DoEvents let the freshly loaded grid paint before ShowNumeroDoc takes
            ' over.
            If oClientPc IsNot Nothing AndAlso oClientPc.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_BARCODE_IDDOC", "DISABILITATO") = "ABILITATO" Then
                Me.Refresh()
                My.Application.DoEvents()
                ShowNumeroDoc()
            End If
        End If
    End Sub

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Connection = oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting True also resets Giorno to the current time. The day buttons therefore write lUltimo
    ''' directly, so that their own Giorno value is not overwritten.
    ''' </summary>
    Private Property Ultimo() As Boolean
        Get
            Ultimo = lUltimo
        End Get
        Set(ByVal Value As Boolean)
            lUltimo = Value
            If lUltimo Then
                Giorno = Now
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter also rewrites lblGiorno, prefixing the translated "last document" text while
    ''' Ultimo is True.
    ''' </summary>
    Private Property Giorno() As Date
        Get
            Giorno = dGiorno
        End Get
        Set(ByVal Value As Date)
            dGiorno = Value
            If Ultimo Then
                lblGiorno.Text = ClassiInterfaccia.clsCulturMessages.Translate("Ultimo documento emesso") & " " & Format(dGiorno, "dddd dd MMMM yyyy")
            Else
                lblGiorno.Text = Format(dGiorno, "dddd dd MMMM yyyy")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the document query from the current filter fields, binds the result to dgvDoc with
    ''' fixed columns, and loads the newest document into the detail panel.
    ''' </summary>
    Private Sub LoadGrid()
        ResetDocumento()
        Dim oColonna As System.Windows.Forms.DataGridViewTextBoxColumn

        Dim nIdDocLast As Long = 0
        Try
            Me.UseWaitCursor = True
            My.Application.DoEvents()

            Dim cSql As String = ""

            ' The previous recordset is the grid's data source, so it is closed before being
            ' replaced; close errors are ignored.
            If oRSDocumenti IsNot Nothing Then
                Try
                    oRSDocumenti.Close()
                Catch ex As Exception

                End Try
            End If

            ' The permission flags override any filter chosen earlier, so a restricted user cannot
            ' widen the list.
            If lCanStornoDocumentiStessaPOSTAZIONE AndAlso oClientPc IsNot Nothing Then
                nIdPostazioneFilter = oClientPc.ClientID
            End If

            If lCanStornoDocumentiStessoOPERATORE AndAlso oOperatore IsNot Nothing Then
                nIdOperatoreFilter = oOperatore.IdOperatore
            End If

            If lCanStornoDocumentiStessaSESSIONE Then
                If oClientPc IsNot Nothing Then
                    If oClientPc.Sessione IsNot Nothing Then
                        nIdSessioneFilter = oClientPc.Sessione.IdSessione
                    End If
                End If
            Else
                'SE NON FILTRO PER SESSIONE IDSESSIONE = 0
                nIdSessioneFilter = 0
            End If

            ' Subquery p adds a synthetic workstation 0, "Sconosciuta", and the join uses
            ' nvl(d.idpostazione,0), so documents without a workstation still appear with that
            ' name.
            cSql = cSql & " select "
            cSql = cSql & " d.iddoc,"
            cSql = cSql & " nvl(p.descr,'Sconosciuta') as postazione,"
            cSql = cSql & " d.data_ins as data_ord,"
            cSql = cSql & " to_char(d.data_ins,'DD-MM-YYYY') as data_ins, "
            cSql = cSql & " to_char(d.data_ins,'HH24.MI') as ora_ins "
            cSql = cSql & " from"
            cSql = cSql & " (select 0 as idpostazione, 'Sconosciuta' as descr from dual union all select idpostazione, descr from postazioni) p,"
            cSql = cSql & " documenti d  "
            If nIdSessioneFilter > 0 Then
                cSql = cSql & " ,mm_sessioni_documenti sd"
            End If
            cSql = cSql & " where"
            ' A document filter selects one iddoc and skips the date, workstation and operator
            ' conditions below. State 0, the type list and the session join still apply.
            If nIdDocFilter > 0 Then
                cSql = cSql & " d.iddoc = " & nIdDocFilter.ToString
                cSql = cSql & " and"
            End If

            cSql = cSql & " d.idstato = 0"
            cSql = cSql & " and"
            cSql = cSql & " ("
            cSql = cSql & "  d.idtip_doc = " & ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
            cSql = cSql & "  or "
            cSql = cSql & "  d.idtip_doc = " & ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoSospesoScontrino
            cSql = cSql & "  or "
            cSql = cSql & "  d.idtip_doc = " & ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
            cSql = cSql & " )"

            ' Example: when lUltimo is True and the overall highest receipt is 812 but
            ' nIdPostazioneFilter points to another till, the two conditions exclude each other
            ' and the grid is empty. If GetLastDocumento returns 0, the grid is also empty.
            If nIdDocFilter = 0 Then
                If lUltimo Then
                    nIdDocLast = GetLastDocumento()
                    cSql = cSql & " and "
                    cSql = cSql & " d.iddoc = " & nIdDocLast.ToString
                Else
                    cSql = cSql & " and "
                    ' The chosen day is sent as a dd-MM-yyyy string and converted back with the
                    ' matching Oracle mask.
                    cSql = cSql & " d.data_ins like to_date('" & Format(dGiorno, "dd-MM-yyyy") & "','DD-MM-YYYY')"
                End If
                If nIdPostazioneFilter > 0 Then
                    cSql = cSql & " and "
                    cSql = cSql & " d.idpostazione = " & nIdPostazioneFilter.ToString
                End If
                If nIdOperatoreFilter > 0 Then
                    cSql = cSql & " and "
                    cSql = cSql & " d.idoperatore = " & nIdOperatoreFilter.ToString
                End If
            End If
            cSql = cSql & " and "
            cSql = cSql & " nvl(d.idpostazione,0) = p.idpostazione(+)"
            If nIdSessioneFilter > 0 Then
                cSql = cSql & " and sd.idsessione = " & nIdSessioneFilter.ToString
                cSql = cSql & " and d.iddoc = sd.iddoc"
            End If
            ' Ordering by insertion time descending puts the newest document in the first row,
            ' which is the one loaded automatically below.
            cSql = cSql & " group by"
            cSql = cSql & " d.iddoc,"
            cSql = cSql & " d.data_ins,"
            cSql = cSql & " nvl(p.descr,'Sconosciuta'),"
            cSql = cSql & " to_char(d.data_ins,'DD-MM-YYYY'), "
            cSql = cSql & " to_char(d.data_ins,'HH24.MI')"

            cSql = cSql & " order by"
            cSql = cSql & " d.data_ins desc"

            ' The document filter is one-shot: clearing it here makes the next reload return to
            ' the day/last-document filters.
            nIdDocFilter = 0

            oRSDocumenti = Connection.ExecuteQuery(cSql)

            ' Columns are cleared after binding and rebuilt by hand. Each DataPropertyName must
            ' match the uppercase aliases in the select. IDDOC must stay first because
            ' GetIdDocSelected reads cell 0.
            dgvDoc.DataSource = oRSDocumenti
            dgvDoc.Columns.Clear()
            oColonna = New DataGridViewTextBoxColumn
            oColonna.DataPropertyName = "IDDOC"
            oColonna.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("N°")
            oColonna.Visible = True
            oColonna.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColonna.Width = 67
            oColonna.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvDoc.Columns.Add(oColonna)

            oColonna = New DataGridViewTextBoxColumn
            oColonna.DataPropertyName = "POSTAZIONE"
            oColonna.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Postazione")
            oColonna.Visible = True
            oColonna.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColonna.Width = 67
            oColonna.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvDoc.Columns.Add(oColonna)

            oColonna = New DataGridViewTextBoxColumn
            oColonna.DataPropertyName = "DATA_INS"
            oColonna.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Data")
            oColonna.Visible = True
            oColonna.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColonna.Width = 75
            oColonna.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvDoc.Columns.Add(oColonna)

            oColonna = New DataGridViewTextBoxColumn
            oColonna.DataPropertyName = "ORA_INS"
            oColonna.HeaderText = ClassiInterfaccia.clsCulturMessages.Translate("Ora")
            oColonna.Visible = True
            oColonna.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColonna.Width = 41
            oColonna.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvDoc.Columns.Add(oColonna)

            ' The recordset is positioned on its first row, the newest document, so that one is
            ' shown without a click.
            If oRSDocumenti.RecordCount > 0 Then
                LoadDocumento(oRSDocumenti.Fields("Iddoc").Value)
            End If

        Catch ex As Exception
            ' On any failure the grid is unbound and the message shown. The Finally block still
            ' resizes the scrollbar, now with zero rows.
            dgvDoc.DataSource = Nothing
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        Finally
            Me.UseWaitCursor = False
            ' SizeView is the visible pixel height below the headers and SizeCtrl the total row
            ' height. The bar is refreshed twice with message pumping so it picks up the final
            ' layout.
            vScrollDoc.SizeView = dgvDoc.Height - dgvDoc.ColumnHeadersHeight
            vScrollDoc.SizeCtrl = dgvDoc.RowCount * dgvDoc.RowTemplate.Height
            vScrollDoc.RefreshBar()
            My.Application.DoEvents()
            vScrollDoc.RefreshBar()
            My.Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Maps a scrollbar position proportionally to a row index and selects that row. Example: 20
    ''' rows of height 30 give SizeCtrl 600, so value 300 selects row 300*20/600 = 10; values past
    ''' the end clamp to row 19.
    ''' </summary>
    Private Sub ScrollDocuments(ByVal nNewValue As Single) Handles vScrollDoc.ValueChanged
        Dim nLineSel As Integer = 0

        nLineSel = nNewValue * dgvDoc.RowCount / vScrollDoc.SizeCtrl
        If nLineSel < 0 Then
            nLineSel = 0
        End If
        If nLineSel > dgvDoc.RowCount - 1 Then
            nLineSel = dgvDoc.RowCount - 1
        End If

        dgvDoc.ClearSelection()
        dgvDoc.CurrentCell = dgvDoc.Rows(nLineSel).Cells(0)
        dgvDoc.CurrentRow.Selected = True

    End Sub


    ''' <summary>
    ''' Returns the highest iddoc among confirmed receipts across all workstations, or 0 when there
    ''' are none, the maximum is null, or the query fails.
    ''' </summary>
    Private Function GetLastDocumento(Optional ByVal IdPostazione As Long = 0) As Long
        GetLastDocumento = 0
        Try
            Dim cSql As String = ""
            Dim oRS As Priradex.Data.IRecordSet = Nothing


            cSql = "select max(iddoc) as ultimo from documenti where "
            cSql = cSql & " idstato = 0"
            cSql = cSql & " and"
            cSql = cSql & " ("
            cSql = cSql & "  idtip_doc = " & ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
            cSql = cSql & "  or "
            cSql = cSql & "  idtip_doc = " & ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoSospesoScontrino
            cSql = cSql & "  or "
            cSql = cSql & "  idtip_doc = " & ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
            cSql = cSql & " )"

            oRS = Connection.ExecuteQuery(cSql)
            If Not oRS.EOF Then
                ' max() returns one row with a null value when nothing matches, so null is checked
                ' rather than relying on EOF alone.
                If Not oRS.Fields("ultimo").IsNull Then
                    GetLastDocumento = oRS.Fields("ultimo").Value
                End If
            End If
            oRS.Close()
        Catch
            GetLastDocumento = 0
        End Try
    End Function

    Private Sub btnUltimoScontrino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUltimoScontrino.Click
        Ultimo = True
        LoadGrid()
        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' lUltimo is cleared first so the Giorno setter writes a plain date label without the
    ''' last-document prefix.
    ''' </summary>
    Private Sub btnOggi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOggi.Click
        lUltimo = False
        Giorno = Now
        LoadGrid()
        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' Yesterday is now minus one day; only the date part matters because LoadGrid formats it as
    ''' dd-MM-yyyy.
    ''' </summary>
    Private Sub btnIeri_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIeri.Click
        lUltimo = False
        Giorno = Now.AddDays(-1)
        LoadGrid()
        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' The grid reloads only when the calendar returns OK, but lUltimo has already been cleared
    ''' either way.
    ''' </summary>
    Private Sub btnCalendario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalendario.Click
        lUltimo = False
        Dim frmCalendario As New frmCalend
        frmCalendario.StartPosition = FormStartPosition.CenterScreen
        If frmCalendario.ShowDialog = Windows.Forms.DialogResult.OK Then
            Giorno = frmCalendario.DaySelected
            LoadGrid()
        End If
        SetFocusOnKey()
    End Sub


    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The grid is disabled while the document loads, so repeated clicks cannot start overlapping
    ''' loads; rows whose ID reads as 0 are ignored.
    ''' </summary>
    Private Sub dgvDoc_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDoc.CellClick
        If dgvDoc.SelectedRows.Count > 0 Then
            dgvDoc.Enabled = False
            dgvDoc.CurrentRow.Selected = True
            Dim nIdDoc As Long = GetIdDocSelected()
            If nIdDoc > 0 Then
                LoadDocumento(nIdDoc)
            End If
            dgvDoc.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Cell 0 is the IDDOC column. The result is 0 when nothing is selected or the value cannot be
    ''' converted.
    ''' </summary>
    Private Function GetIdDocSelected() As Long
        GetIdDocSelected = 0
        Try
            GetIdDocSelected = dgvDoc.SelectedRows(0).Cells(0).Value
        Catch ex As Exception
            GetIdDocSelected = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the detail panel to its empty state: original image, no current document or selected
    ''' lines, default captions, auto-scroll stopped.
    ''' </summary>
    Private Sub ResetDocumento()
        pctStorni.Image = oBackupImageStorni

        nIdDocCorrente = 0

        nIdVendSelected = 0
        oListIdVendSelected = New SortedList
        cDescTipoDocumento = ""

        lblTitDoc.Text = "Documento"
        lblRifNumDoc.Text = ""
        lblRifDatDoc.Text = ""
        lblRifOraDoc.Text = ""

        StopTimerAutoScroll()


        ' Click handlers are detached from every line label before the controls are cleared, so
        ' the discarded labels keep no reference to this form's handler.
        For Each oPanel As Panel In pnlScontrinoInside.Controls
            For Each Itm As Windows.Forms.Label In oPanel.Controls
                RemoveHandler Itm.MouseClick, AddressOf CaptureLabelCellRigaScontrinoMouse
            Next
        Next

        ' The scroll panel is laid out below the receipt header and left of the receipt scrollbar.
        ' The inner panel restarts at the origin with the same size.
        pnlScrollScontrino.Left = 0
        pnlScrollScontrino.Top = pnlHeaderScontrino.Bottom
        pnlScrollScontrino.Height = pnlScontrino.Height - pnlScrollScontrino.Top
        pnlScrollScontrino.Width = pnlScontrino.Width - vScrollScontrino.Width - 1

        pnlScontrinoInside.Controls.Clear()
        pnlScontrinoInside.Location = New System.Drawing.Point(0, 0)
        pnlScontrinoInside.Width = pnlScrollScontrino.Width
        pnlScontrinoInside.Height = pnlScrollScontrino.Height

    End Sub

    ''' <summary>
    ''' Combines the article's extended description and barcode from V_RICERCA_ARTICOLI. Each column
    ''' is checked in user_tab_columns first, so a view without it is skipped instead of raising an
    ''' error.
    ''' </summary>
    Private Function GetDescEstesa(ByVal nIdArticolo As Long) As String
        GetDescEstesa = ""

        Dim cDescEsteMax As String = ""
        Dim cBarcode As String = ""

        Try
            Dim oRSTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select column_name from user_tab_columns where table_name = 'V_RICERCA_ARTICOLI' and column_name='DESCRIZIONE_ESTESA'")
            Dim Existing_Attribute As Boolean = Not oRSTemp.EOF
            oRSTemp.Close()
            If Existing_Attribute Then
                oRSTemp = Connection.ExecuteQuery("select descrizione_estesa from v_ricerca_articoli where idarticolo = :pIDARTICOLO", New Priradex.Data.clsParameters(":pIDARTICOLO", nIdArticolo))
                If Not oRSTemp.EOF Then
                    If Not oRSTemp.Fields("descrizione_estesa").IsNull Then
                        cDescEsteMax = oRSTemp.Fields("descrizione_estesa").Value.ToString

                    End If
                End If
                oRSTemp.Close()
            End If

        Catch ex As Exception
            cDescEsteMax = ""
        End Try

        Try
            Dim oRSTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select column_name from user_tab_columns where table_name = 'V_RICERCA_ARTICOLI' and column_name='BAR_CODE'")
            Dim Existing_Attribute As Boolean = Not oRSTemp.EOF
            oRSTemp.Close()
            If Existing_Attribute Then
                oRSTemp = Connection.ExecuteQuery("select BAR_CODE from v_ricerca_articoli where idarticolo = :pIDARTICOLO", New Priradex.Data.clsParameters(":pIDARTICOLO", nIdArticolo))
                If Not oRSTemp.EOF Then
                    If Not oRSTemp.Fields("BAR_CODE").IsNull Then
                        cBarcode = oRSTemp.Fields("BAR_CODE").Value.ToString

                    End If
                End If
                oRSTemp.Close()
            End If

        Catch ex As Exception
            cBarcode = ""
        End Try

        ' Example: description "ABC" and barcode "800" give "ABC " + CRLF + "800"; with only the
        ' barcode the result is "800", and with neither it stays "".
        If cDescEsteMax.Trim <> "" Or cBarcode.Trim <> "" Then
            GetDescEstesa = cDescEsteMax.Trim
            If cBarcode.Trim <> "" Then
                If GetDescEstesa.Trim <> "" Then
                    GetDescEstesa = GetDescEstesa & " " & vbCrLf & cBarcode
                Else
                    GetDescEstesa = cBarcode
                End If
            End If
        End If

    End Function

End Class
End Namespace
