''' <summary>
''' Lists the warehouse documents of one document type in dgvDOC and the lines of the selected
''' document in dgvROW, then hands the user's choice back to the caller through the public
''' IdDocSelected, IdDocSelectedEdit and IdDocSelectedDelete fields, the DataProposta properties and
''' the DialogResult. The constructor stores the connection and the filter before it assigns
''' IdTipDoc, whose setter builds the title and button captions, and then it builds the grid
''' columns. Once the form is shown, LoadGridDoc starts a worker thread that runs
''' QueryListaDocumenti and adds rows through Invoke. A selection change starts LoadGridRow, which
''' does the same with QueryRigheDocumento. The lLoading and lStop flags are shared between the UI
''' thread and those workers, and each button that closes the form stops and waits for both loaders
''' first, while printing, e-mail and electronic invoicing act on the selected document and leave
''' the form open.
''' </summary>
Public Class frmListaDocumentiMagazzino
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Holds the progress-state filter for document lines. The single-value constructor fills both
    ''' a one-element StatiDiAvanzamento array and IdStatoAvanzamento. The array constructor copies
    ''' the array and leaves IdStatoAvanzamento at 0. In this form, one element in
    ''' StatiDiAvanzamento gives a fixed condition, while two or more fill the state combo so the
    ''' user can pick among them.
    ''' </summary>
    Public Class clsListaDocumentiFilterIdStatoAvanzamento
        ''' <summary>
        ''' Text added to the form title. When it is blank, the IdTipDoc setter reads the
        ''' descriptions of the filtered states from STATO_AVANZAMENTO and joins them instead.
        ''' </summary>
        Public Descrizione As String = ""
        ''' <summary>
        ''' The states to filter on. Each use in the form tests Length &gt; 0 before it adds a
        ''' condition, so an empty array applies no state filter.
        ''' </summary>
        Public StatiDiAvanzamento() As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine
        Public IdStatoAvanzamento As Long = 0
        Public Sub New(ByVal cDescrizione As String, ByVal nIdStatoAvanzamento As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)
            Me.Descrizione = cDescrizione
            Me.StatiDiAvanzamento = New ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine(0) {}
            Me.StatiDiAvanzamento(0) = nIdStatoAvanzamento
            Me.IdStatoAvanzamento = nIdStatoAvanzamento
        End Sub
        ''' <summary>
        ''' Clone copies the array, so later changes to the caller's array do not reach the filter.
        ''' aIdStatiAvanzamento must not be Nothing, because Clone is called on it directly.
        ''' </summary>
        Public Sub New(ByVal cDescrizione As String, ByVal aIdStatiAvanzamento() As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)
            Me.Descrizione = cDescrizione
            Me.StatiDiAvanzamento = CType(aIdStatiAvanzamento.Clone, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine())
        End Sub
    End Class
    ''' <summary>
    ''' Criteria passed to the constructor. For each id, a value of 0 or less adds no condition;
    ''' only a value above 0 adds a WHERE clause in QueryListaDocumenti and a bound parameter in
    ''' LoadGridDocInternal.
    ''' </summary>
    Public Class clsListaDocumentiFilter
        Public IdMittenteFilter As Long = 0
        Public IdDestinatarioFilter As Long = 0
        Public StatoAvanzamentoFilter As clsListaDocumentiFilterIdStatoAvanzamento = Nothing
        Public IdDoc As Long = 0
    End Class


    ''' <summary>
    ''' Id of the document selected in dgvDOC, or 0 when none is selected. The caller reads it after
    ''' btnSelezione closes the form. The edit and delete buttons move it into their own fields and
    ''' zero it, so the caller can tell which action closed the form.
    ''' </summary>
    Public IdDocSelected As Long = 0
    ''' <summary>
    ''' Set by btnEdit to the provisional inventory to edit. It is reset to 0 on each selection
    ''' change in dgvDOC.
    ''' </summary>
    Public IdDocSelectedEdit As Long = 0
    ''' <summary>
    ''' Set by btnElimina to the order the user asked to cancel, once both checks pass. This form
    ''' runs no deletion itself; it only returns the id with DialogResult OK.
    ''' </summary>
    Public IdDocSelectedDelete As Long = 0
    ''' <summary>
    ''' Type of the selected row, read from the hidden IDTIP_DOC cell. It can differ from nIdTipDoc
    ''' because an Inventario list also contains provisional inventories. It decides which inventory
    ''' table QueryRigheDocumento reads and whether btnEdit applies.
    ''' </summary>
    Private IdTipDocSelected As Long
    ''' <summary>
    ''' State chosen in cmbStatoAvanzamento, or 0 when none is chosen. When it is above 0 and the
    ''' filter has several states, QueryListaDocumenti and LoadGridDocInternal use it as one bound
    ''' state instead of the whole list from the filter.
    ''' </summary>
    Private IdStatoAvanzamentoSelectedByCombo As Long = 0
    Private nIdTipDoc As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento

    ''' <summary>
    ''' Stop requests and busy markers for the two loader threads. The UI thread sets a stop flag to
    ''' ask a worker to stop before its next row. The worker clears its busy flag when it ends, and
    ''' LoadGridDoc, LoadGridRow and StopLoadersAndWait wait for that.
    ''' </summary>
    Private lStopLoadDoc As Boolean = False
    Private lLoadingDocs As Boolean = False
    Private lStopLoadRow As Boolean = False
    Private lLoadingRows As Boolean = False
    ''' <summary>
    ''' The connection used by every query in the form, including the ones run on the worker
    ''' threads.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' True when PROPRIETA_GENERALI holds INVENTARIO_EDIT_PROVVISORIO with the value ABILITATO. It
    ''' gates btnEdit for provisional inventories and decides whether that button is re-enabled
    ''' after printing or e-mail.
    ''' </summary>
    Private lCheckEditProvvisorio As Boolean = False
    ''' <summary>
    ''' Stays at the default Date unless btnNew deletes an open provisional inventory. In that case
    ''' it holds that inventory's date plus one second, and the caller reads it through
    ''' DataPropostaInserimento.
    ''' </summary>
    Private dDataPropostaInserimento As Date = Nothing
    ''' <summary>
    ''' Passed in by the caller and only handed back through DataPropostaInserimentoDaInventario.
    ''' </summary>
    Private dDataPropostaInserimentoDaInventario As Date = Nothing
    ''' <summary>
    ''' When true, new and edit stay disabled, and they stay disabled after printing or e-mail
    ''' re-enable the other buttons.
    ''' </summary>
    Private lDaSede As Boolean = False
    ''' <summary>
    ''' When true the form works as a picker: new and edit are disabled, btnSelezione is shown and
    ''' btnElimina stays hidden.
    ''' </summary>
    Private lSoloPerSelezione As Boolean
    Private Filter As clsListaDocumentiFilter = Nothing

    ''' <summary>
    ''' Optional printer for non-inventory documents. When it is set, btnStampa uses it instead of
    ''' the built-in Vendita/NotaCredito printing and the generic warehouse printout.
    ''' </summary>
    Public PrintDocMagProvider As IPrintDocMagProvider = Nothing

    ''' <summary>
    ''' Providers and PDF delegates for electronic invoicing. The caller must set them before the
    ''' form is shown, because the Shown handler shows the invoicing button only when at least one
    ''' provider is set.
    ''' </summary>
    Public FatturaElettronicaProviderSendOneDocument As ClassiAnagrafica.ICheckDatiAnagrafici = Nothing
    Public delegateDocumentPdfOneDocument As ClassiAnagrafica.delegateGetStringPdf = Nothing
    Public FatturaElettronicaProviderSendQueueDocuments As ClassiAnagrafica.ICheckDatiAnagrafici = Nothing
    Public delegateDocumentPdfQueueDocuments As ClassiAnagrafica.delegateGetStringPdf = Nothing
    ''' <summary>
    ''' Wait window for the queue send. It is kept in a field so that CaptureSendDocuments, which
    ''' may run on another thread, can update its message.
    ''' </summary>
    Private oFrmWaitSendFattElettronica As ClassiInterfaccia.frmWaitMessage

    ''' <summary>
    ''' The order of these assignments matters. oConnection and Filter must be stored before
    ''' IdTipDoc is assigned, because its setter queries the database and reads Filter to build the
    ''' title. InitGrids must come after it, because column visibility and layout depend on the
    ''' document type.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipDoc As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento, ByVal dDataPropostaInserimentoDaInventario As Date, ByVal DaSede As Boolean, ByVal SoloPerSelezione As Boolean, ByVal oFilter As clsListaDocumentiFilter)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.dDataPropostaInserimento = Nothing
        Me.dDataPropostaInserimentoDaInventario = dDataPropostaInserimentoDaInventario
        oConnection = Connection
        lDaSede = DaSede
        lSoloPerSelezione = SoloPerSelezione
        Filter = oFilter
        ' Assigning through the property, not the field, runs the setter that sets the title,
        ' captions and provisional-edit flag.
        Me.IdTipDoc = nIdTipDoc

        ' The state combo starts hidden and disabled. It is shown only when the filter supplies a
        ' state array.
        cmbStatoAvanzamento.Items.Clear()
        cmbStatoAvanzamento.Enabled = False
        cmbStatoAvanzamento.Visible = False

        If Not Filter Is Nothing Then
            If Not Filter.StatoAvanzamentoFilter Is Nothing Then
                If Not Filter.StatoAvanzamentoFilter.StatiDiAvanzamento Is Nothing Then
                    cmbStatoAvanzamento.Visible = True
                    ' Each filtered state becomes a combo item, and the first one is selected. The
                    ' combo is still disabled here, so if setting SelectedItem raises
                    ' SelectedIndexChanged, the handler only zeroes
                    ' IdStatoAvanzamentoSelectedByCombo and starts no reload; the next line then
                    ' stores the item's id. With states A and B, A is preselected and the first
                    ' load shows only documents that have lines in state A.
                    For Each IdStatoAvanzamento In Filter.StatoAvanzamentoFilter.StatiDiAvanzamento
                        Dim item As New ClassiInterfaccia.clsItemComboStandard(IdStatoAvanzamento, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(IdStatoAvanzamento))
                        cmbStatoAvanzamento.Items.Add(item)
                        If cmbStatoAvanzamento.SelectedItem Is Nothing Then
                            cmbStatoAvanzamento.SelectedItem = item
                            Me.IdStatoAvanzamentoSelectedByCombo = CType(item.Id, Long)
                        End If
                    Next
                    ' Enabling the combo only after the loop means that only the user's later
                    ' changes trigger a reload.
                    cmbStatoAvanzamento.Enabled = True
                    cmbStatoAvanzamento.Visible = True
                    cmbStatoAvanzamento.BringToFront()
                End If
            End If
        End If

        ' Documents cannot be created or edited from this form in sede mode.
        If lDaSede = True Then
            btnNew.Enabled = False
            btnEdit.Enabled = False
        End If

        ' Picker mode swaps the create and edit actions for the select button.
        If lSoloPerSelezione = True Then
            btnNew.Enabled = False
            btnEdit.Enabled = False
            btnSelezione.Visible = True
        End If

        ' Columns are built now so the grids have their layout before the first load in the Shown
        ' handler.
        InitGrids()

    End Sub


    ''' <summary>
    ''' The setter does more than store the type: it builds the form title, sets the captions and
    ''' visibility of btnNew, btnEdit, btnStampa and btnElimina, and reads the provisional-edit
    ''' flag. Everything runs inside Try blocks whose errors are ignored. A failed query therefore
    ''' leaves the affected text empty or at its designer value and does not stop the form from
    ''' opening.
    ''' </summary>
    Private Property IdTipDoc() As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento
        Get
            IdTipDoc = nIdTipDoc
        End Get
        Set(ByVal nIdTipDoc As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento)

            Me.nIdTipDoc = nIdTipDoc

            Try

                ' The type description is reused in the title and in the "Crea" and "Modifica"
                ' captions below.
                Dim oTipoDocumento As New ClassiArticolo.ClassiArticoli.clsTipoDocumento(Me.nIdTipDoc, oConnection)
                Dim cDescrDoc As String = oTipoDocumento.Descr
                Dim cDescrAnagBase As String = ""
                Dim cDescrStatoAvanzamento As String = ""
                Try
                    ' The description of ANAGRAFICA row 1, when present, is appended to the title.
                    ' A missing row or a failing query leaves it blank, and it is then omitted.
                    Dim cQuery As String = "SELECT DESCR FROM ANAGRAFICA WHERE IDANAGRAFICA = 1 AND DESCR IS NOT NULL"
                    Dim oRS As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cQuery)
                    If Not oRS.EOF Then
                        If Not oRS.Fields("descr").IsNull Then
                            cDescrAnagBase = oRS.Fields("descr").Value.ToString
                        End If
                    End If
                    oRS.Close()
                Catch ex As Exception
                End Try
                Try
                    If Not Filter Is Nothing Then
                        If Not Filter.StatoAvanzamentoFilter Is Nothing Then
                            ' The state text is the filter's Descrizione when that is not blank.
                            ' Otherwise it is read from STATO_AVANZAMENTO, with a bound parameter
                            ' for a single state, or an IN list built from the enum values
                            ' converted to Long for several states.
                            If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length > 0 Then
                                cDescrStatoAvanzamento = Filter.StatoAvanzamentoFilter.Descrizione
                                If cDescrStatoAvanzamento.Trim = "" Then
                                    Dim cQuery As String = ""
                                    Dim oRS As Priradex.Data.IRecordSet = Nothing
                                    If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length = 1 Then
                                        cQuery = "SELECT DESCR FROM STATO_AVANZAMENTO WHERE IDSTATO = :pIDSTATO"
                                        oRS = Me.oConnection.ExecuteQuery(cQuery, New Priradex.Data.clsParameters(":pIDSTATO", Filter.StatoAvanzamentoFilter.StatiDiAvanzamento(0)))
                                    Else
                                        cQuery = "SELECT DESCR FROM STATO_AVANZAMENTO WHERE IDSTATO IN ("
                                        For Each IdStatoAvanzamento In Filter.StatoAvanzamentoFilter.StatiDiAvanzamento
                                            ' The opening parenthesis marks the first element, so
                                            ' only later ids get a leading comma: states with
                                            ' values a and b give "IN (a,b)".
                                            If cQuery.EndsWith("(") Then
                                                cQuery &= CType(IdStatoAvanzamento, Long).ToString
                                            Else
                                                cQuery &= "," & CType(IdStatoAvanzamento, Long).ToString
                                            End If
                                        Next
                                        cQuery &= ")"
                                        oRS = Me.oConnection.ExecuteQuery(cQuery)
                                    End If
                                    While Not oRS.EOF
                                        If Not oRS.Fields("descr").IsNull Then
                                            ' Descriptions are joined with single spaces and null
                                            ' ones are skipped. The order is whatever the query
                                            ' returns.
                                            cDescrStatoAvanzamento &= IIf(cDescrStatoAvanzamento.Trim = "", "", " ") & oRS.Fields("descr").Value.ToString
                                        End If
                                        oRS.MoveNext()
                                    End While
                                    oRS.Close()
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
                ' Example: type "Ordini", state text "Aperto" and a blank ANAGRAFICA description
                ' give "Lista: Ordini Aperto". Each blank part is dropped together with its
                ' separating space.
                Me.TextForm = "Lista: " & cDescrDoc & IIf(cDescrStatoAvanzamento.Trim <> "", " " & cDescrStatoAvanzamento, "") & IIf(cDescrAnagBase.Trim <> "", " " & cDescrAnagBase, "")

                ' The cancel button is available only for OrdineVE lists outside picker mode.
                ' btnElimina_Click repeats the same test.
                btnElimina.Visible = False
                btnElimina.Enabled = False

                If nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.OrdineVE AndAlso Not lSoloPerSelezione Then
                    btnElimina.Visible = True
                    btnElimina.Enabled = True
                    btnElimina.BringToFront()
                End If

                lCheckEditProvvisorio = False

                ' Inventory lists print to a file that can also be saved, hence the two-line
                ' caption. When a provisional inventory is open, btnNew is relabelled to create
                ' the definitive inventory.
                If nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario OrElse
                    nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then
                    btnStampa.Text = "Stampa e/o" & vbNewLine &
                                    "Esporta Excel"

                    If ClassiArticolo.ClassiArticoli.clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Me.oConnection) > 0 Then
                        '-------------------------------------------------------------------------------------------------------
                        'Inventario provvisorio aperto, è attiva l'operazione di modifica dell'inventario provvisorio
                        '-------------------------------------------------------------------------------------------------------
                        btnNew.Text = "Crea Inventario Definitivo"
                        btnEdit.Text = "Modifica " & cDescrDoc
                    Else
                        btnNew.Text = "Crea " & cDescrDoc
                        btnEdit.Text = "Modifica " & cDescrDoc
                    End If
                Else
                    btnNew.Text = "Crea " & cDescrDoc
                    btnEdit.Text = "Modifica " & cDescrDoc
                    btnStampa.Text = "Stampa"
                End If

                Try
                    Try
                        ' Any matching row enables editing of provisional inventories. No row, or
                        ' a failing query, leaves lCheckEditProvvisorio False.
                        Dim cQuery As String = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_EDIT_PROVVISORIO' AND VALORE = 'ABILITATO'"
                        Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cQuery)
                        Me.lCheckEditProvvisorio = Not oRs.EOF
                        oRs.Close()
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                End Try

            Catch ex As Exception
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Builds the columns of both grids from the current type. The combo handler calls this again
    ''' before it reloads the list.
    ''' </summary>
    Private Sub InitGrids()

        InitGridDoc()
        InitGridRow()

    End Sub

    ''' <summary>
    ''' Called on the UI thread from the constructor and on the worker from LoadGridDocInternal, so
    ''' it marshals itself with Invoke when needed. It clears rows and columns and rebuilds them,
    ''' which also empties the grid before a reload. Each column Name must match a column alias
    ''' returned by QueryListaDocumenti, because GetNewRow reads a field for every column, hidden
    ''' ones included.
    ''' </summary>
    Private Sub InitGridDoc()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf InitGridDoc)
            Me.Invoke(d)
        Else
            ' Splits the grid area in half. Example: pnlGrids 1000 wide, a 4-pixel splitter and 10
            ' pixels of horizontal padding give (1000 - 4 - 10) / 2 = 493 for the document panel.
            pnlDocumenti.Width = (pnlGrids.Width - Splitter1.Width - pnlGrids.Padding.Horizontal) / 2

            dgvDOC.Rows.Clear()
            dgvDOC.Columns.Clear()

            Dim col As DataGridViewTextBoxColumn = Nothing

            ' Hidden, but dgvDOC_SelectionChanged reads this cell to set IdTipDocSelected.
            col = New DataGridViewTextBoxColumn()
            col.Name = "IDTIP_DOC"
            col.Visible = False
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "TIPO_DOCUMENTO"
            col.HeaderText = "Tipo"
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.Visible = False
            dgvDOC.Columns.Add(col)

            ' This cell is the source of IdDocSelected when a row is selected.
            col = New DataGridViewTextBoxColumn()
            col.Name = "IDDOC"
            col.HeaderText = "N. Doc."
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.Visible = True
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "DATA_INS"
            col.HeaderText = "Data Creazione"
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.Visible = True
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "DESCR_STATO"
            col.HeaderText = "Stato"
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.Visible = True
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "RIFERIMENTO"
            col.HeaderText = "Riferimento"
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.Visible = True
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "DATA_DOCUMENTO"
            col.HeaderText = "Data Doc."
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.Visible = True
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "MITTENTE"
            col.HeaderText = "Mittente"
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Hidden for the six types listed here, but GetNewRow still fills it from the MITTENTE
            ' alias, so the query must keep returning that field.
            col.Visible = (Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Carico AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Scarico AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrATConsAperto AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrATResiAperto AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio)
            dgvDOC.Columns.Add(col)

            col = New DataGridViewTextBoxColumn()
            col.Name = "DESTINATARIO"
            col.HeaderText = "Destinatario"
            col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Hidden for the five types listed here, and still filled from the DESTINATARIO alias.
            col.Visible = (Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrataAuto AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrATResiAperto AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Carico AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario AndAlso
                            Me.IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio)
            dgvDOC.Columns.Add(col)

            ' The year and counter columns exist only for Vendita and NotaCredito.
            ' QueryListaDocumenti adds CONTATORI_DOCUMENTI.ANNO and CONTATORE under the same
            ' condition, and the two tests must stay equal, or GetNewRow would ask for a field the
            ' query does not return.
            If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Vendita OrElse nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
                col = New DataGridViewTextBoxColumn()
                col.Name = "ANNO"
                col.HeaderText = "Anno"
                col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                col.Visible = True
                dgvDOC.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "CONTATORE"
                col.HeaderText = "N."
                col.HeaderCell.Style.WrapMode = DataGridViewTriState.True
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                col.Visible = True
                dgvDOC.Columns.Add(col)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds one of two row layouts: inventory quantities for Inventario and InventarioProvvisorio
    ''' lists, or sale-line columns otherwise, with delivered quantity, residual quantity and state
    ''' added for OrdineVE. The names match the aliases in the matching branch of
    ''' QueryRigheDocumento. It is marshalled to the UI thread in the same way as InitGridDoc.
    ''' </summary>
    Private Sub InitGridRow()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf InitGridRow)
            Me.Invoke(d)
        Else
            dgvROW.Rows.Clear()
            dgvROW.Columns.Clear()

            Dim col As DataGridViewTextBoxColumn = Nothing

            ' The layout follows the list type, while QueryRigheDocumento chooses the inventory
            ' table from the selected row's type.
            If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario OrElse
                IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then

                col = New DataGridViewTextBoxColumn()
                col.Name = "CATEGORIA"
                col.HeaderText = "Categoria"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "ARTICOLO"
                col.HeaderText = "Articolo"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "SIGLA"
                col.HeaderText = "U.M."
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_CONTATA"
                col.HeaderText = "Contato"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_ATTESA"
                col.HeaderText = "Atteso"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "DIFFERENZA"
                col.HeaderText = "Differenza"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_INIZIALE"
                col.HeaderText = "Iniziale"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_ENTRATA"
                col.HeaderText = "Entrata"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_USCITA"
                col.HeaderText = "Uscita"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_DEPERITA"
                col.HeaderText = "Deperita"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_TRASFERITA"
                col.HeaderText = "Trasferita"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "QTA_CONSUMATA"
                col.HeaderText = "Consumata"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

            Else
                col = New DataGridViewTextBoxColumn()
                col.Name = "VENDITA_ARTICOLO"
                col.HeaderText = "Articolo"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "VENDITA_SIGLA"
                col.HeaderText = "U.M."
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "VENDITA_QTA"
                col.HeaderText = "Q.tà"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                ' These three columns exist only in the OrdineVE branch of QueryRigheDocumento, so
                ' the same type test guards them.
                If Me.IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.OrdineVE Then

                    col = New DataGridViewTextBoxColumn()
                    col.Name = "VENDITA_QTA_ARRIVATA"
                    col.HeaderText = "Q.tà Consegnata"
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    col.Visible = True
                    dgvROW.Columns.Add(col)

                    col = New DataGridViewTextBoxColumn()
                    col.Name = "VENDITA_QTA_IN_ORDINE"
                    col.HeaderText = "Q.tà Residua"
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    col.Visible = True
                    dgvROW.Columns.Add(col)

                    col = New DataGridViewTextBoxColumn()
                    col.Name = "DESCR_STATO"
                    col.HeaderText = "Stato"
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    col.Visible = True
                    dgvROW.Columns.Add(col)

                End If

                ' Shown for every non-inventory type. Note rows return 0 here.
                col = New DataGridViewTextBoxColumn()
                col.Name = "VENDITA_PREZZO"
                col.HeaderText = "Prezzo/Costo Unit."
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)

                col = New DataGridViewTextBoxColumn()
                col.Name = "VENDITA_IMPORTO_SCONTATO"
                col.HeaderText = "Importo"
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                col.Visible = True
                dgvROW.Columns.Add(col)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once the form is visible. The invoicing button depends on providers that are set after
    ''' construction, so it is decided here rather than in the constructor. DoEvents lets the form
    ''' paint before the first load starts.
    ''' </summary>
    Private Sub frmListaDocumentiMagazzino_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If btnNew.Visible AndAlso btnNew.Enabled Then 'i btnx sono mutuamente esclusivi
            btnNew.BringToFront()
        End If
        btnFatturazxioneElettronica.Visible = False
        btnFatturazxioneElettronica.Enabled = False
        If Not Me.FatturaElettronicaProviderSendOneDocument Is Nothing OrElse
            Not Me.FatturaElettronicaProviderSendQueueDocuments Is Nothing Then
            btnFatturazxioneElettronica.Visible = True
            btnFatturazxioneElettronica.Enabled = True
            btnFatturazxioneElettronica.BringToFront()
        End If
        System.Windows.Forms.Application.DoEvents()
        LoadGridDoc()
    End Sub

    ''' <summary>
    ''' Starts a fresh document load. It first asks any running loader to stop and waits, sleeping
    ''' and pumping messages. The pump is needed because the worker adds rows with Invoke, which
    ''' blocks until the UI thread handles it, so a plain wait would never see lLoadingDocs cleared.
    ''' If the thread cannot be started, the busy flag is cleared so that later loads do not wait
    ''' forever.
    ''' </summary>
    Private Sub LoadGridDoc()
        lStopLoadDoc = True
        While lLoadingDocs
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        End While
        lStopLoadDoc = False
        lLoadingDocs = True

        Try
            Dim oThread As New System.Threading.Thread(AddressOf LoadGridDocInternal)
            oThread.Start()
        Catch ex As Exception
            lLoadingDocs = False
        End Try

    End Sub


    ''' <summary>
    ''' Worker body: it rebuilds the columns, builds the query and its parameters, runs the query
    ''' and adds rows one by one until the recordset ends or a stop is requested. Errors inside the
    ''' Try are swallowed and the rows added so far remain. lLoadingDocs is cleared after the Try,
    ''' so that waiting callers can continue.
    ''' </summary>
    Private Sub LoadGridDocInternal()
        InitGridDoc()

        Try
            If lStopLoadDoc = False Then

                Dim cQuery As String = QueryListaDocumenti()

                Dim oRS As Priradex.Data.IRecordSet = Nothing
                Dim oPars As New Priradex.Data.clsParameters(":pIDTIP_DOC", CType(IdTipDoc, Long))

                ' The parameters mirror the WHERE branches of QueryListaDocumenti. An Inventario
                ' list binds both the definitive and the provisional type ids. An EntrataAuto list
                ' binds EntrataAuto and EntrATResiAperto. Every other type, InventarioProvvisorio
                ' included, binds only its own id.
                If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario Then
                    oPars = New Priradex.Data.clsParameters
                    oPars.Add(":pIDTIP_DOC_INVENTARIO", CType(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario, Long))
                    oPars.Add(":pIDTIP_DOC_PROVVISORIO", CType(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio, Long))
                Else
                    If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrataAuto Then
                        oPars = New Priradex.Data.clsParameters
                        oPars.Add(":pIDTIP_DOC_ENTRATA", CType(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrataAuto, Long))
                        oPars.Add(":pIDTIP_DOC_ENTAUT", CType(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrATResiAperto, Long))
                    Else
                        oPars = New Priradex.Data.clsParameters(":pIDTIP_DOC", CType(IdTipDoc, Long))
                    End If
                End If

                    ' Filter parameters are bound for every type, as QueryListaDocumenti adds the
                    ' matching placeholders for every type. The two
                    ' blocks have to change together and keep the same conditions and parameter
                    ' names.
                    If Not Filter Is Nothing Then
                        If Filter.IdDestinatarioFilter > 0 Then
                            oPars.Add(":pIDDESTINATARIO", Filter.IdDestinatarioFilter)
                        End If
                        If Filter.IdMittenteFilter > 0 Then
                            oPars.Add(":pIDMITTENTE", Filter.IdMittenteFilter)
                        End If
                        If Not Filter.StatoAvanzamentoFilter Is Nothing Then
                            If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length > 0 Then
                                ' There are three ways to filter by state. A single filtered state
                                ' is bound directly. With several states, the combo choice is
                                ' bound when one is set. Otherwise the "#STATI_DI_AVANZAMENTO#"
                                ' placeholder is replaced with the ids joined by commas, so states
                                ' a and b become "IN (a,b)".
                                If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length = 1 Then
                                    oPars.Add(":pIDSTATO_AVANZAMENTO", Filter.StatoAvanzamentoFilter.StatiDiAvanzamento(0))
                                ElseIf Me.IdStatoAvanzamentoSelectedByCombo > 0 Then
                                    oPars.Add(":pIDSTATO_AVANZAMENTO", Me.IdStatoAvanzamentoSelectedByCombo)
                                Else
                                    Dim cStatiAvanzamento As String = ""
                                    For Each IdStatoAvanzamento In Filter.StatoAvanzamentoFilter.StatiDiAvanzamento
                                        cStatiAvanzamento &= IIf(cStatiAvanzamento.Trim = "", "", ",") & CType(IdStatoAvanzamento, Long).ToString
                                    Next
                                    cQuery = cQuery.Replace("#STATI_DI_AVANZAMENTO#", cStatiAvanzamento)
                                End If
                            End If
                        End If
                        If Filter.IdDoc > 0 Then
                            oPars.Add(":pIDDOC_FILTER", CType(Filter.IdDoc, Long))
                        End If
                    End If

                oRS = Me.oConnection.ExecuteQuery(cQuery, oPars)
                ' The stop flag is checked before each row, so a new load or a closing button ends
                ' the read after the current row.
                While Not oRS.EOF AndAlso lStopLoadDoc = False
                    AddNewRow(dgvDOC, oRS)
                    oRS.MoveNext()
                End While
                oRS.Close()
            End If
        Catch ex As Exception
        End Try
        lLoadingDocs = False

    End Sub

    ''' <summary>
    ''' Same stop, wait and start pattern as LoadGridDoc, for the lines of the selected document.
    ''' </summary>
    Private Sub LoadGridRow()
        lStopLoadRow = True
        While lLoadingRows
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        End While
        lStopLoadRow = False
        lLoadingRows = True

        Try
            Dim oThread As New System.Threading.Thread(AddressOf LoadGridRowInternal)
            oThread.Start()
        Catch ex As Exception
            lLoadingRows = False
        End Try

    End Sub

    ''' <summary>
    ''' Uses IdDocSelected as it stands when the worker runs. With 0 it only clears the grid and
    ''' rebuilds the columns.
    ''' </summary>
    Private Sub LoadGridRowInternal()
        InitGridRow()

        If IdDocSelected > 0 Then

            Try
                If lStopLoadRow = False Then

                    Dim oPars As New Priradex.Data.clsParameters(":pIDDOC", IdDocSelected)
                    ' The query text is rebuilt on each call from IdTipDoc, IdTipDocSelected and
                    ' Filter.
                    Dim oRS As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(QueryRigheDocumento, oPars)
                    While Not oRS.EOF AndAlso lStopLoadRow = False
                        AddNewRow(dgvROW, oRS)
                        oRS.MoveNext()
                    End While
                    oRS.Close()
                End If
            Catch ex As Exception
            End Try

        End If
        ' Cleared after the Try so that LoadGridRow and StopLoadersAndWait stop waiting.
        lLoadingRows = False

    End Sub

    ''' <summary>
    ''' Builds one text cell per grid column, in column order, from the recordset field with the
    ''' same name. Nulls become an empty string and other values become their ToString text, so
    ''' numbers and dates appear in the current culture's format. The alignment is copied from the
    ''' column's CellTemplate, because a cell created here does not take the template's style.
    ''' </summary>
    Private Function GetNewRow(ByVal oGrid As DataGridView, ByVal oRS As Priradex.Data.IRecordSet) As DataGridViewRow
        Dim oRow As New DataGridViewRow

        For Each col As DataGridViewColumn In oGrid.Columns
            Dim MyCell As New DataGridViewTextBoxCell
            If oRS.Fields(col.Name).IsNull Then
                MyCell.Value = ""
            Else
                MyCell.Value = CType(oRS.Fields(col.Name).Value, Object).ToString
            End If
            If Not col.CellTemplate Is Nothing Then
                If Not col.CellTemplate.Style Is Nothing Then
                    MyCell.Style.Alignment = col.CellTemplate.Style.Alignment
                End If
            End If
            oRow.Cells.Add(MyCell)
        Next

        Return oRow
    End Function

    ''' <summary>
    ''' The Invoke call is synchronous: the worker waits until the UI thread has turned the current
    ''' record into a row. The worker's MoveNext therefore cannot run while GetNewRow is still
    ''' reading fields.
    ''' </summary>
    Private Sub AddNewRow(ByVal oGrid As DataGridView, ByVal oRS As Priradex.Data.IRecordSet)
        If Me.InvokeRequired Then
            Dim d As New DelegateAddNewRow(AddressOf AddNewRow)
            Me.Invoke(d, New Object() {oGrid, oRS})
        Else
            Dim oNewRow As DataGridViewRow = GetNewRow(oGrid, oRS)
            oGrid.Rows.Add(oNewRow)
        End If
    End Sub

    Private Delegate Sub DelegateAddNewRow(ByVal oGrid As DataGridView, ByVal oRS As Priradex.Data.IRecordSet)

    ''' <summary>
    ''' Builds the list SQL with comma joins, and the select aliases match the dgvDOC column names.
    ''' RIF_DOCUMENTI is outer-joined with (+), so documents without a reference row still appear
    ''' with a blank Riferimento and Data Doc. The other tables are inner-joined, so a document
    ''' needs matching sender, recipient, type and status rows to be listed.
    ''' </summary>
    Private Function QueryListaDocumenti() As String
        Dim oSB As New System.Text.StringBuilder
        oSB.Append("SELECT")
        oSB.Append(" TIPO_DOCUMENTO.DESCR AS TIPO_DOCUMENTO,")
        oSB.Append(" DOCUMENTI.IDTIP_DOC,")
        oSB.Append(" DOCUMENTI.IDSTATO,")
        ' OrdineVE shows a status computed for each order by F_DESC_STATO_ORDINE. Other types show
        ' the STATO_DOCUMENTI description.
        If nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.OrdineVE Then
            oSB.Append(" F_DESC_STATO_ORDINE(DOCUMENTI.IDDOC) AS DESCR_STATO,")
        Else
            oSB.Append(" STATO_DOCUMENTI.DESCR AS DESCR_STATO,")
        End If
        oSB.Append(" DOCUMENTI.IDDOC,")
        oSB.Append(" DOCUMENTI.DATA_INS,")
        oSB.Append(" RIF_DOCUMENTI.RIFERIMENTO,")
        oSB.Append(" RIF_DOCUMENTI.DATA_DOCUMENTO,")
        oSB.Append(" MITTENTE.DESCR AS MITTENTE,")
        oSB.Append(" DESTINATARIO.DESCR AS DESTINATARIO")
        ' Vendita and NotaCredito add the year and counter through an inner join, so such
        ' documents without a CONTATORI_DOCUMENTI row are left out.
        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Vendita OrElse nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
            oSB.Append(" , CONTATORI_DOCUMENTI.ANNO, CONTATORI_DOCUMENTI.CONTATORE")
        End If
        oSB.Append(" FROM ")
        oSB.Append(" V_DOCUMENTI DOCUMENTI, ANAGRAFICA MITTENTE, ANAGRAFICA DESTINATARIO, RIF_DOCUMENTI, TIPO_DOCUMENTO, STATO_DOCUMENTI")
        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Vendita OrElse nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
            oSB.Append(" , CONTATORI_DOCUMENTI")
        End If
        ' Credit notes are joined to their previous document through IDDOC_PREC. Only those whose
        ' previous document has IDTIP_DOC 2 are listed.
        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
            oSB.Append(" , V_DOCUMENTI DOCUMENTI_ORG")
        End If
        oSB.Append(" WHERE")
        ' The IN lists let one list show two types: Inventario shows definitive and provisional
        ' inventories together, and EntrataAuto shows EntrataAuto and EntrATResiAperto documents.
        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario Then
            oSB.Append(" DOCUMENTI.IDTIP_DOC in (:pIDTIP_DOC_INVENTARIO, :pIDTIP_DOC_PROVVISORIO)")
        ElseIf IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrataAuto Then
            oSB.Append(" DOCUMENTI.IDTIP_DOC in (:pIDTIP_DOC_ENTRATA, :pIDTIP_DOC_ENTAUT)")
        ElseIf IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
            oSB.Append(" DOCUMENTI.IDTIP_DOC = :pIDTIP_DOC")
            oSB.Append(" AND")
            oSB.Append(" DOCUMENTI.IDDOC_PREC = DOCUMENTI_ORG.IDDOC")
            oSB.Append(" AND")
            oSB.Append(" DOCUMENTI_ORG.IDTIP_DOC = 2")
        Else
            oSB.Append(" DOCUMENTI.IDTIP_DOC = :pIDTIP_DOC")
        End If
        oSB.Append(" AND")
        oSB.Append(" DOCUMENTI.IDMITT = MITTENTE.IDANAGRAFICA")
        oSB.Append(" AND")
        oSB.Append(" DOCUMENTI.IDDEST = DESTINATARIO.IDANAGRAFICA")
        oSB.Append(" AND")
        oSB.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC(+)")
        oSB.Append(" AND")
        oSB.Append(" DOCUMENTI.IDTIP_DOC = TIPO_DOCUMENTO.IDTIP_DOC")
        oSB.Append(" AND")
        oSB.Append(" DOCUMENTI.IDSTATO = STATO_DOCUMENTI.IDSTATO")
        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Vendita OrElse nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
            oSB.Append(" AND DOCUMENTI.IDDOC = CONTATORI_DOCUMENTI.IDDOC")
        End If

        If Not Filter Is Nothing Then
            If Filter.IdDestinatarioFilter > 0 Then
                oSB.Append(" AND")
                oSB.Append(" DOCUMENTI.IDDEST = :pIDDESTINATARIO")
            End If
            If Filter.IdMittenteFilter > 0 Then
                oSB.Append(" AND")
                oSB.Append(" DOCUMENTI.IDMITT = :pIDMITTENTE")
            End If
            If Not Filter.StatoAvanzamentoFilter Is Nothing Then
                If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length > 0 Then
                    ' A state filter keeps a document when at least one of its V_VENDITE lines
                    ' with IDSTATO 0 has a matching progress state.
                    oSB.Append(" AND EXISTS")
                    oSB.Append(" (SELECT NULL FROM V_VENDITE VENDITE WHERE ")
                    oSB.Append("  VENDITE.IDDOC = DOCUMENTI.IDDOC")
                    oSB.Append("  AND")
                    oSB.Append("  VENDITE.IDSTATO = 0")
                    oSB.Append("  AND")
                    If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length = 1 Then
                        oSB.Append("  VENDITE.IDSTATO_AVANZAMENTO = :pIDSTATO_AVANZAMENTO")
                    ElseIf Me.IdStatoAvanzamentoSelectedByCombo > 0 Then
                        oSB.Append("  VENDITE.IDSTATO_AVANZAMENTO = :pIDSTATO_AVANZAMENTO")
                    Else
                        oSB.Append("  VENDITE.IDSTATO_AVANZAMENTO IN (#STATI_DI_AVANZAMENTO#)")
                    End If
                    oSB.Append("  )")
                End If
            End If
            If Filter.IdDoc > 0 Then
                oSB.Append(" AND")
                oSB.Append(" DOCUMENTI.IDDOC = :pIDDOC_FILTER")
            End If
        End If

        ' Sales and credit notes are sorted newest counter first, by year and then by counter.
        ' Other lists are sorted newest first by insertion date, with IDDOC breaking ties.
        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Vendita OrElse nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
            oSB.Append(" ORDER BY")
            oSB.Append(" CONTATORI_DOCUMENTI.ANNO DESC, CONTATORI_DOCUMENTI.CONTATORE DESC")
        Else
            oSB.Append(" ORDER BY")
            oSB.Append(" DOCUMENTI.DATA_INS DESC, DOCUMENTI.IDDOC DESC")
        End If

        Return oSB.ToString
    End Function

    ''' <summary>
    ''' Returns the lines query for the selected document in one of three forms that match the
    ''' InitGridRow layouts: inventory, OrdineVE with delivered and residual quantities, or a
    ''' generic sale-line query. Both sale forms union the article lines with their notes.
    ''' </summary>
    Private Function QueryRigheDocumento() As String
        Dim oSB As New System.Text.StringBuilder

        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario OrElse
            IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then

            oSB.Append(" SELECT")
            oSB.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
            oSB.Append(" ARTICOLI.DESCR AS ARTICOLO,")
            oSB.Append(" SCALA_UDM.SIGLA,")
            oSB.Append(" INVENTARIO.QTA_CONTATA,")
            oSB.Append(" INVENTARIO.QTA_ATTESA,")
            oSB.Append(" INVENTARIO.DIFFERENZA,")
            oSB.Append(" INVENTARIO.QTA_INIZIALE,")
            oSB.Append(" INVENTARIO.QTA_ENTRATA,")
            oSB.Append(" INVENTARIO.QTA_USCITA,")
            oSB.Append(" INVENTARIO.QTA_DEPERITA,")
            oSB.Append(" INVENTARIO.QTA_TRASFERITA,")
            oSB.Append(" INVENTARIO.QTA_CONSUMATA")
            oSB.Append(" FROM")
            oSB.Append(" CATEGORIA_ARTICOLI,")
            oSB.Append(" ARTICOLI,")
            ' The table is picked from the selected row's type, not from the list type. A
            ' definitive inventory reads INVENTARIO, and any other type reads
            ' INVENTARIO_PROVVISORIO under the alias INVENTARIO, so the rest of the query stays
            ' the same.
            If Me.IdTipDocSelected = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario Then
                oSB.Append(" INVENTARIO,")
            Else
                oSB.Append(" INVENTARIO_PROVVISORIO INVENTARIO,")
            End If
            oSB.Append(" SCALA_UDM")
            oSB.Append(" WHERE")
            ' Inventory rows are matched on IDINVENTARIO against the selected document id.
            oSB.Append(" INVENTARIO.IDINVENTARIO = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" INVENTARIO.IDARTICOLO = ARTICOLI.IDARTICOLO")
            oSB.Append(" AND")
            oSB.Append(" ARTICOLI.IDUDM = SCALA_UDM.IDUDM")
            oSB.Append(" AND")
            oSB.Append(" ARTICOLI.SCALA_UDM = SCALA_UDM.SCALA_UDM")
            oSB.Append(" AND")
            oSB.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
            oSB.Append(" ORDER BY")
            oSB.Append(" CATEGORIA_ARTICOLI.DESCR,")
            oSB.Append(" ARTICOLI.DESCR")

        ElseIf IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.OrdineVE Then

            oSB.Append(" SELECT")
            oSB.Append(" IDDOC,")
            oSB.Append(" IDVEND,")
            oSB.Append(" IDGRUPPO,")
            oSB.Append(" NUM_RIGA,")
            oSB.Append(" SUB_RIGA,")
            oSB.Append(" DESCR_STATO,")
            oSB.Append(" IDARTICOLO,")
            oSB.Append(" VENDITA_ARTICOLO,")
            oSB.Append(" VENDITA_SIGLA,")
            oSB.Append(" VENDITA_QTA,")
            oSB.Append(" VENDITA_QTA_ARRIVATA,")
            ' The residual quantity never goes below zero: 10 ordered with 4 delivered gives 6,
            ' and with 12 delivered gives 0.
            oSB.Append(" GREATEST(VENDITA_QTA - VENDITA_QTA_ARRIVATA, 0) AS VENDITA_QTA_IN_ORDINE,")
            oSB.Append(" VENDITA_PREZZO,")
            oSB.Append(" VENDITA_IMPORTO,")
            oSB.Append(" VENDITA_VAL_SCONTO,")
            oSB.Append(" VENDITA_IMPORTO_SCONTATO")
            oSB.Append(" FROM")
            oSB.Append(" (")
            oSB.Append(" SELECT")
            oSB.Append(" VENDITE.IDDOC AS IDDOC,")
            oSB.Append(" VENDITE.IDVEND,")
            oSB.Append(" 0 AS TIPO_RIGA,")
            oSB.Append(" VENDITE.IDGRUPPO,")
            oSB.Append(" VENDITE.NUM_RIGA,")
            oSB.Append(" VENDITE.SUB_RIGA,")
            oSB.Append(" VENDITE.IDARTICOLO,")
            ' A line shows 'ANNULLATO' when its document or the line itself has IDSTATO 1.
            ' Otherwise it shows its progress-state description.
            oSB.Append(" DECODE(DOCUMENTI.IDSTATO, 1, 'ANNULLATO', DECODE(VENDITE.IDSTATO, 1, 'ANNULLATO', STATO_AVANZAMENTO.DESCR)) AS DESCR_STATO,")
            oSB.Append(" ARTICOLI.DESCR As VENDITA_ARTICOLO,")
            oSB.Append(" SCALA_UDM.SIGLA As VENDITA_SIGLA,")
            oSB.Append(" VENDITE.QTA As VENDITA_QTA,")
            ' The delivered quantity is the sum of QTA over the lines whose IDVEND_PREC points to
            ' this line. Only active lines of active documents with IDTIP_DOC 22 count, and NVL
            ' turns "no such lines" into 0.
            oSB.Append(" NVL(")
            oSB.Append(" (Select SUM(RIGHE_BOLLE.QTA) FROM V_VENDITE RIGHE_BOLLE, V_DOCUMENTI BOLLE")
            oSB.Append("  WHERE")
            oSB.Append("  BOLLE.IDTIP_DOC = 22")
            oSB.Append("  And")
            oSB.Append("  BOLLE.IDSTATO = 0")
            oSB.Append("  And")
            oSB.Append("  RIGHE_BOLLE.IDSTATO = 0")
            oSB.Append("  And")
            oSB.Append("  RIGHE_BOLLE.IDVEND_PREC = VENDITE.IDVEND")
            oSB.Append("  And")
            oSB.Append("  RIGHE_BOLLE.IDDOC = BOLLE.IDDOC)")
            oSB.Append(" ,0) As VENDITA_QTA_ARRIVATA,")
            oSB.Append(" LISTINO.IMPORTO As VENDITA_PREZZO,")
            oSB.Append(" VENDITE.IMPORTO As VENDITA_IMPORTO,")
            oSB.Append(" VENDITE.VAL_SCONTO As VENDITA_VAL_SCONTO,")
            oSB.Append(" VENDITE.IMPORTO_SCONTATO As VENDITA_IMPORTO_SCONTATO")
            oSB.Append(" FROM")
            oSB.Append(" V_DOCUMENTI DOCUMENTI, V_VENDITE VENDITE, SCALA_UDM, ARTICOLI, LISTINO, STATO_AVANZAMENTO")
            oSB.Append(" WHERE")
            oSB.Append(" DOCUMENTI.IDDOC = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDDOC = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDSTATO = 0")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDUDM = SCALA_UDM.IDUDM")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.SCALA_UDM = SCALA_UDM.SCALA_UDM")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDSTATO_AVANZAMENTO = STATO_AVANZAMENTO.IDSTATO")

            ' The state filter is written into the text as numbers converted from the enum. It
            ' applies to article lines only, so note lines in the second part of the UNION are not
            ' filtered.
            If Not Filter Is Nothing Then
                If Not Filter.StatoAvanzamentoFilter Is Nothing Then
                    If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length > 0 Then
                        If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length = 1 Then
                            oSB.Append(" AND")
                            oSB.Append(" VENDITE.IDSTATO_AVANZAMENTO = " & CType(Filter.StatoAvanzamentoFilter.StatiDiAvanzamento(0), Long).ToString)
                        Else
                            Dim cStatiAvanzamento As String = ""
                            For Each IdStatoAvanzamento In Filter.StatoAvanzamentoFilter.StatiDiAvanzamento
                                cStatiAvanzamento &= IIf(cStatiAvanzamento.Trim = "", "", ",") & CType(IdStatoAvanzamento, Long).ToString
                            Next
                            oSB.Append(" AND")
                            oSB.Append(" VENDITE.IDSTATO_AVANZAMENTO IN (" & cStatiAvanzamento & ")")
                        End If
                    End If
                End If
            End If

            ' Note rows come from NOTE_VENDITE with TIPO_RIGA 1 and zero amounts. The note text
            ' goes in the article column and two spaces in the unit column.
            oSB.Append(" UNION ALL")
            oSB.Append(" SELECT")
            oSB.Append(" VENDITE.IDDOC AS IDDOC,")
            oSB.Append(" VENDITE.IDVEND,")
            oSB.Append(" 1 AS TIPO_RIGA,")
            oSB.Append(" VENDITE.IDGRUPPO,")
            oSB.Append(" VENDITE.NUM_RIGA,")
            oSB.Append(" VENDITE.SUB_RIGA,")
            oSB.Append(" VENDITE.IDARTICOLO,")
            oSB.Append(" DECODE(DOCUMENTI.IDSTATO, 1, 'ANNULLATO', DECODE(VENDITE.IDSTATO, 1, 'ANNULLATO', STATO_AVANZAMENTO.DESCR)) AS DESCR_STATO,")
            oSB.Append(" NVL(NOTE_VENDITE.NOTE,' ') AS VENDITA_ARTICOLO,")
            oSB.Append(" '  ' AS VENDITA_SIGLA,")
            oSB.Append(" 0 AS VENDITA_QTA,")
            oSB.Append(" 0 AS VENDITA_QTA_ARRIVATA,")
            oSB.Append(" 0 AS VENDITA_PREZZO,")
            oSB.Append(" 0 AS VENDITA_IMPORTO,")
            oSB.Append(" 0 AS VENDITA_VAL_SCONTO,")
            oSB.Append(" 0 AS VENDITA_IMPORTO_SCONTATO")
            oSB.Append(" FROM")
            oSB.Append(" V_DOCUMENTI DOCUMENTI, V_VENDITE VENDITE, NOTE_VENDITE, STATO_AVANZAMENTO")
            oSB.Append(" WHERE")
            oSB.Append(" DOCUMENTI.IDDOC = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDDOC = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDSTATO = 0")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDVEND = NOTE_VENDITE.IDVEND")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDSTATO_AVANZAMENTO = STATO_AVANZAMENTO.IDSTATO")
            oSB.Append(" )")
            ' Sorting by group, line, sub-line and IDVEND, then TIPO_RIGA, places each note right
            ' after the article line it belongs to, because article lines have TIPO_RIGA 0.
            oSB.Append(" ORDER BY")
            oSB.Append(" IDDOC,")
            oSB.Append(" IDGRUPPO,")
            oSB.Append(" NUM_RIGA,")
            oSB.Append(" SUB_RIGA,")
            oSB.Append(" IDVEND,")
            oSB.Append(" TIPO_RIGA")
        Else

            ' Same structure as the OrdineVE query, without delivered quantity, residual quantity
            ' and state.
            oSB.Append(" SELECT")
            oSB.Append(" IDDOC,")
            oSB.Append(" IDVEND,")
            oSB.Append(" IDGRUPPO,")
            oSB.Append(" NUM_RIGA,")
            oSB.Append(" SUB_RIGA,")
            oSB.Append(" IDARTICOLO,")
            oSB.Append(" VENDITA_ARTICOLO,")
            oSB.Append(" VENDITA_SIGLA,")
            oSB.Append(" VENDITA_QTA,")
            oSB.Append(" VENDITA_PREZZO,")
            oSB.Append(" VENDITA_IMPORTO,")
            oSB.Append(" VENDITA_VAL_SCONTO,")
            oSB.Append(" VENDITA_IMPORTO_SCONTATO")
            oSB.Append(" FROM")
            oSB.Append(" (")
            oSB.Append(" SELECT")
            oSB.Append(" VENDITE.IDDOC AS IDDOC,")
            oSB.Append(" VENDITE.IDVEND,")
            oSB.Append(" 0 AS TIPO_RIGA,")
            oSB.Append(" VENDITE.IDGRUPPO,")
            oSB.Append(" VENDITE.NUM_RIGA,")
            oSB.Append(" VENDITE.SUB_RIGA,")
            oSB.Append(" VENDITE.IDARTICOLO,")
            oSB.Append(" ARTICOLI.DESCR AS VENDITA_ARTICOLO,")
            oSB.Append(" SCALA_UDM.SIGLA AS VENDITA_SIGLA,")
            oSB.Append(" VENDITE.QTA AS VENDITA_QTA,")
            oSB.Append(" LISTINO.IMPORTO AS VENDITA_PREZZO,")
            oSB.Append(" VENDITE.IMPORTO AS VENDITA_IMPORTO,")
            oSB.Append(" VENDITE.VAL_SCONTO AS VENDITA_VAL_SCONTO,")
            oSB.Append(" VENDITE.IMPORTO_SCONTATO AS VENDITA_IMPORTO_SCONTATO")
            oSB.Append(" FROM")
            oSB.Append(" V_VENDITE VENDITE, SCALA_UDM, ARTICOLI, LISTINO")
            oSB.Append(" WHERE")
            oSB.Append(" VENDITE.IDDOC = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDSTATO = 0")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDUDM = SCALA_UDM.IDUDM")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.SCALA_UDM = SCALA_UDM.SCALA_UDM")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")

            ' The same inline state filter as in the OrdineVE branch, again limited to article
            ' lines.
            If Not Filter Is Nothing Then
                If Not Filter.StatoAvanzamentoFilter Is Nothing Then
                    If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length > 0 Then
                        If Filter.StatoAvanzamentoFilter.StatiDiAvanzamento.Length = 1 Then
                            oSB.Append(" AND")
                            oSB.Append(" VENDITE.IDSTATO_AVANZAMENTO = " & CType(Filter.StatoAvanzamentoFilter.StatiDiAvanzamento(0), Long).ToString)
                        Else
                            Dim cStatiAvanzamento As String = ""
                            For Each IdStatoAvanzamento In Filter.StatoAvanzamentoFilter.StatiDiAvanzamento
                                cStatiAvanzamento &= IIf(cStatiAvanzamento.Trim = "", "", ",") & CType(IdStatoAvanzamento, Long).ToString
                            Next
                            oSB.Append(" AND")
                            oSB.Append(" VENDITE.IDSTATO_AVANZAMENTO IN (" & cStatiAvanzamento & ")")
                        End If
                    End If
                End If
            End If

            oSB.Append(" UNION ALL")
            oSB.Append(" SELECT")
            oSB.Append(" VENDITE.IDDOC AS IDDOC,")
            oSB.Append(" VENDITE.IDVEND,")
            oSB.Append(" 1 AS TIPO_RIGA,")
            oSB.Append(" VENDITE.IDGRUPPO,")
            oSB.Append(" VENDITE.NUM_RIGA,")
            oSB.Append(" VENDITE.SUB_RIGA,")
            oSB.Append(" VENDITE.IDARTICOLO,")
            oSB.Append(" NVL(NOTE_VENDITE.NOTE,' ') AS VENDITA_ARTICOLO,")
            oSB.Append(" '  ' AS VENDITA_SIGLA,")
            oSB.Append(" 0 AS VENDITA_QTA,")
            oSB.Append(" 0 AS VENDITA_PREZZO,")
            oSB.Append(" 0 AS VENDITA_IMPORTO,")
            oSB.Append(" 0 AS VENDITA_VAL_SCONTO,")
            oSB.Append(" 0 AS VENDITA_IMPORTO_SCONTATO")
            oSB.Append(" FROM")
            oSB.Append(" V_VENDITE VENDITE, NOTE_VENDITE")
            oSB.Append(" WHERE")
            oSB.Append(" VENDITE.IDDOC = :pIDDOC")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDSTATO = 0")
            oSB.Append(" AND")
            oSB.Append(" VENDITE.IDVEND = NOTE_VENDITE.IDVEND")
            oSB.Append(" )")
            oSB.Append(" ORDER BY")
            oSB.Append(" IDDOC,")
            oSB.Append(" IDGRUPPO,")
            oSB.Append(" NUM_RIGA,")
            oSB.Append(" SUB_RIGA,")
            oSB.Append(" IDVEND,")
            oSB.Append(" TIPO_RIGA")

        End If

        Return oSB.ToString
    End Function

    ''' <summary>
    ''' The buttons are disabled first, so no second click arrives while StopLoadersAndWait pumps
    ''' messages. The form then closes with Abort.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        btnExit.Enabled = False
        btnStampa.Enabled = False
        btnNew.Enabled = False

        StopLoadersAndWait()
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub


    ''' <summary>
    ''' Returns OK so the caller can create a new document. For the movement types listed, an open
    ''' provisional inventory first brings up a choice dialog. CONFERMA_DEFINITIVO closes the form
    ''' with Abort, ELIMINA_PROVVISORIO deletes the open inventory and closes with OK, and any other
    ''' answer leaves the form open. Other types close with OK straight away.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrataAuto OrElse
            IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.BolleAccompagnato OrElse
            IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Scarico OrElse
            IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Carico OrElse
            IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrATConsAperto OrElse
            IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.EntrATResiAperto Then

            ' The open-inventory check applies only to the six movement types tested above.
            If ClassiArticolo.ClassiArticoli.clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Me.oConnection) > 0 Then
                '-------------------------------------------------------------------------------------------------------
                'Inventario provvisorio aperto, è attiva l'operazione di modifica dell'inventario provvisorio
                '-------------------------------------------------------------------------------------------------------
                Dim oFrmOpzioniInventarioProvvisorioAperto As New frmOpzioniInventarioProvvisorioAperto(Me.oConnection, Me.IdTipDoc)
                If oFrmOpzioniInventarioProvvisorioAperto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If oFrmOpzioniInventarioProvvisorioAperto.TipoOperazione = "CONFERMA_DEFINITIVO" Then
                        btnExit.Enabled = False
                        btnStampa.Enabled = False
                        btnNew.Enabled = False
                        btnEdit.Enabled = False

                        StopLoadersAndWait()
                        Me.DialogResult = Windows.Forms.DialogResult.Abort
                        Exit Sub

                    ElseIf oFrmOpzioniInventarioProvvisorioAperto.TipoOperazione = "ELIMINA_PROVVISORIO" Then

                        ' The proposal date becomes the open inventory's date plus one second, so
                        ' 10:15:30 gives 10:15:31. No second is added when the lookup returns the
                        ' default Date.
                        dDataPropostaInserimento = ClassiArticolo.ClassiArticoli.clsTipoDocumento.GetDataIdDocInventarioProvvisorioAperto(oConnection, 0)
                        If dDataPropostaInserimento <> Nothing Then
                            dDataPropostaInserimento = dDataPropostaInserimento.AddSeconds(1)
                        End If

                        ' The form closes only when the deletion succeeds. Otherwise it stays open
                        ' and the buttons are unchanged.
                        If MdlDocEntrataUscita.EliminaInventarioProvvisorioAperto(Me.oConnection) Then
                            btnExit.Enabled = False
                            btnStampa.Enabled = False
                            btnNew.Enabled = False
                            btnEdit.Enabled = False

                            StopLoadersAndWait()
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            Exit Sub
                        End If
                    End If
                End If
            Else
                btnExit.Enabled = False
                btnStampa.Enabled = False
                btnNew.Enabled = False
                btnEdit.Enabled = False

                StopLoadersAndWait()
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If
        Else
            btnExit.Enabled = False
            btnStampa.Enabled = False
            btnNew.Enabled = False
            btnEdit.Enabled = False

            StopLoadersAndWait()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Editing applies only to a selected provisional inventory when the property flag is on. The
    ''' id moves into IdDocSelectedEdit and IdDocSelected is zeroed, so the caller sees an edit
    ''' rather than a selection.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If Me.IdTipDocSelected = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio AndAlso Me.lCheckEditProvvisorio Then
            Me.IdDocSelectedEdit = Me.IdDocSelected
            Me.IdDocSelected = 0
            btnExit.Enabled = False
            btnStampa.Enabled = False
            btnNew.Enabled = False
            btnEdit.Enabled = False

            StopLoadersAndWait()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Disables the action buttons while printing and re-enables them afterwards. Nothing is
    ''' printed when no document is selected.
    ''' </summary>
    Private Sub btnStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStampa.Click
        btnExit.Enabled = False
        btnStampa.Enabled = False
        btnNew.Enabled = False
        btnEdit.Enabled = False
        btnEmail.Enabled = False

        Try
            If IdDocSelected > 0 Then
                If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Inventario OrElse
                    IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then
                    ' Inventory printing returns an object whose Result is a file path. If that
                    ' file exists, the user may copy it into a chosen folder, which replaces any
                    ' file with the same name there. The original file is then deleted whether or
                    ' not it was saved.
                    Dim cFileInv As ClassiArticolo.ClassiArticoli.IClassInventarioPrint = MdlDocEntrataUscita.PrintDocInventario(oConnection, IdDocSelected)
                    Try
                        If System.IO.File.Exists(cFileInv.Result) Then
                            If ClassiInterfaccia.BoxMsgBox.Message("Salvare il documento di inventario ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                Dim oFolderDialog As New System.Windows.Forms.FolderBrowserDialog
                                oFolderDialog.ShowNewFolderButton = True
                                oFolderDialog.Description = "Selezionare la cartella di destinazione."
                                If oFolderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    If oFolderDialog.SelectedPath.Trim <> "" Then
                                        If System.IO.File.Exists(oFolderDialog.SelectedPath & "\" & New System.IO.FileInfo(cFileInv.Result).Name) Then
                                            System.IO.File.Delete(oFolderDialog.SelectedPath & "\" & New System.IO.FileInfo(cFileInv.Result).Name)
                                        End If
                                        System.IO.File.Copy(cFileInv.Result, oFolderDialog.SelectedPath & "\" & New System.IO.FileInfo(cFileInv.Result).Name)
                                    End If
                                End If
                            End If
                            System.IO.File.Delete(cFileInv.Result)
                        End If
                    Catch ex As Exception
                    End Try
                Else

                    ' A configured provider takes precedence over the two built-in printouts
                    ' below.
                    If Not PrintDocMagProvider Is Nothing Then
                        PrintDocMagProvider.Print(oConnection, IdDocSelected)
                    ElseIf IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Vendita OrElse IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
                        ' Sales and credit notes are printed here. The document is loaded with its
                        ' notes, references and due dates, written to a PDF in the application
                        ' folder with two copy labels, previewed and then deleted. A credit note
                        ' gets its own type description before printing.
                        Dim oDoc As New ClassiArticolo.ClassiArticoli.clsDocumento(IdDocSelected, oConnection)
                        oDoc.LoadNoteDocumento()
                        oDoc.LoadRiferimenti()
                        oDoc.LoadScadenzePagamenti()
                        If IdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
                            oDoc.TipoDocumento.SetDescrTipoDocumento("Nota di credito")
                        End If
                        ' The PDF is named after the document's counter description. A leftover
                        ' file with the same name is deleted first, and a failed delete is
                        ' ignored.
                        Dim cFilePdf As String = My.Application.Info.DirectoryPath & "\" & oDoc.DescContatoreDocumento & ".PDF"
                        If System.IO.File.Exists(cFilePdf) Then
                            Try
                                System.IO.File.Delete(cFilePdf)
                            Catch ex As Exception
                            End Try
                        End If

                        'Scadenze pagamento
                        Try
                            Dim cQuery As String = "SELECT * FROM TRANS_FISCALI_PAG WHERE IDDOC = :pIDDOC"
                            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cQuery, New Priradex.Data.clsParameters(":pIDDOC", IdDocSelected))
                            Dim cScadenze As New List(Of ClassiArticolo.ClassiArticoli.clsPagamento)
                            While oRs.EOF = False
                                oRs.MoveNext()
                            End While
                            oRs.Close()
                        Catch ex As Exception
                        End Try
                        ' The two strings are the labels passed for the two copies.
                        Dim oPrintDoc As New libPrintDocuments.clsPrintDocBase(oDoc)
                        oPrintDoc.PrintToFile(cFilePdf, "Copia Cliente", "Copia Esercente")
                        If System.IO.File.Exists(cFilePdf) Then
                            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdf)
                            Try
                                System.IO.File.Delete(cFilePdf)
                            Catch ex As Exception
                            End Try
                        End If
                    ElseIf IdTipDoc <> ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.NotaCredito Then
                        ' The remaining types use the generic warehouse printout.
                        MdlDocEntrataUscita.PrintDocMagazzino(oConnection, IdDocSelected, "")
                    End If

                End If
            End If
        Catch ex As Exception
        End Try

        ' New comes back only outside sede and picker mode. Edit also needs lCheckEditProvvisorio,
        ' whatever row is selected.
        btnExit.Enabled = True
        btnStampa.Enabled = True
        btnNew.Enabled = Not lDaSede AndAlso Not lSoloPerSelezione
        btnEdit.Enabled = lCheckEditProvvisorio AndAlso Not lDaSede AndAlso Not lSoloPerSelezione
        btnEmail.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the selection ids and asks the row loader to stop, then reads the new ids from the
    ''' hidden IDDOC and IDTIP_DOC cells. These cells hold text written by GetNewRow, which is
    ''' converted to Long on assignment. A failed conversion is caught and the row reload is
    ''' skipped. btnEdit is shown only for provisional inventories.
    ''' </summary>
    Private Sub dgvDOC_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDOC.SelectionChanged
        IdDocSelected = 0
        IdDocSelectedEdit = 0
        lStopLoadRow = True

        btnEdit.Visible = False
        btnEdit.Enabled = False

        Try
            If dgvDOC.SelectedRows.Count > 0 Then
                IdDocSelected = dgvDOC.SelectedRows(0).Cells("IDDOC").Value
                IdTipDocSelected = dgvDOC.SelectedRows(0).Cells("IDTIP_DOC").Value
                ' The select button works only in picker mode with a document id above 0.
                btnSelezione.Enabled = lSoloPerSelezione AndAlso IdDocSelected > 0

                If IdTipDocSelected = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then
                    btnEdit.Visible = Me.lCheckEditProvvisorio
                    btnEdit.Enabled = Me.lCheckEditProvvisorio AndAlso Not lDaSede
                End If

                ' LoadGridRow waits for any previous row loader before it starts a new one.
                LoadGridRow()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the document panel at half the available width, using the same formula as InitGridDoc.
    ''' </summary>
    Private Sub frmListaDocumentiMagazzino_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        pnlDocumenti.Width = (pnlGrids.Width - Splitter1.Width - pnlGrids.Padding.Horizontal) / 2
    End Sub

    ''' <summary>
    ''' Default Date unless btnNew deleted an open provisional inventory.
    ''' </summary>
    Public ReadOnly Property DataPropostaInserimento() As Date
        Get
            DataPropostaInserimento = Me.dDataPropostaInserimento
        End Get
    End Property
    Public ReadOnly Property DataPropostaInserimentoDaInventario() As Date
        Get
            DataPropostaInserimentoDaInventario = Me.dDataPropostaInserimentoDaInventario
        End Get
    End Property

    ''' <summary>
    ''' Asks both loader threads to stop and waits, pumping messages, until neither is loading.
    ''' </summary>
    Private Sub StopLoadersAndWait()
        lStopLoadRow = True
        lStopLoadDoc = True
        ' Pumping messages lets a worker that is blocked in Invoke finish its row and reach the
        ' end of its loop, which clears its busy flag.
        While lLoadingDocs OrElse lLoadingRows
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Closes with OK and leaves IdDocSelected for the caller. The form stays open when nothing is
    ''' selected.
    ''' </summary>
    Private Sub btnSelezione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelezione.Click
        If lSoloPerSelezione AndAlso IdDocSelected > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the selected order can be cancelled. The document must exist and must not
    ''' have IDSTATO 1, and F_CHECK_ANNULLO_ORDINE must return 0 or no row. Each failed check shows
    ''' its own message, and any exception makes the order not cancellable without a message. On
    ''' success the id moves into IdDocSelectedDelete and the form closes with OK.
    ''' </summary>
    Private Sub btnElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        If nIdTipDoc = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.OrdineVE AndAlso Not lSoloPerSelezione Then
            Dim lCheckCancellabile As Object = True
            Try
                Dim oRS As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery("SELECT IDSTATO FROM DOCUMENTI WHERE IDDOC = :pIDDOC",
                                                                                  New Priradex.Data.clsParameters(":pIDDOC", IdDocSelected))
                lCheckCancellabile = Not oRS.EOF
                If lCheckCancellabile Then
                    lCheckCancellabile = Not (oRS.Fields("IDSTATO").Value = 1)
                    If Not lCheckCancellabile Then
                        ClassiInterfaccia.BoxMsgBox.MessageInfo("Documento annullato precedentemente.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End If
                End If
                oRS.Close()

                If lCheckCancellabile Then
                    oRS = Me.oConnection.ExecuteQuery("SELECT F_CHECK_ANNULLO_ORDINE(:pIDDOC) AS STATO_CHECK FROM DUAL",
                                                                                  New Priradex.Data.clsParameters(":pIDDOC", IdDocSelected))
                    ' No row from the function counts as cancellable, as does a returned 0.
                    lCheckCancellabile = oRS.EOF OrElse oRS.Fields("STATO_CHECK").Value = 0
                    oRS.Close()
                    If Not lCheckCancellabile Then
                        ClassiInterfaccia.BoxMsgBox.MessageInfo("A fronte di questo documento sono state fatte ulteriori movimentazioni. Non annullabile.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End If
                End If

            Catch ex As Exception
                lCheckCancellabile = False
            End Try

            If lCheckCancellabile Then
                IdDocSelectedDelete = IdDocSelected
                IdDocSelected = 0
                btnExit.Enabled = False
                btnStampa.Enabled = False
                btnNew.Enabled = False
                btnEdit.Enabled = False

                StopLoadersAndWait()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the user picks a state. The choice is stored, the grids are rebuilt and the list
    ''' is reloaded with that one state. While the combo is disabled, as during construction, or has
    ''' no selection, the choice is just reset to 0 and nothing is reloaded.
    ''' </summary>
    Private Sub cmbStatoAvanzamento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStatoAvanzamento.SelectedIndexChanged
        Me.IdStatoAvanzamentoSelectedByCombo = 0
        If cmbStatoAvanzamento.Enabled Then
            If Not cmbStatoAvanzamento.SelectedItem Is Nothing Then
                Me.IdStatoAvanzamentoSelectedByCombo = CType(CType(cmbStatoAvanzamento.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id, Long)
                InitGrids()
                LoadGridDoc()
            Else
                Me.IdStatoAvanzamentoSelectedByCombo = 0
            End If
        Else
            Me.IdStatoAvanzamentoSelectedByCombo = 0
        End If
    End Sub

    ''' <summary>
    ''' Sends the selected document by e-mail. One query gets the three addresses and the SMTP
    ''' settings configured for the document type, and without a matching row nothing happens.
    ''' Sending needs a sender address and a server, a PDF attachment or the user's consent to send
    ''' without one, recipients, a subject and a body; an empty answer at any prompt stops the
    ''' process. A failed send is retried once with SSL on and network delivery.
    ''' </summary>
    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        btnExit.Enabled = False
        btnStampa.Enabled = False
        btnNew.Enabled = False
        btnEdit.Enabled = False
        btnEmail.Enabled = False

        Try
            If IdDocSelected > 0 Then
                Dim cQuery As New System.Text.StringBuilder
                cQuery.Append("SELECT ")
                cQuery.Append(" MITTENTE.EMAIL AS EMAIL_MITTENTE,")
                cQuery.Append(" DESTINATARIO.EMAIL AS EMAIL_DESTINATARIO,")
                cQuery.Append(" DESTINATARIO_MERCE.EMAIL AS EMAIL_DESTINATARIO_MERCE,")
                cQuery.Append(" TIPDOC_SEND_MAIL.MAIL_MITT,")
                cQuery.Append(" TIPDOC_SEND_MAIL.SMTP_SERVER,")
                cQuery.Append(" TIPDOC_SEND_MAIL.SMTP_PORT,")
                cQuery.Append(" TIPDOC_SEND_MAIL.MAIL_USER,")
                cQuery.Append(" TIPDOC_SEND_MAIL.MAIL_PASSWORD,")
                cQuery.Append(" TIPDOC_SEND_MAIL.USE_DEFAULT_CREDENTIALS,")
                cQuery.Append(" TIPDOC_SEND_MAIL.ENABLE_SSL,")
                cQuery.Append(" TIPDOC_SEND_MAIL.DELIVERY_METHOD")
                cQuery.Append(" FROM ")
                cQuery.Append(" V_DOCUMENTI DOCUMENTI, TIPDOC_SEND_MAIL, ANAGRAFICA MITTENTE, ANAGRAFICA DESTINATARIO, ANAGRAFICA DESTINATARIO_MERCE")
                cQuery.Append(" WHERE")
                cQuery.Append(" DOCUMENTI.IDDOC = :pIDDOC")
                cQuery.Append(" AND")
                cQuery.Append(" DOCUMENTI.IDTIP_DOC = TIPDOC_SEND_MAIL.IDTIP_DOC")
                cQuery.Append(" AND")
                cQuery.Append(" DOCUMENTI.IDMITT = MITTENTE.IDANAGRAFICA")
                cQuery.Append(" AND")
                cQuery.Append(" DOCUMENTI.IDDEST = DESTINATARIO.IDANAGRAFICA")
                cQuery.Append(" AND")
                ' These are inner joins: the settings row for the type and the sender, recipient
                ' and goods-recipient ANAGRAFICA rows must all exist.
                cQuery.Append(" DOCUMENTI.IDDEST_MERCE = DESTINATARIO_MERCE.IDANAGRAFICA")

                Dim oRS As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cQuery.ToString,
                                                                                New Priradex.Data.clsParameters(":pIDDOC", IdDocSelected))
                If Not oRS.EOF Then
                    Dim cEmailMittente As String = IIf(oRS.Fields("EMAIL_MITTENTE").IsNull, "", oRS.Fields("EMAIL_MITTENTE").Value.ToString)
                    Dim cEmailDestinatario As String = IIf(oRS.Fields("EMAIL_DESTINATARIO").IsNull, "", oRS.Fields("EMAIL_DESTINATARIO").Value.ToString)
                    Dim cEmailDestinatarioMerce As String = IIf(oRS.Fields("EMAIL_DESTINATARIO_MERCE").IsNull, "", oRS.Fields("EMAIL_DESTINATARIO_MERCE").Value.ToString)

                    Dim cMAIL_Mitt As String = IIf(oRS.Fields("mail_mitt").IsNull, "", oRS.Fields("mail_mitt").Value.ToString)
                    Dim cSMTP_Server As String = IIf(oRS.Fields("smtp_server").IsNull, "", oRS.Fields("smtp_server").Value.ToString)
                    ' 0 means no port is configured, and the SmtpClient is then created with the
                    ' server only.
                    Dim cSMTP_Port As Integer = IIf(oRS.Fields("smtp_port").IsNull, 0, oRS.Fields("smtp_port").Value)
                    Dim cMAIL_User As String = IIf(oRS.Fields("mail_user").IsNull, "", oRS.Fields("mail_user").Value.ToString)
                    Dim cMAIL_Password As String = IIf(oRS.Fields("mail_password").IsNull, "", oRS.Fields("mail_password").Value.ToString)
                    ' With no stored value, default credentials are used when no user is
                    ' configured. Otherwise only the exact text TRUE enables them.
                    Dim cUseDefaultCredentials As Boolean = IIf(oRS.Fields("use_default_credentials").IsNull, cMAIL_User.Trim = "", oRS.Fields("use_default_credentials").Value.ToString = "TRUE")
                    ' Null means SSL off. Otherwise only the exact text TRUE turns it on.
                    Dim cEnableSSL As Boolean = IIf(oRS.Fields("ENABLE_SSL").IsNull, False, oRS.Fields("enable_ssl").Value.ToString = "TRUE")
                    ' A missing value means NETWORK, and unrecognised values also end up as
                    ' Network below.
                    Dim cDeliveryMethod As String = IIf(oRS.Fields("DELIVERY_METHOD").IsNull, "NETWORK", oRS.Fields("DELIVERY_METHOD").Value.ToString)
                    ' Without a sender address and a server nothing is sent, and no prompt is
                    ' shown.
                    Dim lSend As Boolean = cMAIL_Mitt <> "" AndAlso cSMTP_Server <> ""

                    Dim cDestinatari As String = ""
                    Dim cOggetto As String = ""
                    Dim cTesto As String = ""
                    Dim cAllegato As String = ""

                    If lSend Then
                        Try
                            ' The PDF goes to the startup folder, so document 125 gives
                            ' Doc125.pdf. Any failure to produce it clears the path.
                            cAllegato = System.Windows.Forms.Application.StartupPath & "\Doc" & IdDocSelected.ToString.Trim & ".pdf"
                            If Not mdlDocMovimentiMagazzino.PrintDocMovimentiMagazzino(oConnection, IdDocSelected, cAllegato) Then
                                cAllegato = ""
                            End If
                        Catch ex As Exception
                            cAllegato = ""
                        End Try
                        ' A produced file is previewed and the user confirms the send. With no
                        ' file, the user is asked whether to send anyway.
                        lSend = cAllegato.Trim <> "" AndAlso System.IO.File.Exists(cAllegato)
                        If Not lSend Then
                            lSend = ClassiInterfaccia.BoxMsgBox.Message("Nessun allegato, procedere comunque ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        Else
                            Try
                                libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cAllegato)
                            Catch ex As Exception
                            End Try
                            lSend = ClassiInterfaccia.BoxMsgBox.Message("Procedere ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    End If

                    If lSend Then
                        ' The proposed recipients are the recipient, the goods recipient and the
                        ' sender, each added once by exact match. Two identical addresses
                        ' therefore appear once, and missing addresses add a single empty string.
                        Dim lst As New List(Of String)
                        If Not lst.Contains(cEmailDestinatario) Then
                            lst.Add(cEmailDestinatario)
                        End If
                        If Not lst.Contains(cEmailDestinatarioMerce) Then
                            lst.Add(cEmailDestinatarioMerce)
                        End If
                        If Not lst.Contains(cEmailMittente) Then
                            lst.Add(cEmailMittente)
                        End If
                        cDestinatari = ClassiInterfaccia.frmEvInputBox.GetInputValue("Spedizione Email",
                                                                                     "Destinatari:", lst.ToArray)
                        lSend = cDestinatari.Trim <> ""
                    End If

                    If lSend Then
                        cOggetto = ClassiInterfaccia.frmEvInputBox.GetInputValue("Spedizione Email",
                                                                                     "Oggetto:", "", False)
                        lSend = cOggetto.Trim <> ""
                    End If

                    If lSend Then
                        cTesto = ClassiInterfaccia.frmEvInputBox.GetInputValue("Spedizione Email",
                                                                               "Testo:", "", True)
                        lSend = cTesto.Trim <> ""
                    End If

                    If lSend Then
                        Dim MailMessage As New System.Net.Mail.MailMessage
                        Dim smtp As System.Net.Mail.SmtpClient = Nothing
                        Try
                        MailMessage.From = New System.Net.Mail.MailAddress(cMAIL_Mitt)
                        ' Several recipients are separated by semicolons. Empty pieces, such as
                        ' the one after a trailing semicolon, are skipped, and the rest are passed
                        ' to MailAddress as written.
                        If cDestinatari.Contains(";") Then
                            Dim arr() As String = cDestinatari.Split(";"c)
                            For Each cDestin As String In arr
                                If cDestin.Trim <> "" Then
                                    MailMessage.To.Add(New System.Net.Mail.MailAddress(cDestin))
                                End If
                            Next
                        Else
                            MailMessage.To.Add(New System.Net.Mail.MailAddress(cDestinatari))
                        End If
                        MailMessage.Subject = cOggetto
                        MailMessage.Body = cTesto
                        ' The attachment is added only if the file is still there.
                        If cAllegato.Trim <> "" AndAlso System.IO.File.Exists(cAllegato) Then
                            MailMessage.Attachments.Add(New System.Net.Mail.Attachment(cAllegato))
                        End If
                        ' Port 0 leaves the port choice to the SmtpClient.
                        If cSMTP_Port = 0 Then
                            smtp = New System.Net.Mail.SmtpClient(cSMTP_Server)
                        Else
                            smtp = New System.Net.Mail.SmtpClient(cSMTP_Server, cSMTP_Port)
                        End If

                        ' UseDefaultCredentials is set before Credentials because assigning it
                        ' replaces the client's credentials. Explicit credentials are added only
                        ' when both the user and the password are non-empty.
                        smtp.UseDefaultCredentials = cUseDefaultCredentials
                        smtp.EnableSsl = cEnableSSL
                        If cMAIL_User <> "" AndAlso cMAIL_Password <> "" Then
                            smtp.Credentials = New System.Net.NetworkCredential(cMAIL_User, cMAIL_Password)
                        End If
                        If cDeliveryMethod = "NETWORK" Then
                            smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                        ElseIf cDeliveryMethod = "PICKUPDIRECTORYFROMIIS" Then
                            smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.PickupDirectoryFromIis
                        ElseIf cDeliveryMethod = "SPECIFIEDPICKUPDIRECTORY" Then
                            smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                        Else
                            smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                        End If
                        Try
                            smtp.Send(MailMessage)
                            lSend = True
                        Catch ex As Exception
                            lSend = False
                        End Try
                        ' The retry keeps the same message and server but forces SSL and network
                        ' delivery.
                        If Not lSend Then
                            smtp.EnableSsl = True
                            smtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                            Try
                                smtp.Send(MailMessage)
                                lSend = True
                            Catch ex As Exception
                                lSend = False
                            End Try
                        End If

                        If lSend Then
                            ClassiInterfaccia.BoxMsgBox.MessageInfo("Spedizione terminata con successo.",
                                                                    MsgBoxStyle.Information + MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        Else
                            ClassiInterfaccia.BoxMsgBox.MessageExclamation("Errore durante la spedizione.",
                                                                           MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End If
                        Finally
                            If Not smtp Is Nothing Then
                                smtp.Dispose()
                            End If
                            MailMessage.Dispose()
                        End Try

                    End If

                End If
                oRS.Close()
            End If
        Catch ex As Exception
        End Try

        ' Same re-enable rule as at the end of btnStampa_Click.
        btnExit.Enabled = True
        btnStampa.Enabled = True
        btnNew.Enabled = Not lDaSede AndAlso Not lSoloPerSelezione
        btnEdit.Enabled = lCheckEditProvvisorio AndAlso Not lDaSede AndAlso Not lSoloPerSelezione
        btnEmail.Enabled = True
    End Sub

    ''' <summary>
    ''' Offers the invoicing actions whose provider is set, plus Abbandona. With no provider, no
    ''' menu is shown.
    ''' </summary>
    Private Sub btnFatturazxioneElettronica_Click(sender As Object, e As EventArgs) Handles btnFatturazxioneElettronica.Click
        Dim options As New Collection

        If Not Me.FatturaElettronicaProviderSendOneDocument Is Nothing Then
            options.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Spedizione singolo documento", "ONE_DOCUMENT"))
        End If

        If Not Me.FatturaElettronicaProviderSendQueueDocuments Is Nothing Then
            options.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Spedizione documenti in sospeso", "QUEUE_DOCUMENTS"))
        End If

        If options.Count > 0 Then
            options.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT"))
        End If

        If options.Count > 0 Then
            ' Sending one document needs a selected document. Abbandona, or any other result, does
            ' nothing.
            Dim selValue As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Selezionare l'operazione", "", options, True, New Drawing.Font("Tahoma", 12.0F, Drawing.FontStyle.Bold))
            If selValue = "ONE_DOCUMENT" Then
                If Me.IdDocSelected > 0 Then
                    SendOneDocumentFatturazioneElettronica(Me.IdDocSelected)
                Else
                    ClassiInterfaccia.BoxMsgBox.MessageInfo("Selezionare un documento.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End If
                Return
            End If
            If selValue = "QUEUE_DOCUMENTS" Then
                SendQueueDocumentsFatturazioneElettronica()
                Return
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends one document in three phases: pre-send, send and post-send. Each phase is retried
    ''' while the user answers Yes after a failure. A phase that fails without a retry leaves ret
    ''' False and skips the later phases. The wait window sits at the top-left corner and is closed
    ''' at the end, because exceptions are caught before that point.
    ''' </summary>
    Private Sub SendOneDocumentFatturazioneElettronica(ByVal nIdDoc As Long)
        Dim ret As Boolean = False
        Dim oFrmWT As New ClassiInterfaccia.frmWaitMessage
        oFrmWT.StartPosition = FormStartPosition.Manual
        oFrmWT.TopMost = True
        oFrmWT.ShowInTaskbar = False
        oFrmWT.Location = New Drawing.Point(1, 1)
        oFrmWT.Message = "Invio Fattura Elettronica..."
        oFrmWT.Show()
        System.Windows.Forms.Application.DoEvents()
        Try
            Dim refData As Dictionary(Of Long, Dictionary(Of String, Object)) = Nothing
            Dim oDoc As New ClassiArticolo.ClassiArticoli.clsDocumento(nIdDoc, Me.oConnection)
            oDoc.LoadNoteDocumento()
            oDoc.LoadRiferimenti()
            oDoc.LoadScadenzePagamenti()
            Dim doPreSend As Boolean = True
            Dim doSend As Boolean = True
            Dim doPostSend As Boolean = True

            doPreSend = True
            ' Each retry loop clears its flag at the top, so it runs again only when the user
            ' answers Yes.
            While doPreSend
                doPreSend = False
                oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Operazioni preliminari"
                System.Windows.Forms.Application.DoEvents()
                ret = Me.FatturaElettronicaProviderSendOneDocument.PreSendDocument(Me.oConnection, oDoc.IdDoc)
                If Not ret Then
                    oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Errore nelle Operazioni preliminari"
                    System.Windows.Forms.Application.DoEvents()
                    doPreSend = ClassiInterfaccia.BoxMsgBox.MessageQuestion("Riprovare ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                End If
            End While

            If ret Then
                If (doSend) Then
                    oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Invio"
                    ' Reference data is fetched before sending, and an empty dictionary is passed
                    ' on as Nothing.
                    refData = Me.FatturaElettronicaProviderSendOneDocument.GetReferenceData(oConnection, oDoc.IdDoc)
                    If refData Is Nothing OrElse refData.Count <= 0 Then
                        refData = Nothing
                    End If
                    Dim strReport = ""
                    ' Without a PDF delegate, an empty report string is sent.
                    If Not Me.delegateDocumentPdfOneDocument Is Nothing Then
                        strReport = Me.delegateDocumentPdfOneDocument(Me.oConnection, oDoc.IdDoc, refData)
                    End If
                    Dim doSendRepeat As Boolean = True
                    While doSendRepeat
                        doSendRepeat = False
                        oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Invio"
                        System.Windows.Forms.Application.DoEvents()
                        ret = Me.FatturaElettronicaProviderSendOneDocument.SendDocument(Me.oConnection, oDoc.IdDoc, strReport)
                        If Not ret Then
                            oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Errore di Invio"
                            System.Windows.Forms.Application.DoEvents()
                            doSendRepeat = ClassiInterfaccia.BoxMsgBox.MessageQuestion("Riprovare ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    End While
                    If ret Then
                        If (doSend) Then
                            ' After a successful send, the reference data is fetched again.
                            refData = Me.FatturaElettronicaProviderSendOneDocument.GetReferenceData(oConnection, oDoc.IdDoc)
                            If refData Is Nothing OrElse refData.Count <= 0 Then
                                refData = Nothing
                            End If
                        End If
                    End If
                End If
            End If

            If ret Then
                If (doPostSend) Then
                    doPostSend = True
                    While doPostSend
                        doPostSend = False
                        oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Operazioni finali"
                        System.Windows.Forms.Application.DoEvents()
                        ret = Me.FatturaElettronicaProviderSendOneDocument.PostSendDocument(Me.oConnection, oDoc.IdDoc)
                        If Not ret Then
                            oFrmWT.Message = "Invio Fattura Elettronica..." & vbNewLine & "Errore nelle Operazioni finali"
                            System.Windows.Forms.Application.DoEvents()
                            doPostSend = ClassiInterfaccia.BoxMsgBox.MessageQuestion("Riprovare ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    End While
                End If
            End If
        Catch ex As Exception

        End Try
        oFrmWT.Close()
        oFrmWT.Dispose()
    End Sub

    ''' <summary>
    ''' Sends all pending documents while the provider's progress events update the wait window
    ''' through CaptureSendDocuments. The handler is attached only for this call and removed
    ''' afterwards, also when sending throws, because the inner Try catches the error. Messages
    ''' found under MESSAGE_DOCS in the reference data are then listed in a read-only window.
    ''' </summary>
    Private Sub SendQueueDocumentsFatturazioneElettronica()
        oFrmWaitSendFattElettronica = New ClassiInterfaccia.frmWaitMessage
        oFrmWaitSendFattElettronica.Title = "Fatturazione elettronica"
        oFrmWaitSendFattElettronica.Message = "Spedizione..."
        oFrmWaitSendFattElettronica.StartPosition = FormStartPosition.Manual
        oFrmWaitSendFattElettronica.TopMost = True
        oFrmWaitSendFattElettronica.ShowInTaskbar = False
        oFrmWaitSendFattElettronica.Location = New Drawing.Point(1, 1)
        oFrmWaitSendFattElettronica.Show()
        System.Windows.Forms.Application.DoEvents()
        Try
            If Not Me.FatturaElettronicaProviderSendQueueDocuments Is Nothing Then
                ' Attached before SendQueueDocuments so that progress messages raised during the
                ' send reach the wait window.
                AddHandler Me.FatturaElettronicaProviderSendQueueDocuments.EventSendDocuments, AddressOf CaptureSendDocuments
                Try
                    Me.FatturaElettronicaProviderSendQueueDocuments.SendQueueDocuments(Me.oConnection, Nothing, Me.delegateDocumentPdfQueueDocuments)
                    Dim msgs As New List(Of String)
                    Try
                        Dim refData As Dictionary(Of Long, Dictionary(Of String, Object)) = Me.FatturaElettronicaProviderSendQueueDocuments.GetReferenceData(Me.oConnection, -1)
                        If Not refData Is Nothing Then
                            For Each refDatum As KeyValuePair(Of Long, Dictionary(Of String, Object)) In refData
                                For Each refDatumSzSz As KeyValuePair(Of String, Object) In refDatum.Value
                                    ' Each MESSAGE_DOCS value is expected to be a Dictionary(Of
                                    ' Long, String). Any other value fails the cast and is
                                    ' skipped.
                                    If refDatumSzSz.Key = "MESSAGE_DOCS" Then
                                        If Not refDatumSzSz.Value Is Nothing Then
                                            Try
                                                Dim msgos As Dictionary(Of Long, String) = CType(refDatumSzSz.Value, Dictionary(Of Long, String))
                                                For Each msg As KeyValuePair(Of Long, String) In msgos
                                                    msgs.Add(msg.Value)
                                                Next
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    If Not msgs Is Nothing AndAlso msgs.Count > 0 Then
                        ' The result window is built in code. The Fill text box is brought to the
                        ' front after the bottom-docked button because docking lays out controls
                        ' from the back of the z-order, so the button keeps its strip and the text
                        ' box takes the rest.
                        Dim frm As New ClassiInterfaccia.frmBase
                        frm.TopMost = True
                        frm.ButtonsFormEnabled = True
                        frm.TextForm = "Esito operazioni"
                        frm.Size = New System.Drawing.Size(500, 500)
                        frm.WindowState = FormWindowState.Normal
                        frm.StartPosition = FormStartPosition.CenterScreen
                        frm.FormBorderStyle = FormBorderStyle.FixedDialog
                        Dim btn As New ClassiInterfaccia.clsBoxButton
                        btn.DialogResult = Windows.Forms.DialogResult.Abort
                        btn.Height = 50
                        btn.Text = "Chiudi"
                        btn.Dock = DockStyle.Bottom
                        frm.Controls.Add(btn)
                        btn.BringToFront()
                        Dim txt As New System.Windows.Forms.TextBox
                        txt.Multiline = True
                        txt.ScrollBars = ScrollBars.Both
                        txt.Dock = DockStyle.Fill
                        txt.ReadOnly = True
                        frm.Controls.Add(txt)
                        txt.BringToFront()
                        For Each msg As String In msgs
                            ' Each message starts on a new line, so the text begins with an empty
                            ' line.
                            txt.Text &= vbNewLine & msg
                        Next
                        frm.ShowDialog()
                        frm.Close()
                        frm.Dispose()
                    End If
                Catch ex As Exception
                End Try
                RemoveHandler Me.FatturaElettronicaProviderSendQueueDocuments.EventSendDocuments, AddressOf CaptureSendDocuments
            End If
        Catch ex As Exception
        End Try
        ' The wait window is closed even when sending failed, because the outer Try catches every
        ' error first.
        oFrmWaitSendFattElettronica.Close()
        oFrmWaitSendFattElettronica.Dispose()
        System.Windows.Forms.Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Handles the provider's progress event, which may come from another thread. It marshals
    ''' itself to the wait window's thread and shows the message there.
    ''' </summary>
    Private Sub CaptureSendDocuments(message As String)
        If oFrmWaitSendFattElettronica.InvokeRequired Then
            Dim d As New ClassiAnagrafica.delegateEventSendDocuments(AddressOf CaptureSendDocuments)
            oFrmWaitSendFattElettronica.Invoke(d, New Object() {message})
        Else
            oFrmWaitSendFattElettronica.Message = message
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Print provider plugged into btnStampa through PrintDocMagProvider. The Object it returns is
    ''' not read there.
    ''' </summary>
    Public Interface IPrintDocMagProvider
        Function Print(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long) As Object
    End Interface

End Class
