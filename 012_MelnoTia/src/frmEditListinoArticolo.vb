' Edits every price row of one article in a single window, one usrEditRigaIdPrezzo row control per
' price, all held in pnlRows. The constructors fill the filter combos, restore the workstation
' view flags and the last price type, then build the rows from Articolo.ListiniArticolo. Every
' filter change, view toggle, add, copy, renew and remove ends in InitListinoStorageDetails, which
' works out which rows show and stacks them in GetItemListOrder key order. New rows get negative
' price ids from nShadowCounter, and all "now" logic reads the fixed dNow. Saving runs
' CheckSovrapposizione first, then SaveListinoModificati copies row values back onto the article's
' price objects.
Imports Priradex.Data

Public Class frmEditListinoArticolo
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Every query and every child object built by this form uses this connection, so it must be
    ''' set before InitComboForm runs.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
    Private oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino = Nothing
    Private oValuta As ClassiArticolo.ClassiArticoli.clsValuta = Nothing
    Private oListinoArticolo As ClassiArticolo.ClassiArticoli.clsListinoArticolo = Nothing
    ''' <summary>
    ''' The three view flags are read from workstation properties in InitComboForm and written back
    ''' as "TRUE" or "FALSE" whenever their buttons toggle them.
    ''' </summary>
    Private lViewDetails As Boolean = False
    Private lViewStorage As Boolean = False
    Private lViewDelete As Boolean = False
    ''' <summary>
    ''' Set only through ItemListinoSelected, whose setter also keeps the IsSelected highlight of
    ''' every row in step with this field.
    ''' </summary>
    Private oItemListinoSelected As usrEditRigaIdPrezzo = Nothing
    ''' <summary>
    ''' Reference instant passed in by the caller; GetNow returns it, so sort keys, renewals and
    ''' overlap checks all use one unchanging "now" for the life of the form.
    ''' </summary>
    Private dNow As DateTime = Nothing
    ''' <summary>
    ''' Largest magnitude of any non-positive price id seen so far. Each new row takes 0 minus the
    ''' incremented counter, so loaded ids -1 and -3 leave it at 3 and the next new price gets -4.
    ''' </summary>
    Private nShadowCounter As Long = 0

    ''' <summary>
    ''' Uses the caller's currency combo instead of querying the valuta table. The order matters:
    ''' the connection must exist before InitComboForm queries, and dNow and Articolo must be set
    ''' before InitListinoArticolo builds rows from them.
    ''' </summary>
    Public Sub New(Connection As Priradex.Data.IConnection, ByRef Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal oCmbValuta As ComboBox, NowEditArticolo As DateTime)
        MyBase.New()

        Call InitializeComponent() ' This call is required by the Win Form Designer.

        Me.Connection = Connection
        dNow = NowEditArticolo
        Me.Articolo = Articolo
        InitComboForm(oCmbValuta)

        InitListinoArticolo()
    End Sub
    ''' <summary>
    ''' Same sequence as the other constructor, but the currency list is read from the valuta table
    ''' and EUR is preselected when present.
    ''' </summary>
    Public Sub New(Connection As Priradex.Data.IConnection, ByRef Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, NowEditArticolo As DateTime)
        MyBase.New()

        Call InitializeComponent() ' This call is required by the Win Form Designer.

        Me.Connection = Connection
        dNow = NowEditArticolo
        Me.Articolo = Articolo
        InitComboForm()

        InitListinoArticolo()
    End Sub
    Private Function GetNow() As DateTime
        Return dNow
    End Function
    ''' <summary>
    ''' Adds one second to dNow. That is the same shift the overlap checks give an Immediato start,
    ''' so an immediate start falls one second after an immediate end at dNow.
    ''' </summary>
    Private Function GetNowFixedInizio() As DateTime
        Dim lNow As DateTime = dNow
        lNow = lNow.AddSeconds(1)
        Return lNow
    End Function
    Private Function GetNowFixedFine() As DateTime
        Return dNow
    End Function
    ''' <summary>
    ''' Each call builds a throwaway DateTimePicker and returns its default lower limit, which is
    ''' the control's own bound and not DateTime.MinValue. MaxDate does the same for the upper
    ''' limit.
    ''' </summary>
    Private Function MinDate() As DateTime
        Dim testDateTimePicker As New DateTimePicker
        Return testDateTimePicker.MinDate
    End Function
    Private Function MaxDate() As DateTime
        Dim testDateTimePicker As New DateTimePicker
        Return testDateTimePicker.MaxDate
    End Function
    ''' <summary>
    ''' Fills the four filter combos and restores the view flags. Each combo is disabled while it
    ''' fills, because the SelectedIndexChanged handlers act only when Enabled. That stops every
    ''' selection made here from re-laying out the rows or overwriting the stored price type. Query
    ''' errors are swallowed and leave a combo partly filled.
    ''' </summary>
    Private Sub InitComboForm(Optional oCmbValuta As ComboBox = Nothing, Optional oCmbAnagrafica As ComboBox = Nothing, Optional oCmbIVA As ComboBox = Nothing)
        Dim cSql As String = ""

        cmbTipoListino.Enabled = False
        cmbValuta.Enabled = False
        cmbAnagrafica.Enabled = False
        cmbIVA.Enabled = False

        cmbTipoListino.Items.Clear()
        cmbValuta.Items.Clear()
        cmbAnagrafica.Items.Clear()
        cmbIVA.Items.Clear()

        ' Id -1 is the catch-all entry: the visibility filter treats it as matching every price
        ' type and every currency.
        Dim oTipoListinoTutti As New ClassiArticolo.ClassiArticoli.clsTipoListino(-1, "Tutti i Tipi Listino Inseriti", 0, 0, 0, 2)
        cmbTipoListino.Items.Add(oTipoListinoTutti)

        Dim oRec As Priradex.Data.IRecordSet = Nothing
        '==================================================
        ' TIPO LISTINO
        '==================================================
        Try
            cSql = "select * from tipo_listino order by descr"
            oRec = Connection.ExecuteQuery(cSql)
            While Not oRec.EOF
                cmbTipoListino.Items.Add(New ClassiArticolo.ClassiArticoli.clsTipoListino(CLng(oRec.Fields("idtipo_listino").Value), Connection))
                ' Type 0 becomes the default selection. The stored workstation value read further
                ' down can replace it.
                If oRec.Fields("idtipo_listino").Value = 0 Then
                    cmbTipoListino.SelectedIndex = cmbTipoListino.Items.Count - 1
                End If
                oRec.MoveNext()
            End While
            oRec.Close()
        Catch ex As Exception

        End Try
        '==================================================
        ' VALUTA
        '==================================================
        If oCmbValuta IsNot Nothing Then
            ' The caller's item objects are added directly, so both combos hold the same clsValuta
            ' instances.
            For Each itmComb As ClassiArticolo.ClassiArticoli.clsValuta In oCmbValuta.Items
                cmbValuta.Items.Add(itmComb)
            Next

            If oCmbValuta.SelectedItem IsNot Nothing Then
                cmbValuta.SelectedItem = oCmbValuta.SelectedItem
            End If
        Else
            Try
                cSql = "select * from valuta order by descr"
                oRec = Connection.ExecuteQuery(cSql)
                While Not oRec.EOF
                    cmbValuta.Items.Add(New ClassiArticolo.ClassiArticoli.clsValuta(oRec.Fields("idvaluta").Value.ToString, Connection))
                    ' EUR is preselected when the table has it; otherwise no currency is selected.
                    If oRec.Fields("idvaluta").Value.ToString = "EUR" Then
                        cmbValuta.SelectedIndex = cmbValuta.Items.Count - 1
                    End If
                    oRec.MoveNext()
                End While
                oRec.Close()
            Catch ex As Exception

            End Try
        End If

        '==================================================
        ' ANAGRAFICA
        '==================================================
        Dim oItemComboValueTutti As New ClassiInterfaccia.clsItemComboStandard(-1, "Tutti")
        ' Ids -1 ("Tutti") and 0 ("Mia Azienda") are always the first two entries. The visibility
        ' filter treats any id of 0 or above as a specific party.
        cmbAnagrafica.Items.Add(oItemComboValueTutti)
        cmbAnagrafica.SelectedItem = oItemComboValueTutti

        cmbAnagrafica.Items.Add(New ClassiInterfaccia.clsItemComboStandard(0, "Mia Azienda"))
        If oCmbAnagrafica IsNot Nothing Then
            For Each itmComb As ClassiInterfaccia.clsItemComboStandard In oCmbAnagrafica.Items
                cmbAnagrafica.Items.Add(itmComb)
            Next

            If oCmbAnagrafica.SelectedItem IsNot Nothing Then
                cmbAnagrafica.SelectedItem = oCmbAnagrafica.SelectedItem
            End If
        Else
            Try
                ' Ids 0 and 1 are left out because the own company is shown only as the fixed
                ' entry 0. btnAdd likewise turns an id of 1 picked in the dialog into 0.
                cSql = "select idanagrafica, descr from anagrafica where idanagrafica > 1 order by descr"
                oRec = Connection.ExecuteQuery(cSql)
                While Not oRec.EOF
                    cmbAnagrafica.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oRec.Fields("idanagrafica").Value, oRec.Fields("descr").Value.ToString))
                    oRec.MoveNext()
                End While
                oRec.Close()
            Catch ex As Exception

            End Try
        End If

        '==================================================
        ' IVA
        '==================================================
        Dim oIvaTutti As New ClassiArticolo.ClassiArticoli.clsIVA(0, "Tutte")
        ' IVA entry 0 means no IVA filter: only a selected IdIva above 0 narrows the rows.
        cmbIVA.Items.Add(oIvaTutti)
        cmbIVA.SelectedItem = oIvaTutti

        If oCmbIVA IsNot Nothing Then
            For Each itmComb As ClassiArticolo.ClassiArticoli.clsIVA In oCmbIVA.Items
                cmbIVA.Items.Add(itmComb)
            Next

            If oCmbIVA.SelectedItem IsNot Nothing Then
                cmbIVA.SelectedItem = oCmbIVA.SelectedItem
            End If
        Else
            Try
                cSql = "select idiva from iva order by perc, descr"
                oRec = Connection.ExecuteQuery(cSql)
                While Not oRec.EOF
                    cmbIVA.Items.Add(New ClassiArticolo.ClassiArticoli.clsIVA(CLng(oRec.Fields("idiva").Value), Connection, False))
                    oRec.MoveNext()
                End While
                oRec.Close()
            Catch ex As Exception

            End Try
        End If

        '==================================================
        ' POSTAZIONE
        '==================================================

        Try
            ' Only the exact text "TRUE" turns a flag on. The toggle buttons store
            ' Boolean.ToString.ToUpper, which gives "TRUE" or "FALSE", so the stored value reads
            ' back correctly.
            lViewDetails = ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.GetValore(Connection, "EDIT_LISTINO_ARTICOLI_DETAIL") = "TRUE"

            lViewStorage = ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.GetValore(Connection, "EDIT_LISTINO_ARTICOLI_ARCHIVE") = "TRUE"

            lViewDelete = ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.GetValore(Connection, "EDIT_LISTINO_ARTICOLI_DELETED") = "TRUE"

            If lViewDetails Then
                btnViewDetails.Text = "Nascondi Dettagli"
            Else
                btnViewDetails.Text = "Visualizza Dettagli"
            End If

            If lViewStorage Then
                btnViewStorage.Text = "Nascondi Storico"
            Else
                btnViewStorage.Text = "Visualizza Storico"
            End If

            If lViewDelete Then
                btnViewDelete.Text = "Nascondi Eliminati"
            Else
                btnViewDelete.Text = "Visualizza Eliminati"
            End If

            ' Restores the last price type by comparing trimmed id text. If no entry matches, the
            ' earlier selection stays. An exception anywhere in this block skips the rest of the
            ' restore.
            Dim cPostazioneValoreTipoListino As String = ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.GetValore(Connection, "EDIT_LISTINO_TIPOLISTINO")
            For Each someTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino In cmbTipoListino.Items
                If someTipoListino.IdTipoListino.ToString.Trim = cPostazioneValoreTipoListino Then
                    cmbTipoListino.SelectedItem = someTipoListino
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        '==================================================
        '==================================================
        '==================================================
        cmbTipoListino.Enabled = True
        ' Turned back on only after every list is filled, so from here on a user change to any
        ' combo triggers its handler and a fresh layout.
        cmbValuta.Enabled = True
        cmbAnagrafica.Enabled = True
        cmbIVA.Enabled = True

    End Sub
    Private Sub AddHandlerItemsListini()
        ' The typed For Each casts each control in pnlRows, so the panel must hold only
        ' usrEditRigaIdPrezzo rows or the cast throws.
        For Each oItemPrezzo As usrEditRigaIdPrezzo In pnlRows.Controls
            AddHandlerSingleItemlistino(oItemPrezzo)
        Next
    End Sub
    Private Sub RemoveHandlerItemsListini()
        For Each oItemPrezzo As usrEditRigaIdPrezzo In pnlRows.Controls
            RemoveHandlerSingleItemlistino(oItemPrezzo)
        Next
    End Sub
    Private Sub AddHandlerSingleItemlistino(oItem As usrEditRigaIdPrezzo)
        ' The three row events keep selection in step with keyboard focus: tabbing out of a row's
        ' first or last field moves the selection to the neighbouring editable row.
        AddHandler oItem.FirstControlLostFocus, AddressOf CaptureFirstControlLostFocus
        AddHandler oItem.LastControlLostFocus, AddressOf CaptureLastControlLostFocus
        AddHandler oItem.FocusHasGot, AddressOf CaptureItemGotFocus
    End Sub
    Private Sub RemoveHandlerSingleItemlistino(oItem As usrEditRigaIdPrezzo)
        RemoveHandler oItem.FirstControlLostFocus, AddressOf CaptureFirstControlLostFocus
        RemoveHandler oItem.LastControlLostFocus, AddressOf CaptureLastControlLostFocus
        RemoveHandler oItem.FocusHasGot, AddressOf CaptureItemGotFocus
    End Sub
    Private Sub CaptureItemGotFocus(oItem As usrEditRigaIdPrezzo)
        ' Goes through the property setter, so the old highlight is cleared and the new row is
        ' focused.
        Me.ItemListinoSelected = oItem
    End Sub
    Private Sub CaptureFirstControlLostFocus(oItem As usrEditRigaIdPrezzo)
        ' GetPreviusItem(True) picks the nearest visible row above with the same type, IVA and
        ' currency, an editable state and an enabled amount box. If there is none, the selection
        ' stays where it is.
        Dim usrEditRigaIdPrevious As usrEditRigaIdPrezzo = GetPreviusItem(True)
        If usrEditRigaIdPrevious IsNot Nothing Then
            Me.ItemListinoSelected = usrEditRigaIdPrevious
        End If
    End Sub
    ''' <summary>
    ''' On leaving a row's last control, selection moves to the next editable row below with the
    ''' same type, VAT and currency. The same inner control is focused there unless no field had
    ''' focus (None), so tabbing stays in the same column.
    ''' </summary>
    Private Sub CaptureLastControlLostFocus(oItem As usrEditRigaIdPrezzo)
        Dim usrEditRigaIdPrevious As usrEditRigaIdPrezzo = GetNextItem(True)
        If usrEditRigaIdPrevious IsNot Nothing Then
            Me.ItemListinoSelected = usrEditRigaIdPrevious
            If oItem.LastControlFocused <> usrEditRigaIdPrezzo.DefControlloSetFocus.None Then
                Me.ItemListinoSelected.SetInternalFocusControl(oItem.LastControlFocused)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the party object for an id. For id 0 it replaces the description with the own-company
    ''' label that the filter combo and btnAdd also use.
    ''' </summary>
    Private Function GetAnagraficaFromId(IdAnagrafica As Long)
        Dim oAnagraficaListino As New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdAnagrafica, Connection)
        If IdAnagrafica = 0 Then
            oAnagraficaListino.Descr = "Mia Azienda"
        End If
        Return oAnagraficaListino
    End Function
    Private Sub InitListinoArticolo()
        ' The wait window is shown and DoEvents is run so it paints before the slow row
        ' construction. It is closed after the Try, so it goes away even when loading throws.
        Dim frmWaitStart As New ClassiInterfaccia.frmWaitMessage
        frmWaitStart.Title = "Listini"
        frmWaitStart.Message = "Caricamento listini..."
        frmWaitStart.Show()
        Application.DoEvents()

        ' Handlers are detached before Clear so no event links remain to the discarded rows. They
        ' are attached again once all rows are built.
        RemoveHandlerItemsListini()
        pnlRows.Controls.Clear()
        Try
            Dim oItemLast As usrEditRigaIdPrezzo = Nothing

            For Each oListinoArticolo As ClassiArticolo.ClassiArticoli.clsListinoArticolo In Me.Articolo.ListiniArticolo
                For Each oListinoPrezzo As ClassiArticolo.ClassiArticoli.clsListino In oListinoArticolo.Listini
                    ' Seeds nShadowCounter from prices that already carry negative ids, so new ids
                    ' never collide with them.
                    If oListinoPrezzo.IdPrezzo < 0 Then
                        nShadowCounter = Math.Max(nShadowCounter, Math.Abs(oListinoPrezzo.IdPrezzo))
                    End If
                    ' Each price becomes one row. It gets the party of its parent group and the
                    ' fixed dNow, not the live clock.
                    oItemLast = New usrEditRigaIdPrezzo(Connection, GetNow(), oListinoPrezzo, GetAnagraficaFromId(oListinoArticolo.IdAnagrafica))
                    pnlRows.Controls.Add(oItemLast)
                Next
            Next

            ' Layout must run before handlers are attached. Handlers that return early can then
            ' work only with rows that already have positions.
            InitListinoStorageDetails()

            AddHandlerItemsListini()
        Catch ex As Exception

        End Try
        frmWaitStart.Close()
        frmWaitStart.Dispose()
    End Sub
    ''' <summary>
    ''' Decides visibility for each row from its state, the view flags and the four filters, then
    ''' stacks the visible rows in sort-key order. Every action that changes rows or filters calls
    ''' this to refresh the panel.
    ''' </summary>
    Private Sub InitListinoStorageDetails()
        Dim lAlternate As Boolean = False
        Dim oLocationNextItem As New Point(0, 0)

        Dim ShowStorage As Boolean = True
        ' The panel is shrunk first because the loop below only ever grows it with Math.Max.
        ' Without this reset, hiding rows would leave the old height behind.
        pnlRows.Size = New Size(10, 10)
        For Each itm As usrEditRigaIdPrezzo In pnlRows.Controls
            itm.ViewDetails = lViewDetails
            '=============================================
            If itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Storico Then
                ' And binds tighter than Or, so the currency is compared only when a specific type
                ' matches. With type -1 or -2 selected, rows of every currency pass. Or does not
                ' short-circuit, so itm.TipoListino and itm.Listino.Valuta must be non-null for
                ' every row. Storico rows show only while the archive view is on.
                ShowStorage = lViewStorage And (
                    cmbTipoListino.SelectedItem.IdTipoListino = -1 Or
                    cmbTipoListino.SelectedItem.IdTipoListino = -2 Or
                    cmbTipoListino.SelectedItem.IdTipoListino = itm.TipoListino.IdTipoListino And
                    cmbValuta.SelectedItem.IdValuta = itm.Listino.Valuta.IdValuta)
            ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.StoricoEliminato Then
                ' A deleted archive row shows only when both the deleted view and the archive view
                ' are on.
                ShowStorage = lViewDelete AndAlso lViewStorage
            ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato Then
                ' Deleted editable and deleted new rows ignore the type, currency, IVA and party
                ' filters' first stage; only the deleted view decides them.
                ShowStorage = lViewDelete
            ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.NuovoEliminato Then
                ShowStorage = lViewDelete
            ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then
                ' Proposto rows and every remaining state use the same type and currency test as
                ' archive rows, but without needing the archive flag.
                ShowStorage = cmbTipoListino.SelectedItem.IdTipoListino = -1 Or
                cmbTipoListino.SelectedItem.IdTipoListino = -2 Or
                cmbTipoListino.SelectedItem.IdTipoListino = itm.TipoListino.IdTipoListino And
                cmbValuta.SelectedItem.IdValuta = itm.Listino.Valuta.IdValuta
            Else
                ShowStorage = cmbTipoListino.SelectedItem.IdTipoListino = -1 Or
                cmbTipoListino.SelectedItem.IdTipoListino = -2 Or
                cmbTipoListino.SelectedItem.IdTipoListino = itm.TipoListino.IdTipoListino And
                cmbValuta.SelectedItem.IdValuta = itm.Listino.Valuta.IdValuta
            End If
            '=============================================
            If ShowStorage AndAlso cmbIVA.SelectedItem IsNot Nothing Then
                ' Reached only when the state test passed. IVA entry 0 ("Tutte") keeps every row;
                ' any positive id must equal the row's IVA.
                If cmbIVA.SelectedItem.IdIva > 0 Then
                    ShowStorage = itm.Listino.Iva.IdIva = cmbIVA.SelectedItem.IdIva
                Else
                    ShowStorage = True
                End If
            End If
            '=============================================
            If ShowStorage AndAlso cmbAnagrafica.SelectedItem IsNot Nothing Then
                ' Entry -1 ("Tutti") keeps every row. Id 0 matches only own-company rows.
                If cmbAnagrafica.SelectedItem.Id >= 0 Then
                    ShowStorage = itm.Anagrafica.IdAnagrafica = cmbAnagrafica.SelectedItem.Id
                Else
                    ShowStorage = True
                End If
            End If
            '=============================================
            If ShowStorage Then
                ' CanVisible records the filter result apart from Visible. GetItemListOrder(True)
                ' reads CanVisible to choose which rows to lay out.
                itm.Visible = True
                itm.CanVisible = True
            Else
                itm.Visible = False
                itm.CanVisible = False
            End If
        Next
        Application.DoEvents()
        '=======================================================
        Dim oSortedItemVisible As Collections.SortedList = GetItemListOrder(True)
        ' Rows are stacked from y 0, each 1 pixel below the previous one. With 30-pixel rows the
        ' tops are 0, 31 and 62. Striping flips per placed row, so it follows sort order rather
        ' than load order.
        Dim oItem As usrEditRigaIdPrezzo = Nothing
        For Each entry As DictionaryEntry In oSortedItemVisible
            oItem = CType(entry.Value, usrEditRigaIdPrezzo)
            oItem.IsAlternateStyle = lAlternate
            oItem.Visible = True
            oItem.Location = oLocationNextItem
            oLocationNextItem = New Point(0, oItem.Bottom + 1)
            ' The height reserves one extra row height below the next free position. After a first
            ' 30-pixel row, the next Y is 31 and the panel is at least 61 high.
            pnlRows.Size = New Size(Math.Max(oItem.Right, pnlRows.Width), Math.Max(oLocationNextItem.Y + oItem.Height, pnlRows.Height))
            lAlternate = Not lAlternate
        Next
        '=======================================================
    End Sub
    ''' <summary>
    ''' Builds a SortedList key per row: currency, type and party ids padded to ten digits, IVA
    ''' percent times 100 padded, IVA description, start and end stamps as yyyyMMddHHmmss, then A or
    ''' B and the id. Rows therefore group by currency, type, party and IVA, and sort by dates
    ''' inside each group.
    ''' </summary>
    Private Function GetItemListOrder(OnlyVisible As Boolean) As Collections.SortedList
        Dim oSortedItemVisible As New Collections.SortedList
        Dim sKey As String = ""
        For Each oItem As usrEditRigaIdPrezzo In pnlRows.Controls
            ' With OnlyVisible False every row is included, whatever its filter result.
            If oItem.CanVisible Or Not OnlyVisible Then
                ' The IVA percent times 100 keeps two decimals in the integer text, so 22 becomes
                ' "0000002200" and 4 becomes "0000000400".
                sKey = oItem.Listino.Valuta.IdValuta +
                               oItem.Listino.TipoListino.IdTipoListino.ToString("0000000000") +
                               oItem.Anagrafica.IdAnagrafica.ToString("0000000000") +
                               (oItem.Listino.Iva.Perc * 100).ToString("0000000000") +
                               oItem.Listino.Iva.Descr

                ' A start of kind Indefinito adds nothing to the key, so such rows sort ahead of
                ' dated rows in the same group.
                If oItem.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                    sKey = sKey & oItem.dtINIZIO.Value.Year.ToString("0000") & oItem.dtINIZIO.Value.Month.ToString("00") & oItem.dtINIZIO.Value.Day.ToString("00") & oItem.dtINIZIO.Value.Hour.ToString("00") & oItem.dtINIZIO.Value.Minute.ToString("00") & oItem.dtINIZIO.Value.Second.ToString("00")
                ElseIf oItem.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                    ' An immediate start is stamped with dNow, so it sorts as if it began at the
                    ' form's reference instant.
                    sKey = sKey & GetNow.Year.ToString("0000") & GetNow.Month.ToString("00") & GetNow.Day.ToString("00") & GetNow.Hour.ToString("00") & GetNow.Minute.ToString("00") & GetNow.Second.ToString("00")
                End If

                If oItem.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                    sKey = sKey & oItem.dtFINE.Value.Year.ToString("0000") & oItem.dtFINE.Value.Month.ToString("00") & oItem.dtFINE.Value.Day.ToString("00") & oItem.dtFINE.Value.Hour.ToString("00") & oItem.dtFINE.Value.Minute.ToString("00") & oItem.dtFINE.Value.Second.ToString("00")
                ElseIf oItem.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                    sKey = sKey & GetNow.Year.ToString("0000") & GetNow.Month.ToString("00") & GetNow.Day.ToString("00") & GetNow.Hour.ToString("00") & GetNow.Minute.ToString("00") & GetNow.Second.ToString("00")
                ElseIf oItem.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                    ' An open-ended end is stamped with MaxDate, so among rows with the same start
                    ' it sorts after every dated end.
                    sKey = sKey & MaxDate.Year.ToString("0000") & MaxDate.Month.ToString("00") & MaxDate.Day.ToString("00") & MaxDate.Hour.ToString("00") & MaxDate.Minute.ToString("00") & MaxDate.Second.ToString("00")
                End If

                If oItem.Listino.IdPrezzo > 0 Then
                    sKey = sKey & "A" & oItem.Listino.IdPrezzo.ToString
                Else
                    ' Saved prices (positive id) get "A" and new ones (zero or negative) get "B",
                    ' so saved rows come first among equal dates. The digits are not padded, so
                    ' "A10" sorts before "A9".
                    sKey = sKey & "B" & (oItem.Listino.IdPrezzo * (-1)).ToString
                End If

                If Not oSortedItemVisible.Contains(sKey) Then
                    ' A key equal to one already present is skipped, and that row is left out of
                    ' the returned list.
                    oSortedItemVisible.Add(sKey, oItem)
                End If
            End If
        Next

        Return oSortedItemVisible
    End Function
    Public Property Connection As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property
    Public Property Articolo As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return oArticolo
        End Get
        Set(value As ClassiArticolo.ClassiArticoli.clsArticolo)
            ' Setting the article only updates the caption. The rows are rebuilt only by
            ' InitListinoArticolo.
            oArticolo = value
            If oArticolo IsNot Nothing Then
                Me.TextForm = "Modifica Listino Articolo: " & oArticolo.Descr
            End If
        End Set
    End Property
    Public Property TipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino
        Get
            Return oTipoListino
        End Get
        Set(value As ClassiArticolo.ClassiArticoli.clsTipoListino)
            oTipoListino = value
        End Set
    End Property
    Public Property Valuta As ClassiArticolo.ClassiArticoli.clsValuta
        Get
            Return oValuta
        End Get
        Set(value As ClassiArticolo.ClassiArticoli.clsValuta)
            oValuta = value
        End Set
    End Property
    Public Property ItemListinoSelected As usrEditRigaIdPrezzo
        Get
            Return oItemListinoSelected
        End Get
        Set(value As usrEditRigaIdPrezzo)
            Try
                ' Reassigning the same row does nothing. If focusing a row raises its FocusHasGot
                ' event, the handler sets the same row again and this check stops it there.
                ' Setting Nothing clears every highlight. Exceptions are swallowed.
                If oItemListinoSelected Is Nothing OrElse Not oItemListinoSelected.Equals(value) Then
                    For Each itm As usrEditRigaIdPrezzo In pnlRows.Controls
                        itm.IsSelected = False
                    Next
                    oItemListinoSelected = value
                    If oItemListinoSelected IsNot Nothing Then
                        oItemListinoSelected.IsSelected = True
                        oItemListinoSelected.Focus()
                    End If
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Runs only after InitComboForm has re-enabled the combo. It saves the chosen type id as text
    ''' for the next session, then re-lays out the rows.
    ''' </summary>
    Private Sub cmbTipoListino_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTipoListino.SelectedIndexChanged
        If cmbTipoListino.Enabled Then
            Try
                If cmbTipoListino.SelectedItem IsNot Nothing Then
                    ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_LISTINO_TIPOLISTINO", cmbTipoListino.SelectedItem.IdTipoListino.ToString.Trim)
                End If
            Catch ex As Exception

            End Try
            InitListinoStorageDetails()
        End If
    End Sub

    Private Sub cmbValuta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbValuta.SelectedIndexChanged
        If cmbValuta.Enabled Then
            InitListinoStorageDetails()
        End If
    End Sub

    Private Sub cmbAnagrafica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAnagrafica.SelectedIndexChanged
        If cmbAnagrafica.Enabled Then
            InitListinoStorageDetails()
        End If
    End Sub

    Private Sub cmbIVA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIVA.SelectedIndexChanged
        If cmbIVA.Enabled Then
            InitListinoStorageDetails()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected row to each party picked in a multi-select dialog. A party is skipped
    ''' when it already has a row matching the selected row's type, currency, IVA, both date kinds
    ''' and values, and minimum, maximum and unit quantities. Each copy is a Proposto row with a new
    ''' negative id.
    ''' </summary>
    Private Sub btnCOPY_Click(sender As Object, e As EventArgs) Handles btnCOPY.Click
        If ItemListinoSelected Is Nothing Then
            ClassiInterfaccia.BoxMsgBox.Message("Selezionare prima una riga da copiare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            Exit Sub
        End If
        Dim ItemStart As usrEditRigaIdPrezzo = ItemListinoSelected
        '==========================================================
        Dim bEditAnagrafica As Boolean = True

        Try
            ' The party dialog opens editable unless the general property FLG_EDIT_ANAGRAFICA
            ' holds something other than "ABILITATO". A missing row, a null value or a query
            ' failure keeps editing on.
            Dim cSql = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
            Dim oRec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
            If Not oRec.EOF AndAlso Not oRec.Fields("VALORE").IsNull Then
                bEditAnagrafica = oRec.Fields("VALORE").Value.ToString = "ABILITATO"
            End If
            oRec.Close()
        Catch ex As Exception

        End Try

        Dim oFrm As New ClassiAnagrafica.frmAnagrafica(Connection, bEditAnagrafica)
        oFrm.MultiSelect = True
        Call oFrm.ShowDialog()
        Dim listaSelect As Collections.SortedList = Nothing
        ' The selection is cloned before the dialog is closed and disposed, so the loop below
        ' works on its own list.
        Dim lstPriSelected As Collections.SortedList = oFrm.GetMultiSelectedItems
        If lstPriSelected IsNot Nothing AndAlso lstPriSelected.Count > 0 Then
            listaSelect = lstPriSelected.Clone
        End If
        oFrm.Close()
        oFrm.Dispose()
        If listaSelect IsNot Nothing AndAlso listaSelect.Count > 0 Then

            For Each itmSelect As DictionaryEntry In listaSelect
                Dim oAnagraficaCopy As ClassiArticolo.ClassiArticoli.clsAnagrafica = itmSelect.Value
                Dim idAnagraficaSelected As Long = oAnagraficaCopy.IdAnagrafica
                Dim lOkCopy As Boolean = True
                ' The whole panel is scanned, hidden and deleted rows included, so a match in any
                ' state blocks the copy for that party.
                For Each item As usrEditRigaIdPrezzo In pnlRows.Controls
                    If item.Anagrafica.IdAnagrafica = idAnagraficaSelected AndAlso
                            item.Listino.TipoListino.IdTipoListino = ItemStart.Listino.TipoListino.IdTipoListino AndAlso
                            item.Listino.Valuta.IdValuta = ItemStart.Listino.Valuta.IdValuta AndAlso
                            item.Listino.Iva.IdIva = ItemStart.Listino.Iva.IdIva AndAlso
                            item.dtINIZIO.TipoValore = ItemStart.dtINIZIO.TipoValore AndAlso
                            item.dtINIZIO.Value = ItemStart.dtINIZIO.Value AndAlso
                            item.dtFINE.TipoValore = ItemStart.dtFINE.TipoValore AndAlso
                            item.dtFINE.Value = ItemStart.dtFINE.Value AndAlso
                            item.Listino.QtaMin = ItemStart.Listino.QtaMin AndAlso
                            item.Listino.QtaMax = ItemStart.Listino.QtaMax AndAlso
                            item.Listino.QtaUni = ItemStart.Listino.QtaUni Then
                        lOkCopy = False
                    End If
                Next

                If lOkCopy Then
                    Me.nShadowCounter += 1
                    ' Takes the next shadow id, for example -4 after -3, and the selected row's
                    ' IVA.
                    Dim oNewListino As New ClassiArticolo.ClassiArticoli.clsListino(0 - Me.nShadowCounter, ItemStart.Listino.Iva.IdIva, Connection)
                    oNewListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(ItemStart.Listino.TipoListino)
                    oNewListino.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(ItemStart.Valuta)
                    '==================================================
                    oNewListino.InizioIdPrezzo = ItemStart.Listino.InizioIdPrezzo
                    oNewListino.FineIdPrezzo = ItemStart.Listino.FineIdPrezzo
                    '==================================================
                    oNewListino.Lordo = ItemStart.Listino.Lordo
                    '==================================================
                    oNewListino.Netto = ItemStart.Listino.Netto
                    '==================================================
                    oNewListino.QtaMin = ItemStart.Listino.QtaMin
                    oNewListino.QtaMax = ItemStart.Listino.QtaMax
                    oNewListino.QtaUni = ItemStart.Listino.QtaUni
                    '==================================================

                    Dim oAnagraficaListino = GetAnagraficaFromId(idAnagraficaSelected)

                    Dim oItemNew As usrEditRigaIdPrezzo = New usrEditRigaIdPrezzo(Connection, GetNow, oNewListino, oAnagraficaListino)

                    oItemNew.dtINIZIO.TipoValore = ItemStart.dtINIZIO.TipoValore
                    oItemNew.dtFINE.TipoValore = ItemStart.dtFINE.TipoValore
                    ' Proposto rows are skipped by the overlap check. SaveListinoModificati adds
                    ' only rows in state Nuovo, so a row left Proposto is not added by it.
                    oItemNew.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto

                    AddHandlerSingleItemlistino(oItemNew)
                    pnlRows.Controls.Add(oItemNew)
                End If
            Next

            InitListinoStorageDetails()
        End If
    End Sub

    ''' <summary>
    ''' Renew creates a Proposto successor for the selected row, or for every eligible visible row
    ''' when there is no selection or the user answers No. The successor copies prices and
    ''' quantities and stays open-ended (Indefinito).
    ''' </summary>
    Private Sub btnRINNOVO_Click(sender As Object, e As EventArgs) Handles btnRINNOVO.Click

        ' Asks only when a row is selected. With no selection, or with the answer No, the bulk
        ' branch renews every eligible visible row.
        Dim bRinnovoRigaCorrente As Boolean = False
        If ItemListinoSelected Is Nothing Then
            bRinnovoRigaCorrente = False
        Else
            bRinnovoRigaCorrente = ClassiInterfaccia.BoxMsgBox.Message("Rinnovare solo la riga selezionata ?",
                                                 MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If

        ' Single-row renewal works on the selected row whatever its state or start kind, unlike
        ' the bulk branch.
        If bRinnovoRigaCorrente Then
            Dim oItemStart As usrEditRigaIdPrezzo = ItemListinoSelected

            Me.nShadowCounter += 1
            Dim oNewListino As New ClassiArticolo.ClassiArticoli.clsListino(0 - Me.nShadowCounter, oItemStart.Listino.Iva.IdIva, Connection)
            oNewListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(oItemStart.Listino.TipoListino)
            oNewListino.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(oItemStart.Valuta)
            '==================================================
            If oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                ' A dated end makes the successor start one second later, so an end at 23:59:59
                ' gives a start at 00:00:00 the next day. The successor's end value is MaxDate.
                oNewListino.InizioIdPrezzo = oItemStart.Listino.FineIdPrezzo.AddSeconds(1)
                oNewListino.FineIdPrezzo = MaxDate()
            ElseIf oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                ' An open-ended predecessor is cut at dNow, and the successor starts at dNow plus
                ' one second. These are the same instants the overlap checks give Immediato end
                ' and start, so the two rows do not touch. With an Immediato end neither branch
                ' runs, and the new price keeps the dates its constructor set.
                oNewListino.InizioIdPrezzo = Me.GetNow.AddSeconds(1)
                oNewListino.FineIdPrezzo = MaxDate()
            End If
            '==================================================
            oNewListino.Lordo = oItemStart.Listino.Lordo
            '==================================================
            oNewListino.Netto = oItemStart.Listino.Netto
            '==================================================
            oNewListino.QtaMin = oItemStart.Listino.QtaMin
            oNewListino.QtaMax = oItemStart.Listino.QtaMax
            oNewListino.QtaUni = oItemStart.Listino.QtaUni
            '==================================================
            Dim oItemNew As usrEditRigaIdPrezzo = New usrEditRigaIdPrezzo(Connection, GetNow, oNewListino, GetAnagraficaFromId(oItemStart.Anagrafica.IdAnagrafica))

            ' The new row's start kind matches how its start was computed. The predecessor's end
            ' becomes Immediato only in the open-ended case.
            If oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                oItemNew.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
            ElseIf oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                oItemNew.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
                oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
            End If
            oItemNew.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito
            oItemNew.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto

            AddHandlerSingleItemlistino(oItemNew)
            pnlRows.Controls.Add(oItemNew)

            InitListinoStorageDetails()
            ItemListinoSelected = oItemNew
            ' After layout the new row is selected and the cursor is placed in its amount field,
            ' so the user can type the new price at once.
            ItemListinoSelected.SetInternalFocusControl(usrEditRigaIdPrezzo.DefControlloSetFocus.Importo)
        Else
            '==========================================================
            Dim oItemsOk As New Collections.SortedList
            For Each oItemFrom As usrEditRigaIdPrezzo In pnlRows.Controls
                ' Bulk renewal covers only visible Modificabile rows with an explicit start date,
                ' and only when their end is an explicit date or Indefinito.
                If oItemFrom.Visible AndAlso
                    oItemFrom.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Modificabile AndAlso
                    oItemFrom.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                    ' Rows ending Immediato are not renewed in bulk.
                    If oItemFrom.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito OrElse oItemFrom.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                        Dim oItemStart As usrEditRigaIdPrezzo = oItemFrom

                        Me.nShadowCounter += 1
                        Dim oNewListino As New ClassiArticolo.ClassiArticoli.clsListino(0 - Me.nShadowCounter, oItemStart.Listino.Iva.IdIva, Connection)
                        oNewListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(oItemStart.Listino.TipoListino)
                        oNewListino.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(oItemStart.Valuta)
                        '==================================================
                        If oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                            oNewListino.InizioIdPrezzo = oItemStart.Listino.FineIdPrezzo.AddSeconds(1)
                            oNewListino.FineIdPrezzo = MaxDate()
                        ElseIf oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                            oNewListino.InizioIdPrezzo = Me.GetNow.AddSeconds(1)
                            oNewListino.FineIdPrezzo = MaxDate()
                        End If
                        '==================================================
                        oNewListino.Lordo = oItemStart.Listino.Lordo
                        '==================================================
                        oNewListino.Netto = oItemStart.Listino.Netto
                        '==================================================
                        oNewListino.QtaMin = oItemStart.Listino.QtaMin
                        oNewListino.QtaMax = oItemStart.Listino.QtaMax
                        oNewListino.QtaUni = oItemStart.Listino.QtaUni
                        '==================================================
                        Dim oItemNew As usrEditRigaIdPrezzo = New usrEditRigaIdPrezzo(Connection, GetNow, oNewListino, GetAnagraficaFromId(oItemStart.Anagrafica.IdAnagrafica))

                        If oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                            oItemNew.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
                        ElseIf oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                            oItemNew.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
                            oItemStart.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
                        End If
                        oItemNew.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito
                        oItemNew.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto

                        ' Keyed by the new negative id. The counter grows for each row, so keys
                        ' are unique and the list iterates from the most negative, newest id
                        ' upward. Rows are collected here and added only after the scan, so the
                        ' scan sees only rows that existed before.
                        oItemsOk.Add(0 - Me.nShadowCounter, oItemNew)
                    End If
                End If
            Next

            ' Handlers are attached before the rows join the panel, so every renewed row is wired
            ' like the loaded ones.
            For Each entry As DictionaryEntry In oItemsOk
                Dim oItemNew As usrEditRigaIdPrezzo = CType(entry.Value, usrEditRigaIdPrezzo)
                AddHandlerSingleItemlistino(oItemNew)
                pnlRows.Controls.Add(oItemNew)
            Next

            InitListinoStorageDetails()

            ' Runs after the layout, because only then do the new rows have their final Top. The
            ' uppermost new row receives the selection and the amount-field focus.
            Dim oItemEditFirst As usrEditRigaIdPrezzo = Nothing
            For Each entry As DictionaryEntry In oItemsOk
                Dim IdNewListino As Long = entry.Key
                For Each oItemRow As usrEditRigaIdPrezzo In pnlRows.Controls
                    If oItemRow.Listino.IdPrezzo = IdNewListino Then
                        If oItemEditFirst Is Nothing OrElse
                                  oItemRow.Top < oItemEditFirst.Top Then
                            oItemEditFirst = oItemRow
                        End If
                    End If
                Next
            Next

            If oItemEditFirst IsNot Nothing Then
                ItemListinoSelected = oItemEditFirst
                ItemListinoSelected.SetInternalFocusControl(usrEditRigaIdPrezzo.DefControlloSetFocus.Importo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips the detail view, stores it as "TRUE" or "FALSE", clears the selection and re-lays out.
    ''' The layout pushes the flag into every row's ViewDetails.
    ''' </summary>
    Private Sub btnViewDetails_Click(sender As Object, e As EventArgs) Handles btnViewDetails.Click
        lViewDetails = Not lViewDetails
        If lViewDetails Then
            btnViewDetails.Text = "Nascondi Dettagli"
        Else
            btnViewDetails.Text = "Visualizza Dettagli"
        End If

        Try
            ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_LISTINO_ARTICOLI_DETAIL", lViewDetails.ToString.Trim.ToUpper)
        Catch ex As Exception

        End Try

        ItemListinoSelected = Nothing

        InitListinoStorageDetails()
    End Sub

    Private Sub btnViewStorage_Click(sender As Object, e As EventArgs) Handles btnViewStorage.Click
        lViewStorage = Not lViewStorage
        If lViewStorage Then
            btnViewStorage.Text = "Nascondi Storico"
        Else
            btnViewStorage.Text = "Visualizza Storico"
        End If

        Try
            ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_LISTINO_ARTICOLI_ARCHIVE", lViewStorage.ToString.Trim.ToUpper)
        Catch ex As Exception

        End Try
        ItemListinoSelected = Nothing
        InitListinoStorageDetails()
    End Sub

    Private Sub btnViewDelete_Click(sender As Object, e As EventArgs) Handles btnViewDelete.Click
        lViewDelete = Not lViewDelete
        If lViewDelete Then
            btnViewDelete.Text = "Nascondi Eliminati"
        Else
            btnViewDelete.Text = "Visualizza Eliminati"
        End If

        Try
            ClassiArticolo.ClassiArticoli.clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_LISTINO_ARTICOLI_DELETED", lViewDelete.ToString.Trim.ToUpper)
        Catch ex As Exception

        End Try
        ItemListinoSelected = Nothing
        InitListinoStorageDetails()
    End Sub
    ''' <summary>
    ''' Returns the visible row with the given type, currency and party that has the latest
    ''' InizioIdPrezzo, or Nothing. On equal starts the first row found stays. The plain And
    ''' operands are all evaluated, so Valuta and TipoListino must be non-null; only Anagrafica is
    ''' guarded.
    ''' </summary>
    Private Function GetLastItem(nIdTipoListino As Long, cIdValuta As String, nIdAnagrafica As Long) As usrEditRigaIdPrezzo
        Dim oItem As usrEditRigaIdPrezzo = Nothing
        For Each item As usrEditRigaIdPrezzo In pnlRows.Controls
            If item.Listino IsNot Nothing Then
                If item.Visible And
                item.Listino.Valuta.IdValuta = cIdValuta And
                item.Listino.TipoListino.IdTipoListino = nIdTipoListino And
                item.Anagrafica IsNot Nothing AndAlso item.Anagrafica.IdAnagrafica = nIdAnagrafica Then
                    If oItem Is Nothing Then
                        oItem = item
                    ElseIf item.Listino.InizioIdPrezzo > oItem.Listino.InizioIdPrezzo Then
                        oItem = item
                    End If
                End If
            End If
        Next
        Return oItem
    End Function
    ''' <summary>
    ''' Searches visible rows sharing the selected row's type, IVA and currency in an editable state
    ''' (Modificabile, Nuovo or Proposto). It keeps the one with the largest Top still above the
    ''' selected row. With CanEditPrezzo True, rows with a disabled amount box are skipped. It
    ''' returns Nothing when nothing is selected.
    ''' </summary>
    Private Function GetPreviusItem(CanEditPrezzo As Boolean) As usrEditRigaIdPrezzo
        Dim oItem As usrEditRigaIdPrezzo = Nothing
        If ItemListinoSelected IsNot Nothing Then
            For Each item As usrEditRigaIdPrezzo In pnlRows.Controls
                If Not item.Equals(ItemListinoSelected) AndAlso
                    item.Visible AndAlso
                    item.Listino IsNot Nothing AndAlso
                    item.Listino.TipoListino.IdTipoListino = ItemListinoSelected.Listino.TipoListino.IdTipoListino AndAlso
                    item.Listino.Iva.IdIva = ItemListinoSelected.Listino.Iva.IdIva AndAlso
                    item.Listino.Valuta.IdValuta = ItemListinoSelected.Listino.Valuta.IdValuta AndAlso
                    (Not CanEditPrezzo Or item.txtImporto.Enabled) Then
                    If item.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Modificabile OrElse
                        item.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo OrElse
                        item.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then
                        If item.Top < ItemListinoSelected.Top Then
                            If oItem Is Nothing Then
                                oItem = item
                            ElseIf item.Top > oItem.Top Then
                                oItem = item
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return oItem
    End Function
    ''' <summary>
    ''' Mirror of GetPreviusItem: among the same candidates it keeps the row with the smallest Top
    ''' below the selected row.
    ''' </summary>
    Private Function GetNextItem(CanEditPrezzo As Boolean) As usrEditRigaIdPrezzo
        Dim oItem As usrEditRigaIdPrezzo = Nothing
        If ItemListinoSelected IsNot Nothing Then
            For Each item As usrEditRigaIdPrezzo In pnlRows.Controls
                If Not item.Equals(ItemListinoSelected) AndAlso
                    item.Visible AndAlso
                    item.Listino IsNot Nothing AndAlso
                    item.Listino.TipoListino.IdTipoListino = ItemListinoSelected.Listino.TipoListino.IdTipoListino AndAlso
                    item.Listino.Iva.IdIva = ItemListinoSelected.Listino.Iva.IdIva AndAlso
                    item.Listino.Valuta.IdValuta = ItemListinoSelected.Listino.Valuta.IdValuta AndAlso
                    (Not CanEditPrezzo Or item.txtImporto.Enabled) Then
                    If item.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Modificabile OrElse
                        item.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo OrElse
                        item.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then
                        If item.Top > ItemListinoSelected.Top Then
                            If oItem Is Nothing Then
                                oItem = item
                            ElseIf item.Top < oItem.Top Then
                                oItem = item
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return oItem
    End Function
    ''' <summary>
    ''' Takes the IVA of the last price met while walking all of the article's groups, so later
    ''' groups win. Only when that yields 0 does it fall back to the first row of the iva table. It
    ''' returns 0 if the table is empty or the query fails.
    ''' </summary>
    Private Function GetDefaultIVA() As Long
        Dim oDefaultIVA As Long = 0
        If Me.oArticolo IsNot Nothing Then
            If Me.oArticolo.ListiniArticolo IsNot Nothing Then
                If Me.oArticolo.ListiniArticolo.Count > 0 Then
                    For Each oListinoArticolo As ClassiArticolo.ClassiArticoli.clsListinoArticolo In Me.oArticolo.ListiniArticolo
                        For Each oListino As ClassiArticolo.ClassiArticoli.clsListino In oListinoArticolo.Listini
                            If oListino.Iva IsNot Nothing Then
                                oDefaultIVA = oListino.Iva.IdIva
                            End If
                        Next
                    Next
                End If
            End If
        End If
        If oDefaultIVA = 0 Then
            Try
                ' The query has no ORDER BY, so which IVA becomes the default depends on the order
                ' the database returns.
                Dim cSql As String = "select idiva from iva"
                Dim oRec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
                If Not oRec.EOF AndAlso Not oRec.Fields("idiva").IsNull Then
                    oDefaultIVA = CLng(oRec.Fields("idiva").Value)
                End If
            Catch ex As Exception

            End Try
        End If
        Return oDefaultIVA
    End Function
    ''' <summary>
    ''' Adds a price row. Type and party start from the combos, or from the selected row when one
    ''' exists, and the user confirms them. If the user declines, or none is known, dialogs ask for
    ''' the type and then the party. The new row copies the unit quantity of the latest matching row
    ''' and may close that row at dNow.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        ' The combo type may be -1 ("Tutti"); a value below 0 later sends the user to the type
        ' dialog.
        Dim idTipoListinoSelected As Long = cmbTipoListino.SelectedItem.IdTipoListino
        Dim cDescrTipoListinoSelected As String = cmbTipoListino.SelectedItem.ToString
        Dim idValutaSelected As String = cmbValuta.SelectedItem.IdValuta
        Dim idAnagraficaSelected As Long = -1
        Dim descrAnagrafica As String = ""

        ' A selected row overrides the combo choice for type and party. The currency always comes
        ' from the combo.
        If Me.ItemListinoSelected IsNot Nothing Then
            If Me.ItemListinoSelected.Listino IsNot Nothing AndAlso
                Me.ItemListinoSelected.Listino.TipoListino IsNot Nothing Then
                idTipoListinoSelected = Me.ItemListinoSelected.Listino.TipoListino.IdTipoListino
                cDescrTipoListinoSelected = Me.ItemListinoSelected.Listino.TipoListino.Descr
            End If
            If Me.ItemListinoSelected.Anagrafica IsNot Nothing Then
                idAnagraficaSelected = Me.ItemListinoSelected.Anagrafica.IdAnagrafica
                If idAnagraficaSelected = 0 Then
                    descrAnagrafica = "Mia Azienda"
                Else
                    descrAnagrafica = Me.ItemListinoSelected.Anagrafica.Descr
                End If
            End If
        End If

        Dim sMsgAdd As String = ""
        ' Only known parts go into the prompt. With no row selected and type -1, sMsgAdd stays
        ' empty, no question is asked, and the type dialog opens directly.
        If idTipoListinoSelected >= 0 Then
            sMsgAdd = cDescrTipoListinoSelected
        End If
        If idAnagraficaSelected >= 0 Then
            sMsgAdd = sMsgAdd & " " & descrAnagrafica
        End If

        If sMsgAdd.Trim <> "" Then
            If ClassiInterfaccia.BoxMsgBox.Message("Aggiungere un listino:" & vbCrLf & sMsgAdd,
            MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then
                idTipoListinoSelected = -1
                idAnagraficaSelected = -1
            End If
        End If

        ' A cancelled type dialog leaves the id below 0, and the rest of the method then does
        ' nothing.
        If idTipoListinoSelected < 0 Then
            Dim oFrmSelectTipoListino As New frmSelectTipoListino(Connection)
            If oFrmSelectTipoListino.ShowDialog = DialogResult.OK Then
                idTipoListinoSelected = oFrmSelectTipoListino.IdTipoListino
            End If
        End If


        If idTipoListinoSelected >= 0 Then
            ' For type 0 the user may take the own company (party 0) and skip the party dialog.
            If idTipoListinoSelected = 0 Then
                If ClassiInterfaccia.BoxMsgBox.Message("Aggiungere un listino di vendita " & vbCrLf & "Mia Azienda ?",
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    idAnagraficaSelected = 0
                End If
            End If

            If idAnagraficaSelected < 0 Then
                Dim bEditAnagrafica As Boolean = True
                Try
                    Dim cSql = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
                    Dim oRec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
                    If Not oRec.EOF AndAlso Not oRec.Fields("VALORE").IsNull Then
                        bEditAnagrafica = oRec.Fields("VALORE").Value.ToString = "ABILITATO"
                    End If
                    oRec.Close()
                Catch ex As Exception

                End Try

                Dim frmAnagraficaSelect As New ClassiAnagrafica.frmAnagrafica(Connection, bEditAnagrafica)
                frmAnagraficaSelect.IsSigleSelect = True
                ' Only ids above 0 are accepted from the dialog. An id of 1 is turned into 0,
                ' matching the combo, which lists the own company only as 0.
                If frmAnagraficaSelect.ShowDialog = DialogResult.OK AndAlso
                frmAnagraficaSelect.IdAnagraficaSelected > 0 Then
                    idAnagraficaSelected = frmAnagraficaSelect.IdAnagraficaSelected

                    If idAnagraficaSelected = 1 Then
                        idAnagraficaSelected = 0
                    End If
                End If
                frmAnagraficaSelect.Close()
                frmAnagraficaSelect.Dispose()
            End If
        End If

        ' Reached with both ids resolved. A cancelled dialog leaves one of them negative and ends
        ' the method here.
        If idTipoListinoSelected >= 0 AndAlso
        idAnagraficaSelected >= 0 Then
            'Comincio con lo IVA di default disponibile
            Dim idIvaSelected As Long = GetDefaultIVA()

            ' A positive IVA id is needed to build the price. Otherwise the else branch shows a
            ' message.
            If idIvaSelected > 0 Then
                Me.nShadowCounter += 1
                Dim oNewListino As New ClassiArticolo.ClassiArticoli.clsListino(0 - Me.nShadowCounter, idIvaSelected, Connection)
                oNewListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(idTipoListinoSelected, Connection)
                oNewListino.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(cmbValuta.SelectedItem)
                '==================================================
                ' PER FARLO IDEM PRECEDENTE
                '==================================================
                Dim oItemPrec As usrEditRigaIdPrezzo = GetLastItem(idTipoListinoSelected, idValutaSelected, idAnagraficaSelected)
                ' GetLastItem considers only visible rows, so the choice of predecessor depends on
                ' the current filters.
                Dim oItemNew As usrEditRigaIdPrezzo

                If oItemPrec Is Nothing Then
                    ' With no predecessor, the end is set to DateTime.MinValue before the row
                    ' control is built from this price. The unit quantity defaults to 1 and the
                    ' row is marked Nuovo.
                    oNewListino.FineIdPrezzo = DateTime.MinValue

                    oNewListino.QtaUni = 1

                    oItemNew = New usrEditRigaIdPrezzo(Connection, GetNow, oNewListino, GetAnagraficaFromId(idAnagraficaSelected))

                    oItemNew.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo

                    pnlRows.Controls.Add(oItemNew)
                    AddHandlerSingleItemlistino(oItemNew)

                    InitListinoStorageDetails()
                    ItemListinoSelected = oItemNew
                    oItemNew.SetInternalFocusControl(usrEditRigaIdPrezzo.DefControlloSetFocus.Importo)
                Else
                    oNewListino.QtaUni = oItemPrec.Listino.QtaUni

                    ' A predecessor with a dated end is left untouched, and only its unit quantity
                    ' carries over.
                    If oItemPrec.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                        oNewListino.FineIdPrezzo = DateTime.MinValue

                        oItemNew = New usrEditRigaIdPrezzo(Connection, GetNow, oNewListino, GetAnagraficaFromId(idAnagraficaSelected))

                        pnlRows.Controls.Add(oItemNew)
                        AddHandlerSingleItemlistino(oItemNew)

                        InitListinoStorageDetails()
                        ItemListinoSelected = oItemNew
                        oItemNew.SetInternalFocusControl(usrEditRigaIdPrezzo.DefControlloSetFocus.Importo)
                    ElseIf oItemPrec.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato OrElse oItemPrec.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                        ' An Immediato or open-ended predecessor is closed at dNow. If its end is
                        ' of any other kind, no row is added.
                        oItemPrec.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
                        oNewListino.FineIdPrezzo = DateTime.MinValue

                        oItemNew = New usrEditRigaIdPrezzo(Connection, GetNow, oNewListino, GetAnagraficaFromId(idAnagraficaSelected))

                        pnlRows.Controls.Add(oItemNew)
                        AddHandlerSingleItemlistino(oItemNew)

                        InitListinoStorageDetails()
                        ItemListinoSelected = oItemNew
                        oItemNew.SetInternalFocusControl(usrEditRigaIdPrezzo.DefControlloSetFocus.Importo)
                    End If
                End If
            Else
                ' Reached only when no positive IVA id was found; 0 means the iva table gave no
                ' row.
                If idIvaSelected = 0 Then
                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile procedere, Tabella IVA non compilata.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                ElseIf cmbTipoListino.SelectedItem Is Nothing OrElse cmbTipoListino.SelectedItem.IdTipoListino = -1 Then
                    ClassiInterfaccia.BoxMsgBox.Message("Selezionare un tipo listino.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collects the visible rows whose Checked flag is set. Hidden checked rows are left out.
    ''' </summary>
    Private Function GetItemsSelectedAndVisible() As Collection
        Dim col As New Collection

        For Each itm As usrEditRigaIdPrezzo In pnlRows.Controls
            If itm.Visible AndAlso itm.Checked Then
                col.Add(itm)
            End If
        Next

        Return col
    End Function
    ''' <summary>
    ''' Checked visible rows are handled together after one confirmation. Modificabile rows become
    ''' ModificabileEliminato and stay in the panel so save can mark their prices deleted. Nuovo and
    ''' Proposto rows are removed outright. Other states are ignored. With nothing checked, or a No
    ''' answer, the selected row alone is offered instead.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Dim col As Collection = GetItemsSelectedAndVisible()

        Dim lOk As Boolean = False
        If col IsNot Nothing AndAlso col.Count > 0 Then
            lOk = ClassiInterfaccia.BoxMsgBox.Message("Eliminare i listini selezionati" & vbCrLf & "(Storici/Eliminati non vengono considerati)" & vbCrLf & "?",
            MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If

        If lOk Then
            For Each itm As usrEditRigaIdPrezzo In col
                ' Removing from pnlRows inside this loop is fine because the loop walks the
                ' separate collection col.
                If itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Modificabile Then
                    itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato
                ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo Then
                    pnlRows.Controls.Remove(itm)
                ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then
                    pnlRows.Controls.Remove(itm)
                ElseIf itm.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato Then

                End If
            Next
        Else
            ' The single-row path also runs after a No to the checked-rows question, so one answer
            ' can lead to a second prompt.
            If Me.ItemListinoSelected IsNot Nothing Then
                Dim oItemSelect As usrEditRigaIdPrezzo = Me.ItemListinoSelected
                If oItemSelect.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Modificabile Then
                    If ClassiInterfaccia.BoxMsgBox.Message("Eliminare " & vbCrLf & oItemSelect.Description & vbCrLf & "?",
            MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        oItemSelect.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato
                    End If
                ElseIf oItemSelect.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo Then
                    If ClassiInterfaccia.BoxMsgBox.Message("Eliminare " & vbCrLf & oItemSelect.Description & vbCrLf & "?",
                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        pnlRows.Controls.Remove(oItemSelect)
                    End If
                ElseIf oItemSelect.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then
                    If ClassiInterfaccia.BoxMsgBox.Message("Eliminare " & vbCrLf & oItemSelect.Description & vbCrLf & "?",
                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        pnlRows.Controls.Remove(oItemSelect)
                    End If
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Non Eliminabile", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        End If

        ' Every path ends by clearing the selection and re-laying out, so deleted rows disappear
        ' or show according to the deleted view.
        Me.ItemListinoSelected = Nothing
        InitListinoStorageDetails()
    End Sub

    ''' <summary>
    ''' Abort tells the caller nothing was saved. The row edits stay only in the discarded row
    ''' controls.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks every row for a valid range, then compares each live row with every other live row
    ''' sharing type, currency, party and IVA. It returns the first message found, or "" when all is
    ''' fine. The first failure stops the scan, so rows not yet reached keep their old ErrorMessage.
    ''' </summary>
    Private Function CheckSovrapposizione() As String
        Dim OkItems As Boolean = True
        Dim dInizioItemChecked As Date = Nothing
        Dim dFineItemChecked As Date = Nothing
        Dim dInizioVicinoChecked As Date = Nothing
        Dim dFineVicinoChecked As Date = Nothing
        ' Immediato start and end resolve to dNow plus one second and dNow, the same values used
        ' in CompareItemsListino.
        Dim dNowFixed As Date = dNow

        Dim sMessage As String = ""
        For Each itmFirst As usrEditRigaIdPrezzo In pnlRows.Controls
            dInizioItemChecked = itmFirst.dtINIZIO.Value
            itmFirst.ErrorMessage = ""

            ' A row with Immediato start and Immediato end gets start dNow plus one second and end
            ' dNow. End is not after start, so it fails.
            If itmFirst.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                dInizioItemChecked = itmFirst.dtINIZIO.Value
            ElseIf itmFirst.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                dInizioItemChecked = dNowFixed.AddSeconds(1)
            Else
                dInizioItemChecked = MaxDate()
            End If

            If itmFirst.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                dFineItemChecked = itmFirst.dtFINE.Value
            ElseIf itmFirst.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                dFineItemChecked = dNowFixed
            Else
                dFineItemChecked = MaxDate()
            End If

            ' Equal start and end also fail, because the test is strictly greater than.
            OkItems = dFineItemChecked > dInizioItemChecked
            If Not OkItems Then
                sMessage = "La data di fine validita' deve essere superiore all'inizio validita'"
            End If

            If OkItems Then
                ' Deleted rows and Proposto rows get only the range test and are never compared
                ' with neighbours.
                If itmFirst.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato Or
                    itmFirst.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.NuovoEliminato Or
                    itmFirst.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.StoricoEliminato Or
                    itmFirst.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then
                    '=============================================
                Else
                    For Each itmVicino As usrEditRigaIdPrezzo In pnlRows.Controls
                        ' Deleted and Proposto neighbours are skipped too. Archive rows are
                        ' skipped as neighbours only, not as the row being checked.
                        If itmVicino.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato Or
                            itmVicino.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.NuovoEliminato Or
                            itmVicino.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.StoricoEliminato Or
                            itmVicino.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto Then

                        ElseIf itmFirst.TipoListino.IdTipoListino = itmVicino.TipoListino.IdTipoListino And
                             itmFirst.Valuta.IdValuta = itmVicino.Valuta.IdValuta And
                             itmFirst.Anagrafica.IdAnagrafica = itmVicino.Anagrafica.IdAnagrafica And
                             itmFirst.Listino.Iva.IdIva = itmVicino.Listino.Iva.IdIva AndAlso
                        Not itmVicino.IsStorageRow AndAlso
                        itmFirst.Listino.IdPrezzo <> itmVicino.Listino.IdPrezzo Then
                            ' Comparing by IdPrezzo keeps a row from matching itself.
                            Dim Msg As String = CompareItemsListino(itmFirst, itmVicino)
                            ' Written on every comparison, so with several neighbours only the
                            ' last comparison's message stays, unless an overlap stops the loop
                            ' first.
                            itmFirst.ErrorMessage = Msg

                            If Msg.Trim <> "" Then
                                OkItems = False
                            End If
                            If Not OkItems Then
                                sMessage = Msg
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If

            If Not OkItems Then
                Exit For
            End If
        Next

        Return sMessage
    End Function
    ''' <summary>
    ''' Returns a readable description of both rows when their date ranges and their quantity ranges
    ''' both overlap, or "" otherwise. All bounds are inclusive.
    ''' </summary>
    Private Function CompareItemsListino(Item As usrEditRigaIdPrezzo, ItemCompare As usrEditRigaIdPrezzo) As String
        Dim Msg As String = ""

        ' IIf evaluates every argument before choosing one, so GetNow, MinDate and MaxDate all run
        ' even when the EditData branch is taken. A start of kind Indefinito is read here as MinDate,
        ' meaning "from the earliest date".
        Dim dInizioItem As Date = CDate(IIf(Item.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                     Item.dtINIZIO.Value,
                     IIf(Item.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                         MinDate, GetNow.AddSeconds(1))))

        ' An open-ended end is read as MaxDate and an immediate end as dNow.
        Dim dFineItem As Date = CDate(IIf(Item.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                     Item.dtFINE.Value,
                     IIf(Item.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                         MaxDate, GetNow)))

        Dim dInizioItemVicino As Date = CDate(IIf(ItemCompare.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                     ItemCompare.dtINIZIO.Value,
                     IIf(ItemCompare.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                         MinDate, GetNow.AddSeconds(1))))

        Dim dFineItemVicino As Date = CDate(IIf(ItemCompare.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                     ItemCompare.dtFINE.Value,
                     IIf(ItemCompare.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                         MaxDate, GetNow)))

        '=============================================
        Dim Ok_Date_Validita As Boolean = False
        ' Four containment tests with inclusive bounds cover every kind of overlap, so touching
        ' ends count. A row ending at 12:00:00 overlaps one starting at 12:00:00, but not one
        ' starting at 12:00:01.
        Dim Ok_Date_Validita_Quantita As Boolean = False
        If (dInizioItem >= dInizioItemVicino And dInizioItem <= dFineItemVicino) Then
            Ok_Date_Validita = True
        ElseIf (dFineItem >= dInizioItemVicino And dFineItem <= dFineItemVicino) Then
            Ok_Date_Validita = True

        ElseIf (dInizioItemVicino >= dInizioItem And dInizioItemVicino <= dFineItem) Then
            Ok_Date_Validita = True
        ElseIf (dFineItemVicino >= dInizioItem And dFineItemVicino <= dFineItem) Then
            Ok_Date_Validita = True
        End If
        If Ok_Date_Validita Then
            Dim nQtaMinItem As Decimal = Item.Listino.QtaMin
            Dim nQtaMaxItem As Decimal = Item.Listino.QtaMax
            Dim nQtaMinItemVicino As Decimal = ItemCompare.Listino.QtaMin
            Dim nQtaMaxItemVicino As Decimal = ItemCompare.Listino.QtaMax
            '=======================================
            If (nQtaMinItem >= nQtaMinItemVicino And nQtaMinItem <= nQtaMaxItemVicino) Then
                ' Quantities use the same inclusive test. Ranges 1–10 and 10–20 overlap at 10,
                ' while 1–10 and 11–20 do not.
                Ok_Date_Validita_Quantita = True
            ElseIf (nQtaMaxItem >= nQtaMinItemVicino And nQtaMaxItem <= nQtaMaxItemVicino) Then
                Ok_Date_Validita_Quantita = True

            ElseIf (nQtaMinItemVicino >= nQtaMinItem And nQtaMinItemVicino <= nQtaMaxItem) Then
                Ok_Date_Validita_Quantita = True
            ElseIf (nQtaMaxItemVicino >= nQtaMinItem And nQtaMaxItemVicino <= nQtaMaxItem) Then
                Ok_Date_Validita_Quantita = True

            End If
            '=======================================
        End If

        If Ok_Date_Validita Then
            If Ok_Date_Validita_Quantita Then
                ' Dates only overlapping is not an error: a message is built only when the
                ' quantity ranges overlap too. An Indefinito start is labelled "Fino a successive
                ' modifiche", like an open end.
                Msg = "Sovrapposizione di date:" & vbCrLf &
                    Item.Listino.TipoListino.Descr & " " & Item.Listino.Valuta.IdValuta & vbCrLf &
                    Item.Anagrafica.Descr & vbCrLf &
                    IIf(Item.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                        Item.dtINIZIO.Value.ToLongDateString & " " & Item.dtINIZIO.Value.ToLongTimeString,
                        IIf(Item.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                            "Fino a successive modifiche",
                            "Da adesso")) & vbCrLf &
                    IIf(Item.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                        Item.dtFINE.Value.ToLongDateString & " " & Item.dtFINE.Value.ToLongTimeString,
                        IIf(Item.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                            "Fino a successive modifiche",
                            "Fino ad ora")) & vbCrLf &
                    vbCrLf &
                    ItemCompare.Listino.TipoListino.Descr & " " & ItemCompare.Listino.Valuta.IdValuta & vbCrLf &
                    ItemCompare.Anagrafica.Descr & vbCrLf &
                    IIf(ItemCompare.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                        ItemCompare.dtINIZIO.Value.ToLongDateString & " " & ItemCompare.dtINIZIO.Value.ToLongTimeString,
                        IIf(ItemCompare.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                            "Fino a successive modifiche",
                            "Da adesso")) & vbCrLf &
                    IIf(ItemCompare.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData,
                        ItemCompare.dtFINE.Value.ToLongDateString & " " & ItemCompare.dtFINE.Value.ToLongTimeString,
                        IIf(ItemCompare.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito,
                            "Fino a successive modifiche",
                            "Fino ad ora")) & vbCrLf &
                        vbCrLf
            End If
        End If

        Return Msg
    End Function
    ''' <summary>
    ''' Any overlap or range message blocks the save and keeps the form open. Otherwise
    ''' SaveListinoModificati runs; its ok value is never set to False, so the form then closes with
    ''' OK.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim sMessage As String = Me.CheckSovrapposizione()
        If sMessage.Trim <> "" Then
            ClassiInterfaccia.BoxMsgBox.Message(sMessage, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            Exit Sub
        End If

        ' The changes are applied to the article's in-memory price objects. The caller receives
        ' them through the Articolo it passed by reference.
        If Me.SaveListinoModificati Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns the first row carrying that price id, or Nothing. Ids are distinct in practice,
    ''' because loaded ids come from the article and new ones from nShadowCounter.
    ''' </summary>
    Private Function GetItemFromIdPrezzo(IdPrezzo As Long) As usrEditRigaIdPrezzo
        For Each item As usrEditRigaIdPrezzo In pnlRows.Controls
            If item.Listino IsNot Nothing AndAlso
                item.Listino.IdPrezzo = IdPrezzo Then
                Return item
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Two passes write the rows back onto Articolo.ListiniArticolo. The first updates saved prices
    ''' from their Modificabile or ModificabileEliminato rows. The second adds or updates prices of
    ''' new rows in state Nuovo. Every change and the start are logged through LogCambioListino,
    ''' with logging errors swallowed.
    ''' </summary>
    Public Function SaveListinoModificati() As Boolean
        Dim ok As Boolean = True
        Dim oListinoArticolo As ClassiArticolo.ClassiArticoli.clsListinoArticolo = Nothing
        Dim oListinoPrezzo As ClassiArticolo.ClassiArticoli.clsListino = Nothing
        Dim oRowPrezzoModificata As usrEditRigaIdPrezzo = Nothing
        Dim oListinoPrezzoModificato As ClassiArticolo.ClassiArticoli.clsListino = Nothing

        Dim oListinoArticoloSearch As ClassiArticolo.ClassiArticoli.clsListinoArticolo = Nothing

        Try
            ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati INIZIO", Nothing)
        Catch ex As Exception

        End Try
        '=================================================
        For Each oListinoArticolo In Me.Articolo.ListiniArticolo
            For Each oListinoPrezzo In oListinoArticolo.Listini
                ' Only saved, active prices (positive id and IdStato 0) are matched back to a row.
                ' Prices without a row, or with a row in another state, are left as they are.
                If oListinoPrezzo.IdPrezzo > 0 AndAlso oListinoPrezzo.IdStato = 0 Then
                    oRowPrezzoModificata = GetItemFromIdPrezzo(oListinoPrezzo.IdPrezzo)
                    If oRowPrezzoModificata IsNot Nothing Then
                        If oRowPrezzoModificata.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Modificabile Then
                            ' A row can flag deletion through its own price object's IdStato. In
                            ' that case the price is only marked deleted and no field is copied.
                            If oRowPrezzoModificata.Listino.IdStato = 1 Then
                                oListinoPrezzo.IdStato = 1
                                Try
                                    ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (1)", Nothing)
                                Catch ex As Exception

                                End Try
                            Else
                                ' Each field is compared and copied on its own, so only fields
                                ' that really changed are written, and each writes its own log
                                ' entry.
                                If oListinoPrezzo.InizioIdPrezzo <> oRowPrezzoModificata.Listino.InizioIdPrezzo Then
                                    oListinoPrezzo.InizioIdPrezzo = oRowPrezzoModificata.Listino.InizioIdPrezzo
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (2)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.FineIdPrezzo <> oRowPrezzoModificata.Listino.FineIdPrezzo Then
                                    oListinoPrezzo.FineIdPrezzo = oRowPrezzoModificata.Listino.FineIdPrezzo
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (3)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.Netto <> oRowPrezzoModificata.Listino.Netto Then
                                    oListinoPrezzo.Netto = oRowPrezzoModificata.Listino.Netto
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (4)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.Lordo <> oRowPrezzoModificata.Listino.Lordo Then
                                    oListinoPrezzo.Lordo = oRowPrezzoModificata.Listino.Lordo
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (5)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.ValIva <> oRowPrezzoModificata.Listino.ValIva Then
                                    oListinoPrezzo.ValIva = oRowPrezzoModificata.Listino.ValIva
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (6)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.QtaUni <> oRowPrezzoModificata.Listino.QtaUni Then
                                    oListinoPrezzo.QtaUni = oRowPrezzoModificata.Listino.QtaUni
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (7)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.QtaMin <> oRowPrezzoModificata.Listino.QtaMin Then
                                    oListinoPrezzo.QtaMin = oRowPrezzoModificata.Listino.QtaMin
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (8)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If oListinoPrezzo.QtaMax <> oRowPrezzoModificata.Listino.QtaMax Then
                                    oListinoPrezzo.QtaMax = oRowPrezzoModificata.Listino.QtaMax
                                    Try
                                        ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (9)", Nothing)
                                    Catch ex As Exception

                                    End Try
                                End If

                            End If
                        ElseIf oRowPrezzoModificata.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.ModificabileEliminato Then
                            ' A row deleted in this form only marks its price with IdStato 1. The
                            ' price object stays in the article's list.
                            oListinoPrezzo.IdStato = 1
                            Try
                                ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (10)", Nothing)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            Next
        Next
        '=================================================
        For Each oRowPrezzoModificata In pnlRows.Controls
            ' Only new-price rows in state Nuovo are handled. Proposto rows from Copy or Renew are
            ' skipped by this pass.
            If oRowPrezzoModificata.Listino IsNot Nothing AndAlso
            oRowPrezzoModificata.Listino.IdPrezzo <= 0 AndAlso
            oRowPrezzoModificata.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo Then

                oListinoPrezzoModificato = Nothing
                oListinoArticoloSearch = Nothing

                ' Finds the first group with the row's type, currency and party. The Exit For
                ' below ends the search there, so only that group's prices are searched.
                For Each oListinoArticolo In Me.Articolo.ListiniArticolo
                    If oRowPrezzoModificata.Listino.TipoListino.IdTipoListino = oListinoArticolo.TipoListino.IdTipoListino And
                    oRowPrezzoModificata.Valuta.IdValuta = oListinoArticolo.Valuta.IdValuta And
                    oRowPrezzoModificata.Anagrafica.IdAnagrafica = oListinoArticolo.IdAnagrafica Then
                        oListinoArticoloSearch = oListinoArticolo
                        For Each oListinoPrezzo In oListinoArticoloSearch.Listini
                            ' A non-positive id already present in the group means this new price
                            ' was added by an earlier save on the same article. It is updated in
                            ' place rather than added twice.
                            If oListinoPrezzo.IdPrezzo <= 0 And oListinoPrezzo.IdPrezzo = oRowPrezzoModificata.Listino.IdPrezzo Then
                                oListinoPrezzoModificato = oListinoPrezzo
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                Next
                If oListinoPrezzoModificato IsNot Nothing Then
                    If oRowPrezzoModificata.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo Then
                        ' All eight fields are copied together when any one of them differs,
                        ' followed by FixNoChangedNow and a single log entry.
                        If oListinoPrezzoModificato.InizioIdPrezzo <> oRowPrezzoModificata.Listino.InizioIdPrezzo Or
                            oListinoPrezzoModificato.FineIdPrezzo <> oRowPrezzoModificata.Listino.FineIdPrezzo Or
                            oListinoPrezzoModificato.Lordo <> oRowPrezzoModificata.Listino.Lordo Or
                            oListinoPrezzoModificato.ValIva <> oRowPrezzoModificata.Listino.ValIva Or
                            oListinoPrezzoModificato.Netto <> oRowPrezzoModificata.Listino.Netto Or
                            oListinoPrezzoModificato.QtaUni <> oRowPrezzoModificata.Listino.QtaUni Or
                            oListinoPrezzoModificato.QtaMin <> oRowPrezzoModificata.Listino.QtaMin Or
                            oListinoPrezzoModificato.QtaMax <> oRowPrezzoModificata.Listino.QtaMax Then

                            oListinoPrezzoModificato.InizioIdPrezzo = oRowPrezzoModificata.Listino.InizioIdPrezzo
                            oListinoPrezzoModificato.FineIdPrezzo = oRowPrezzoModificata.Listino.FineIdPrezzo
                            oListinoPrezzoModificato.Lordo = oRowPrezzoModificata.Listino.Lordo
                            oListinoPrezzoModificato.ValIva = oRowPrezzoModificata.Listino.ValIva
                            oListinoPrezzoModificato.Netto = oRowPrezzoModificata.Listino.Netto
                            oListinoPrezzoModificato.QtaUni = oRowPrezzoModificata.Listino.QtaUni
                            oListinoPrezzoModificato.QtaMin = oRowPrezzoModificata.Listino.QtaMin
                            oListinoPrezzoModificato.QtaMax = oRowPrezzoModificata.Listino.QtaMax
                            oListinoPrezzoModificato.FixNoChangedNow()
                            Try
                                ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (11)", Nothing)
                            Catch ex As Exception

                            End Try
                        End If
                    ElseIf oRowPrezzoModificata.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.NuovoEliminato Then
                        oListinoPrezzoModificato.IdStato = 1
                        Try
                            ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (12)", Nothing)
                        Catch ex As Exception

                        End Try
                    End If
                Else
                    ' With no price to update, the row's own price object is added to the matching
                    ' group. A new group is created first when none exists.
                    If oRowPrezzoModificata.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Nuovo Then
                        If oListinoArticoloSearch Is Nothing Then
                            Try
                                ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (13)", Nothing)
                            Catch ex As Exception

                            End Try
                            oListinoArticoloSearch = New ClassiArticolo.ClassiArticoli.clsListinoArticolo(0, oRowPrezzoModificata.Listino.TipoListino.IdTipoListino, oRowPrezzoModificata.Anagrafica.IdAnagrafica, 0, oRowPrezzoModificata.Listino.Valuta.IdValuta, Connection)
                            Articolo.ListiniArticolo.Add(oListinoArticoloSearch)
                        End If
                        ' This log call also passes the added price, unlike the others, which pass
                        ' Nothing.
                        oListinoArticoloSearch.Listini.Add(oRowPrezzoModificata.Listino)
                        Try
                            ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Connection, "frmEditListinoArticolo.SaveListinoModificati (14)", oRowPrezzoModificata.Listino)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        Next
        '=================================================
        Return ok
    End Function

    ''' <summary>
    ''' Each time the form is shown, its height is set to the primary screen's working area minus
    ''' one caption height and one pixel, and it is then centred.
    ''' </summary>
    Private Sub frmEditListinoArticolo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height - SystemInformation.CaptionHeight - 1
        Me.CenterToScreen()
    End Sub
End Class
