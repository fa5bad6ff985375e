' A WinForms user control for picking or entering one registry record (anagrafica) and its
' address. Typing in a text box refilters a dropdown grid fed by clsAnagraficaSearcher or
' clsSingletonLocalita, and an arrow key or grid click copies the chosen row back into the text
' boxes. The host must call InitSingleAnagrafica with a connection first: it reads the edit flag,
' hooks both background loaders' completion events and binds every grid. The shared flags lAssign
' and lAssignGridRow make TextChanged-driven grid rebuilds skip while code, rather than the user,
' is writing text. The locality, postcode, province and nation pickers fill each other's fields,
' AnagraficaIsValid checks the required fields, and SaveAnagrafica writes the address back into a
' clsAnagrafica and saves it.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports System.Windows.Forms
Imports ClassiInterfaccia

Public Class usrSelectSingleAnagrafica
    ''' <summary>
    ''' Set only by InitSingleAnagrafica. Every grid query, description lookup and clsAnagrafica
    ''' constructor in this control passes it on, so those calls need Init to have run first.
    ''' </summary>
    Private oConnection As IConnection  ' direi puntatore alla connessione al db
    ''' <summary>
    ''' Set to True while code writes text boxes, so the TextChanged handlers do not pop up or
    ''' requery grids. The Assegna routines for CAP, nation and province also refuse to run while it
    ''' is set. Every writer resets it to False in a Finally block or at the end of the routine.
    ''' </summary>
    Private lAssign As Boolean = False
    ''' <summary>
    ''' True only while SelezionaRigaGriglia copies the highlighted cell into its text box. All
    ''' ImpostaGriglia* routines skip while it is set, so the write does not rebind the grid and
    ''' lose the row the user just moved to.
    ''' </summary>
    Dim lAssignGridRow As Boolean = False

    ''' <summary>
    ''' Raised at the end of every Anagrafica setter call, including when the value is Nothing. Code
    ''' that writes oAnagrafica directly, as SaveAnagrafica does for a new record, raises nothing.
    ''' </summary>
    Public Event AnagraficaChanged(ByVal Anagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica)

#Region "Inizializzazione"


    ''' <summary>
    ''' Every search button starts with the placeholder image. CaptureAnagraficaLoaded and
    ''' CaptureSearchLoadFinish swap in the zoom image once the matching background load reports
    ''' that it has finished.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Imposta l'immagine

        btnAnagrafica.Image = My.Resources.rollerForeWHITEbackBLACK
        btnLocalita.Image = My.Resources.rollerForeWHITEbackBLACK
        btnNazione.Image = My.Resources.rollerForeWHITEbackBLACK
        btnProvincia.Image = My.Resources.rollerForeWHITEbackBLACK
        btnCap.Image = My.Resources.rollerForeWHITEbackBLACK
        btnSearchIndirizzo.Image = My.Resources.rollerForeWHITEbackBLACK

    End Sub

#End Region

#Region "Metodi di disegno grafico del control"
    ' Override della funzione per aggiungere rettangolo attorno al control
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' The width and height are reduced by one so the right and bottom edges stay inside the
        ' client area. For example, a 200x30 control gets a rectangle covering pixels 0..199 and
        ' 0..29.
        e.Graphics.DrawRectangle(Pens.DarkGray, New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1))
    End Sub

#End Region

#Region "Property Smart Selezione Anagrafica"
    ''' <summary>
    ''' Backing field of Anagrafica. AssegnaDaAnagrafica and SaveAnagrafica also write it directly,
    ''' which skips the setter's text refresh and its event.
    ''' </summary>
    Dim oAnagrafica As clsAnagrafica = Nothing

    ' Property dell'anagrafica
    Public Property Anagrafica() As clsAnagrafica
        Get
            Return oAnagrafica
        End Get
        Set(ByVal Value As clsAnagrafica)
            oAnagrafica = Value
            ' lAssign is held while the boxes are filled, so txtRagSoc, txtLocalita, txtCap,
            ' txtProvincia and txtNazione do not open their grids. The description labels for
            ' province and nation still refresh, because those calls are not guarded.
            lAssign = True
            If Not oAnagrafica Is Nothing Then
                ' Popola i dati per la visualizzazione
                txtRagSoc.Text = oAnagrafica.Descr
                txtPIazienda.Text = oAnagrafica.PartitaIVA
                txtCFazienda.Text = oAnagrafica.CodFisc

                txtIndirizzo.Text = oAnagrafica.Indirizzo
                txtCivico.Text = oAnagrafica.Civico
                txtLocalita.Text = oAnagrafica.Localita
                txtCap.Text = oAnagrafica.Cap
                txtProvincia.Text = oAnagrafica.Prov
                txtNazione.Text = oAnagrafica.IdNaz
            Else
                ' Svuota i dati della visualizzazione
                txtRagSoc.Text = ""
                txtPIazienda.Text = ""
                txtCFazienda.Text = ""

                txtIndirizzo.Text = ""
                txtCivico.Text = ""
                txtLocalita.Text = ""
                txtCap.Text = ""
                txtProvincia.Text = ""
                txtNazione.Text = ""
            End If

            ' The flag is cleared before the event is raised, so a handler that edits the boxes
            ' gets the normal grid behaviour.
            lAssign = False

            RaiseEvent AnagraficaChanged(oAnagrafica)
        End Set
    End Property

    ' colonna della griglia Anagrafica
    Private Class clsColAnagraficaView
        Public PropertyName As String = ""
        Public Visible As Boolean = False
        Public Headertext As String = ""
        Public Sub New(ByVal PropertyName As String, ByVal Visible As Boolean, ByVal HeaderText As String)
            Me.PropertyName = PropertyName
            Me.Visible = Visible
            Me.Headertext = HeaderText
        End Sub
    End Class

    ''' <summary>
    ''' Rebinds the registry grid, but only when no assignment or keyboard navigation is in progress
    ''' and the shared searcher reports Done. Visible=True expands the grid to its MaximumSize and
    ''' brings it to the front. False only rebinds it, which is how InitSingleAnagrafica calls it.
    ''' </summary>
    Private Sub ImpostaGrigliaAnagrafica(ByVal Visible As Boolean)
        ' Imposta la griglia Anagrafica
        If Not lAssign AndAlso clsAnagraficaSearcher.Done AndAlso Not lAssignGridRow Then

            If Visible Then
                dgvAnagrafica.Size = dgvAnagrafica.MaximumSize
                dgvAnagrafica.Visible = True
                dgvAnagrafica.BringToFront()
            End If

            If txtRagSoc.Text = "" Then
                ' An empty name returns the unfiltered list. Otherwise the rows are filtered by
                ' name prefix and sorted by DESCR, with single quotes doubled: "D'Amico" becomes
                ' DESCR LIKE 'D''Amico*'.
                dgvAnagrafica.DataSource = clsAnagraficaSearcher.GetAnagrafica(oConnection, "", "")
            Else
                dgvAnagrafica.DataSource = clsAnagraficaSearcher.GetAnagrafica( _
                        oConnection, _
                        "DESCR LIKE '" & txtRagSoc.Text.Replace("'", "''") & "*'", _
                        "DESCR")
            End If

            ' The columns are rebuilt on every call. SelezionaRigaGriglia reads cell 1 of this
            ' grid as the name, so DESCR must stay second, right after IDANAGRAFICA.
            dgvAnagrafica.Columns.Clear()
            ' Aggiunge le colonne
            Dim Cols As New SortedList
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDANAGRAFICA", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DESCR", True, "Denominazione"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("PARTITA_IVA", True, "Partita Iva"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("COD_FISC", True, "Codice Fiscale"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("INDIRIZZO", True, "Indirizzo"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("CIVICO", True, "Civico"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("LOCALITA", True, "Località"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("CAP", True, "Cap"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("PROV", True, "Prov."))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDNAZ", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DESCR_NAZIONE", True, "Nazione"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("TELEFONO", True, "Telefono"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("FAX", True, "Fax"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("EMAIL", True, "Email"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("TIPO_ANAGRAFICA", True, "Tipo"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDCATEGORIA", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DESCR_CATEGORIA", True, "Categoria"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDSTATO", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("RAG_SOC", True, "Ragione Sociale"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("NOME", True, "Nome"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("COGNOME", True, "Cognome"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDVALUTA", True, "Valuta"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDIVA", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DESCR_IVA", True, "Aliquota IVA"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDMOD_PAG", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DESCR_MOD_PAG", True, "Modalità di Pagamento"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDCOND_PAG", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DESCR_COND_PAG", True, "Condizioni di Pagamento"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("FIDO", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDANAGRAFICA_SUPERIORE", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DATA_INS", True, "Data Creazione"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("DATA_AGG", True, "Data ultima Modifica"))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDTIPO_GIACENZA", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("IDTIPO_LISTINO", False, ""))
            Cols.Add(Cols.Count, New clsColAnagraficaView("FLAG_NOME_COGNOME", False, ""))

            Dim Col As DataGridViewTextBoxColumn

            Dim oColAnagraficaView As clsColAnagraficaView = Nothing
            For Each kvp As DictionaryEntry In Cols
                oColAnagraficaView = CType(kvp.Value, clsColAnagraficaView)
                Col = New DataGridViewTextBoxColumn
                Col.DataPropertyName = oColAnagraficaView.PropertyName
                ' Visible columns get their header and size to their content. Hidden ones are
                ' still added, so values such as IDANAGRAFICA and IDNAZ stay readable from the row
                ' cells in AssegnaDaAnagrafica.
                If oColAnagraficaView.Visible Then
                    Col.HeaderText = oColAnagraficaView.Headertext
                    Col.Visible = True
                    Col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    dgvAnagrafica.Columns.Add(Col)
                Else
                    Col.HeaderText = ""
                    dgvAnagrafica.Columns.Add(Col)
                    Col.Visible = False
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Caption shown next to the name box. AnagraficaIsValid also appends it to every error
    ''' message, so the host can tell several instances apart.
    ''' </summary>
    Public Property DescrizioneAnagrafica() As String
        Get
            Return lblRagSoc.Text
        End Get
        Set(ByVal Value As String)
            lblRagSoc.Text = Value
        End Set
    End Property

    Public Delegate Sub SetButtonsAnagraficaEnable()
    ''' <summary>
    ''' Handler for the shared clsAnagraficaSearcher.IsFinished event, and also called directly when
    ''' loading is already done. If it is called off the UI thread, it re-invokes itself on the
    ''' control's thread before touching the button.
    ''' </summary>
    Private Sub CaptureAnagraficaLoaded()
        ' aggiorno informazioni utente dopo il caricamento delle anagrafiche
        If Me.InvokeRequired Then
            Me.Invoke(New SetButtonsAnagraficaEnable(AddressOf CaptureAnagraficaLoaded))
        Else
            btnAnagrafica.Enabled = True
            btnAnagrafica.Image = My.Resources.zoom_48
        End If
    End Sub


    Private Sub usrSelectSingleAnagrafica_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The searcher's event is reached through the class name, so it is shared and outlives
        ' this control. Removing the handler keeps a disposed control from being called back.
        RemoveHandler clsAnagraficaSearcher.IsFinished, AddressOf CaptureAnagraficaLoaded
    End Sub

    Private Sub dgvAnagrafica_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvAnagrafica.CellMouseClick
        ' A mouse click on any cell assigns the selected row and closes all grids. The keyboard
        ' path calls the same routine with False.
        AssegnaDaAnagrafica(True)
    End Sub

    ''' <summary>
    ''' Clears oAnagrafica first, so it ends as Nothing when no row is selected or loading fails.
    ''' The loop matches each column by DataPropertyName with a parallel cell counter, so it does
    ''' not depend on column order. Exceptions are swallowed, and lAssign is reset in the Finally
    ''' block.
    ''' </summary>
    Private Sub AssegnaDaAnagrafica(ByVal CloseAndSelectNextControl As Boolean)
        ' Assegna il codigo di Riferimento al Controllo
        oAnagrafica = Nothing
        If dgvAnagrafica.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                Dim oRow As DataGridViewRow = dgvAnagrafica.SelectedRows.Item(0)
                ' Any pending CAP or province correction belongs to the previous address, so both
                ' buttons are hidden before the new record's values arrive.
                AzzeraCorreggiCap()
                AzzeraCorreggiProvincia()
                ' imposto i valori per i controlli
                Dim i As Integer = 0
                For Each col As DataGridViewColumn In dgvAnagrafica.Columns
                    Select Case col.DataPropertyName
                        Case "IDANAGRAFICA"
                            ' Going through the property loads the full record, fills every box
                            ' from it and raises AnagraficaChanged. The remaining cases then
                            ' overwrite the boxes with the grid row's values.
                            Anagrafica = New clsAnagrafica(CLng(oRow.Cells(i).Value), oConnection)
                        Case "DESCR"
                            txtRagSoc.Text = CType(oRow.Cells(i).Value, String)
                        Case "PARTITA_IVA"
                            txtPIazienda.Text = CType(oRow.Cells(i).Value, String)
                        Case "COD_FISC"
                            txtCFazienda.Text = CType(oRow.Cells(i).Value, String)
                        Case "INDIRIZZO"
                            txtIndirizzo.Text = oRow.Cells(i).Value.ToString
                        Case "CIVICO"
                            txtCivico.Text = oRow.Cells(i).Value.ToString
                        Case "LOCALITA"
                            txtLocalita.Text = oRow.Cells(i).Value.ToString
                        Case "CAP"
                            txtCap.Text = oRow.Cells(i).Value.ToString
                        Case "PROV"
                            txtProvincia.Text = oRow.Cells(i).Value.ToString
                        Case "IDNAZ"
                            txtNazione.Text = CType(oRow.Cells(i).Value, String)
                    End Select
                    i += 1
                Next
            Catch ex As Exception
            Finally
                lAssign = False
            End Try

        End If

        ' Only the mouse path closes the grids. During arrow-key navigation the grid stays open,
        ' so the user can keep moving.
        If CloseAndSelectNextControl Then
            NascondiGriglieLocalita()
        End If

    End Sub


    ''' <summary>
    ''' Must be called once, before the control is used. The edit flag is read before the inputs are
    ''' locked. The handler is attached before Done is tested, so a load that finishes right after
    ''' the test still reaches CaptureAnagraficaLoaded.
    ''' </summary>
    Public Sub InitSingleAnagrafica(ByVal Connection As IConnection)
        oConnection = Connection
        GetCanEdit()

        ' When editing is not allowed, the address, VAT and fiscal-code inputs and their buttons
        ' are disabled. The name box and the registry button stay usable, so an existing record
        ' can still be picked.
        If Not lCanEdit Then
            txtIndirizzo.Enabled = False
            txtLocalita.Enabled = False
            txtCivico.Enabled = False
            txtCap.Enabled = False
            txtProvincia.Enabled = False
            txtNazione.Enabled = False
            txtPIazienda.Enabled = False
            txtCFazienda.Enabled = False
            btnSearchIndirizzo.Enabled = False
            btnLocalita.Enabled = False
            btnCap.Enabled = False
            btnProvincia.Enabled = False
            btnNazione.Enabled = False
            btnCheckPI.Enabled = False
        End If

        ' Carica l'anagrafica
        AddHandler clsAnagraficaSearcher.IsFinished, AddressOf CaptureAnagraficaLoaded
        If clsAnagraficaSearcher.Done Then
            CaptureAnagraficaLoaded()
        Else
            ' carica anagrafica
            clsAnagraficaSearcher.Load(oConnection)
        End If
        ' Each instance creates its own locality loader. Until it reports Done, every
        ' locality-related grid routine does nothing.
        oLocSearch = New clsLocalitaSearchBackground(oConnection)
        AddHandler oLocSearch.IsFinished, AddressOf CaptureSearchLoadFinish

        ' Imposta la griglia Anagrafica
        Try
            ImpostaGrigliaAnagrafica(False)

            ImpostaGriglieLocalita()
        Catch ex As Exception
            ' non faccio niente
        End Try

    End Sub

#End Region

#Region "Gestione Multi Anagrafica"

    ''' <summary>
    ''' Starts as True and keeps its last value if GetCanEdit fails.
    ''' </summary>
    Dim lCanEdit As Boolean = True
    ''' <summary>
    ''' Reads the FLG_EDIT_ANAGRAFICA row of PROPRIETA_GENERALI. A missing row or a null VALORE
    ''' means editable. Otherwise editing is allowed only when VALORE is exactly "ABILITATO", so
    ''' "DISABILITATO" or "" disables it. Any exception leaves lCanEdit unchanged.
    ''' </summary>
    Private Function GetCanEdit() As Boolean
        Try
            ' Determina se la maschera è abilitata o meno
            Dim strSQL As String = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(strSQL)
            If oRs.EOF OrElse oRs.Fields("VALORE").IsNull Then
                lCanEdit = True
            Else
                lCanEdit = oRs.Fields("VALORE").Value.ToString = "ABILITATO"
            End If
            oRs.Close()
        Catch ex As Exception
            ' non faccio niente
        End Try
        Return lCanEdit
    End Function


    Private Sub txtRagSoc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRagSoc.GotFocus
        ' Every text box's GotFocus closes all six grids and selects its text, so the next
        ' keystroke replaces the value.
        NascondiGriglieLocalita()
        txtRagSoc.SelectAll()
    End Sub

    Private Sub txtRagSoc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRagSoc.KeyDown
        ' Navighiamo all'interno della griglia
        If e.KeyValue = Keys.Enter Then
            ' ENTER
            Me.SelectNextControl(txtRagSoc, True, True, True, True)
        Else
            ' Cell 1 of the registry grid is DESCR. When a navigation key moves the selection, the
            ' row is assigned at once, but the grid stays open.
            If SelezionaRigaGriglia(e, dgvAnagrafica, txtRagSoc, 1) Then
                AssegnaDaAnagrafica(False)
            End If
        End If
    End Sub

    Private Sub txtRagSoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRagSoc.TextChanged
        ' Requeries on every change. The guard flags inside ImpostaGrigliaAnagrafica turn this
        ' into a no-op during programmatic writes.
        ImpostaGrigliaAnagrafica(True)
    End Sub

    ''' <summary>
    ''' Each tick toggles lblNuovo's visibility, which makes it blink. It shows red "Anagrafica
    ''' Nuova" when there is no record or its id is 0. Otherwise it is yellow and reads "Modificata"
    ''' if any of the eight address, VAT or fiscal-code fields differs from the stored record, and
    ''' "Presente" if none does.
    ''' </summary>
    Private Sub TimerBlink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerBlink.Tick
        If Me.Anagrafica Is Nothing OrElse Me.Anagrafica.IdAnagrafica = 0 Then
            lblNuovo.ForeColor = Color.Red
            lblNuovo.Text = "Anagrafica Nuova"
            lblNuovo.Visible = Not lblNuovo.Visible
        Else
            lblNuovo.ForeColor = Color.Yellow

            If Me.Anagrafica.Indirizzo <> Me.txtIndirizzo.Text OrElse _
                    Me.Anagrafica.Civico <> Me.txtCivico.Text OrElse _
                    Me.Anagrafica.Localita <> Me.txtLocalita.Text OrElse _
                    Me.Anagrafica.Cap <> Me.txtCap.Text OrElse _
                    Me.Anagrafica.Prov <> Me.txtProvincia.Text OrElse _
                    Me.Anagrafica.IdNaz <> Me.txtNazione.Text OrElse _
                    Me.Anagrafica.PartitaIVA <> Me.txtPIazienda.Text OrElse _
                    Me.Anagrafica.CodFisc <> Me.txtCFazienda.Text Then
                lblNuovo.Text = "Anagrafica Modificata"
            Else
                lblNuovo.Text = "Anagrafica Presente"
            End If

            lblNuovo.Visible = Not lblNuovo.Visible
        End If
    End Sub

    Delegate Sub SetButtonsSearchEnabled()
    ''' <summary>
    ''' Handler for the locality loader's IsFinished, marshalled to the UI thread the same way as
    ''' CaptureAnagraficaLoaded. It enables every address button and then disables the inputs again
    ''' when lCanEdit is False, because the enabling here would otherwise undo the lock set by
    ''' InitSingleAnagrafica.
    ''' </summary>
    Private Sub CaptureSearchLoadFinish()
        ' aggiorno informazioni utente dopo il caricamento delle località
        If Me.InvokeRequired Then
            Me.Invoke(New SetButtonsSearchEnabled(AddressOf CaptureSearchLoadFinish))
        Else
            btnSearchIndirizzo.Enabled = True

            btnLocalita.Enabled = True
            btnCap.Enabled = True
            btnProvincia.Enabled = True
            btnNazione.Enabled = True
            btnLocalita.Image = My.Resources.zoom_48
            btnNazione.Image = My.Resources.zoom_48
            btnProvincia.Image = My.Resources.zoom_48
            btnCap.Image = My.Resources.zoom_48
            btnSearchIndirizzo.Image = My.Resources.zoom_48

            If Not lCanEdit Then
                txtIndirizzo.Enabled = False
                txtLocalita.Enabled = False
                txtCivico.Enabled = False
                txtCap.Enabled = False
                txtProvincia.Enabled = False
                txtNazione.Enabled = False
                txtPIazienda.Enabled = False
                txtCFazienda.Enabled = False
                btnSearchIndirizzo.Enabled = False
                btnLocalita.Enabled = False
                btnCap.Enabled = False
                btnProvincia.Enabled = False
                btnNazione.Enabled = False
                btnCheckPI.Enabled = False
            End If
        End If
    End Sub

#End Region

#Region "Property Smart Indirizzi"
    ''' <summary>
    ''' Created in InitSingleAnagrafica. Every ImpostaGriglia* routine for addresses reads its Done
    ''' property, so those routines need Init to have run first.
    ''' </summary>
    Private WithEvents oLocSearch As clsLocalitaSearchBackground

    Private Sub ImpostaGriglieLocalita()
        ' Binds the five address grids without showing them. Each call is skipped until oLocSearch
        ' is Done.
        ImpostaGrigliaProvincia(False)
        ImpostaGrigliaIndirizzo(False)
        ImpostaGrigliaLocalita(False)
        ImpostaGrigliaCap(False)
        ImpostaGrigliaNazione(False)
    End Sub

    ''' <summary>
    ''' Hides the registry grid as well as the five address grids. Every GotFocus handler, toggle
    ''' button and mouse pick therefore leaves at most the one newly shown grid on screen.
    ''' </summary>
    Private Sub NascondiGriglieLocalita()
        dgvAnagrafica.Visible = False
        dgvPROVINCIA.Visible = False
        dgvIndirizzo.Visible = False
        dgvCAP.Visible = False
        dgvLocalita.Visible = False
        dgvNazione.Visible = False
    End Sub

    ''' <summary>
    ''' Capitalises the first letter of each space-separated word and lowercases the rest, so "SAN
    ''' LAZZARO DI SAVENA" becomes "San Lazzaro Di Savena". One-letter words are uppercased, and ""
    ''' returns "". Repeated spaces produce empty words, which still add a separator, so double
    ''' spaces survive.
    ''' </summary>
    Private Function FormatFirstUpperLocalita(ByVal Text As String) As String

        Dim ora As String = ""
        Dim parola As String = ""
        If Trim(Text).Contains(" ") Then
            Dim vociAggregazione() = Split(Trim(Text.ToLower), " ")
            For Each parola In vociAggregazione
                If parola.Length > 1 Then
                    ora = ora & IIf(ora.Trim = "", "", " ") & parola.Substring(0, 1).ToUpper & parola.Substring(1).ToLower
                Else
                    ora = ora & IIf(ora.Trim = "", "", " ") & parola.Substring(0).ToUpper
                End If
            Next
        Else
            parola = Trim(Text)

            If parola.Length > 1 Then
                ora = ora & parola.Substring(0, 1).ToUpper & parola.Substring(1).ToLower
            Else
                ora = ora & parola.Substring(0).ToUpper
            End If

        End If
        Return ora
    End Function

    ''' <summary>
    ''' Lets the arrow and page keys move the highlighted grid row while focus stays in the text
    ''' box. It returns True when it moved or scrolled the selection. In that case it copies cell
    ''' CellIndexValueToAssign of the selected row into the text box, with lAssignGridRow set so the
    ''' copy does not rebind the grid. Any other key returns False and changes nothing.
    ''' </summary>
    Private Function SelezionaRigaGriglia(ByVal e As KeyEventArgs, ByVal oGrid As DataGridView, ByVal oTextBoxToAssign As TextBox, ByVal CellIndexValueToAssign As Integer) As Boolean
        Dim lHandled As Boolean = False
        lAssignGridRow = True
        If oGrid.RowCount > 0 Then
            ' Rows per screen, computed from the first row's height. A 200-pixel grid with
            ' 22-pixel rows gives 9.09. The result is rounded to a whole number wherever it is
            ' used as a row index.
            Dim lVisibleGridRows As Single = CSng(oGrid.ClientRectangle.Height / oGrid.Rows(0).Height)
            If e.Control AndAlso e.KeyCode = Keys.PageUp Then
                ' Prima riga
                oGrid.ClearSelection()
                oGrid.Rows(0).Selected = True
                oGrid.FirstDisplayedScrollingRowIndex = 0
                lHandled = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.PageDown Then
                ' Ultima riga
                oGrid.ClearSelection()
                oGrid.Rows(oGrid.RowCount - 1).Selected = True
                ' Scrolls so the last row sits at the bottom. With 50 rows and 9.09 rows per
                ' screen, the first displayed row is 50 − 9.09 = 40.91, which rounds to 41.
                oGrid.FirstDisplayedScrollingRowIndex = Math.Max(0, oGrid.RowCount - lVisibleGridRows)
                lHandled = True
            ElseIf e.KeyCode = Keys.Down Then
                ' Tasto giu
                If oGrid.SelectedRows.Count = 0 Then
                    ' The first Down press only selects row 0 and counts as handled just if that
                    ' row was off screen. Down on the last row changes nothing.
                    oGrid.Rows(0).Selected = True
                Else
                    If oGrid.SelectedRows(0).Index < oGrid.RowCount - 1 Then
                        oGrid.Rows(oGrid.SelectedRows(0).Index + 1).Selected = True
                        lHandled = True
                    End If
                End If
                If Not oGrid.SelectedRows(0).Displayed Then
                    ' Scrolls so the selected row becomes the last visible one. With row 20 and
                    ' 9.09 rows per screen, 20 − 9.09 + 1 = 11.91 rounds to 12.
                    oGrid.FirstDisplayedScrollingRowIndex = Math.Max(0, oGrid.SelectedRows(0).Index - lVisibleGridRows + 1)
                    lHandled = True
                End If
            ElseIf e.KeyCode = Keys.PageDown Then
                ' Tasto Page Down
                If oGrid.SelectedRows.Count = 0 Then
                    oGrid.Rows(0).Selected = True
                Else
                    ' Jumps one screen ahead only while the target stays before the last row. Near
                    ' the end, PageDown does nothing, and Ctrl+PageDown is the way to reach the
                    ' bottom.
                    If oGrid.SelectedRows(0).Index + lVisibleGridRows < oGrid.RowCount - 1 Then
                        oGrid.Rows(oGrid.SelectedRows(0).Index + lVisibleGridRows).Selected = True
                        lHandled = True
                    End If
                End If
                If Not oGrid.SelectedRows(0).Displayed Then
                    oGrid.FirstDisplayedScrollingRowIndex = Math.Max(0, oGrid.SelectedRows(0).Index - lVisibleGridRows + 1)
                    lHandled = True
                End If
            ElseIf e.KeyCode = Keys.Up Then
                ' Tasto su
                If oGrid.SelectedRows.Count = 0 Then
                    oGrid.Rows(0).Selected = True
                    lHandled = True
                Else
                    If oGrid.SelectedRows(0).Index > 0 Then
                        oGrid.Rows(oGrid.SelectedRows(0).Index - 1).Selected = True
                        lHandled = True
                    End If
                End If
                If Not oGrid.SelectedRows(0).Displayed Then
                    ' When moving up, an off-screen row is scrolled to the top of the grid instead
                    ' of the bottom.
                    oGrid.FirstDisplayedScrollingRowIndex = oGrid.SelectedRows(0).Index
                End If
            ElseIf e.KeyCode = Keys.PageUp Then
                ' Tasto Page Up
                If oGrid.SelectedRows.Count = 0 Then
                    oGrid.Rows(0).Selected = True
                    lHandled = True
                Else
                    ' Jumps one screen back only when the target index is at least 0. Otherwise
                    ' the selection stays where it is.
                    If oGrid.SelectedRows(0).Index - lVisibleGridRows >= 0 Then
                        oGrid.Rows(oGrid.SelectedRows(0).Index - lVisibleGridRows).Selected = True
                        lHandled = True
                    End If
                End If
                If Not oGrid.SelectedRows(0).Displayed Then
                    oGrid.FirstDisplayedScrollingRowIndex = oGrid.SelectedRows(0).Index
                End If
            End If

        End If
        If lHandled Then
            ' Runs only after one of the branches above has selected a row, so SelectedRows(0)
            ' exists here.
            oTextBoxToAssign.Text = oGrid.SelectedRows(0).Cells(CellIndexValueToAssign).Value.ToString
        End If
        lAssignGridRow = False
        Return lHandled

    End Function

#End Region

#Region "Localita"

    ' Cap
    Private Sub AzzeraCorreggiCap()
        ' The CAP correction button doubles as storage: its Text holds the suggested postcode,
        ' which btnCorreggiCap_Click copies into txtCap. Clearing the Text together with hiding
        ' the button drops the suggestion.
        btnCorreggiCap.Text = ""
        btnCorreggiCap.Visible = False
        btnCorreggiCap.Enabled = False
    End Sub

    Private Sub ImpostaCorreggiCap(ByVal Value As String)
        ' Shows a suggested postcode on the button instead of overwriting the user's postcode.
        btnCorreggiCap.Text = Value
        btnCorreggiCap.Visible = True
        btnCorreggiCap.Enabled = True
    End Sub

    ' Provincia
    Private Sub AzzeraCorreggiProvincia()
        ' Same scheme as the CAP button, holding a suggested province code.
        btnCorreggiProvincia.Text = ""
        btnCorreggiProvincia.Visible = False
        btnCorreggiProvincia.Enabled = False
    End Sub

    Private Sub ImpostaCorreggiProvincia(ByVal Value As String)
        btnCorreggiProvincia.Text = Value
        btnCorreggiProvincia.Visible = True
        btnCorreggiProvincia.Enabled = True
    End Sub


#Region "usrIndirizzo"

    Private Sub btnSearchIndirizzo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchIndirizzo.Click
        ' Shows the address grid without hiding the others first and without toggling, unlike the
        ' other search buttons.
        ImpostaGrigliaIndirizzo(True)
    End Sub

    Private Sub txtIndirizzo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIndirizzo.GotFocus
        NascondiGriglieLocalita()
        txtIndirizzo.SelectAll()
    End Sub

    Private Sub txtIndirizzo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIndirizzo.KeyDown
        ' Navighiamo all'interno della griglia
        If e.KeyCode = Keys.Enter Then
            ' ENTER
            Me.SelectNextControl(txtIndirizzo, True, True, True, True)
        Else
            ' Cell 2 of the address grid is INDIRIZZO, after the hidden IDCAP and IDLOCALITA
            ' columns.
            If SelezionaRigaGriglia(e, dgvIndirizzo, txtIndirizzo, 2) Then
                AssegnaDaIndirizzo(False)
            End If
        End If
    End Sub

    Private Sub dgvIndirizzo_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvIndirizzo.CellMouseClick
        AssegnaDaIndirizzo(True)
    End Sub

    ''' <summary>
    ''' Reads fixed cell positions that match the column order built in ImpostaGrigliaIndirizzo: 2
    ''' INDIRIZZO, 3 CAP, 4 LOCALITA, 5 PROVINCIA, 6 NAZIONE. Reordering those columns requires
    ''' changing these indexes. Unlike the locality picker, this overwrites every address field,
    ''' empty or not.
    ''' </summary>
    Private Sub AssegnaDaIndirizzo(ByVal CloseAndSelectNextControl As Boolean)
        If dgvIndirizzo.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                Dim oRow As DataGridViewRow = dgvIndirizzo.SelectedRows.Item(0)

                AzzeraCorreggiCap()
                AzzeraCorreggiProvincia()

                txtIndirizzo.Text = oRow.Cells(2).Value.ToString
                txtLocalita.Text = oRow.Cells(4).Value.ToString
                txtCap.Text = oRow.Cells(3).Value.ToString
                txtProvincia.Text = oRow.Cells(5).Value.ToString
                txtNazione.Text = CType(oRow.Cells(6).Value, String)
            Catch ex As Exception

            Finally
                lAssign = False
            End Try
        End If

        If CloseAndSelectNextControl Then
            NascondiGriglieLocalita()
            ' An address row carries no house number, so a mouse pick moves focus straight to the
            ' civic-number box.
            txtCivico.Select()
            txtCivico.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Binds the address grid, filtered by an INDIRIZZO prefix with single quotes doubled and
    ''' sorted by INDIRIZZO. Visible=True expands it and brings it to the front. Nothing happens
    ''' while an assignment or navigation is running or before the locality loader is Done.
    ''' </summary>
    Private Sub ImpostaGrigliaIndirizzo(ByVal Visible As Boolean)
        ' Imposta la griglia Indirizzo
        If Not lAssign AndAlso oLocSearch.Done AndAlso Not lAssignGridRow Then
            If Visible Then
                dgvIndirizzo.Size = dgvIndirizzo.MaximumSize
                dgvIndirizzo.Visible = True
                dgvIndirizzo.BringToFront()
            End If
            If txtIndirizzo.Text = "" Then
                dgvIndirizzo.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "", "")
            Else
                dgvIndirizzo.DataSource = clsSingletonLocalita.GetLocalita( _
                        oConnection, _
                        "INDIRIZZO", _
                        "INDIRIZZO LIKE '" & txtIndirizzo.Text.Replace("'", "''") & "%'", _
                        "INDIRIZZO")
            End If

            dgvIndirizzo.Columns.Clear()


            Dim Col As DataGridViewTextBoxColumn

            ' IDCAP
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDCAP"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                ' The hidden ID columns keep their minimum width and stay bound, so
                ' AssegnaDaIndirizzo can still count cells by position.
                .Width = .MinimumWidth
            End With
            dgvIndirizzo.Columns.Add(Col)

            ' IDLOCALITA
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDLOCALITA"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvIndirizzo.Columns.Add(Col)

            ' Indirizzo
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "INDIRIZZO"
                .HeaderText = "Indirizzo"
                .Visible = True
                ' The street name fills the remaining width, while CAP and locality get fixed
                ' widths of 78 and 100 pixels.
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            dgvIndirizzo.Columns.Add(Col)

            ' Cap
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "CAP"
                .HeaderText = "CAP"
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = 78
            End With
            dgvIndirizzo.Columns.Add(Col)

            ' Localita 
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "LOCALITA"
                .HeaderText = "Localita"
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = 100
            End With
            dgvIndirizzo.Columns.Add(Col)

            ' Provincia
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "PROVINCIA"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvIndirizzo.Columns.Add(Col)

            ' Nazione
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "NAZIONE"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvIndirizzo.Columns.Add(Col)

        End If

    End Sub
#End Region
#Region "usrLocalita"

    Private Sub txtLocalita_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocalita.GotFocus
        NascondiGriglieLocalita()
        txtLocalita.SelectAll()
    End Sub

    Private Sub txtLocalita_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLocalita.KeyDown
        ' Navighiamo all'interno della griglia
        If e.KeyCode = Keys.Enter Then
            ' ENTER
            Me.SelectNextControl(txtLocalita, True, True, True, True)
        Else
            ' Cell 2 of the locality grid is DESCR, after the hidden IDLOCALITA and IDPROVINCIA
            ' columns.
            If SelezionaRigaGriglia(e, dgvLocalita, txtLocalita, 2) Then
                AssegnaDaLocalita(False)
            End If
        End If
    End Sub

    Private Sub dgvLocalita_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvLocalita.CellMouseClick
        AssegnaDaLocalita(True)
    End Sub

    ''' <summary>
    ''' Always takes the locality name. CAP, province and nation are filled only when empty. A CAP
    ''' or province that differs from the picked row is offered through its correction button
    ''' instead of being replaced. The cell indexes follow ImpostaGrigliaLocalita's column order: 2
    ''' DESCR, 3 CAP, 4 PROVINCIA, 5 NAZIONE.
    ''' </summary>
    Private Sub AssegnaDaLocalita(ByVal CloseAndSelectNextControl As Boolean)
        If dgvLocalita.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                Dim oRow As DataGridViewRow = dgvLocalita.SelectedRows.Item(0)
                txtLocalita.Text = oRow.Cells(2).Value.ToString
                AzzeraCorreggiCap()
                AzzeraCorreggiProvincia()

                ' correggo il cap
                If txtCap.Text.Trim = "" Then
                    ' assegno il cap
                    txtCap.Text = oRow.Cells(3).Value.ToString
                ElseIf txtCap.Text <> oRow.Cells(3).Value.ToString Then
                    ' Verifico se il cap è diverso
                    Dim oTbl As DataTable = clsSingletonLocalita.GetLocalita( _
                            oConnection, _
                            "INDIRIZZO", _
                            "INDIRIZZO = '" & txtIndirizzo.Text.Replace("'", "''") & "'", _
                            "")
                    ' se non è presente l'indirizzo ma solo la località verifico il cap standard
                    If oTbl.Rows.Count > 0 AndAlso oTbl.Rows(0).Item(2) <> txtCap.Text Then
                        ' imposto il cap 
                        ImpostaCorreggiCap(oRow.Cells(3).Value.ToString)
                    End If
                End If

                ' correggo la provincia
                If txtProvincia.Text.Trim = "" Then
                    ' assegno la provincia
                    txtProvincia.Text = oRow.Cells(4).Value.ToString
                ElseIf txtProvincia.Text <> oRow.Cells(4).Value.ToString Then
                    ' imposto la provincia 
                    ImpostaCorreggiProvincia(oRow.Cells(4).Value.ToString)
                End If

                ' correggo la nazione
                If txtNazione.Text.Trim = "" Then
                    ' assegno la nazione
                    txtNazione.Text = CType(oRow.Cells(5).Value, String)
                End If

            Catch ex As Exception

            Finally
                lAssign = False
            End Try
        End If

        If CloseAndSelectNextControl Then
            NascondiGriglieLocalita()
            ' With tabStopOnly False, focus moves to the next control in tab order even if that
            ' control has TabStop off.
            Me.SelectNextControl(txtLocalita, True, False, True, True)
        End If
    End Sub

    Private Sub txtLocalita_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocalita.TextChanged
        ' Rebuilds and shows the locality grid while typing. lAssign suppresses this when a picker
        ' writes the box.
        ImpostaGrigliaLocalita(True)
    End Sub

    ''' <summary>
    ''' Binds the locality grid, filtered by a DESCR prefix with quotes doubled and sorted by DESCR.
    ''' The hidden columns keep CAP, province and nation readable by position in AssegnaDaLocalita.
    ''' </summary>
    Private Sub ImpostaGrigliaLocalita(ByVal Visible As Boolean)
        ' Imposta la griglia Localita
        If Not lAssign AndAlso oLocSearch.Done AndAlso Not lAssignGridRow Then
            If Visible Then
                dgvLocalita.Size = dgvLocalita.MaximumSize
                dgvLocalita.Visible = True
                dgvLocalita.BringToFront()
            End If
            If txtLocalita.Text = "" Then
                dgvLocalita.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "", "")
            Else
                dgvLocalita.DataSource = clsSingletonLocalita.GetLocalita( _
                        oConnection, _
                        "LOCALITA", _
                        "DESCR LIKE '" & txtLocalita.Text.Replace("'", "''") & "*'", _
                        "DESCR")
            End If

            dgvLocalita.Columns.Clear()

            ' Aggiunge le colonne

            Dim Col As DataGridViewTextBoxColumn

            ' IDLOCALITA
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDLOCALITA"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvLocalita.Columns.Add(Col)

            ' Provincia
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDPROVINCIA"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvLocalita.Columns.Add(Col)

            ' Localita 
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "DESCR"
                .HeaderText = "Località"
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            dgvLocalita.Columns.Add(Col)

            ' Cap 
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "CAP"
                .HeaderText = "Cap"
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = 78

            End With
            dgvLocalita.Columns.Add(Col)

            ' Provincia
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "PROVINCIA"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvLocalita.Columns.Add(Col)

            ' Nazione
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "NAZIONE"
                .HeaderText = ""
                .Visible = False
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = .MinimumWidth
            End With
            dgvLocalita.Columns.Add(Col)

        End If
    End Sub

#End Region

#Region "usrCap"

    Private Sub txtCap_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCap.GotFocus
        NascondiGriglieLocalita()
        txtCap.SelectAll()
    End Sub

    Private Sub txtCap_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCap.KeyDown
        ' Navighiamo all'interno della griglia
        If e.KeyCode = Keys.Enter Then
            ' ENTER
            Me.SelectNextControl(txtCap, True, True, True, True)
        Else
            ' Cell 0 of the CAP grid is CAP itself.
            If SelezionaRigaGriglia(e, dgvCAP, txtCap, 0) Then
                AssegnaDaCap(False)
            End If
        End If
    End Sub

    Private Sub txtCap_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCap.TextChanged
        ImpostaGrigliaCap(True)
    End Sub

    Private Sub dgvCAP_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCAP.CellMouseClick
        AssegnaDaCap(True)
    End Sub

    ''' <summary>
    ''' Unlike the address and locality pickers, the whole routine is skipped while lAssign is set,
    ''' including closing the grids. It writes the CAP from cell 0, fills the province from cell 1
    ''' (SIGLA) when empty, and offers it as a correction when it differs.
    ''' </summary>
    Private Sub AssegnaDaCap(ByVal CloseAndSelectNextControl As Boolean)
        If Not lAssign Then
            If dgvCAP.SelectedRows.Count > 0 Then
                Try
                    lAssign = True
                    Dim oRow As DataGridViewRow = dgvCAP.SelectedRows.Item(0)
                    txtCap.Text = oRow.Cells(0).Value.ToString
                    AzzeraCorreggiCap()
                    ' correggo la provincia
                    If txtProvincia.Text.Trim = "" Then
                        ' assegno la provincia
                        txtProvincia.Text = oRow.Cells(1).Value.ToString
                    ElseIf txtProvincia.Text <> oRow.Cells(1).Value.ToString Then
                        ' imposto la provincia 
                        ImpostaCorreggiProvincia(oRow.Cells(1).Value.ToString)
                    End If

                Catch ex As Exception

                Finally
                    lAssign = False
                End Try
            End If
            If CloseAndSelectNextControl Then
                NascondiGriglieLocalita()
                Me.SelectNextControl(txtCap, True, False, True, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Binds the CAP grid, filtered by a CAP prefix and sorted by CAP. "401" matches every postcode
    ''' starting with 401.
    ''' </summary>
    Private Sub ImpostaGrigliaCap(ByVal Visible As Boolean)
        ' Imposta la griglia Cap
        If Not lAssign AndAlso oLocSearch.Done AndAlso Not lAssignGridRow Then
            If Visible Then
                dgvCAP.Size = dgvCAP.MaximumSize
                dgvCAP.Visible = True
                dgvCAP.BringToFront()
            End If
            If txtCap.Text = "" Then
                dgvCAP.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "", "")
            Else
                dgvCAP.DataSource = clsSingletonLocalita.GetLocalita( _
                        oConnection, _
                        "CAP", _
                        "CAP LIKE '" & txtCap.Text.Replace("'", "''") & "*'", _
                        "CAP")
            End If

            dgvCAP.Columns.Clear()

            ' Aggiunge le colonne

            Dim Col As DataGridViewTextBoxColumn
            ' CAP
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "CAP"
                .HeaderText = ""
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            dgvCAP.Columns.Add(Col)

            ' PROVINCIA SIGLA
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "SIGLA"
                .HeaderText = ""
                ' The SIGLA column is hidden but stays bound, so AssegnaDaCap can read the
                ' province code as cell 1.
                dgvCAP.Columns.Add(Col)
                .Visible = False
            End With
        End If
    End Sub
#End Region
#Region "usrNazione"

    Private Sub txtNazione_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNazione.GotFocus
        NascondiGriglieLocalita()
        txtNazione.SelectAll()
    End Sub


    Private Sub txtNazione_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNazione.KeyDown
        ' Navighiamo all'interno della griglia
        If e.KeyCode = Keys.Enter Then
            ' ENTER
            Me.SelectNextControl(txtNazione, True, True, True, True)
        Else
            ' Cell 0 of the nation grid is the IDNAZ code, so navigating writes the code, not the
            ' description, into the box.
            If SelezionaRigaGriglia(e, dgvNazione, txtNazione, 0) Then
                AssegnaDaNazione(False)
            End If
        End If
    End Sub

    Private Sub txtNazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.TextChanged
        ImpostaGrigliaNazione(True)
        ' The description refresh is not guarded by lAssign, so the label follows programmatic
        ' writes too.
        ImpostaDescrizioneNazione()
    End Sub

    ''' <summary>
    ''' Looks up the typed code as an exact IDNAZ match and shows the first row's second field in
    ''' word-capitalised form, so "ITALIA" becomes "Italia". No match, or an empty box, leaves the
    ''' label blank.
    ''' </summary>
    Private Sub ImpostaDescrizioneNazione()
        lblDescNazione.Text = ""
        If txtNazione.Text.Trim <> "" Then
            Dim oTbl As DataTable = clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "IDNAZ = '" & txtNazione.Text.Replace("'", "''") & "'", "")
            If oTbl.Rows.Count > 0 Then
                ' imposto la descrizione
                lblDescNazione.Text = FormatFirstUpperLocalita(oTbl.Rows(0).Item(1))
            End If
        End If
    End Sub

    Private Sub dgvNazione_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvNazione.CellMouseClick
        AssegnaDaNazione(True)
    End Sub

    ''' <summary>
    ''' Writes the selected IDNAZ code into the box. Its TextChanged then refreshes the description,
    ''' because the grid rebuild is skipped while lAssign is set.
    ''' </summary>
    Private Sub AssegnaDaNazione(ByVal CloseAndSelectNextControl As Boolean)
        If Not lAssign Then
            If dgvNazione.SelectedRows.Count > 0 Then
                Try
                    lAssign = True
                    Dim oRow As DataGridViewRow = dgvNazione.SelectedRows.Item(0)
                    txtNazione.Text = oRow.Cells(0).Value.ToString
                Catch ex As Exception

                Finally
                    lAssign = False
                End Try
            End If
            If CloseAndSelectNextControl Then
                NascondiGriglieLocalita()
                Me.SelectNextControl(txtNazione, True, False, True, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Binds the nation grid. The typed text is matched against a description prefix, even though
    ''' the box holds a code: typing "IT" lists nations whose description starts with IT, sorted by
    ''' DESCR.
    ''' </summary>
    Private Sub ImpostaGrigliaNazione(ByVal Visible As Boolean)
        ' Imposta la griglia Nazione
        If Not lAssign AndAlso oLocSearch.Done AndAlso Not lAssignGridRow Then
            If Visible Then
                dgvNazione.Size = dgvNazione.MaximumSize
                dgvNazione.Visible = True
                dgvNazione.BringToFront()
            End If
            If txtNazione.Text = "" Then
                dgvNazione.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "", "")
            Else
                dgvNazione.DataSource = clsSingletonLocalita.GetLocalita( _
                        oConnection, _
                        "NAZIONE", _
                        "DESCR LIKE '" & txtNazione.Text.Replace("'", "''") & "*'", _
                        "DESCR")
            End If

            dgvNazione.Columns.Clear()

            ' Aggiunge le colonne

            Dim Col As DataGridViewTextBoxColumn

            ' cod nazione
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDNAZ"
                .HeaderText = ""
                dgvNazione.Columns.Add(Col)
                .Visible = False
            End With

            ' Nazione
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "DESCR"
                .HeaderText = "Nazione"
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            dgvNazione.Columns.Add(Col)

        End If
    End Sub

#End Region
#Region "usrProvincia"

    Private Sub txtProvincia_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProvincia.GotFocus
        NascondiGriglieLocalita()
        txtProvincia.SelectAll()
    End Sub

    Private Sub txtProvincia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProvincia.KeyDown
        ' Navighiamo all'interno della griglia
        If e.KeyCode = Keys.Enter Then
            ' ENTER
            Me.SelectNextControl(txtProvincia, True, True, True, True)
        Else
            ' Cell 1 of the province grid is SIGLA, after the hidden IDPROVINCIA column.
            If SelezionaRigaGriglia(e, dgvPROVINCIA, txtProvincia, 1) Then
                AssegnaDaProvincia(False)
            End If
        End If
    End Sub

    Private Sub txtProvincia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.TextChanged
        ImpostaGrigliaProvincia(True)
        ' The province description is refreshed on every change, including programmatic ones, just
        ' as for the nation.
        ImpostaDescrizioneProvincia()
    End Sub

    ''' <summary>
    ''' Looks up the text as an exact SIGLA match and shows the first row's third field,
    ''' word-capitalised. For example, "BO" shows the matching province's name.
    ''' </summary>
    Private Sub ImpostaDescrizioneProvincia()
        lblDescProvincia.Text = ""
        If txtProvincia.Text.Trim <> "" Then
            Dim oTbl As DataTable = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "SIGLA = '" & txtProvincia.Text.Replace("'", "''") & "'", "")
            If oTbl.Rows.Count > 0 Then
                ' imposto la descrizione
                lblDescProvincia.Text = FormatFirstUpperLocalita(oTbl.Rows(0).Item(2))
            End If
        End If
    End Sub

    Private Sub dgvPROVINCIA_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvPROVINCIA.CellMouseClick
        AssegnaDaProvincia(True)
    End Sub

    ''' <summary>
    ''' Writes the province code from cell 1, clears any pending province correction, and always
    ''' overwrites the nation with cell 3 (IDNAZ), even when a nation was already entered.
    ''' </summary>
    Private Sub AssegnaDaProvincia(ByVal CloseAndSelectNextControl As Boolean)
        If Not lAssign Then
            If dgvPROVINCIA.SelectedRows.Count > 0 Then
                Try
                    lAssign = True
                    Dim oRow As DataGridViewRow = dgvPROVINCIA.SelectedRows.Item(0)

                    AzzeraCorreggiProvincia()
                    txtProvincia.Text = oRow.Cells(1).Value.ToString
                    txtNazione.Text = oRow.Cells(3).Value.ToString

                Catch ex As Exception

                Finally
                    lAssign = False
                End Try
            End If
            If CloseAndSelectNextControl Then
                NascondiGriglieLocalita()
                Me.SelectNextControl(txtProvincia, True, False, True, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Binds the province grid, matching the text as a prefix of either the description or the
    ''' code. "BO" therefore finds code BO and any description starting with BO. The results are
    ''' sorted by DESCR.
    ''' </summary>
    Private Sub ImpostaGrigliaProvincia(ByVal Visible As Boolean)
        ' Imposta la griglia Provincia
        If Not lAssign AndAlso oLocSearch.Done AndAlso Not lAssignGridRow Then
            If Visible Then
                dgvPROVINCIA.Size = dgvPROVINCIA.MaximumSize
                dgvPROVINCIA.Visible = True
                dgvPROVINCIA.BringToFront()
            End If
            If txtProvincia.Text = "" Then
                dgvPROVINCIA.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "", "")
            Else
                dgvPROVINCIA.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "DESCR LIKE '" & txtProvincia.Text.Replace("'", "''") & "*' OR SIGLA LIKE '" & txtProvincia.Text.Replace("'", "''") & "*'", "DESCR")
            End If

            dgvPROVINCIA.Columns.Clear()

            ' Aggiunge le colonne
            Dim Col As DataGridViewTextBoxColumn
            ' id provincia
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDPROVINCIA"
                .HeaderText = ""
                dgvPROVINCIA.Columns.Add(Col)
                .Visible = False
            End With

            ' SIGLA Provincia
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "SIGLA"
                .HeaderText = ""
                dgvPROVINCIA.Columns.Add(Col)
                .Visible = False
            End With

            ' Descrizione Provincia
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "DESCR"
                .HeaderText = ""
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            dgvPROVINCIA.Columns.Add(Col)

            ' IDNAZIONE
            Col = New DataGridViewTextBoxColumn
            With Col
                .DataPropertyName = "IDNAZ"
                .HeaderText = ""
                dgvPROVINCIA.Columns.Add(Col)
                .Visible = False
            End With

            ' No row is preselected after a rebind, so the first Down press in
            ' SelezionaRigaGriglia selects row 0.
            dgvPROVINCIA.ClearSelection()

        End If
    End Sub

#End Region

#End Region

#Region "Metodi Gestione Anagrafica"

    Private Sub txtCivico_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCivico.GotFocus
        NascondiGriglieLocalita()
        txtCivico.SelectAll()
    End Sub

    Private Sub txtCivico_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCivico.KeyDown
        ' The civic number has no grid. Enter only moves focus on.
        If e.KeyCode = Keys.Enter Then
            Me.SelectNextControl(txtCivico, True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Left-clicking toggles the registry grid. Any other button opens frmAnagrafica as a modal
    ''' single-select dialog and, on OK, loads the chosen id as a clsAnagrafica. The shared registry
    ''' data is reloaded whatever the dialog result. The property is set last, so the boxes fill and
    ''' AnagraficaChanged fires only for an actual choice.
    ''' </summary>
    Private Sub btnAnagrafica_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAnagrafica.MouseDown
        ' ricerca dell'anagrafica
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' controllo il vecchio valore
            If dgvAnagrafica.Visible Then
                ' nascondo le anagrafiche
                NascondiGriglieLocalita()
            Else
                NascondiGriglieLocalita()
                ' visualizzo anagrafiche
                ImpostaGrigliaAnagrafica(True)
            End If
        Else
            ' inserimento di una nuova anagrafica
            ' Inserimento anagrafica
            Dim Anag As New frmAnagrafica(oConnection, lCanEdit)
            Dim NewAnagrafica As clsAnagrafica = Nothing
            Anag.IsSigleSelect = True
            If Anag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' imposto il nuovo soggeto
                NewAnagrafica = New clsAnagrafica(Anag.IdAnagraficaSelected, oConnection)
            End If
            Anag.Close() ' chiudo e dispongo la maschera anagrafica
            Anag.Dispose()
            NascondiGriglieLocalita()
            ' forzo il ricaricamento delle anagrafiche
            clsAnagraficaRecordSet.ReloadRSAnagrafica(oConnection)
            If Not NewAnagrafica Is Nothing Then
                Me.Anagrafica = NewAnagrafica
            End If
        End If
    End Sub

    Private Sub btnLocalita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocalita.Click

        ' Each search button toggles its own grid: a visible grid is hidden, otherwise all grids
        ' are hidden and this one is rebuilt and shown.
        If dgvLocalita.Visible Then
            NascondiGriglieLocalita()
        Else
            NascondiGriglieLocalita()
            ImpostaGrigliaLocalita(True)
        End If

    End Sub

    Private Sub btnNazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNazione.Click

        If dgvNazione.Visible Then
            NascondiGriglieLocalita()
        Else
            NascondiGriglieLocalita()
            ImpostaGrigliaNazione(True)
        End If

    End Sub

    Private Sub btnProvincia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProvincia.Click

        If dgvPROVINCIA.Visible Then
            NascondiGriglieLocalita()
        Else
            NascondiGriglieLocalita()
            ImpostaGrigliaProvincia(True)
        End If

    End Sub

    Private Sub btnCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCap.Click

        If dgvCAP.Visible Then
            NascondiGriglieLocalita()
        Else
            NascondiGriglieLocalita()
            ImpostaGrigliaCap(True)
        End If

    End Sub

    ''' <summary>
    ''' lAssign is held so that writing the suggested postcode does not reopen the CAP grid. The
    ''' button is then cleared and hidden.
    ''' </summary>
    Private Sub btnCorreggiCap_Click(sender As System.Object, e As System.EventArgs) Handles btnCorreggiCap.Click
        lAssign = True
        txtCap.Text = btnCorreggiCap.Text

        AzzeraCorreggiCap()
        lAssign = False
    End Sub

    Private Sub btnCorreggiProvincia_Click(sender As System.Object, e As System.EventArgs) Handles btnCorreggiProvincia.Click
        ' Same as the CAP correction: the suggested code is taken from the button's own Text.
        lAssign = True
        txtProvincia.Text = btnCorreggiProvincia.Text
        AzzeraCorreggiProvincia()
        lAssign = False
    End Sub

#Region "Controllo Partita Iva e Codice fiscale"


    Private Sub txtPIazienda_GotFocus(sender As Object, e As System.EventArgs) Handles txtPIazienda.GotFocus
        NascondiGriglieLocalita()
        txtPIazienda.SelectAll()
    End Sub

    Private Sub txtPIazienda_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPIazienda.KeyDown
        If e.KeyValue = Keys.Enter Then
            Me.SelectNextControl(txtPIazienda, True, True, True, True)
        End If
    End Sub

    Private Sub txtCFazienda_GotFocus(sender As Object, e As System.EventArgs) Handles txtCFazienda.GotFocus
        NascondiGriglieLocalita()
        txtCFazienda.SelectAll()
    End Sub

    Private Sub btnCheckPI_Click(sender As System.Object, e As System.EventArgs) Handles btnCheckPI.Click
        ' The lookup only runs when a VAT number has been entered.
        If txtPIazienda.Text.Trim <> "" Then
            CheckPartitaIva()
        End If
    End Sub

    ''' <summary>
    ''' Builds a query URL from the trimmed nation code and VAT number, both appended as typed, and
    ''' shows it in a modal browser form that is disposed afterwards.
    ''' </summary>
    Private Sub CheckPartitaIva()
        ' Esegui la ricerca della partita Iva su internet
        Dim Url As String = "http://www1.agenziaentrate.it/servizi/vies/vies.htm?act=piva" & _
                                    "&stato=" & txtNazione.Text.Trim & _
                                    "&piva=" & txtPIazienda.Text.Trim
        Dim oForm As New frmBrowserView
        oForm.Url = Url
        oForm.ShowDialog()
        oForm.Close()
        oForm.Dispose()
    End Sub


    ''' <summary>
    ''' Checks name, address, civic number, locality, CAP, province and nation in this order, then
    ''' requires at least one of VAT number or fiscal code. After the first failure, lValid stays
    ''' False and every later check is skipped. So at most one message is shown, and focus moves to
    ''' that field.
    ''' </summary>
    Public Function AnagraficaIsValid(Optional ByVal ViewErrorMessages As Boolean = False) As Boolean
        Dim lValid = True
        ' Verifica che i dati anagrafici siano validi
        ' Verifica Ragione Sociale
        lValid = txtRagSoc.Text.Trim <> ""
        If lValid = False Then
            If ViewErrorMessages Then
                BoxMsgBox.Message("Indicare la Denominazione " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                txtRagSoc.Focus()
            End If
        End If
        If lValid Then
            ' Verifica Indirizzo
            lValid = txtIndirizzo.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare l'Indirizzo " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtIndirizzo.Focus()
                End If
            End If
        End If
        If lValid Then
            ' Verifica Civico
            lValid = txtCivico.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare il Numero Civico " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtCivico.Focus()
                End If
            End If
        End If
        If lValid Then
            ' Verifica Località
            lValid = txtLocalita.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare la Località " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtLocalita.Focus()
                End If
            End If
        End If
        If lValid Then
            ' Verifica Cap
            lValid = txtCap.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare il Cap " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtCap.Focus()
                End If
            End If
        End If
        If lValid Then
            ' Verifica Provincia
            lValid = txtProvincia.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare la Provincia " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtProvincia.Focus()
                End If
            End If
        End If
        If lValid Then
            ' Verifica Nazione
            lValid = txtNazione.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare la Nazione " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtNazione.Focus()
                End If
            End If
        End If
        ' Either identifier is enough: a fiscal code without a VAT number passes. The message
        ' still moves focus to the VAT box.
        If lValid Then
            ' Verifica Codice Fiscale o Partita Iva
            lValid = txtPIazienda.Text.Trim <> "" OrElse txtCFazienda.Text.Trim <> ""
            If lValid = False Then
                If ViewErrorMessages Then
                    BoxMsgBox.Message("Indicare la Partita IVA e/o il Codice Fiscale " & lblRagSoc.Text, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    txtPIazienda.Focus()
                End If
            End If
        End If

        Return lValid
    End Function


    ''' <summary>
    ''' Returns 0 when editing is disabled or an existing record has no changes, because lngRet is
    ''' never assigned on those paths. With no record, it creates one with id 0 and the typed name.
    ''' For an existing record, only the eight address and tax fields are compared and written, so
    ''' the name is set only on insert.
    ''' </summary>
    Public Function SaveAnagrafica() As Long
        Dim lngRet As Long
        Dim lChanged As Boolean = False
        Dim lInsert As Boolean = False
        If lCanEdit Then
            ' Verifica se è un'anagrafica in insert o meno
            If oAnagrafica Is Nothing Then
                ' inserimento del soggetto
                oAnagrafica = New clsAnagrafica(0, oConnection)
                oAnagrafica.Descr = txtRagSoc.Text
                lInsert = True
            Else
                ' verifico se l'anagrafica è stata modificata
                If Anagrafica.Indirizzo <> Me.txtIndirizzo.Text OrElse _
                   Anagrafica.Civico <> Me.txtCivico.Text OrElse _
                   Anagrafica.Localita <> Me.txtLocalita.Text OrElse _
                   Anagrafica.Cap <> Me.txtCap.Text OrElse _
                   Anagrafica.Prov <> Me.txtProvincia.Text OrElse _
                   Anagrafica.IdNaz <> Me.txtNazione.Text OrElse _
                   Anagrafica.PartitaIVA <> Me.txtPIazienda.Text OrElse _
                   Anagrafica.CodFisc <> Me.txtCFazienda.Text Then
                    lChanged = True
                End If
            End If
            ' After Save, IdAnagrafica gives the id of the saved record. The registry button is
            ' disabled and the searcher reset, and the button returns only when
            ' CaptureAnagraficaLoaded runs again.
            If lInsert Or lChanged Then
                ' Aggiorna l'anagrafica
                oAnagrafica.Indirizzo = txtIndirizzo.Text
                oAnagrafica.Civico = txtCivico.Text
                oAnagrafica.Localita = txtLocalita.Text
                oAnagrafica.Cap = txtCap.Text
                oAnagrafica.Prov = txtProvincia.Text
                oAnagrafica.IdNaz = txtNazione.Text
                oAnagrafica.PartitaIVA = txtPIazienda.Text
                oAnagrafica.CodFisc = txtCFazienda.Text
                oAnagrafica.Save()
                lngRet = oAnagrafica.IdAnagrafica
                ' disabilito l'invio dell'anagrafica
                btnAnagrafica.Image = My.Resources.rollerForeWHITEbackBLACK
                btnAnagrafica.Enabled = False


                ' forzo a ricaricare l'anagrafica
                clsAnagraficaSearcher.Reset()

            End If
        End If

        ' Returns the saved id, or 0 on the paths that saved nothing.
        Return lngRet
    End Function

#End Region

#End Region

End Class
