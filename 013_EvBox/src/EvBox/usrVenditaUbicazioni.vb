' Shows the child locations of a current parent location as buttons on a panel for a chosen day
' and time slot, and tracks which of those buttons are selected. Changing the parent, the day, the
' slot or the table-state filter calls LoadUbicazioniInVendita. That method clears the old panel,
' works out the time window, and gets the children from a buffer keyed by parent and window or
' from the parent's LoadChildsGiornoFasciaOraria. It then filters them and fills a new panel with
' buttons wired to the click handlers. Clicking a seat-managed location makes it the new parent,
' while clicks on other locations change the selection, grouped by booking id, and raise events to
' the host. A timer refreshes the rows of the shown page in place after ten seconds without
' activity, and a progress window reports progress during both unloading and loading.
Imports ClassiGestionePosti
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class usrVenditaUbicazioni
    ''' <summary>
    ''' Raised after a left click on a button whose location is not seat-managed, once the other
    ''' buttons' selection has been adjusted; the button passed is the one that was clicked.
    ''' </summary>
    Public Event UbicazioneInVenditaSelect(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
    ''' <summary>
    ''' Raised on a left double click only when the location is not seat-managed and its state is
    ''' 300 or LIBERO.
    ''' </summary>
    Public Event UbicazioneInVenditaMouseDoubleClick(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
    ''' <summary>
    ''' Raised when a non-seat-managed button changes its Selected flag, after UbicazioniSelected
    ''' has been brought in line with it.
    ''' </summary>
    Public Event UbicazioneInVenditaSelectedChanged(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni)
    ''' <summary>
    ''' Raised at the end of every LoadUbicazioniInVendita, even when nothing could be loaded, and
    ''' by RefreshCurrentPage when it finishes without error.
    ''' </summary>
    Public Event Refreshed(ByVal oUsrVenditaUbicazione As usrVenditaUbicazioni)

    ''' <summary>
    ''' Used by ViewOrari, GetSysDate and GetStatiOrdine, and passed to the day picker; it must be
    ''' set before any load that needs database data.
    ''' </summary>
    Private oConnection As IConnection
    Private oFrmWaitLoadSave As ClassiInterfaccia.frmProgressBar
    ''' <summary>
    ''' Last child whose type image was shown in the progress window. It is reset before each load,
    ''' so the first ChildLoaded callback sets the progress bar maximum and the first image.
    ''' </summary>
    Private oLastChildLoaded As clsUbicazioneInVendita = Nothing
    ''' <summary>
    ''' Upper limit of navigation: the back button is never enabled while this location is the
    ''' parent.
    ''' </summary>
    Private oRootUbicazioneInVendita As clsUbicazioneInVendita = Nothing
    ''' <summary>
    ''' Location whose children are currently on screen; assigning it through the property triggers
    ''' a reload.
    ''' </summary>
    Private oUbicazioneParent As clsUbicazioneInVendita = Nothing
    ''' <summary>
    ''' Selected buttons keyed by the UniqueKey of their location; every add is guarded by Contains,
    ''' so a location appears at most once.
    ''' </summary>
    Private oUbicazioniSelected As New Collection
    ''' <summary>
    ''' True when the time-slot panels are shown; after a database read it is true only when more
    ''' than one slot exists.
    ''' </summary>
    Private lFasceOrarie As Boolean = True
    Private lDataLocked As Boolean = False
    ''' <summary>
    ''' When non-zero, buttons whose booking is neither zero nor this id are shown disabled, except
    ''' seat-managed ones.
    ''' </summary>
    Private nIdOrdineModifica As Long = 0
    ''' <summary>
    ''' Table states to show; an empty collection means no filtering by table state.
    ''' </summary>
    Private oFiltroStatoTavoli As New Collection
    ''' <summary>
    ''' Order progress states to show; an empty collection means no filtering by order state.
    ''' </summary>
    Private oFiltroStatoOrdine As New Collection
    ''' <summary>
    ''' Passed unchanged to LoadChildsGiornoFasciaOraria on every load that does not use the buffer.
    ''' </summary>
    Private oModeLoadChild As clsUbicazioneInVendita.DefTypeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LoadAllChild
    ''' <summary>
    ''' Keys are booking ids; any button whose IdPrenota is a key is set to blink at load and at
    ''' refresh.
    ''' </summary>
    Private oBlinkUbicazioni As New SortedList
    ''' <summary>
    ''' Table states found on the last load or refresh, stored as strings that are both item and
    ''' key, one entry per state.
    ''' </summary>
    Private oStatiTavoliPresenti As New Collection
    ''' <summary>
    ''' Order progress states found on the last load or refresh, stored the same way as the table
    ''' states.
    ''' </summary>
    Private oStatiOrdiniPresenti As New Collection
    Private lMultiSelect As Boolean = False
    ''' <summary>
    ''' False while the parent changes or a load runs, so the timer refresh never walks a panel that
    ''' is being rebuilt.
    ''' </summary>
    Private lCanRefreshCurrentPage As Boolean = False
    ''' <summary>
    ''' Checked on every timer tick; note that each load sets it back to True.
    ''' </summary>
    Private lTimersRefreshEnable As Boolean = True
    ''' <summary>
    ''' An empty SizeF means no scaling; any other value is applied to every button created by later
    ''' loads.
    ''' </summary>
    Private oScaleFactor As SizeF = Nothing

#Region "Parametri di configurazione accessori"
    ''' <summary>
    ''' Pending buffer jobs, taken one per second by the buffer timer.
    ''' </summary>
    Private oListBufferToLoad As New Queue
    ''' <summary>
    ''' Created on first use and disposed as soon as the queue is empty.
    ''' </summary>
    Private oTimerBufferToLoad As Timers.Timer = Nothing
    ''' <summary>
    ''' Buffered loads keyed by the string from CalcKey; each holds the child list and a cloned
    ''' panel of buttons.
    ''' </summary>
    Private BufferUbicazioniInVendita As New SortedList
    ''' <summary>
    ''' Time of the last load, click or selection change; the refresh timer waits ten seconds past
    ''' it.
    ''' </summary>
    Private dLastTimeRefreshed As DateTime = Now
#End Region

#Region "Inizializzazione del controllo"
    ''' <summary>
    ''' The day and slot handlers can only be attached after InitializeComponent, because usrGiorni
    ''' and usrOrari are created there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Call InitHandlerGiorniOrari()
    End Sub

    ''' <summary>
    ''' Setting it scales the control at once, and the stored value is also applied to each button
    ''' created in later loads.
    ''' </summary>
    Public Property ScaleFactor As SizeF
        Set(ByVal value As SizeF)
            oScaleFactor = value
            Me.Scale(value)
        End Set
        Get
            Return oScaleFactor
        End Get
    End Property

    ''' <summary>
    ''' A False value holds only until the next load, because ClearUbicazioniInvendita sets the
    ''' field back to True.
    ''' </summary>
    Public Property TimersRefreshEnabled As Boolean
        Set(ByVal value As Boolean)
            lTimersRefreshEnable = value
        End Set
        Get
            Return lTimersRefreshEnable
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Connection() As IConnection
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
        Get
            Return oConnection
        End Get
    End Property

    Public Property MultiSelect As Boolean
        Set(value As Boolean)
            lMultiSelect = value
        End Set
        Get
            Return lMultiSelect
        End Get
    End Property

    ''' <summary>
    ''' Controls which children the parent loads; it takes effect on the next load that is not
    ''' served from the buffer.
    ''' </summary>
    Public Property ModeLoadChild As clsUbicazioneInVendita.DefTypeLoadChild
        Set(value As clsUbicazioneInVendita.DefTypeLoadChild)
            oModeLoadChild = value
        End Set
        Get
            Return oModeLoadChild
        End Get
    End Property

    Public Sub InitToday()
        Me.usrGiorni.InitToday(Connection)
    End Sub

    ReadOnly Property Today As Date
        Get
            Return Me.usrGiorni.Today
        End Get
    End Property

    ReadOnly Property DaySelected As Date
        Get
            Return Me.usrGiorni.DaySelected
        End Get
    End Property

    ''' <summary>
    ''' Setting False forces a single slot and hides both slot panels. Setting True with an open
    ''' connection reads the selected day's slots from the database. Setting True without a
    ''' connection shows the standard slots. The getter reports the result of that reading, not the
    ''' value that was assigned.
    ''' </summary>
    Public Property ViewOrari() As Boolean
        Set(ByVal value As Boolean)
            lFasceOrarie = value
            If Not lFasceOrarie Then
                Me.usrOrari.InitOrarioUnico()
                pnlOrari.Visible = False
                pnlTopLeft.Visible = False
            Else
                If (Connection IsNot Nothing AndAlso Connection.State = ConnectionState.Open) Then
                    Try
                        Dim cSql As String = ""
                        ' The day is sent as text in dd-MM-yyyy form and converted back by to_date
                        ' with the matching mask, so the two masks must change together.
                        cSql = " select * from v_turni_occupazione_cor "
                        cSql &= " where "
                        cSql &= " inizio like to_date('" & Format(DaySelected, "dd-MM-yyyy") & "','DD-MM-YYYY')"
                        cSql &= " order by "
                        cSql &= " inizio "
                        Dim rs As IRecordSet = Connection.ExecuteQuery(cSql)
                        If Not rs.EOF Then
                            Me.usrOrari.OrariStandard = False
                            Me.usrOrari.ResetOrari()
                            Do While Not rs.EOF
                                Me.usrOrari.AddOrario(CDate(rs.Fields("inizio").Value), CDate(rs.Fields("fine").Value))
                                rs.MoveNext()
                            Loop
                            ' A single slot counts as no choice: one row gives OrariCount 1, which
                            ' sets the flag to False and hides both panels.
                            lFasceOrarie = Me.usrOrari.OrariCount > 1
                            pnlOrari.Visible = lFasceOrarie
                            pnlTopLeft.Visible = lFasceOrarie
                        Else
                            Me.usrOrari.InitOrarioUnico()
                            lFasceOrarie = False
                            pnlOrari.Visible = lFasceOrarie
                            pnlTopLeft.Visible = lFasceOrarie
                        End If
                        rs.Close()
                    Catch ex As Exception
                        Me.usrOrari.InitOrarioUnico()
                        lFasceOrarie = False
                        pnlOrari.Visible = lFasceOrarie
                        pnlTopLeft.Visible = lFasceOrarie
                    End Try
                Else
                    ' Without an open connection the standard slots are used, the panels stay
                    ' visible and the flag remains True.
                    Me.usrOrari.InitOrariStandard()
                    pnlOrari.Visible = True
                    pnlTopLeft.Visible = True
                End If

            End If
        End Set
        Get
            Return lFasceOrarie
        End Get
    End Property

    Public Property BlinkUbicazioni As SortedList
        Set(value As SortedList)
            oBlinkUbicazioni = value
        End Set
        Get
            Return oBlinkUbicazioni
        End Get
    End Property
#End Region

#Region "Gestione data locked"
    ''' <summary>
    ''' Locking only disables the day picker; SetDay still changes the day from code.
    ''' </summary>
    Public Property DataLocked As Boolean
        Get
            Return lDataLocked
        End Get
        Set(ByVal value As Boolean)
            lDataLocked = value
            Me.usrGiorni.Enabled = Not lDataLocked
        End Set
    End Property

    ReadOnly Property OrarioSelected As clsSingoloOrario
        Get
            Return Me.usrOrari.OrarioSelected
        End Get
    End Property

    ''' <summary>
    ''' The order of steps matters. The slot is set to the current one, the root is stored, and the
    ''' day is reset to today. Only then does assigning UbicazioneParent load the panel, so the load
    ''' sees the new day and slot, and the back-button check can compare the parent against the new
    ''' root.
    ''' </summary>
    Public Property UbicazioneRoot As clsUbicazioneInVendita
        Get
            Return oRootUbicazioneInVendita
        End Get
        Set(ByVal value As clsUbicazioneInVendita)
            Me.usrOrari.SetOrarioCorrente()
            oRootUbicazioneInVendita = value
            Me.usrGiorni.InitToday(Connection)
            UbicazioneParent = value
        End Set
    End Property
#End Region

#Region "Gestione Ubicazione Parent"
    ''' <summary>
    ''' Assigning Nothing leaves the previous buttons on screen because no load runs. Any other
    ''' value reloads the panel.
    ''' </summary>
    Public Property UbicazioneParent As clsUbicazioneInVendita
        Get
            Return oUbicazioneParent
        End Get
        Set(ByVal value As clsUbicazioneInVendita)
            ' Blocks the timer refresh until the new page is fully built; it is re-enabled at the
            ' end even when no load ran.
            lCanRefreshCurrentPage = False
            oUbicazioneParent = value
            btnBack.Enabled = False
            btnBack.Text = "Indietro..."
            ' Back is enabled only for a parent that is not the root and has a parent of its own.
            ' Its caption stacks the current name, the word for back and the name of the level
            ' above.
            If oUbicazioneParent IsNot Nothing Then
                'Controllo se posso settare indietro
                If Not oUbicazioneParent.Equals(oRootUbicazioneInVendita) AndAlso
                    oUbicazioneParent.UbicazioneInVenditaParent IsNot Nothing Then
                    btnBack.Enabled = True
                    btnBack.Text = oUbicazioneParent.Ubicazione.Nome & vbCrLf & "Indietro" & vbCrLf & oUbicazioneParent.UbicazioneInVenditaParent.Ubicazione.Nome
                End If
                LoadUbicazioniInVendita()
            End If
            lCanRefreshCurrentPage = True
        End Set
    End Property
#End Region

#Region "Gestione Ubicazione Selezionate"
    ''' <summary>
    ''' Replacing the collection keeps the UniqueKey keying rule: the add, remove and contains calls
    ''' in this control all use UniqueKey strings.
    ''' </summary>
    Property UbicazioniSelected As Collection
        Set(value As Collection)
            oUbicazioniSelected = value
        End Set
        Get
            Return oUbicazioniSelected
        End Get
    End Property

    ''' <summary>
    ''' Builds a new collection on each call, in panel order, so the caller may change it without
    ''' touching the panel; it is empty when no panel exists.
    ''' </summary>
    ReadOnly Property Ubicazioni As Collection
        Get
            Dim oButtonUbicazioni As New Collection
            If pnlVenditaUbicazioni IsNot Nothing Then
                For Each oButtonUbicazione As clsButtonVenditaUbicazione In pnlVenditaUbicazioni.Controls
                    oButtonUbicazioni.Add(oButtonUbicazione)
                Next
            End If
            Return oButtonUbicazioni
        End Get
    End Property

#End Region

#Region "Gestione filtri stato tavolo, stati ordine"
    ''' <summary>
    ''' Assigning this filter reloads at once, unlike FiltroStatoOrdine, whose new value only counts
    ''' from the next load.
    ''' </summary>
    Public Property FiltroStatoTavoli As Collection
        Set(value As Collection)
            oFiltroStatoTavoli = value
            LoadUbicazioniInVendita()
        End Set
        Get
            Return oFiltroStatoTavoli
        End Get
    End Property

    Public Property FiltroStatoOrdine As Collection
        Set(value As Collection)
            oFiltroStatoOrdine = value
        End Set
        Get
            Return oFiltroStatoOrdine
        End Get
    End Property

    ReadOnly Property StatiTavoliPresenti As Collection
        Get
            Return oStatiTavoliPresenti
        End Get
    End Property

    ''' <summary>
    ''' Despite the name, it returns the order progress states collected on the last load or
    ''' refresh.
    ''' </summary>
    ReadOnly Property StatiTavoliOrdiniPresenti As Collection
        Get
            Return oStatiOrdiniPresenti
        End Get
    End Property

    ''' <summary>
    ''' Clears the current collection in place, so a collection the host assigned earlier is emptied
    ''' too.
    ''' </summary>
    Public Sub ResetFiltroStatoTavoli(Optional ReloadUbicazioni As Boolean = True)
        FiltroStatoTavoli.Clear()
        If ReloadUbicazioni Then LoadUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' A state that is already in the filter is ignored and causes no reload.
    ''' </summary>
    Public Sub AddFiltroStatoTavoli(ByVal IdStato As clsUbicazioneInVendita.StatoRigaUbicazione, Optional ReloadUbicazioni As Boolean = True)
        If Not FiltroStatoTavoli.Contains(IdStato) Then
            ' The state is stored as both item and key; loads look the key up from the location's
            ' state converted with CLng.
            FiltroStatoTavoli.Add(IdStato, IdStato, Nothing, Nothing)
            If ReloadUbicazioni Then LoadUbicazioniInVendita()
        End If
    End Sub

    Public Sub ResetFiltroStatoOrdine(Optional ReloadUbicazioni As Boolean = True)
        FiltroStatoOrdine.Clear()
        If ReloadUbicazioni Then LoadUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' Items are later read back as Long by CanAddUbicazioneStatiOrdine and compared as strings
    ''' against the order's states.
    ''' </summary>
    Public Sub AddFiltroStatoOrdine(ByVal IdStato As Long, Optional ReloadUbicazioni As Boolean = True)
        If Not FiltroStatoOrdine.Contains(IdStato) Then
            FiltroStatoOrdine.Add(IdStato, IdStato, Nothing, Nothing)
            If ReloadUbicazioni Then LoadUbicazioniInVendita()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' With ReloadUbicazioni False the new day only shows after the next load is triggered some
    ''' other way.
    ''' </summary>
    Public Sub SetDay(ByVal dDay As Date, Optional ReloadUbicazioni As Boolean = True)
        Me.usrGiorni.DaySelected = dDay
        If ReloadUbicazioni Then LoadUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' Walks every button on the panel rather than only the selected collection, then empties the
    ''' collection, so any flag the collection missed is also cleared.
    ''' </summary>
    Public Sub ResetUbicazioniSelected()
        If pnlVenditaUbicazioni IsNot Nothing Then
            For Each oButtonUbicazione As clsButtonVenditaUbicazione In pnlVenditaUbicazioni.Controls
                If oButtonUbicazione.Selected Then
                    oButtonUbicazione.Selected = False
                End If
            Next
        End If
        UbicazioniSelected.Clear()
    End Sub

    ''' <summary>
    ''' Matches on UniqueKey and returns the first match. It returns Nothing when there is no panel
    ''' or no match; the argument itself must not be Nothing.
    ''' </summary>
    Public Function GetButtonUbicazioneInVendita(ByVal UbicazioneInvendita As clsUbicazioneInVendita) As clsButtonVenditaUbicazione
        Dim oReturnButtonUbicazioneInVendita As clsButtonVenditaUbicazione = Nothing
        If pnlVenditaUbicazioni IsNot Nothing Then
            For Each oButtonUbicazione As clsButtonVenditaUbicazione In pnlVenditaUbicazioni.Controls
                If oButtonUbicazione.UbicazioneInvendita IsNot Nothing AndAlso oButtonUbicazione.UbicazioneInvendita.UniqueKey = UbicazioneInvendita.UniqueKey Then
                    oReturnButtonUbicazioneInVendita = oButtonUbicazione
                    Exit For
                End If
            Next
        End If
        Return oReturnButtonUbicazioneInVendita
    End Function

    ''' <summary>
    ''' Same search as the overload above, but starting from a key that is already known.
    ''' </summary>
    Public Function GetButtonUbicazioneInVendita(ByVal UniqueKeyUbicazioneInvendita As String) As clsButtonVenditaUbicazione
        Dim oReturnButtonUbicazioneInVendita As clsButtonVenditaUbicazione = Nothing
        If pnlVenditaUbicazioni IsNot Nothing Then
            For Each oButtonUbicazione As clsButtonVenditaUbicazione In pnlVenditaUbicazioni.Controls
                If oButtonUbicazione.UbicazioneInvendita IsNot Nothing AndAlso oButtonUbicazione.UbicazioneInvendita.UniqueKey = UniqueKeyUbicazioneInvendita Then
                    oReturnButtonUbicazioneInVendita = oButtonUbicazione
                    Exit For
                End If
            Next
        End If
        Return oReturnButtonUbicazioneInVendita
    End Function

    ''' <summary>
    ''' Sets the flag and records the button under its location key; calling it twice adds nothing
    ''' the second time.
    ''' </summary>
    Public Sub AddUbicazioneInVenditaSelected(ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
        If Not oButtonUbicazioneInVendita.Selected Then oButtonUbicazioneInVendita.Selected = True
        If Not UbicazioniSelected.Contains(oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey) Then
            UbicazioniSelected.Add(oButtonUbicazioneInVendita, oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey)
        End If
    End Sub

    ''' <summary>
    ''' Removing a button that is not selected, or not in the collection, does nothing.
    ''' </summary>
    Public Sub RemoveUbicazioneInVenditaSelected(ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
        If oButtonUbicazioneInVendita.Selected Then oButtonUbicazioneInVendita.Selected = False
        If UbicazioniSelected.Contains(oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey) Then
            UbicazioniSelected.Remove(oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey)
        End If
    End Sub

    ''' <summary>
    ''' Every button placed on the panel gets these three handlers; ClearUbicazioniInvendita and the
    ''' clear and refresh paths detach them with the matching method.
    ''' </summary>
    Private Sub AddHandlerUbicazioneInVendita(ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
        AddHandler oButtonUbicazioneInVendita.MouseClick, AddressOf CaptureButtonUbicazioneInVenditaMOUSECLICK
        AddHandler oButtonUbicazioneInVendita.MouseDoubleClick, AddressOf CaptureButtonUbicazioneInVenditaMouseDoubleClick
        AddHandler oButtonUbicazioneInVendita.SelectedChanged, AddressOf CaptureButtonUbicazioneInVenditaSelectedChanged
    End Sub

    Private Sub RemoveHandlerUbicazioneInVendita(ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
        RemoveHandler oButtonUbicazioneInVendita.MouseClick, AddressOf CaptureButtonUbicazioneInVenditaMOUSECLICK
        RemoveHandler oButtonUbicazioneInVendita.MouseDoubleClick, AddressOf CaptureButtonUbicazioneInVenditaMouseDoubleClick
        RemoveHandler oButtonUbicazioneInVendita.SelectedChanged, AddressOf CaptureButtonUbicazioneInVenditaSelectedChanged
    End Sub

    ''' <summary>
    ''' Keeps UbicazioniSelected in step with the buttons' flags. Seat-managed buttons are ignored,
    ''' since clicking them navigates instead of selecting. The timestamp also postpones the timer
    ''' refresh.
    ''' </summary>
    Private Sub CaptureButtonUbicazioneInVenditaSelectedChanged(ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)
        dLastTimeRefreshed = Now
        If Not oButtonUbicazioneInVendita.Ubicazione.GestionePosti Then
            If oButtonUbicazioneInVendita.Selected Then
                If Not UbicazioniSelected.Contains(oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey) Then
                    UbicazioniSelected.Add(oButtonUbicazioneInVendita, oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey)
                End If
            Else
                If UbicazioniSelected.Contains(oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey) Then
                    UbicazioniSelected.Remove(oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey)
                End If
            End If
            RaiseEvent UbicazioneInVenditaSelectedChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' Handles left clicks only. A seat-managed location becomes the new parent. Any other location
    ''' adjusts the selection of the remaining buttons according to MultiSelect and then raises
    ''' UbicazioneInVenditaSelect.
    ''' </summary>
    Private Sub CaptureButtonUbicazioneInVenditaMOUSECLICK(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oButtonUbicazioneInVenditaCaptured As clsButtonVenditaUbicazione = Nothing
        Dim oUbicazioneInVendita As clsUbicazioneInVendita = Nothing
        If e.Button = Windows.Forms.MouseButtons.Left Then
            dLastTimeRefreshed = Now
            Try
                ' A sender that is not a location button fails the cast, which leaves the captured
                ' button Nothing so the click is ignored.
                oButtonUbicazioneInVenditaCaptured = DirectCast(sender, clsButtonVenditaUbicazione)
            Catch ex As Exception
                oButtonUbicazioneInVenditaCaptured = Nothing
            End Try
            If oButtonUbicazioneInVenditaCaptured IsNot Nothing AndAlso oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita IsNot Nothing Then
                oUbicazioneInVendita = oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita
            End If
            If oUbicazioneInVendita IsNot Nothing Then
                'Controllo se è una ubicazione di gestione posti oppure no
                If oUbicazioneInVendita.Ubicazione.GestionePosti Then
                    ' Navigation rebuilds the panel, so no selection event is raised for this
                    ' click.
                    UbicazioneParent = oUbicazioneInVendita
                Else
                    ' Single-select mode works in two ways. Any other selected button is
                    ' deselected. Unselected buttons follow the booking rule below: for example,
                    ' after a click on a button of booking 7, an unselected button of booking 7 on
                    ' another row and location copies the clicked button's Selected value, while
                    ' one of booking 9 is set to False.
                    If Not MultiSelect Then
                        For Each oButtonUbicazioneInVendita As clsButtonVenditaUbicazione In Ubicazioni
                            If oButtonUbicazioneInVendita.UbicazioneInvendita IsNot Nothing AndAlso oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita IsNot Nothing Then
                                If oButtonUbicazioneInVendita.Selected Then
                                    'Controllo che non sia quella appena selezionata per toglierle il check
                                    If oButtonUbicazioneInVendita.UbicazioneInvendita.IdRiga <> oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdRiga OrElse
                                            oButtonUbicazioneInVendita.UbicazioneInvendita.IdUbicazione <> oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdUbicazione Then
                                        oButtonUbicazioneInVendita.Selected = False
                                    End If
                                Else
                                    'Selezione solo ubicazioni appartenenti a stessa prenotazione
                                    If oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdPrenota > 0 Then
                                        ' All three conditions must hold here: a different row, a
                                        ' different location and the same booking.
                                        If oButtonUbicazioneInVendita.UbicazioneInvendita.IdRiga <> oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdRiga AndAlso
                                            oButtonUbicazioneInVendita.UbicazioneInvendita.IdUbicazione <> oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdUbicazione AndAlso
                                           oButtonUbicazioneInVendita.UbicazioneInvendita.IdPrenota = oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdPrenota Then
                                            oButtonUbicazioneInVendita.Selected = oButtonUbicazioneInVenditaCaptured.Selected
                                        Else
                                            oButtonUbicazioneInVendita.Selected = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Else
                        'Selezione di tutte le ubicazioni appartenenti alla stessa prenotazione!
                        If oUbicazioneInVendita IsNot Nothing AndAlso
                            oUbicazioneInVendita.IdRiga > 0 AndAlso
                            oUbicazioneInVendita.IdPrenota > 0 Then
                            For Each oButtonUbicazioneInVendita As clsButtonVenditaUbicazione In Ubicazioni
                                If oButtonUbicazioneInVendita.UbicazioneInvendita IsNot Nothing AndAlso
                                    oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita IsNot Nothing AndAlso
                                    Not oButtonUbicazioneInVendita.Selected Then
                                    If oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdPrenota > 0 AndAlso
                                        oButtonUbicazioneInVendita.UbicazioneInvendita.IdRiga <> oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdRiga AndAlso
                                        oButtonUbicazioneInVendita.UbicazioneInvendita.IdUbicazione <> oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdUbicazione AndAlso
                                       oButtonUbicazioneInVendita.UbicazioneInvendita.IdPrenota = oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita.IdPrenota Then
                                        oButtonUbicazioneInVendita.Selected = oButtonUbicazioneInVenditaCaptured.Selected
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' Raised for every left click on a non-seat-managed button, in both selection
                    ' modes.
                    RaiseEvent UbicazioneInVenditaSelect(Me, oButtonUbicazioneInVenditaCaptured)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seat-managed locations navigate exactly as on a single click. The others raise the
    ''' double-click event only in the states tested below.
    ''' </summary>
    Private Sub CaptureButtonUbicazioneInVenditaMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oButtonUbicazioneInVenditaCaptured As clsButtonVenditaUbicazione = Nothing
        Dim oUbicazioneInVendita As clsUbicazioneInVendita = Nothing
        If e.Button = Windows.Forms.MouseButtons.Left Then
            dLastTimeRefreshed = Now
            Try
                oButtonUbicazioneInVenditaCaptured = DirectCast(sender, clsButtonVenditaUbicazione)
            Catch ex As Exception
                oButtonUbicazioneInVenditaCaptured = Nothing
            End Try
            If oButtonUbicazioneInVenditaCaptured IsNot Nothing AndAlso oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita IsNot Nothing Then
                oUbicazioneInVendita = oButtonUbicazioneInVenditaCaptured.UbicazioneInvendita
            End If
            If oUbicazioneInVendita IsNot Nothing Then
                'Controllo se è una ubicazione di gestione posti oppure no
                If oUbicazioneInVendita.Ubicazione.GestionePosti Then
                    UbicazioneParent = oUbicazioneInVendita
                Else
                    If CLng(oUbicazioneInVendita.IdStato) = 300 OrElse
                    oUbicazioneInVendita.IdStato = clsUbicazioneInVendita.StatoRigaUbicazione.LIBERO Then
                        RaiseEvent UbicazioneInVenditaMouseDoubleClick(Me, oButtonUbicazioneInVenditaCaptured)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a new collection under the same keys; the button objects themselves are shared with
    ''' UbicazioniSelected, not copied.
    ''' </summary>
    Public Function GetCopyUbicazioniInVenditaSelected() As Collection
        Dim oReturnCollection As New Collection
        If UbicazioniSelected.Count > 0 Then
            For Each oButtonUbicazioneInVendita As clsButtonVenditaUbicazione In UbicazioniSelected
                oReturnCollection.Add(oButtonUbicazioneInVendita, oButtonUbicazioneInVendita.UbicazioneInvendita.UniqueKey)
            Next
        End If
        Return oReturnCollection
    End Function

    ''' <summary>
    ''' Handlers are detached around each deselect. That way, if setting Selected raises
    ''' SelectedChanged, the handler cannot remove items from the collection being enumerated. The
    ''' collection is cleared once, after the loop.
    ''' </summary>
    Public Sub ClearUbicazioniInVenditaSelected()
        If UbicazioniSelected.Count > 0 Then
            For Each oButtonUbicazioneInVendita As clsButtonVenditaUbicazione In UbicazioniSelected
                RemoveHandlerUbicazioneInVendita(oButtonUbicazioneInVendita)
                oButtonUbicazioneInVendita.Selected = False
                AddHandlerUbicazioneInVendita(oButtonUbicazioneInVendita)
            Next
            UbicazioniSelected.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Tears down the current page. It re-enables the timer refresh, clears the collected states
    ''' and the selection, detaches every button's handlers while the progress window counts down,
    ''' then disposes the panel. Afterwards pnlVenditaUbicazioni is Nothing until
    ''' ConstructPnlVenditaUbicazioni runs again.
    ''' </summary>
    Private Sub ClearUbicazioniInvendita()
        Dim nCountElement As Long
        Dim nPreviousIdTipoUbicazione As Long
        Dim oCurrentUbicazioneInVendita As clsButtonVenditaUbicazione
        lTimersRefreshEnable = True
        If pnlVenditaUbicazioni IsNot Nothing Then
            pnlVenditaUbicazioni.BackgroundImage = Nothing
        End If
        oStatiTavoliPresenti.Clear()
        oStatiOrdiniPresenti.Clear()

        UbicazioniSelected.Clear()

        If pnlVenditaUbicazioni IsNot Nothing AndAlso pnlVenditaUbicazioni.Controls.Count > 0 Then
            nCountElement = pnlVenditaUbicazioni.Controls.Count()
            nPreviousIdTipoUbicazione = 0
            ' The bar starts full at the number of buttons and counts down to zero as handlers are
            ' detached.
            WaitForm_OpenWaitMessage("Scarico...", nCountElement, nCountElement)
            For Each oCurrentUbicazioneInVendita In pnlVenditaUbicazioni.Controls
                nCountElement -= 1
                ' The image changes only when the type differs from the previous button's, so a
                ' run of buttons of one type shows a single image.
                If nPreviousIdTipoUbicazione <> oCurrentUbicazioneInVendita.Ubicazione.TipoUbicazione.IdTipoUbicazione Then
                    nPreviousIdTipoUbicazione = oCurrentUbicazioneInVendita.Ubicazione.TipoUbicazione.IdTipoUbicazione
                    WaitForm_UpdateImage(oCurrentUbicazioneInVendita.Ubicazione.TipoUbicazione.ImmagineEsterna)
                End If
                WaitForm_UpdateCounter(nCountElement)
                RemoveHandlerUbicazioneInVendita(oCurrentUbicazioneInVendita)
            Next
            nCountElement = 0
            WaitForm_UpdateCounter(nCountElement)
            ' The buttons are disposed with the panel below.
            WaitForm_Close()
        End If
        If pnlVenditaUbicazioni IsNot Nothing Then pnlVenditaUbicazioni.Dispose()
        pnlVenditaUbicazioni = Nothing
        ' Removes anything still hosted in the outer panel, so the next load always adds its new
        ' panel to an empty container.
        pnlMainVenditaUbicazioni.Controls.Clear()
    End Sub

    Public Sub RefreshUbicazioniInVendita()
        LoadUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' Reads the database clock so the business-day window does not depend on the local PC clock.
    ''' It returns Date.MinValue when no row comes back, the value is null, or the query fails.
    ''' </summary>
    Private Function GetSysDate() As Date
        Dim dReturn As Date = Date.MinValue
        Try
            Dim cSql As String
            cSql = "select sysdate as data_ora from dual"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cSql)
            If Not rs.EOF AndAlso Not rs.Fields("data_ora").IsNull Then
                dReturn = CDate(rs.Fields("data_ora").Value)
            End If
            rs.Close()
        Catch ex As Exception
            dReturn = Date.MinValue
        End Try
        Return dReturn
    End Function

    ''' <summary>
    ''' Central load routine, called by every setter and handler that changes what is shown. It
    ''' always clears first and always raises Refreshed at the end, even when the day, the slot or
    ''' the parent is missing and the panel therefore stays empty.
    ''' </summary>
    Private Sub LoadUbicazioniInVendita()
        Dim dDataInizio As Date = Date.MinValue
        Dim dDataFine As Date = Date.MinValue
        Dim dDataOraInizio As Date
        Dim dDataOraTermin As Date
        Dim cKeyBuffered As String
        Dim oBufferedChild As clsBufferedChildsUbicazioneInVendita

        lCanRefreshCurrentPage = False
        ClearUbicazioniInvendita()

        ' All three must be present; otherwise the page stays cleared and only the final event and
        ' timestamp update run.
        If (DaySelected <> Date.MinValue AndAlso OrarioSelected IsNot Nothing AndAlso UbicazioneParent IsNot Nothing) Then

            WaitForm_OpenWaitMessage("Caricamento...", 0, 0)

            Dim dDataOraSysDate As Date = GetSysDate()

            ' A slot whose start has the Date.MinValue date carries only times of day, which must
            ' be placed on a real day.
            If OrarioSelected.Inizio.Date = Date.MinValue Then
                ' GetSysDate returns Date.MinValue when the database time cannot be read. In that
                ' case, for another day than the database's or for a slot within one day, the
                ' window is DaySelected plus the slot's start and end hours and minutes.
                If dDataOraSysDate = Date.MinValue OrElse DaySelected.Date <> dDataOraSysDate.Date OrElse
                    OrarioSelected.Fine.Date = OrarioSelected.Inizio.Date Then
                    dDataOraInizio = DaySelected.Date.AddHours(OrarioSelected.Inizio.Hour).AddMinutes(OrarioSelected.Inizio.Minute)
                    dDataOraTermin = DaySelected.Date.AddHours(OrarioSelected.Fine.Hour).AddMinutes(OrarioSelected.Fine.Minute)
                Else
                    ' The whole-day slot on the database's day loads the business day, which starts
                    ' at 04:00. Before 04:00 the window belongs to the previous day: a database time
                    ' of 02:30 gives 04:00 of the day before through 03:59 of today. At 15:00 it
                    ' gives 04:00 today through 03:59 tomorrow.
                    If (dDataOraSysDate.Hour < 4) Then
                        dDataOraInizio = dDataOraSysDate.Date.AddDays(-1).AddHours(4)
                        dDataOraTermin = dDataOraInizio.AddDays(1).AddMinutes(-1)
                    Else
                        dDataOraInizio = dDataOraSysDate.Date.AddHours(4)
                        dDataOraTermin = dDataOraInizio.AddDays(1).AddMinutes(-1)
                    End If
                End If
            Else
                ' A slot with a real date already describes the exact window and is used
                ' unchanged.
                dDataOraInizio = OrarioSelected.Inizio
                dDataOraTermin = OrarioSelected.Fine
            End If


            oLastChildLoaded = Nothing

            ' The buffer key covers parent and window only, so a buffered entry is reused whatever
            ' ModeLoadChild or the filters are.
            cKeyBuffered = clsBufferedChildsUbicazioneInVendita.CalcKey(dDataOraInizio, dDataOraTermin, UbicazioneParent.IdUbicazione)

            oBufferedChild = Nothing
            Dim oChilds As Collection = Nothing

            If BufferUbicazioniInVendita.ContainsKey(cKeyBuffered) Then
                oBufferedChild = BufferUbicazioniInVendita.GetByIndex(BufferUbicazioniInVendita.IndexOfKey(cKeyBuffered))
            End If

            If oBufferedChild Is Nothing Then
                ' The handler is attached only for this call, so the parent's ChildLoaded
                ' callbacks drive the progress window while the children load; it is removed
                ' straight after.
                AddHandler UbicazioneParent.ChildLoaded, AddressOf CaptureChildAddedToUbicazioneInVendita
                oChilds = UbicazioneParent.LoadChildsGiornoFasciaOraria(dDataOraInizio, dDataOraTermin, ModeLoadChild)
                RemoveHandler UbicazioneParent.ChildLoaded, AddressOf CaptureChildAddedToUbicazioneInVendita
            Else
                oChilds = oBufferedChild.Childs
            End If

            ' The progress bar maximum becomes the number of children; oChilds must not be Nothing
            ' here.
            WaitForm_UpdateMaxValue(oChilds.Count)
            Dim nContatoreUbicazione As Long = 0
            Dim lUbicazioneInvenditaValida As Boolean = True
            Dim lUbicazioneInvenditaStatoOk As Boolean = True
            Dim nIdOrdineFiltro As Long = 0
            ' Reused for each child; it holds the order states of the current child only.
            Dim oStatiOrdineRigaUbicazione As New Collection
            If oBufferedChild Is Nothing Then
                ' Fresh load path: a new panel is hosted at once and its layout suspended while
                ' the buttons are added.
                ConstructPnlVenditaUbicazioni()
                pnlMainVenditaUbicazioni.Controls.Add(pnlVenditaUbicazioni)
                pnlVenditaUbicazioni.Visible = True
                pnlVenditaUbicazioni.SuspendLayout()
                pnlVenditaUbicazioni.Location = New Point(1, 1)

                For Each oUbicazioneInVenditaLoop As clsUbicazioneInVendita In oChilds
                    nContatoreUbicazione += 1
                    WaitForm_UpdateCounter(nContatoreUbicazione)
                    If IdOrdineModificaTavoli = 0 Then
                        lUbicazioneInvenditaValida = True
                    Else
                        ' Example with IdOrdineModificaTavoli 12: a row with booking 0 or 12 is
                        ' enabled, and one with booking 15 is disabled unless the location is
                        ' seat-managed.
                        lUbicazioneInvenditaValida = oUbicazioneInVenditaLoop.IdPrenota = 0 OrElse oUbicazioneInVenditaLoop.IdPrenota = IdOrdineModificaTavoli OrElse oUbicazioneInVenditaLoop.Ubicazione.GestionePosti
                    End If

                    lUbicazioneInvenditaStatoOk = True
                    If FiltroStatoTavoli.Count > 0 Then
                        ' Seat-managed locations always pass the table filter, so the user can
                        ' still navigate into them.
                        lUbicazioneInvenditaStatoOk = oUbicazioneInVenditaLoop.Ubicazione.GestionePosti Or FiltroStatoTavoli.Contains(CLng(oUbicazioneInVenditaLoop.IdStato))
                    End If

                    ' Order states are queried only for non-seat-managed rows that have a booking;
                    ' for every other row the collection stays empty.
                    oStatiOrdineRigaUbicazione.Clear()
                    If Not oUbicazioneInVenditaLoop.Ubicazione.GestionePosti AndAlso
                        oUbicazioneInVenditaLoop.IdPrenota > 0 Then
                        oStatiOrdineRigaUbicazione = GetStatiOrdine(oUbicazioneInVenditaLoop)
                    End If

                    ' The order filter runs only when the table filter passed. When the order
                    ' filter is non-empty, a row without a booking fails it, because
                    ' CanAddUbicazioneStatiOrdine returns False for it.
                    If lUbicazioneInvenditaStatoOk AndAlso
                        FiltroStatoOrdine.Count > 0 AndAlso
                        Not oUbicazioneInVenditaLoop.Ubicazione.GestionePosti Then
                        lUbicazioneInvenditaStatoOk = CanAddUbicazioneStatiOrdine(oUbicazioneInVenditaLoop, oStatiOrdineRigaUbicazione)
                    End If

                    ' States are collected for every child, including those the filters exclude,
                    ' so the lists reflect the whole parent.
                    If Not oStatiTavoliPresenti.Contains(oUbicazioneInVenditaLoop.IdStato.ToString) Then
                        oStatiTavoliPresenti.Add(oUbicazioneInVenditaLoop.IdStato.ToString,
                        oUbicazioneInVenditaLoop.IdStato.ToString, Nothing, Nothing)
                    End If

                    For Each nIdStatoOrdine As ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In oStatiOrdineRigaUbicazione
                        If Not oStatiOrdiniPresenti.Contains(nIdStatoOrdine.ToString) Then
                            oStatiOrdiniPresenti.Add(nIdStatoOrdine.ToString,
                                                     nIdStatoOrdine.ToString, Nothing, Nothing)
                        End If
                    Next

                    ' Rows excluded by a filter get no button at all; rows that only fail the
                    ' edit-order check get a disabled button.
                    If lUbicazioneInvenditaStatoOk Then
                        Dim oUbicazioneInVendita As New clsButtonVenditaUbicazione(oUbicazioneInVenditaLoop)
                        oUbicazioneInVendita.Enabled = lUbicazioneInvenditaValida

                        If oUbicazioneInVenditaLoop.IdPrenota > 0 AndAlso oBlinkUbicazioni.ContainsKey(oUbicazioneInVenditaLoop.IdPrenota) Then
                            oUbicazioneInVendita.Blinking = True
                        Else
                            oUbicazioneInVendita.Blinking = False
                        End If

                        ' Comparing with Nothing compares against an empty SizeF, so scaling is
                        ' skipped while no factor has been set.
                        If ScaleFactor <> Nothing Then oUbicazioneInVendita.Scale(ScaleFactor)
                        pnlVenditaUbicazioni.Controls.Add(oUbicazioneInVendita)
                        oUbicazioneInVendita.Visible = True
                        ' TabIndex follows insertion order, counting only the buttons actually
                        ' added: 1, 2, 3 and so on.
                        nIdOrdineFiltro += 1
                        oUbicazioneInVendita.TabIndex = nIdOrdineFiltro
                        AddHandlerUbicazioneInVendita(oUbicazioneInVendita)
                    End If
                Next

            Else

                ' Buffered path: each stored button is cloned and its row re-read from the
                ' database with RefreshRigaUbicazione, then the same filters run as on the fresh
                ' path. Here the panel is hosted only after it has been filled.
                ConstructPnlVenditaUbicazioni()
                pnlVenditaUbicazioni.SuspendLayout()
                For Each oUbicazioneInVenditaLoop As clsButtonVenditaUbicazione In oBufferedChild.PanelButtons.Controls
                    nContatoreUbicazione += 1
                    WaitForm_UpdateCounter(nContatoreUbicazione)
                    Dim oUbicazioneInVenditaBuffered = New clsButtonVenditaUbicazione(oUbicazioneInVenditaLoop)
                    ' Removing first and adding later leaves the clone with a single set of
                    ' handlers; RemoveHandler on a handler that is not attached has no effect.
                    RemoveHandlerUbicazioneInVendita(oUbicazioneInVenditaBuffered)
                    oUbicazioneInVenditaBuffered.UbicazioneInvendita.RefreshRigaUbicazione()

                    If IdOrdineModificaTavoli = 0 Then
                        lUbicazioneInvenditaValida = True
                    Else
                        lUbicazioneInvenditaValida = oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdPrenota = 0 OrElse
                        oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdPrenota = IdOrdineModificaTavoli OrElse
                        oUbicazioneInVenditaBuffered.UbicazioneInvendita.Ubicazione.GestionePosti
                    End If

                    lUbicazioneInvenditaStatoOk = True
                    If FiltroStatoTavoli.Count > 0 Then
                        lUbicazioneInvenditaStatoOk = oUbicazioneInVenditaBuffered.UbicazioneInvendita.Ubicazione.GestionePosti Or
                        FiltroStatoTavoli.Contains(CLng(oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdStato))
                    End If

                    oStatiOrdineRigaUbicazione.Clear()
                    If Not oUbicazioneInVenditaBuffered.UbicazioneInvendita.Ubicazione.GestionePosti AndAlso
                        oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdPrenota > 0 Then
                        oStatiOrdineRigaUbicazione = GetStatiOrdine(oUbicazioneInVenditaBuffered.UbicazioneInvendita)
                    End If

                    If lUbicazioneInvenditaStatoOk AndAlso
                        FiltroStatoOrdine.Count > 0 AndAlso
                        Not oUbicazioneInVenditaBuffered.UbicazioneInvendita.Ubicazione.GestionePosti Then
                        lUbicazioneInvenditaStatoOk = CanAddUbicazioneStatiOrdine(oUbicazioneInVenditaBuffered.UbicazioneInvendita, oStatiOrdineRigaUbicazione)
                    End If

                    If Not oStatiTavoliPresenti.Contains(oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdStato.ToString) Then
                        oStatiTavoliPresenti.Add(oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdStato.ToString,
                        oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdStato.ToString, Nothing, Nothing)
                    End If

                    For Each nIdStatoOrdine As ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In oStatiOrdineRigaUbicazione
                        If Not oStatiOrdiniPresenti.Contains(nIdStatoOrdine.ToString) Then
                            oStatiOrdiniPresenti.Add(nIdStatoOrdine.ToString,
                                                     nIdStatoOrdine.ToString, Nothing, Nothing)
                        End If
                    Next

                    If lUbicazioneInvenditaStatoOk Then

                        If oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdPrenota > 0 AndAlso oBlinkUbicazioni.ContainsKey(oUbicazioneInVenditaBuffered.UbicazioneInvendita.IdPrenota) Then
                            oUbicazioneInVenditaBuffered.Blinking = True
                        Else
                            oUbicazioneInVenditaBuffered.Blinking = False
                        End If

                        If ScaleFactor <> Nothing Then oUbicazioneInVenditaBuffered.Scale(ScaleFactor)
                        pnlVenditaUbicazioni.Controls.Add(oUbicazioneInVenditaBuffered)
                        nIdOrdineFiltro += 1
                        oUbicazioneInVenditaBuffered.TabIndex = nIdOrdineFiltro
                        AddHandlerUbicazioneInVendita(oUbicazioneInVenditaBuffered)
                        oUbicazioneInVenditaBuffered.Visible = True
                    End If
                Next
                pnlMainVenditaUbicazioni.Controls.Add(pnlVenditaUbicazioni)
                pnlVenditaUbicazioni.Visible = True
                pnlVenditaUbicazioni.Location = New Point(0, 0)

                ' Lets the new panel paint before the second pass over the buffered child list.
                My.Application.DoEvents()

                ' Second pass that collects states from the buffered child list; entries already
                ' present are skipped by the Contains checks.
                For Each oUbicazioneInVenditaLoop As clsUbicazioneInVendita In oChilds

                    If Not oUbicazioneInVenditaLoop.Ubicazione.GestionePosti AndAlso
                        oUbicazioneInVenditaLoop.IdPrenota > 0 Then
                        oStatiOrdineRigaUbicazione = GetStatiOrdine(oUbicazioneInVenditaLoop)
                    End If

                    If Not oStatiTavoliPresenti.Contains(oUbicazioneInVenditaLoop.IdStato.ToString) Then
                        oStatiTavoliPresenti.Add(oUbicazioneInVenditaLoop.IdStato.ToString,
                        oUbicazioneInVenditaLoop.IdStato.ToString, Nothing, Nothing)
                    End If

                    For Each nIdStatoOrdine As ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In oStatiOrdineRigaUbicazione
                        If Not oStatiOrdiniPresenti.Contains(nIdStatoOrdine.ToString) Then
                            oStatiOrdiniPresenti.Add(nIdStatoOrdine.ToString,
                                                     nIdStatoOrdine.ToString, Nothing, Nothing)
                        End If
                    Next
                Next


            End If

            ' Layout settings come from the parent location and are applied after the buttons are
            ' in place, so they override the defaults set by ConstructPnlVenditaUbicazioni.
            pnlVenditaUbicazioni.IsFlow() = UbicazioneParent.Ubicazione.IsLayoutFlow
            pnlVenditaUbicazioni.ResumeLayout()
            pnlVenditaUbicazioni.FlowDirection = UbicazioneParent.Ubicazione.Layout
            pnlVenditaUbicazioni.BackgroundImageLayout = ImageLayout.None
            pnlVenditaUbicazioni.BackgroundImage = UbicazioneParent.Ubicazione.ImageInterna

            ' Sizes the panel to fit both the background image and the furthest button edge. For
            ' example, an 800 by 600 image plus a button ending at 820, 400 gives 820 by 600. Any
            ' error leaves the panel at its current size.
            Try
                Dim nMaxWidh As Single = 0
                Dim nMaxHeigh As Single = 0
                If pnlVenditaUbicazioni.BackgroundImage IsNot Nothing Then
                    nMaxWidh = pnlVenditaUbicazioni.BackgroundImage.Width
                    nMaxHeigh = pnlVenditaUbicazioni.BackgroundImage.Height
                End If

                For Each oControl As clsButtonVenditaUbicazione In pnlVenditaUbicazioni.Controls
                    nMaxWidh = Math.Max(nMaxWidh, oControl.Right)
                    nMaxHeigh = Math.Max(nMaxHeigh, oControl.Bottom)
                Next
                pnlVenditaUbicazioni.Size = New System.Drawing.Size(nMaxWidh, nMaxHeigh)
            Catch ex As Exception
            End Try

            WaitForm_Close()
        End If
        ' Raised whether or not anything was loaded, just before the timer refresh is allowed
        ' again.
        RaiseEvent Refreshed(Me)
        lCanRefreshCurrentPage = True
        dLastTimeRefreshed = Now
    End Sub

    ''' <summary>
    ''' Queues a buffer job unless the same parameter object is already queued, then starts the
    ''' one-second timer, creating it on first use. Any exception is swallowed, so a failure just
    ''' leaves the job out.
    ''' </summary>
    Private Sub AddBufferToLoad(ByVal Parameter As clsParameterThreadBuffer)
        Try
            If Not oListBufferToLoad.Contains(Parameter) Then
                oListBufferToLoad.Enqueue(Parameter)
            End If
            If oListBufferToLoad.Count > 0 Then
                If oTimerBufferToLoad Is Nothing Then
                    oTimerBufferToLoad = New Timers.Timer(1000)
                    AddHandler oTimerBufferToLoad.Elapsed, AddressOf CaptureTimerBufferElapsed
                End If
                oTimerBufferToLoad.Start()
            Else
                If oTimerBufferToLoad IsNot Nothing Then
                    oTimerBufferToLoad.Dispose()
                    oTimerBufferToLoad = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises this on a worker thread. The timer is stopped during the work so
    ''' ticks cannot overlap. One job runs per tick, the timer restarts while jobs remain and is
    ''' disposed once the queue is empty. A job that throws, including one whose key is already
    ''' buffered, is dropped.
    ''' </summary>
    Private Sub CaptureTimerBufferElapsed(sender As Object, e As System.Timers.ElapsedEventArgs)
        Dim oParameter As clsParameterThreadBuffer
        oTimerBufferToLoad.Stop()
        Try
            If oListBufferToLoad.Count > 0 Then
                oParameter = oListBufferToLoad.Dequeue
                ExecuteBuffering(oParameter)
            End If
        Catch ex As Exception

        End Try
        If oListBufferToLoad.Count > 0 Then
            oTimerBufferToLoad.Start()
        Else
            If oTimerBufferToLoad IsNot Nothing Then
                oTimerBufferToLoad.Dispose()
                oTimerBufferToLoad = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' SortedList.Add throws when the key already exists, so each window and parent pair is
    ''' buffered once.
    ''' </summary>
    Private Sub ExecuteBuffering(ByVal Parameter As clsParameterThreadBuffer)
        Dim oBufferChildUbicazioneInVendita As New clsBufferedChildsUbicazioneInVendita(Parameter.dDataOraInizio, Parameter.dDataOratermin, Parameter.nIdUbicazioneParent, Parameter.oChilds, Parameter.oPanelButtons)
        BufferUbicazioniInVendita.Add(Parameter.cKeyBuffered, oBufferChildUbicazioneInVendita)
    End Sub

    ''' <summary>
    ''' Snapshot of one load. It keeps the child list and a separate panel of cloned buttons, so the
    ''' live panel can be disposed while the buffer keeps its own copies.
    ''' </summary>
    Private Class clsBufferedChildsUbicazioneInVendita
        Public DataOraInizio As Date = Date.MinValue
        Public DataOraTermin As Date = Date.MinValue
        Public IdUbicazioneParent As Long = 0
        Public Childs As Collection = Nothing
        Public PanelButtons As clsPanelContainerVenditaUbicazioni = Nothing
        Public Sub New(ByVal dDataOraInizio As Date, ByVal dDataOratermin As Date, ByVal nIdUbicazioneParent As Long, ByVal oChilds As Collection, ByVal oPanelButtons As clsPanelContainerVenditaUbicazioni)
            DataOraInizio = dDataOraInizio
            DataOraTermin = dDataOratermin
            IdUbicazioneParent = nIdUbicazioneParent
            Childs = oChilds
            ' Copies geometry and layout from the source panel and clones each button; no handlers
            ' are attached to these clones.
            PanelButtons = New clsPanelContainerVenditaUbicazioni
            PanelButtons.Size = oPanelButtons.Size
            PanelButtons.Location = oPanelButtons.Location
            PanelButtons.IsFlow() = oPanelButtons.IsFlow()
            PanelButtons.FlowDirection = oPanelButtons.FlowDirection
            PanelButtons.Visible = True
            For Each oButtonUbicazioneInVendita As clsButtonVenditaUbicazione In oPanelButtons.Controls
                Dim oButtonUbicazioneInVenditaClone As New clsButtonVenditaUbicazione(oButtonUbicazioneInVendita)
                PanelButtons.Controls.Add(oButtonUbicazioneInVenditaClone)
            Next
        End Sub

        ''' <summary>
        ''' Builds a fixed-width key: the parent id padded to 20 digits, then year, month, day, hour
        ''' and minute of the start, then the same for the end, 44 characters in all. For example,
        ''' parent 15 gives eighteen zeros and 15 followed by twelve digits per instant. Seconds are
        ''' not included, so windows that differ only in seconds share a key.
        ''' </summary>
        Public Shared Function CalcKey(ByVal dDataOraInizio As Date, ByVal dDataOratermin As Date, ByVal nIdUbicazioneParent As Long) As String
            Return nIdUbicazioneParent.ToString("00000000000000000000") &
                dDataOraInizio.Year.ToString("0000") &
                dDataOraInizio.Month.ToString("00") &
                dDataOraInizio.Day.ToString("00") &
                dDataOraInizio.Hour.ToString("00") &
                dDataOraInizio.Minute.ToString("00") &
                dDataOratermin.Year.ToString("0000") &
                dDataOratermin.Month.ToString("00") &
                dDataOratermin.Day.ToString("00") &
                dDataOratermin.Hour.ToString("00") &
                dDataOratermin.Minute.ToString("00")
        End Function

    End Class

    ''' <summary>
    ''' Carries everything ExecuteBuffering needs; cKeyBuffered has to be CalcKey of the same dates
    ''' and parent id, or lookups will miss the entry.
    ''' </summary>
    Private Class clsParameterThreadBuffer
        Public cKeyBuffered As String
        Public dDataOraInizio As Date
        Public dDataOratermin As Date
        Public nIdUbicazioneParent As Long
        Public oChilds As Collection
        Public oPanelButtons As clsPanelContainerVenditaUbicazioni
        Public Sub New(ByVal cKeyBuffered As String, ByVal dDataOraInizio As Date, ByVal dDataOratermin As Date, ByVal nIdUbicazioneParent As Long, ByVal oChilds As Collection, ByVal oPanelButtons As clsPanelContainerVenditaUbicazioni)
            Me.cKeyBuffered = cKeyBuffered
            Me.dDataOraInizio = dDataOraInizio
            Me.dDataOratermin = dDataOratermin
            Me.nIdUbicazioneParent = nIdUbicazioneParent
            Me.oChilds = oChilds
            Me.oPanelButtons = oPanelButtons
        End Sub
    End Class

    ''' <summary>
    ''' Creates a new, empty panel with default settings: flow left to right, 100 by 100 minimum,
    ''' and its own empty selection collection.
    ''' </summary>
    Private Sub ConstructPnlVenditaUbicazioni()
        pnlVenditaUbicazioni = New clsPanelContainerVenditaUbicazioni
        pnlVenditaUbicazioni.BackColor = System.Drawing.Color.Black
        pnlVenditaUbicazioni.Blocked = False
        pnlVenditaUbicazioni.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        pnlVenditaUbicazioni.IsFlow() = True
        pnlVenditaUbicazioni.Location = New System.Drawing.Point(1, 1)
        pnlVenditaUbicazioni.MinimumSize = New System.Drawing.Size(100, 100)
        pnlVenditaUbicazioni.Name = "pnlVenditaUbicazioni"
        pnlVenditaUbicazioni.SelectedControls = New Microsoft.VisualBasic.Collection
        pnlVenditaUbicazioni.Size = New System.Drawing.Size(100, 100)
        pnlVenditaUbicazioni.TabIndex = 0
    End Sub

    ''' <summary>
    ''' Returns True when at least one of the order's states is in FiltroStatoOrdine, and False for
    ''' a row without a booking. For example, filter values 2 and 5 against order states 1 and 5
    ''' give True at the 5. A non-Nothing collection passed in is used as given and saves a query.
    ''' </summary>
    Private Function CanAddUbicazioneStatiOrdine(ByVal oUbicazioneInVendita As clsUbicazioneInVendita, Optional ByVal oStatiOrdineRigaUbicazione As Collection = Nothing) As Boolean
        Dim lReturn As Boolean = False
        If oUbicazioneInVendita.IdPrenota > 0 Then
            Dim oStatiOrdine As New Microsoft.VisualBasic.Collection
            If oStatiOrdineRigaUbicazione IsNot Nothing Then
                oStatiOrdine = oStatiOrdineRigaUbicazione
            Else
                oStatiOrdine = GetStatiOrdine(oUbicazioneInVendita)
            End If
            For Each nIdstatoFiltro As Long In FiltroStatoOrdine
                ' Filter values are Long, while the state collection is keyed by text, so each
                ' value is converted with ToString before the lookup.
                If oStatiOrdine.Contains(nIdstatoFiltro.ToString) Then
                    lReturn = True
                    Exit For
                End If
            Next
        End If
        Return lReturn
    End Function

    ''' <summary>
    ''' Returns the distinct progress states of the booking's sale lines, each stored as both item
    ''' and key. The result is empty when there is no booking or the query fails.
    ''' </summary>
    Private Function GetStatiOrdine(ByVal oUbicazioneInVendita As clsUbicazioneInVendita) As Collection
        Dim oReturnColl As New Microsoft.VisualBasic.Collection
        If oUbicazioneInVendita.IdPrenota > 0 Then
            Try
                Dim cSql As String = "select distinct idstato_avanzamento from vendite where iddoc = " & oUbicazioneInVendita.IdPrenota.ToString
                Dim rs As IRecordSet = Connection.ExecuteQuery(cSql)
                Do While Not rs.EOF
                    ' The field value serves as both item and key; distinct in the query keeps the
                    ' keys from colliding.
                    oReturnColl.Add(rs.Fields("idstato_avanzamento").Value,
                                    rs.Fields("idstato_avanzamento").Value)
                    rs.MoveNext()
                Loop
            Catch ex As Exception
                oReturnColl = New Microsoft.VisualBasic.Collection
            End Try
        End If
        Return oReturnColl
    End Function

    ''' <summary>
    ''' Progress callback raised by the parent while it loads. Every child updates the text and the
    ''' counter. The image changes only when the location type changes, and the bar maximum is set
    ''' once, on the first child.
    ''' </summary>
    Private Sub CaptureChildAddedToUbicazioneInVendita(ByVal oUbicazioneInVendita As clsUbicazioneInVendita, ByVal oChild As clsUbicazioneInVendita, ByVal CounterChilds As Long, ByVal MaxChilds As Long)
        WaitForm_UpdateText(oChild.Ubicazione.Nome)
        If oLastChildLoaded Is Nothing Then
            oLastChildLoaded = oChild
            WaitForm_UpdateImage(oChild.Ubicazione.TipoUbicazione.ImmagineEsterna)
            WaitForm_UpdateMaxValue(MaxChilds)
        Else
            If oLastChildLoaded.Ubicazione.TipoUbicazione.IdTipoUbicazione <> oChild.Ubicazione.TipoUbicazione.IdTipoUbicazione Then
                oLastChildLoaded = oChild
                WaitForm_UpdateImage(oChild.Ubicazione.TipoUbicazione.ImmagineEsterna)
            End If
        End If
        WaitForm_UpdateCounter(CounterChilds)
    End Sub

    Private Sub InitHandlerGiorniOrari()
        AddHandler Me.usrGiorni.DayChanged, AddressOf CaptureGiornoChanged
        AddHandler Me.usrOrari.OrarioSelectedChanged, AddressOf CaptureOrarioChanged
    End Sub

    ''' <summary>
    ''' The current-time track on the slot control is shown only when the selected day is today; the
    ''' page then reloads for the new day.
    ''' </summary>
    Private Sub CaptureGiornoChanged(ByVal Day As Date, ByVal oUsrGiorni As EvBox.usrGiorni)
        Me.usrOrari.ViewTrackNow = (Today = DaySelected)
        LoadUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' Any slot change reloads the page for the new window.
    ''' </summary>
    Private Sub CaptureOrarioChanged(ByVal oOrario As EvBox.clsSingoloOrario, ByVal oUsrOrari As EvBox.usrOrari)
        LoadUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' Uses the same conditions that enable the button, and assigning the parent reloads the page
    ''' one level up.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If UbicazioneParent IsNot Nothing AndAlso
            Not UbicazioneParent.Equals(UbicazioneRoot) AndAlso
            UbicazioneParent.UbicazioneInVenditaParent IsNot Nothing Then
            UbicazioneParent = UbicazioneParent.UbicazioneInVenditaParent
        End If
    End Sub

#Region "Generatori di un WaitForm"
    ''' <summary>
    ''' Creates the progress form on demand; after WaitForm_Close any later update through this
    ''' property opens a new form.
    ''' </summary>
    Private Property WaitForm As ClassiInterfaccia.frmProgressBar
        Get
            If oFrmWaitLoadSave Is Nothing Then oFrmWaitLoadSave = New ClassiInterfaccia.frmProgressBar
            Return oFrmWaitLoadSave
        End Get
        Set(ByVal value As ClassiInterfaccia.frmProgressBar)
            oFrmWaitLoadSave = value
        End Set
    End Property

    ''' <summary>
    ''' Each of these overloads sets the text plus any image, icon or bar values, shows the form and
    ''' calls DoEvents. DoEvents lets the form paint while long work runs on the UI thread. It also
    ''' lets other events run during that work, which is why the refresh flag blocks the timer
    ''' during a load.
    ''' </summary>
    Private Sub WaitForm_OpenWaitMessage(ByVal Message As String)
        WaitForm.InfoText = Message
        WaitForm.Show()
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_OpenWaitMessage(ByVal Message As String, ByVal Image As Image)
        WaitForm.InfoText = Message
        WaitForm.InfoImage = Image
        WaitForm.Show()
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_OpenWaitMessage(ByVal Message As String, ByVal Icon As System.Drawing.Icon)
        WaitForm.InfoText = Message
        WaitForm.InfoIcon = Icon
        WaitForm.Show()
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_OpenWaitMessage(ByVal Message As String, ByVal MaxValueBar As Long, ByVal CounterValueBar As Long)
        WaitForm.InfoText = Message
        WaitForm.MaxValue = MaxValueBar
        WaitForm.Value = CounterValueBar
        WaitForm.Show()
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_OpenWaitMessage(ByVal Message As String, ByVal Image As Image, ByVal MaxValueBar As Long, ByVal CounterValueBar As Long)
        WaitForm.InfoText = Message
        WaitForm.InfoImage = Image
        WaitForm.MaxValue = MaxValueBar
        WaitForm.Value = CounterValueBar
        WaitForm.Show()
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_OpenWaitMessage(ByVal Message As String, ByVal icon As System.Drawing.Icon, ByVal MaxValueBar As Long, ByVal CounterValueBar As Long)
        WaitForm.InfoText = Message
        WaitForm.InfoIcon = icon
        WaitForm.MaxValue = MaxValueBar
        WaitForm.Value = CounterValueBar
        WaitForm.Show()
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Refresh forces the new text to paint right away, before DoEvents handles the remaining
    ''' messages.
    ''' </summary>
    Private Sub WaitForm_UpdateText(ByVal Message As String)
        WaitForm.InfoText = Message
        WaitForm.Refresh()
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_UpdateImage(ByVal Image As Image)
        WaitForm.InfoImage = Image
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_UpdateImage(ByVal Icon As System.Drawing.Icon)
        WaitForm.InfoIcon = Icon
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Called once per item during load and unload, so every step repaints the bar.
    ''' </summary>
    Private Sub WaitForm_UpdateCounter(ByVal CounterValueBar As Long)
        WaitForm.Value = CounterValueBar
        My.Application.DoEvents()
    End Sub

    Private Sub WaitForm_UpdateMaxValue(ByVal MaxValueBar As Long)
        WaitForm.MaxValue = MaxValueBar
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Closes and disposes the form and clears the field, so the next WaitForm access starts with a
    ''' new form.
    ''' </summary>
    Private Sub WaitForm_Close()
        If oFrmWaitLoadSave IsNot Nothing Then oFrmWaitLoadSave.Close()
        If oFrmWaitLoadSave IsNot Nothing Then
            oFrmWaitLoadSave.Dispose()
            oFrmWaitLoadSave = Nothing
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The timer is stopped during the work, so a slow refresh cannot queue up ticks. A refresh
    ''' runs only when timer refresh is enabled and ten seconds have passed since the last activity.
    ''' For example, with a click at second 0, a tick at second 7 does nothing and a tick at second
    ''' 11 refreshes.
    ''' </summary>
    Private Sub TimerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefresh.Tick
        TimerRefresh.Stop()
        If lTimersRefreshEnable Then
            If (Now - dLastTimeRefreshed).TotalSeconds >= 10 Then
                RefreshCurrentPage()
            End If
        End If
        TimerRefresh.Start()
    End Sub

    ''' <summary>
    ''' Changing it does not reload; the new value counts from the next load.
    ''' </summary>
    Property IdOrdineModificaTavoli As Long
        Set(ByVal value As Long)
            nIdOrdineModifica = value
        End Set
        Get
            Return nIdOrdineModifica
        End Get
    End Property

    ''' <summary>
    ''' Updates the shown buttons in place instead of rebuilding the panel. It re-reads each row,
    ''' collects states again, recomputes blinking and restores the selection. The filters are not
    ''' applied again, so a row whose state has changed stays on screen until the next load.
    ''' </summary>
    Private Sub RefreshCurrentPage()
        If lCanRefreshCurrentPage AndAlso pnlVenditaUbicazioni IsNot Nothing Then
            dLastTimeRefreshed = Now
            ' The selection must be copied first, because ClearUbicazioniInVenditaSelected empties
            ' UbicazioniSelected.
            Dim oSelectedButtonUbicazione As New Collection
            Try
                If UbicazioniSelected.Count > 0 Then
                    For Each oButtonUbicazioneInVendita As clsButtonVenditaUbicazione In UbicazioniSelected
                        oSelectedButtonUbicazione.Add(oButtonUbicazioneInVendita)
                    Next
                End If

                ClearUbicazioniInVenditaSelected()
                oStatiTavoliPresenti.Clear()
                oStatiOrdiniPresenti.Clear()

                Dim oStatiOrdiniPresentiCurrentUbicazione As New Collection

                For Each oUbicazioneInVendita As clsButtonVenditaUbicazione In pnlVenditaUbicazioni.Controls
                    oStatiOrdiniPresentiCurrentUbicazione.Clear()

                    oUbicazioneInVendita.UbicazioneInvendita.RefreshRigaUbicazione()
                    If Not oUbicazioneInVendita.UbicazioneInvendita.Ubicazione.GestionePosti AndAlso
                        oUbicazioneInVendita.UbicazioneInvendita.IdPrenota > 0 Then
                        oStatiOrdiniPresentiCurrentUbicazione = GetStatiOrdine(oUbicazioneInVendita.UbicazioneInvendita)
                    End If

                    If Not oStatiTavoliPresenti.Contains(oUbicazioneInVendita.UbicazioneInvendita.IdStato.ToString) Then
                        oStatiTavoliPresenti.Add(oUbicazioneInVendita.UbicazioneInvendita.IdStato.ToString,
                        oUbicazioneInVendita.UbicazioneInvendita.IdStato.ToString, Nothing, Nothing)
                    End If

                    For Each nIdStatoOrdine As ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In oStatiOrdiniPresentiCurrentUbicazione
                        If Not oStatiOrdiniPresenti.Contains(nIdStatoOrdine.ToString) Then
                            oStatiOrdiniPresenti.Add(nIdStatoOrdine.ToString,
                                                     nIdStatoOrdine.ToString, Nothing, Nothing)
                        End If
                    Next

                    ' On a SortedList, Contains checks keys, so this is the same booking-id test
                    ' that the load uses.
                    If oUbicazioneInVendita.UbicazioneInvendita.IdPrenota > 0 AndAlso oBlinkUbicazioni.Contains(CLng(oUbicazioneInVendita.UbicazioneInvendita.IdPrenota)) Then
                        oUbicazioneInVendita.Blinking = True
                    Else
                        oUbicazioneInVendita.Blinking = False
                    End If
                Next

                ' Selection is restored only after every row has been re-read.
                For Each oUbicazioneInVendita As clsButtonVenditaUbicazione In oSelectedButtonUbicazione
                    oUbicazioneInVendita.Selected = True
                Next
            Catch ex As Exception
                ' On any error the saved selection is still restored and the exception is written
                ' to debug output, then the method returns without raising Refreshed.
                For Each oUbicazioneInVendita As clsButtonVenditaUbicazione In oSelectedButtonUbicazione
                    If Not oUbicazioneInVendita.Selected Then oUbicazioneInVendita.Selected = True
                Next
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                Exit Sub
            End Try
            ' Raised only when every row was refreshed.
            RaiseEvent Refreshed(Me)
        End If
    End Sub

End Class
End Namespace
