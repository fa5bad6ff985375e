' Edits one price row of a price list, held as a clsListino, in a single user control: price list
' type, currency, party, validity start and end, quantities, net and gross amounts and VAT rate.
' The constructor fixes a reference moment and fills four combos from shared caches, which are
' loaded from the database on first use. SetControlDataInizioFine then sorts the row into a
' DefStatoIdPrezzo state and enables only the fields that state allows. Change handlers write each
' edit straight into the clsListino, recompute net, gross and VAT through its clsIVA, turn
' Proposto into Nuovo and refresh the modified label. KeyDown handlers move focus through the
' reachable fields and raise FirstControlLostFocus or LastControlLostFocus when the cursor leaves
' the row, so a container can move to the adjacent row.
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

<Serializable()> _
Public Class usrEditRigaIdPrezzo

    ''' <summary>
    ''' Values step by 10, and each Eliminato state follows its base state. The Stato setter maps
    ''' every value to the button text, image and tooltip. It disables the multi-select checkbox for
    ''' Storico, StoricoEliminato and ModificabileEliminato and enables it for the other four.
    ''' </summary>
    Enum DefStatoIdPrezzo As Integer
        Storico = 0
        StoricoEliminato = 10
        Modificabile = 20
        ModificabileEliminato = 30
        Nuovo = 40
        NuovoEliminato = 50
        Proposto = 60
    End Enum
    ''' <summary>
    ''' Names the inner fields for SetInternalFocusControl and LastControlFocused. None is recorded
    ''' when the row itself takes focus, before that focus is forwarded to a field.
    ''' </summary>
    Enum DefControlloSetFocus As Integer
        None = 0
        TipoListino = 1
        Valuta = 2
        Anagrafica = 3
        DallaData = 4
        AllaData = 5
        QtaMin = 6
        QtaUni = 7
        QtaMax = 8
        Importo = 9
        Imponibile = 10
        Aliquota = 11
    End Enum
    ''' <summary>
    ''' Raised when Up is pressed on the topmost reachable field, so the container can move to the
    ''' row above.
    ''' </summary>
    Public Event FirstControlLostFocus(ByVal oUsrEditRigaIdPrezzo As usrEditRigaIdPrezzo)
    ''' <summary>
    ''' Raised when Return or Tab is pressed with no reachable field left below, so the container
    ''' can move to the next row.
    ''' </summary>
    Public Event LastControlLostFocus(ByVal oUsrEditRigaIdPrezzo As usrEditRigaIdPrezzo)
    ''' <summary>
    ''' Raised whenever any inner field takes focus and whenever a panel, label or the state button
    ''' is clicked.
    ''' </summary>
    Public Event FocusHasGot(ByVal oUsrEditRigaIdPrezzo As usrEditRigaIdPrezzo)
    ''' <summary>
    ''' Used to load the combo caches and to write the change log entries.
    ''' </summary>
    Private Connection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' The row being edited. Handlers assign into this object as the user types, so the caller sees
    ''' edits without any explicit save step here.
    ''' </summary>
    Private oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
    Private oAnagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica = Nothing
    ''' <summary>
    ''' When False, HideViewDetails hides the net amount and VAT fields, and the KeyDown chains skip
    ''' every field guarded by this flag.
    ''' </summary>
    Private lViewDetails As Boolean = False
    Private lIsAlternateStyle As Boolean = False
    Private lIsSelected As Boolean = False
    ''' <summary>
    ''' Reference moment for every "now" comparison and every "now" value written into the row. It
    ''' is fixed once in the constructor, so comparisons stay stable however long the row stays
    ''' open.
    ''' </summary>
    Private dNowFixed As Date = Now
    Private lCanVisible As Boolean = False
    ''' <summary>
    ''' Overwritten by SetControlDataInizioFine during construction. The Storico default only holds
    ''' until then.
    ''' </summary>
    Private nIdStatoIdPrezzo As DefStatoIdPrezzo = DefStatoIdPrezzo.Storico
    ''' <summary>
    ''' Written by the GotFocus handlers and read through LastControlFocused, so a container can
    ''' restore focus to the same field later.
    ''' </summary>
    Private nLastControlFocused As DefControlloSetFocus = DefControlloSetFocus.None
    Private cErrorMessage As String = ""
    ''' <summary>
    ''' The four caches are Shared, so all instances in the process share them. The first instance
    ''' fills each one from the database, and later instances rebuild their combos from it without a
    ''' query. A SortedList enumerates in key order, so rebuilt combos list items by id, which can
    ''' differ from the ORDER BY of the first load. Nothing in this class clears them.
    ''' </summary>
    Private Shared oObjCollectionIva As New SortedList()
    Private Shared oObjCollectionTipolistino As New SortedList()
    Private Shared oObjCollectionValuta As New SortedList()
    Private Shared oObjCollectionAnagrafica As New SortedList()

#Region "Init"

    ''' <summary>
    ''' Construction order matters. InitializeComponent must create the controls first, the combos
    ''' must be filled before SetControls tries to select among their items, and SetControls needs
    ''' both oListino and oAnagrafica assigned.
    ''' </summary>
    Public Sub New(Connection As Priradex.Data.IConnection, NowFixed As Date, Listino As ClassiArticolo.ClassiArticoli.clsListino, Anagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica)

        dNowFixed = NowFixed
        ' An empty Date and midnight of the first day are the same value in VB, Date.MinValue.
        ' Either way the reference moment falls back to the current time.
        If dNowFixed = Nothing OrElse dNowFixed = #12:00:00 AM# Then
            dNowFixed = Now
        End If
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Connection = Connection

        oListino = Listino

        ' The loaders declare their own local variables, so assigning oAnagrafica after this call
        ' does not affect the combo contents.
        Call InitCombos()
        oAnagrafica = Anagrafica
        Call SetControls()
    End Sub
    Private Sub InitCombos()

        Call InitComboBoxTipoListino()
        Call InitComboBoxIva()
        Call InitComboBoxValuta()
        Call InitComboBoxAnagrafica()
    End Sub
    ''' <summary>
    ''' SetControlDataInizioFine runs last because it decides which fields are enabled. The other
    ''' setters restore whatever Enabled state they found, so they must not run after it.
    ''' </summary>
    Private Sub SetControls()

        Call SetControlTipoListino()
        Call SetControlValuta()
        Call SetControlAnagrafica()
        Call SetControlIva()
        Call SetControlDataInizioFine()
    End Sub
    ''' <summary>
    ''' Sorts the row into a state and loads its values. A non-positive IdPrezzo is a new row with
    ''' every field editable. A saved row whose Old end is empty or later than the fixed moment and
    ''' whose Old start is after the start moment is Modificabile with every field editable. A
    ''' saved, still-open row that has already started shows its Old start and only lets the end
    ''' change. Every other saved row is shown read-only as Storico or StoricoEliminato.
    ''' </summary>
    Private Sub SetControlDataInizioFine()

        ' Every editable input starts disabled, and the branches below re-enable only what the
        ' state allows.
        dtINIZIO.Enabled = False
        dtFINE.Enabled = False
        txtQTA_UNI.Enabled = False
        txtQtaMin.Enabled = False
        txtQtaMax.Enabled = False
        txtImponibile.Enabled = False
        txtImporto.Enabled = False
        cmbIdIva.Enabled = False

        ' Two decimals are the default. Arrotondamento widens the mask: 3 gives "0".PadRight(3,
        ' "0") = "000", so the mask becomes "###,###,##0.000", and 1 gives "###,###,##0.0".
        txtImponibile.Mask = "###,###,##0.00"
        txtImporto.Mask = "###,###,##0.00"

        If (Not Me.TipoListino Is Nothing) AndAlso Me.TipoListino.Arrotondamento > 0 Then
            txtImponibile.Mask = "###,###,##0." & "0".PadRight(Me.TipoListino.Arrotondamento, "0").Trim
            txtImporto.Mask = "###,###,##0." & "0".PadRight(Me.TipoListino.Arrotondamento, "0").Trim
        End If

        ' Zero and negative IdPrezzo are both treated as unsaved, and IdStato decides between
        ' Nuovo and NuovoEliminato.
        If oListino.IdPrezzo <= 0 Then
            If oListino.IdStato = 0 Then
                Me.Stato = DefStatoIdPrezzo.Nuovo
            Else
                Me.Stato = DefStatoIdPrezzo.NuovoEliminato
            End If
            ' Nuovo idprezzo
            If oListino.InizioIdPrezzo = Nothing OrElse oListino.InizioIdPrezzo = GetNowFixedInizio() Then
                ' A start that is empty or equals the fixed moment plus one second is shown as
                ' Immediato, because that is the value Immediato writes back into the row.
                dtINIZIO.TipoValore = TipoValoreData.Immediato
            Else
                dtINIZIO.TipoValore = TipoValoreData.EditData
                dtINIZIO.Value = oListino.InizioIdPrezzo
            End If

            ' No end date means open-ended (Indefinito). An end equal to the fixed moment is shown
            ' as "until now".
            If oListino.FineIdPrezzo = Nothing Then
                dtFINE.TipoValore = TipoValoreData.Indefinito
            ElseIf oListino.FineIdPrezzo = GetNowFixedFine() Then
                dtFINE.TipoValore = TipoValoreData.Immediato
            Else
                dtFINE.TipoValore = TipoValoreData.EditData
                dtFINE.Value = oListino.FineIdPrezzo
            End If

            ' Values are loaded while the inputs are still disabled. Their TextChanged and
            ' ValueChanged handlers check Enabled, so loading neither writes back into the row nor
            ' adds log entries nor demotes Proposto.
            txtQTA_UNI.Number = oListino.QtaUni
            txtQtaMin.Number = oListino.QtaMin
            txtQtaMax.Number = oListino.QtaMax
            txtImponibile.Number = oListino.Netto
            txtImporto.Number = oListino.Lordo

            ' Enabling happens only after loading, for the reason given above.
            dtINIZIO.Enabled = True
            dtFINE.Enabled = True
            txtQTA_UNI.Enabled = True
            txtQtaMin.Enabled = True
            txtQtaMax.Enabled = True
            txtImponibile.Enabled = True
            txtImporto.Enabled = True
            cmbIdIva.Enabled = True

        ElseIf oListino.IdPrezzo > 0 Then
            ' The state is decided from the Old start and end, while the display uses the current
            ' ones. An Old end exactly equal to the fixed moment counts as closed and falls to the
            ' Storico branch below.
            If oListino.OldFineIdPrezzo = Nothing OrElse oListino.OldFineIdPrezzo > GetNowFixedFine() Then
                ' Modificabile
                If oListino.IdStato = 0 Then
                    ' A start still after the start moment means the price has not yet begun, so
                    ' the whole row stays editable.
                    If oListino.OldInizioIdPrezzo > GetNowFixedInizio() Then
                        ' Modificabile
                        If oListino.IdStato = 0 Then
                            Me.Stato = DefStatoIdPrezzo.Modificabile
                        Else
                            Me.Stato = DefStatoIdPrezzo.ModificabileEliminato
                        End If

                        If oListino.InizioIdPrezzo = Nothing OrElse oListino.InizioIdPrezzo = GetNowFixedInizio() Then
                            dtINIZIO.TipoValore = TipoValoreData.Immediato
                        Else
                            dtINIZIO.TipoValore = TipoValoreData.EditData
                            dtINIZIO.Value = oListino.InizioIdPrezzo
                        End If

                        If oListino.FineIdPrezzo = Nothing Then
                            dtFINE.TipoValore = TipoValoreData.Indefinito
                        ElseIf oListino.FineIdPrezzo = GetNowFixedFine() Then
                            dtFINE.TipoValore = TipoValoreData.Immediato
                        Else
                            dtFINE.TipoValore = TipoValoreData.EditData
                            dtFINE.Value = oListino.FineIdPrezzo
                        End If
                        txtQTA_UNI.Number = oListino.QtaUni
                        txtQtaMin.Number = oListino.QtaMin
                        txtQtaMax.Number = oListino.QtaMax
                        txtImponibile.Number = oListino.Netto
                        txtImporto.Number = oListino.Lordo

                        dtINIZIO.Enabled = True
                        dtFINE.Enabled = True
                        txtQTA_UNI.Enabled = True
                        txtQtaMin.Enabled = True
                        txtQtaMax.Enabled = True
                        txtImponibile.Enabled = True
                        txtImporto.Enabled = True
                        cmbIdIva.Enabled = True

                    Else
                        ' The price is already in force. Its start is pinned to the Old start, and
                        ' of all the inputs only the end date is enabled below.
                        dtINIZIO.TipoValore = TipoValoreData.EditData
                        dtINIZIO.Value = oListino.OldInizioIdPrezzo

                        If oListino.FineIdPrezzo = Nothing Then
                            dtFINE.TipoValore = TipoValoreData.Indefinito
                        ElseIf oListino.FineIdPrezzo = GetNowFixedFine() Then
                            dtFINE.TipoValore = TipoValoreData.Immediato
                        Else
                            dtFINE.TipoValore = TipoValoreData.EditData
                            dtFINE.Value = oListino.FineIdPrezzo
                        End If

                        txtQTA_UNI.Number = oListino.QtaUni
                        txtQtaMin.Number = oListino.QtaMin
                        txtQtaMax.Number = oListino.QtaMax
                        txtImponibile.Number = oListino.Netto
                        txtImporto.Number = oListino.Lordo

                        ' Only the end can change, so an in-force price can be closed without
                        ' touching its start, quantities or amounts.
                        dtFINE.Enabled = True


                        If oListino.IdStato = 0 Then
                            Me.Stato = DefStatoIdPrezzo.Modificabile
                        Else
                            Me.Stato = DefStatoIdPrezzo.ModificabileEliminato
                        End If
                    End If


                Else
                    ' Storico
                    dtINIZIO.TipoValore = TipoValoreData.EditData
                    ' A still-open saved row with a non-zero IdStato lands here as
                    ' StoricoEliminato, with every input left disabled.
                    dtINIZIO.Value = oListino.OldInizioIdPrezzo

                    If oListino.FineIdPrezzo = Nothing Then
                        dtFINE.TipoValore = TipoValoreData.Indefinito
                    ElseIf oListino.FineIdPrezzo = GetNowFixedFine() Then
                        dtFINE.TipoValore = TipoValoreData.Immediato
                    Else
                        dtFINE.TipoValore = TipoValoreData.EditData
                        dtFINE.Value = oListino.FineIdPrezzo
                    End If

                    txtQTA_UNI.Number = oListino.QtaUni
                    txtQtaMin.Number = oListino.QtaMin
                    txtQtaMax.Number = oListino.QtaMax
                    txtImponibile.Number = oListino.Netto
                    txtImporto.Number = oListino.Lordo

                    dtFINE.Enabled = False
                    Me.Stato = DefStatoIdPrezzo.StoricoEliminato
                End If
            Else
                ' Storico
                If oListino.IdStato = 0 Then
                    ' The row's Old end is at or before the fixed moment, so it is shown read-only
                    ' as history.
                    Me.Stato = DefStatoIdPrezzo.Storico
                Else
                    Me.Stato = DefStatoIdPrezzo.StoricoEliminato
                End If
                dtINIZIO.TipoValore = TipoValoreData.EditData
                dtINIZIO.Value = oListino.OldInizioIdPrezzo

                If oListino.FineIdPrezzo = Nothing Then
                    dtFINE.TipoValore = TipoValoreData.Indefinito
                ElseIf oListino.FineIdPrezzo = GetNowFixedFine() Then
                    dtFINE.TipoValore = TipoValoreData.Immediato
                Else
                    dtFINE.TipoValore = TipoValoreData.EditData
                    dtFINE.Value = oListino.FineIdPrezzo
                End If

                txtQTA_UNI.Number = oListino.QtaUni
                txtQtaMin.Number = oListino.QtaMin
                txtQtaMax.Number = oListino.QtaMax
                txtImponibile.Number = oListino.Netto
                txtImporto.Number = oListino.Lordo
            End If
        End If
        ' The label is refreshed once more after the values are loaded. The branch for
        ' already-started rows sets Stato only after loading, and the other branches set it
        ' before.
        Call ViewSeModificato()
    End Sub
    ''' <summary>
    ''' The first call queries tipo_listino and builds one clsTipoListino per row, adding an (id,
    ''' description) item to the combo and to the cache. Later calls copy from the cache. Any
    ''' exception is swallowed and leaves the combo with whatever items were added before it.
    ''' </summary>
    Private Sub InitComboBoxTipoListino()
        Try
            Dim cSql As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing

            cmbTipo.Items.Clear()
            If oObjCollectionTipolistino.Count = 0 Then
                cSql = "select * from tipo_listino order by idtipo_listino"
                oRs = Connection.ExecuteQuery(cSql)
                Dim oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino
                While Not oRs.EOF
                    oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(oRs.Fields("idtipo_listino").Value, Connection)
                    cmbTipo.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oTipoListino.IdTipoListino, oTipoListino.Descr))
                    ' SortedList.Add throws on a duplicate key, so a repeated id is added to the
                    ' combo but stored in the cache only once.
                    If Not oObjCollectionTipolistino.ContainsKey(oTipoListino.IdTipoListino) Then
                        oObjCollectionTipolistino.Add(oTipoListino.IdTipoListino, oTipoListino)
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
            Else
                For Each oSortMember As DictionaryEntry In oObjCollectionTipolistino
                    Dim oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino = oSortMember.Value
                    cmbTipo.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oTipoListino.IdTipoListino, oTipoListino.Descr))
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The combo items are the clsIVA objects themselves, not wrappers. SetControlIva casts items
    ''' to clsIVA, and cmbIdIva_SelectedValueChanged assigns SelectedItem directly to Listino.Iva,
    ''' so both rely on this.
    ''' </summary>
    Private Sub InitComboBoxIva()
        Try
            Dim cSql As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing

            cmbIdIva.Items.Clear()
            If oObjCollectionIva.Count = 0 Then
                ' Rows are loaded ordered by percentage, while rebuilds from the cache come out in
                ' IdIva order.
                cSql = "select * from iva order by perc"
                oRs = Connection.ExecuteQuery(cSql)
                Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA

                While Not oRs.EOF
                    oIva = New ClassiArticolo.ClassiArticoli.clsIVA(oRs.Fields("idiva").Value, Connection, False)
                    cmbIdIva.Items.Add(oIva)
                    If Not oObjCollectionIva.ContainsKey(oIva.IdIva) Then
                        oObjCollectionIva.Add(oIva.IdIva, oIva)
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
            Else
                For Each oSortMember As DictionaryEntry In oObjCollectionIva
                    Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA = oSortMember.Value
                    cmbIdIva.Items.Add(oIva)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The combo holds plain currency ids, and SetControlValuta matches them by string equality
    ''' against Valuta.IdValuta.
    ''' </summary>
    Private Sub InitComboBoxValuta()
        Try
            cmbValuta.Items.Clear()
            Dim cSql As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing

            If oObjCollectionValuta.Count = 0 Then
                cSql = "select * from valuta order by idvaluta"
                oRs = Connection.ExecuteQuery(cSql)
                Dim oValuta As ClassiArticolo.ClassiArticoli.clsValuta

                While Not oRs.EOF
                    oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(oRs.Fields("idvaluta").Value, Connection)
                    cmbValuta.Items.Add(oValuta.IdValuta)
                    If Not oObjCollectionValuta.ContainsKey(oValuta.IdValuta) Then
                        oObjCollectionValuta.Add(oValuta.IdValuta, oValuta)
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
            Else
                For Each oSortMember As DictionaryEntry In oObjCollectionValuta
                    Dim oValuta As ClassiArticolo.ClassiArticoli.clsValuta = oSortMember.Value
                    cmbValuta.Items.Add(oValuta.IdValuta)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' On first load, the list starts with an entry built in code with id 0 and a fixed
    ''' description, followed by the anagrafica rows with id greater than 1 ordered by description.
    ''' The query leaves out id 1. The local oAnagrafica declared here hides the field of the same
    ''' name, so loading never changes the row's own party.
    ''' </summary>
    Private Sub InitComboBoxAnagrafica()
        Try
            cmbAnagrafica.Items.Clear()
            Dim cSql As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing

            If oObjCollectionAnagrafica.Count = 0 Then
                ' Id 0 is not read from the table. The object only gets the description assigned
                ' on the next line, and it is cached like the others.
                Dim oAnagrafica As New ClassiArticolo.ClassiArticoli.clsAnagrafica(0, Connection)
                oAnagrafica.Descr = "Mia Azienda"
                cmbAnagrafica.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oAnagrafica.IdAnagrafica, oAnagrafica.Descr))
                If Not oObjCollectionAnagrafica.ContainsKey(oAnagrafica.IdAnagrafica) Then
                    oObjCollectionAnagrafica.Add(oAnagrafica.IdAnagrafica, oAnagrafica)
                End If

                cSql = "select idanagrafica from anagrafica where idanagrafica > 1 order by descr"
                oRs = Connection.ExecuteQuery(cSql)
                While Not oRs.EOF
                    oAnagrafica = New ClassiArticolo.ClassiArticoli.clsAnagrafica(oRs.Fields("idanagrafica").Value, Connection)
                    cmbAnagrafica.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oAnagrafica.IdAnagrafica, oAnagrafica.Descr))
                    If Not oObjCollectionAnagrafica.ContainsKey(oAnagrafica.IdAnagrafica) Then
                        oObjCollectionAnagrafica.Add(oAnagrafica.IdAnagrafica, oAnagrafica)
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
            Else
                For Each oSortMember As DictionaryEntry In oObjCollectionAnagrafica
                    Dim oAnagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica = oSortMember.Value
                    cmbAnagrafica.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oAnagrafica.IdAnagrafica, oAnagrafica.Descr))
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The combo is disabled while the selection is set and its previous Enabled state is restored
    ''' afterwards. If no item matches the row's type id, or the row has no type, the combo is left
    ''' with no selection.
    ''' </summary>
    Private Sub SetControlTipoListino()

        Dim lEnabled As Boolean = cmbTipo.Enabled
        cmbTipo.Enabled = False
        cmbTipo.SelectedItem = Nothing
        If Not Listino Is Nothing AndAlso Not Listino.TipoListino Is Nothing Then
            For Each oCurrentItem As ClassiInterfaccia.clsItemComboStandard In cmbTipo.Items
                If oCurrentItem.Id = Listino.TipoListino.IdTipoListino Then
                    cmbTipo.SelectedItem = oCurrentItem
                    Exit For
                End If
            Next
        End If
        cmbTipo.Enabled = lEnabled
    End Sub
    ''' <summary>
    ''' Selects the currency string equal to the row's IdValuta, or leaves nothing selected when the
    ''' row has no currency.
    ''' </summary>
    Private Sub SetControlValuta()

        Dim lEnabled As Boolean = cmbValuta.Enabled
        cmbValuta.Enabled = False
        cmbValuta.SelectedItem = Nothing
        If Not Valuta Is Nothing Then
            For Each oCurrentItem As String In cmbValuta.Items
                If oCurrentItem = Valuta.IdValuta Then
                    cmbValuta.SelectedItem = oCurrentItem
                    Exit For
                End If
            Next
        End If
        cmbValuta.Enabled = lEnabled
    End Sub

    ''' <summary>
    ''' cmbIdIva_SelectedValueChanged only acts while the combo is enabled. Selecting with it
    ''' disabled shows the row's rate without recomputing its amounts.
    ''' </summary>
    Private Sub SetControlIva()

        Dim lEnabled As Boolean = cmbIdIva.Enabled
        cmbIdIva.Enabled = False
        cmbIdIva.SelectedItem = Nothing
        If Not Listino Is Nothing AndAlso Not Listino.Iva Is Nothing Then
            For Each oCurrentItem As ClassiArticolo.ClassiArticoli.clsIVA In cmbIdIva.Items
                If oCurrentItem.IdIva = Listino.Iva.IdIva Then
                    cmbIdIva.SelectedItem = oCurrentItem
                    Exit For
                End If
            Next
        End If
        cmbIdIva.Enabled = lEnabled
    End Sub
    ''' <summary>
    ''' Matches against the party passed to the constructor, not against anything in Listino. An id
    ''' missing from the cache leaves the combo empty.
    ''' </summary>
    Private Sub SetControlAnagrafica()

        Dim lEnabled As Boolean = cmbAnagrafica.Enabled
        cmbAnagrafica.Enabled = False
        cmbAnagrafica.SelectedItem = Nothing
        If Not Anagrafica Is Nothing Then
            For Each oCurrentItem As ClassiInterfaccia.clsItemComboStandard In cmbAnagrafica.Items
                If oCurrentItem.Id = Anagrafica.IdAnagrafica Then
                    cmbAnagrafica.SelectedItem = oCurrentItem
                    Exit For
                End If
            Next
        End If
        cmbAnagrafica.Enabled = lEnabled
    End Sub

#End Region

#Region "Metodi property"

    ''' <summary>
    ''' Setting the state changes the button's image index (1 for Nuovo, 2 for Proposto, 0
    ''' otherwise), its text and tooltip, and whether the multi-select checkbox is usable. It then
    ''' refreshes the modified label.
    ''' </summary>
    Public Property Stato() As DefStatoIdPrezzo
        Get
            Return nIdStatoIdPrezzo
        End Get
        Set(ByVal value As DefStatoIdPrezzo)
            nIdStatoIdPrezzo = value
            Select Case nIdStatoIdPrezzo
                Case DefStatoIdPrezzo.Storico
                    btnStato.ImageIndex = 0
                    btnStato.Text = "storico"
                    ToolTipStato.SetToolTip(btnStato, "Storico")
                    chkMultiSelect.Enabled = False
                Case DefStatoIdPrezzo.StoricoEliminato
                    btnStato.ImageIndex = 0
                    btnStato.Text = "storico eliminato"
                    ToolTipStato.SetToolTip(btnStato, "Storico eliminato")
                    chkMultiSelect.Enabled = False
                Case DefStatoIdPrezzo.NuovoEliminato
                    btnStato.ImageIndex = 0
                    btnStato.Text = "nuovo eliminato"
                    ToolTipStato.SetToolTip(btnStato, "Nuovo eliminato")
                    chkMultiSelect.Enabled = True
                Case DefStatoIdPrezzo.ModificabileEliminato
                    btnStato.ImageIndex = 0
                    btnStato.Text = "modificabile eliminato"
                    ToolTipStato.SetToolTip(btnStato, "Modificabile eliminato")
                    chkMultiSelect.Enabled = False
                Case DefStatoIdPrezzo.Modificabile
                    btnStato.ImageIndex = 0
                    btnStato.Text = "modificabile"
                    ToolTipStato.SetToolTip(btnStato, "Modificabile")
                    chkMultiSelect.Enabled = True
                Case DefStatoIdPrezzo.Nuovo
                    btnStato.ImageIndex = 1
                    btnStato.Text = "nuovo"
                    ToolTipStato.SetToolTip(btnStato, "Nuovo")
                    chkMultiSelect.Enabled = True
                Case DefStatoIdPrezzo.Proposto
                    btnStato.ImageIndex = 2
                    btnStato.Text = "proposto"
                    ToolTipStato.SetToolTip(btnStato, "Proposto in automatico")
                    chkMultiSelect.Enabled = True
            End Select
            ' Every state change, including the Proposto to Nuovo switch done by the edit
            ' handlers, refreshes the label.
            Call ViewSeModificato()
        End Set
    End Property

    ''' <summary>
    ''' For a saved row (IdPrezzo &gt; 0), shows "Modificato" only in state Modificabile. For a
    ''' negative IdPrezzo, shows "Nuovo" only in state Nuovo. IdPrezzo 0, a missing row and every
    ''' other state leave the label hidden.
    ''' </summary>
    Private Sub ViewSeModificato()
        ' The label is reset first, so every path that matches no rule, including one that ends in
        ' the swallowed exception, leaves it hidden.
        lblSeModificato.Text = ""
        lblSeModificato.Visible = False
        Try
            If Not oListino Is Nothing AndAlso oListino.IdPrezzo > 0 Then

                If Stato = DefStatoIdPrezzo.Modificabile Then
                    If Not oListino Is Nothing AndAlso oListino.Changed Then
                        lblSeModificato.Text = "Modificato"
                        lblSeModificato.Visible = True
                    ElseIf oListino.OldInizioIdPrezzo <> oListino.InizioIdPrezzo OrElse oListino.OldFineIdPrezzo <> oListino.FineIdPrezzo Then
                        lblSeModificato.Text = "Modificato"
                        lblSeModificato.Visible = True
                    End If
                End If

            ElseIf Not oListino Is Nothing AndAlso oListino.IdPrezzo < 0 Then
                ' Proposto and NuovoEliminato rows with a negative id show no label. Only Nuovo
                ' does.
                If Stato <> DefStatoIdPrezzo.Modificabile Then
                    If Stato = DefStatoIdPrezzo.Nuovo Then
                        lblSeModificato.Text = "Nuovo"
                        lblSeModificato.Visible = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reflects the multi-select checkbox, which the Stato setter enables only in the states listed
    ''' on DefStatoIdPrezzo.
    ''' </summary>
    Public ReadOnly Property Checked() As Boolean
        Get
            Return chkMultiSelect.Checked
        End Get
    End Property

    ''' <summary>
    ''' A non-blank message turns the state button red. A blank one copies the row's background
    ''' colour at the moment of the call onto the button.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return cErrorMessage
        End Get
        Set(ByVal value As String)
            cErrorMessage = value
            If cErrorMessage.Trim = "" Then
                btnStato.BackColor = Me.BackColor
            Else
                btnStato.BackColor = Color.Red
            End If
        End Set
    End Property

    Public Property CanVisible() As Boolean
        Get
            Return lCanVisible
        End Get
        Set(ByVal value As Boolean)
            lCanVisible = value
        End Set
    End Property

    Public ReadOnly Property Listino() As ClassiArticolo.ClassiArticoli.clsListino
        Get
            Return oListino
        End Get
    End Property
    Public ReadOnly Property Anagrafica() As ClassiArticolo.ClassiArticoli.clsAnagrafica
        Get
            Return oAnagrafica
        End Get
    End Property
    ''' <summary>
    ''' Builds a space-separated summary: party, currency id, list type description, VAT
    ''' description, then the start and end wording. Start and end come from the date pickers'
    ''' modes, not from Listino. An EditData date is written as day-month-year hour.minute.second,
    ''' with two digits per field, four for the year and a 24-hour clock. An Immediato start with an
    ''' Indefinito end ends the text with "Da ora Fino alla prossima modifica".
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Dim cDescr As String = ""
            If Not Me.Anagrafica Is Nothing Then
                cDescr &= IIf(cDescr.Trim = "", "", " ") & Me.Anagrafica.Descr
            End If
            If Not Me.Listino Is Nothing Then
                cDescr &= IIf(cDescr.Trim = "", "", " ")
                If Not Me.Listino.Valuta Is Nothing Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & Me.Listino.Valuta.IdValuta
                End If
                If Not Me.Listino.TipoListino Is Nothing Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & Me.Listino.TipoListino.Descr
                End If
                If Not Me.Listino.Iva Is Nothing Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & Me.Listino.Iva.Descr
                End If
                If Me.dtINIZIO.TipoValore = TipoValoreData.Immediato Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & "Da ora"
                ElseIf Me.dtINIZIO.TipoValore = TipoValoreData.EditData Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & "Da " & Me.dtINIZIO.Value.Day.ToString("00") & "-" & Me.dtINIZIO.Value.Month.ToString("00") & "-" & Me.dtINIZIO.Value.Year.ToString("0000") & " " & Me.dtINIZIO.Value.Hour.ToString("00") & "." & Me.dtINIZIO.Value.Minute.ToString("00") & "." & Me.dtINIZIO.Value.Second.ToString("00")
                End If
                If Me.dtFINE.TipoValore = TipoValoreData.Immediato Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & "Fino ad ora"
                ElseIf Me.dtFINE.TipoValore = TipoValoreData.EditData Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & "Fino a " & Me.dtFINE.Value.Day.ToString("00") & "-" & Me.dtFINE.Value.Month.ToString("00") & "-" & Me.dtFINE.Value.Year.ToString("0000") & " " & Me.dtFINE.Value.Hour.ToString("00") & "." & Me.dtFINE.Value.Minute.ToString("00") & "." & Me.dtFINE.Value.Second.ToString("00")
                ElseIf Me.dtFINE.TipoValore = TipoValoreData.Indefinito Then
                    cDescr &= IIf(cDescr.Trim = "", "", " ") & "Fino alla prossima modifica"
                End If
            End If

            Return cDescr
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when there is no row. Callers pass its Arrotondamento as the rounding
    ''' argument, or -1 when it is absent or not positive.
    ''' </summary>
    Public ReadOnly Property TipoListino() As ClassiArticolo.ClassiArticoli.clsTipoListino
        Get
            Dim oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino
            If Not Listino Is Nothing Then
                oTipoListino = Listino.TipoListino
            Else
                oTipoListino = Nothing
            End If

            Return oTipoListino
        End Get
    End Property
    Public ReadOnly Property Valuta() As ClassiArticolo.ClassiArticoli.clsValuta
        Get
            Dim oValuta As ClassiArticolo.ClassiArticoli.clsValuta
            If Not Listino Is Nothing Then
                oValuta = Listino.Valuta
            Else
                oValuta = Nothing
            End If

            Return oValuta
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 when there is no row.
    ''' </summary>
    Public ReadOnly Property Imponibile() As Decimal
        Get
            Dim nImponibile As Decimal
            If Not Listino Is Nothing Then
                nImponibile = Listino.Netto
            Else
                nImponibile = 0
            End If

            Return nImponibile
        End Get
    End Property
    ''' <summary>
    ''' Returns the Decimal default of 0 when there is no row.
    ''' </summary>
    Public ReadOnly Property Importo() As Decimal
        Get
            Dim nImporto As Decimal
            If Not Listino Is Nothing Then
                nImporto = Listino.Lordo
            End If

            Return nImporto
        End Get
    End Property
    Public ReadOnly Property Iva() As ClassiArticolo.ClassiArticoli.clsIVA
        Get
            Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA
            If Not Listino Is Nothing Then
                oIva = Listino.Iva
            Else
                oIva = Nothing
            End If

            Return oIva
        End Get
    End Property

    ''' <summary>
    ''' Setting the flag applies visibility at once through HideViewDetails and also changes the
    ''' keyboard order in the KeyDown handlers.
    ''' </summary>
    Public Property ViewDetails() As Boolean
        Get
            Return lViewDetails
        End Get
        Set(ByVal value As Boolean)
            lViewDetails = value
            Call HideViewDetails()
        End Set
    End Property
    ''' <summary>
    ''' This setter paints the background at once. Set it before IsSelected, or it replaces the
    ''' SteelBlue selection colour.
    ''' </summary>
    Public Property IsAlternateStyle() As Boolean
        Get
            Return lIsAlternateStyle
        End Get
        Set(ByVal value As Boolean)
            lIsAlternateStyle = value
            If lIsAlternateStyle Then
                Me.BackColor = Color.Gray
            Else
                Me.BackColor = Color.DarkGray
            End If
        End Set
    End Property
    ''' <summary>
    ''' Deselecting restores Gray or DarkGray according to IsAlternateStyle.
    ''' </summary>
    Public Property IsSelected() As Boolean
        Get
            Return lIsSelected
        End Get
        Set(ByVal value As Boolean)
            lIsSelected = value
            If lIsSelected Then
                Me.BackColor = Color.SteelBlue
            Else
                If lIsAlternateStyle Then
                    Me.BackColor = Color.Gray
                Else
                    Me.BackColor = Color.DarkGray
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' True only when the current end is set and strictly before the fixed moment. An end equal to
    ''' the fixed moment, which is what Immediato writes, gives False, and an end one second earlier
    ''' gives True.
    ''' </summary>
    Public ReadOnly Property IsStorageRow() As Boolean
        Get
            If Not Listino Is Nothing Then
                If Listino.FineIdPrezzo = Nothing Then
                    Return False
                Else
                    Return Listino.FineIdPrezzo < GetNowFixedFine()
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property LastControlFocused() As DefControlloSetFocus
        Get
            Return nLastControlFocused
        End Get
    End Property

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Focuses the requested field only when it is enabled. A disabled field or None does nothing,
    ''' and Visible is not checked.
    ''' </summary>
    Public Sub SetInternalFocusControl(ByVal Controllo As DefControlloSetFocus)

        Select Case Controllo
            Case DefControlloSetFocus.TipoListino
                If cmbTipo.Enabled Then
                    cmbTipo.Focus()
                End If
            Case DefControlloSetFocus.Valuta
                If cmbValuta.Enabled Then
                    cmbValuta.Focus()
                End If
            Case DefControlloSetFocus.Anagrafica
                If cmbAnagrafica.Enabled Then
                    cmbAnagrafica.Focus()
                End If
            Case DefControlloSetFocus.DallaData
                If dtINIZIO.Enabled Then
                    dtINIZIO.Focus()
                End If
            Case DefControlloSetFocus.AllaData
                If dtFINE.Enabled Then
                    dtFINE.Focus()
                End If
            Case DefControlloSetFocus.QtaMin
                If txtQtaMin.Enabled Then
                    txtQtaMin.Focus()
                End If
            Case DefControlloSetFocus.QtaUni
                If txtQTA_UNI.Enabled Then
                    txtQTA_UNI.Focus()
                End If
            Case DefControlloSetFocus.QtaMax
                If txtQtaMax.Enabled Then
                    txtQtaMax.Focus()
                End If
            Case DefControlloSetFocus.Importo
                If txtImporto.Enabled Then
                    txtImporto.Focus()
                End If
            Case DefControlloSetFocus.Imponibile
                If txtImponibile.Enabled Then
                    txtImponibile.Focus()
                End If
            Case DefControlloSetFocus.Aliquota
                If cmbIdIva.Enabled Then
                    cmbIdIva.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The minimum and maximum quantity fields are hidden in both branches. Only the net amount and
    ''' VAT label-and-field pairs follow the flag, and the unit quantity and gross amount fields are
    ''' not touched.
    ''' </summary>
    Private Sub HideViewDetails()
        If Not lViewDetails Then
            lblQtaMin.Visible = False
            lblQtaMax.Visible = False
            txtQtaMin.Visible = False
            txtQtaMax.Visible = False
            lblImponibile.Visible = False
            lblIdIva.Visible = False
            txtImponibile.Visible = False
            cmbIdIva.Visible = False
            txtImponibile.Visible = False
        Else
            lblQtaMin.Visible = False
            lblQtaMax.Visible = False
            txtQtaMin.Visible = False
            txtQtaMax.Visible = False
            lblImponibile.Visible = True
            lblIdIva.Visible = True
            txtImponibile.Visible = True
            cmbIdIva.Visible = True
            txtImponibile.Visible = True
        End If
    End Sub

#End Region

#Region "Metodi progress"

    ''' <summary>
    ''' Starts are set one second after the fixed moment while ends sit exactly on it. With a fixed
    ''' moment of 10:00:00, an Immediato end is 10:00:00 and an Immediato start is 10:00:01, so a
    ''' row closed "now" and a row starting "now" do not share an instant.
    ''' </summary>
    Private Function GetNowFixedInizio() As Date
        Dim dDate As Date = dNowFixed
        dDate = dDate.AddSeconds(1)

        Return dDate
    End Function
    Private Function GetNowFixedFine() As Date
        Return dNowFixed
    End Function

    ''' <summary>
    ''' EditData stores the picked date and Immediato stores the start moment. Any other mode leaves
    ''' the start unchanged.
    ''' </summary>
    Private Sub dtINIZIO_TipoValoreChanged(ByVal Tipo As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Value As Date)
        If dtINIZIO.Enabled Then
            If Not Listino Is Nothing Then
                If Tipo = TipoValoreData.EditData Then
                    Listino.InizioIdPrezzo = Value
                ElseIf Tipo = TipoValoreData.Immediato Then
                    Listino.InizioIdPrezzo = GetNowFixedInizio()
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the end handlers, every non-EditData mode, Indefinito included, stores the start
    ''' moment plus one second as the start.
    ''' </summary>
    Private Sub dtINIZIO_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtINIZIO.ValueChanged
        If dtINIZIO.Enabled Then
            If Not Listino Is Nothing Then
                If dtINIZIO.TipoValore = TipoValoreData.EditData Then
                    Listino.InizioIdPrezzo = dtINIZIO.Value
                Else
                    Listino.InizioIdPrezzo = GetNowFixedInizio()
                End If
                ' Any user edit turns an automatically proposed row into a new one. The Stato
                ' setter refreshes the label before the explicit call below runs.
                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three modes store an explicit date, the fixed moment, or the zero Date for open-ended.
    ''' SetControlDataInizioFine reads the zero Date back as Indefinito.
    ''' </summary>
    Private Sub dtFINE_TipoValueIsChanged(ByVal Tipo As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Value As Date) Handles dtFINE.TipoValueIsChanged
        ' The Enabled check makes programmatic loads during SetControlDataInizioFine no-ops.
        If dtFINE.Enabled Then
            If Not Listino Is Nothing Then
                If dtFINE.TipoValore = TipoValoreData.EditData Then
                    Listino.FineIdPrezzo = dtFINE.Value
                ElseIf dtFINE.TipoValore = TipoValoreData.Immediato Then
                    Listino.FineIdPrezzo = GetNowFixedFine()
                Else
                    Listino.FineIdPrezzo = #12:00:00 AM#
                End If
                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as the mode-change handler, so changing a date or changing the mode both keep
    ''' FineIdPrezzo in step with the picker.
    ''' </summary>
    Private Sub dtFINE_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtFINE.ValueChanged
        If dtFINE.Enabled Then
            If Not Listino Is Nothing Then
                If dtFINE.TipoValore = TipoValoreData.EditData Then
                    Listino.FineIdPrezzo = dtFINE.Value
                ElseIf dtFINE.TipoValore = TipoValoreData.Immediato Then
                    Listino.FineIdPrezzo = GetNowFixedFine()
                Else
                    Listino.FineIdPrezzo = #12:00:00 AM#
                End If
                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the parsed number on every text change, so the row always holds the latest partial
    ''' value typed.
    ''' </summary>
    Private Sub txtQTA_UNI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQTA_UNI.TextChanged
        If txtQTA_UNI.Enabled Then
            If Not Listino Is Nothing Then
                Listino.QtaUni = txtQTA_UNI.Number
                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same write-through as the unit quantity, for the minimum quantity.
    ''' </summary>
    Private Sub txtQtaMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQtaMin.TextChanged
        If txtQtaMin.Enabled Then
            If Not Listino Is Nothing Then
                Listino.QtaMin = txtQtaMin.Number
                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same write-through, for the maximum quantity.
    ''' </summary>
    Private Sub txtQtaMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQtaMax.TextChanged
        If txtQtaMax.Enabled Then
            If Not Listino Is Nothing Then
                Listino.QtaMax = txtQtaMax.Number
                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Net is the source here. Gross comes from CalcImporto, and VAT is then split out of that
    ''' gross by ScorporoIva, both with the list type's rounding digits, or -1 when there are none.
    ''' </summary>
    Private Sub txtImponibile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImponibile.TextChanged
        If txtImponibile.Enabled Then
            If Not Listino Is Nothing Then
                Try
                    ' A logging failure is swallowed so the edit still goes through.
                    Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.txtImponibile_TextChanged" & _
                                                                    "  Me.txtImponibile = " & txtImponibile.Text, _
                                                                    Nothing)
                Catch ex As Exception

                End Try
                ' txtImporto is disabled while its number is written, so its own TextChanged
                ' handler, which checks Enabled, does not recompute net in turn and start a
                ' ping-pong between the two fields.
                txtImporto.Enabled = False
                Listino.Netto = txtImponibile.Number
                ' With Arrotondamento 2 the rounding argument is 2. With 0, or with no list type,
                ' it is -1.
                Listino.Lordo = Listino.Iva.CalcImporto(Listino.Netto, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
                Listino.ValIva = Listino.Iva.ScorporoIva(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
                txtImporto.Number = Listino.Lordo
                ' The gross field and the VAT combo are re-enabled only when both date pickers are
                ' enabled, which matches the fully editable states from SetControlDataInizioFine.
                txtImporto.Enabled = dtINIZIO.Enabled And dtFINE.Enabled
                cmbIdIva.Enabled = dtINIZIO.Enabled And dtFINE.Enabled

                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The reverse of the net handler: gross is the source. VAT is split out of the typed gross,
    ''' and net comes from CalcImponibile with the same rounding argument.
    ''' </summary>
    Private Sub txtImporto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImporto.TextChanged
        If txtImporto.Enabled Then
            If Not Listino Is Nothing Then
                Try
                    Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.txtImporto_TextChanged" & _
                                                                    "  Me.txtImporto = " & txtImporto.Text, _
                                                                    Nothing)
                Catch ex As Exception

                End Try
                ' Disabled for the same reason as txtImporto above, so that writing the recomputed
                ' net does not feed back into this handler.
                txtImponibile.Enabled = False
                Listino.Lordo = txtImporto.Number
                Listino.ValIva = Listino.Iva.ScorporoIva(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))

                Listino.Netto = Listino.Iva.CalcImponibile(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
                txtImponibile.Number = Listino.Netto
                txtImponibile.Enabled = dtINIZIO.Enabled And dtFINE.Enabled
                cmbIdIva.Enabled = dtINIZIO.Enabled And dtFINE.Enabled

                If Stato = DefStatoIdPrezzo.Proposto Then
                    Stato = DefStatoIdPrezzo.Nuovo
                End If
                Call ViewSeModificato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a rate change, the amount to keep depends on which amounts are non-zero. If both are
    ''' positive, gross is kept and net recomputed. If only net is set, gross is computed from it.
    ''' If only gross is set, net is computed from it. If both are zero, all three stay zero. A
    ''' negative amount matches no branch, so the stored values are only shown again. VAT is always
    ''' split out of the final gross.
    ''' </summary>
    Private Sub cmbIdIva_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIdIva.SelectedValueChanged
        If cmbIdIva.Enabled AndAlso Not Listino Is Nothing AndAlso Not cmbIdIva.SelectedItem Is Nothing Then
            ' Works because the combo items are clsIVA objects, as filled by InitComboBoxIva.
            oListino.Iva = cmbIdIva.SelectedItem
            ' Both amount fields are disabled before their numbers are rewritten further down, so
            ' their TextChanged handlers do not run a second recomputation.
            txtImponibile.Enabled = False
            txtImporto.Enabled = False
            Try
                Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.cmbIdIva_SelectedValueChanged(0)", Nothing)
            Catch ex As Exception

            End Try
            If Me.Listino.Netto > 0 And Me.Listino.Lordo > 0 Then
                Try
                    Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.cmbIdIva_SelectedValueChanged(1)", Nothing)
                Catch ex As Exception

                End Try
                Listino.Netto = Listino.Iva.CalcImponibile(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
                Listino.ValIva = Listino.Iva.ScorporoIva(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
            ElseIf Me.Listino.Netto > 0 And Me.Listino.Lordo = 0 Then
                Try
                    Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.cmbIdIva_SelectedValueChanged(2)", Nothing)
                Catch ex As Exception

                End Try
                Listino.Lordo = Listino.Iva.CalcImporto(Listino.Netto, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
                Listino.ValIva = Listino.Iva.ScorporoIva(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
            ElseIf Me.Listino.Netto = 0 And Me.Listino.Lordo > 0 Then
                Try
                    Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.cmbIdIva_SelectedValueChanged(3)", Nothing)
                Catch ex As Exception

                End Try
                Listino.Netto = Listino.Iva.CalcImponibile(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
                Listino.ValIva = Listino.Iva.ScorporoIva(Listino.Lordo, IIf(Not Me.TipoListino Is Nothing AndAlso Me.TipoListino.Arrotondamento > 0, Me.TipoListino.Arrotondamento, -1))
            ElseIf Me.Listino.Netto = 0 And Me.Listino.Lordo = 0 Then
                Try
                    Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.cmbIdIva_SelectedValueChanged(4)", Nothing)
                Catch ex As Exception

                End Try
                Listino.Lordo = 0
                Listino.Netto = 0
                Listino.ValIva = 0
            End If

            ' Shows the recomputed amounts while both fields are still disabled.
            txtImponibile.Number = Listino.Netto
            txtImporto.Number = Listino.Lordo
            ' Re-enabled only when both date pickers are enabled, the same rule the amount
            ' handlers use.
            txtImponibile.Enabled = dtINIZIO.Enabled And dtFINE.Enabled
            txtImporto.Enabled = dtINIZIO.Enabled And dtFINE.Enabled

            If Stato = DefStatoIdPrezzo.Proposto Then
                Stato = DefStatoIdPrezzo.Nuovo
            End If
            Call ViewSeModificato()
        End If
    End Sub

#End Region

#Region "keyDown Select next control"
    ''' <summary>
    ''' Return or Tab moves forward in the fixed field order: end (only in EditData mode), unit
    ''' quantity, minimum, maximum, net, VAT, gross. Every detail field also needs ViewDetails. With
    ''' no reachable field left, the key is suppressed and the row hands off to the next one. The
    ''' start is the top field, so Up always leaves the row upward.
    ''' </summary>
    Private Sub dtINIZIO_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtINIZIO.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then

            If dtFINE.Enabled And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                ' SuppressKeyPress keeps the Return or Tab from reaching the picker once focus is
                ' handed to the container.
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If

        ElseIf e.KeyCode = Keys.Up Then
            e.SuppressKeyPress = True
            RaiseEvent FirstControlLostFocus(Me)
        End If
    End Sub
    ''' <summary>
    ''' Up returns to the start picker whenever it is enabled and visible, whatever its mode.
    ''' Otherwise the row hands off upward.
    ''' </summary>
    Private Sub dtFINE_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtFINE.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If


        ElseIf e.KeyCode = Keys.Up Then
            If dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Up prefers the end picker only in EditData mode, then the start picker, then leaves the row.
    ''' </summary>
    Private Sub txtQTA_UNI_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQTA_UNI.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If dtFINE.Enabled And dtFINE.Visible And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forward and backward chains continue the same field order from the minimum quantity.
    ''' </summary>
    Private Sub txtQtaMin_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQtaMin.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf dtFINE.Enabled And dtFINE.Visible And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forward goes to net, VAT or gross. Backward walks minimum, unit quantity, end and start.
    ''' </summary>
    Private Sub txtQtaMax_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQtaMax.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf dtFINE.Enabled And dtFINE.Visible And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forward goes to the VAT combo (details only) or gross. Backward walks up through the
    ''' quantities and dates.
    ''' </summary>
    Private Sub txtImponibile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtImponibile.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf dtFINE.Enabled And dtFINE.Visible And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forward can only reach the gross field. Otherwise the row hands off to the next one.
    ''' </summary>
    Private Sub cmbIdIva_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbIdIva.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            If txtImporto.Enabled And txtImporto.Visible Then
                txtImporto.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent LastControlLostFocus(Me)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf dtFINE.Enabled And dtFINE.Visible And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gross is the last field, so Return or Tab always hands off to the next row. Up walks back
    ''' through the other fields in reverse order.
    ''' </summary>
    Private Sub txtImporto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtImporto.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Tab Then
            RaiseEvent LastControlLostFocus(Me)
        ElseIf e.KeyCode = Keys.Up Then
            If cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
                cmbIdIva.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            ElseIf txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
                txtQtaMax.Select()
            ElseIf txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
                txtQtaMin.Select()
            ElseIf txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
                txtQTA_UNI.Select()
            ElseIf dtFINE.Enabled And dtFINE.Visible And dtFINE.TipoValore = TipoValoreData.EditData Then
                dtFINE.Select()
            ElseIf dtINIZIO.Enabled And dtINIZIO.Visible Then
                dtINIZIO.Select()
            ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
                txtImponibile.Select()
            Else
                e.SuppressKeyPress = True
                RaiseEvent FirstControlLostFocus(Me)
            End If
        End If
    End Sub

#End Region

#Region "got focus"

    ''' <summary>
    ''' FocusHasGot is raised before the field is recorded, so a handler that reads
    ''' LastControlFocused during the event sees the previous field.
    ''' </summary>
    Private Sub dtINIZIO_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtINIZIO.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.DallaData
    End Sub

    Private Sub dtFINE_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtFINE.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.AllaData
    End Sub

    Private Sub txtQTA_UNI_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQTA_UNI.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.QtaUni
    End Sub
    Private Sub txtQtaMin_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQtaMin.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.QtaMin
    End Sub
    Private Sub txtQtaMax_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQtaMax.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.QtaMax
    End Sub

    ''' <summary>
    ''' Entering the net field also writes a log entry, and a logging failure is swallowed.
    ''' </summary>
    Private Sub txtImponibile_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImponibile.GotFocus
        RaiseEvent FocusHasGot(Me)
        Try
            Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.txtImponibile_GotFocus", Nothing)
        Catch ex As Exception

        End Try
        nLastControlFocused = DefControlloSetFocus.Imponibile
    End Sub
    Private Sub cmbIdIva_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIdIva.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.Aliquota
    End Sub
    ''' <summary>
    ''' Entering the gross field is logged the same way as the net field.
    ''' </summary>
    Private Sub txtImporto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImporto.GotFocus
        RaiseEvent FocusHasGot(Me)
        Try
            Call ClassiArticoli.clsListino.LogCambioListino(Connection, "usrEditRigaIdPrezzo.txtImporto_GotFocus", Nothing)
        Catch ex As Exception

        End Try
        nLastControlFocused = DefControlloSetFocus.Importo
    End Sub

    Private Sub cmbAnagrafica_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnagrafica.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.Anagrafica
    End Sub
    Private Sub cmbTipo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTipo.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.TipoListino
    End Sub
    Private Sub cmbValuta_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbValuta.GotFocus
        RaiseEvent FocusHasGot(Me)
        nLastControlFocused = DefControlloSetFocus.Valuta
    End Sub

#End Region

#Region "click panel to select first control"

    ''' <summary>
    ''' When the row itself gets focus, it records None and forwards focus to the first reachable
    ''' field. That field's GotFocus then raises FocusHasGot and records itself. FocusHasGot is
    ''' raised directly only when no field can take focus. The end picker is chosen here without
    ''' checking Visible or its mode.
    ''' </summary>
    Private Sub usrEditRigaIdPrezzo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        nLastControlFocused = DefControlloSetFocus.None
        If dtINIZIO.Enabled And dtINIZIO.Visible Then
            dtINIZIO.Select()
        ElseIf dtFINE.Enabled Then
            dtFINE.Select()
        ElseIf txtQTA_UNI.Enabled And txtQTA_UNI.Visible Then
            txtQTA_UNI.Select()
        ElseIf txtQtaMin.Enabled And txtQtaMin.Visible And lViewDetails Then
            txtQtaMin.Select()
        ElseIf txtQtaMax.Enabled And txtQtaMax.Visible And lViewDetails Then
            txtQtaMax.Select()
        ElseIf txtImponibile.Enabled And txtImponibile.Visible And lViewDetails Then
            txtImponibile.Select()
        ElseIf cmbIdIva.Enabled And cmbIdIva.Visible And lViewDetails Then
            cmbIdIva.Select()
        ElseIf txtImporto.Enabled And txtImporto.Visible Then
            txtImporto.Select()
        Else
            RaiseEvent FocusHasGot(Me)
        End If
    End Sub

    ''' <summary>
    ''' Me.Select() runs the row's GotFocus forwarding above. FocusHasGot is raised here as well,
    ''' which covers clicks when no field can take focus.
    ''' </summary>
    Private Sub pnlDate_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlDate.MouseClick
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub
    Private Sub pnlQtaUni_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlQtaUni.MouseClick
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub
    Private Sub pnlPrezzo_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlPrezzo.MouseClick
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub
    Private Sub lblQtaUni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblQtaUni.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub
    Private Sub lblQtaMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblQtaMin.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    Private Sub lblQtaMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblQtaMax.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    Private Sub lblImponibile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImponibile.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    Private Sub lblIdIva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIdIva.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    Private Sub lblImporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImporto.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    Private Sub lblDal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDal.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    Private Sub lblAl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAl.Click
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub

    ''' <summary>
    ''' Clicking the state button accepts a Proposto row as Nuovo, then selects the row like the
    ''' panel and label clicks do.
    ''' </summary>
    Private Sub btnStato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStato.Click
        If Me.Stato = DefStatoIdPrezzo.Proposto Then
            Me.Stato = DefStatoIdPrezzo.Nuovo
        End If
        Me.Select()
        RaiseEvent FocusHasGot(Me)
    End Sub


#End Region

End Class
