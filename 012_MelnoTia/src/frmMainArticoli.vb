' Runs the article catalogue window: the list control's toolbar and selection events are routed
' here, and each handler opens a modal editor, print grid or option menu on the shared connection,
' then disposes it. The constructor loads the list behind a wait form and attaches the handlers
' only after that load, so events raised while loading are not handled. Most handlers first pass
' the IsEditArticoliEnabled check on the ClientPC settings, and some also need an operator login.
' The discount link grid and the combo box laid over it are kept in fields for as long as that
' dialog is open. The bulk property and courtesy-receipt editors load a pivoted table, let the
' user edit a copy, and write back only the changed rows inside transactions.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli
Imports System.IO
''' <summary>
''' Main catalogue form. The proposed supplier and gross cost that callers set through its
''' properties are copied into every new frmEditArticolo opened from here, so they must be set
''' before the user creates or copies articles.
''' </summary>
Public Class frmMainArticoli
    Inherits frmBase
    Dim oConnection As IConnection
    Dim oClientPc As ClientPC = Nothing
    ''' <summary>
    ''' Supplier handed to each frmEditArticolo as its FornitoreProposto; Nothing unless a caller
    ''' sets it.
    ''' </summary>
    Dim oFornitoreProposto As clsAnagrafica = Nothing
    ''' <summary>
    ''' Gross cost handed to each frmEditArticolo as its CostoLordoProposto; 0 unless a caller sets
    ''' it.
    ''' </summary>
    Dim nCostoLordoProposto As Decimal = 0
    ''' <summary>
    ''' The open discount-link grid. It is a field because the selection and combo handlers run
    ''' while that modal dialog is showing and need to reach its grid.
    ''' </summary>
    Dim oFrmArticoliSconti As frmRicercaArticolo = Nothing
    ''' <summary>
    ''' Combo overlaid on the discount grid's current cell. It is created with each discount dialog
    ''' and read by both discount handlers.
    ''' </summary>
    Dim oComboLinkScontoArticolo As ComboBox = Nothing
    ''' <summary>
    ''' Becomes True on the first Activated event, so the list view type is set up once and not on
    ''' every later activation.
    ''' </summary>
    Dim lFirstCativation As Boolean = False
    Public Property FornitoreProposto() As clsAnagrafica
        Get
            Return oFornitoreProposto
        End Get
        Set(ByVal value As clsAnagrafica)
            oFornitoreProposto = value
        End Set
    End Property
    Public Property CostoLordoProposto() As Decimal
        Get
            Return nCostoLordoProposto
        End Get
        Set(ByVal value As Decimal)
            nCostoLordoProposto = value
        End Set
    End Property
    ''' <summary>
    ''' The connection passed in is kept and shared by every editor this form opens. The order
    ''' matters: the list loads before any handler is attached, and oClientPc is created last, so
    ''' IsEditArticoliEnabled returns its default True if it is called before that point.
    ''' </summary>
    Sub New(ByRef Connection As Priradex.Data.IConnection)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oConnection = Connection
        clsOptimizeArticoli.Reset()
        clsOptimizeArticoli.OptimizeArticoli = False
        Dim oFrmWaitMessage As New frmWaitMessage
        With oFrmWaitMessage
            .Title = "Caricamento..."
            .Message = "Caricamento lista Categorie e Articoli..."
        End With
        oFrmWaitMessage.Show()
        ' Lets the wait form paint before InitListaArticoli blocks the UI thread during the load.
        Application.DoEvents()
        UsrListaArticoli.InitListaArticoli(oConnection)
        oFrmWaitMessage.Close()
        oFrmWaitMessage.Dispose()
        AddHandler UsrListaArticoli.IdArticoloChanged, AddressOf CaptureArticoloSelected
        AddHandler UsrListaArticoli.IdArticoloClicked, AddressOf CaptureArticoloClicked
        AddHandler UsrListaArticoli.IdArticoloToCopyChanged, AddressOf CaptureArticoloToCopy
        AddHandler UsrListaArticoli.ListinoClicked, AddressOf CaptureListiniClicked
        AddHandler UsrListaArticoli.ListiniPeriodoClicked, AddressOf CaptureListiniPeriodoClicked
        AddHandler UsrListaArticoli.ProprietaClicked, AddressOf CaptureProprietaClicked
        ' The list control calls this object when the user asks to edit a category's variants. It
        ' is set here so it exists before the form is shown.
        UsrListaArticoli.InterfaceEditVariantiCategoria = New clsEditVariantiCategoria(oConnection)
        AddHandler UsrListaArticoli.EditCodiciScontoClicked, AddressOf CaptureEditCodiciScontoClicked
        AddHandler UsrListaArticoli.EditFunzioniArticoliClicked, AddressOf CaptureEditFunzioniArticoliClicked
        AddHandler UsrListaArticoli.EditCortesiaArticoliClicked, AddressOf CaptureEditCortesiaArticoliClicked
        AddHandler UsrListaArticoli.SettoriClicked, AddressOf CaptureSettoriClicked
        AddHandler UsrListaArticoli.FornitoriAbitualiClicked, AddressOf CaptureFornitoriAbitualiClicked
        AddHandler UsrListaArticoli.ImportazioneDaFileClicked, AddressOf CaptureImportazioneDaFileClicked
        AddHandler UsrListaArticoli.EditPrintTabRicercaClicked, AddressOf CaptureEditPrintTabRicercaClicked
        AddHandler UsrListaArticoli.EditPrintTabVenditaGiacenzeClicked, AddressOf CaptureEditPrintTabVenditaGiacenzeClicked
        AddHandler UsrListaArticoli.EditPrintTabListiniClicked, AddressOf CaptureEditPrintTabListiniClicked
        AddHandler UsrListaArticoli.EditPrintTabScontiClicked, AddressOf CaptureEditPrintTabScontiClicked
        AddHandler UsrListaArticoli.PromozioniArticoliClicked, AddressOf CapturePromozioniClicked
        AddHandler UsrListaArticoli.AggiornamentoWebClicked, AddressOf CaptureAggiornamentoWebClicked
        ' Source of the general settings read by IsEditArticoliEnabled and
        ' IsImportArticoliEnabled.
        oClientPc = New ClientPC(oConnection)
    End Sub
    ''' <summary>
    ''' Opens the generic article search as a maximised print grid with no linked or formatted
    ''' columns and a blank view name. Printing from it goes through
    ''' clsPrintRicercaArticoliProvider.
    ''' </summary>
    Private Sub CaptureEditPrintTabRicercaClicked(ByVal oUsrListaArticoli As usrListaArticoli)

        Dim oListColLinked_ As New SortedList
        Dim oListCols_ As New SortedList

        Dim oFrmArticoli As New frmRicercaArticolo(oConnection, False, 0, 0, "", oListColLinked_, oListCols_, False, False)
        oFrmArticoli.PrintGridArticoliProvider = New clsPrintRicercaArticoliProvider
        oFrmArticoli.WindowState = FormWindowState.Maximized
        oFrmArticoli.ShowDialog()
        oFrmArticoli.Close()
        oFrmArticoli.Dispose()
    End Sub
    ''' <summary>
    ''' Opens the sales and stock view with two linked columns and four numeric formats. "#,##0.00"
    ''' shows 1234.5 as 1,234.50 (separators follow the current culture), "#,##0" shows 1234 as
    ''' 1,234, and "##0" shows 12.6 as 13.
    ''' </summary>
    Private Sub CaptureEditPrintTabVenditaGiacenzeClicked(ByVal oUsrListaArticoli As usrListaArticoli)

        Dim oListColLinked_ As New SortedList
        Dim oListCols_ As New SortedList

        ' Linked columns are passed as names mapped to True. SortedList.Add throws on a repeated
        ' key, so each name may appear only once.
        oListColLinked_.Add("IDANAGRAFICA_MAG", True)
        oListColLinked_.Add("IDCAT_GIACENZA", True)

        'PREZZO
        Dim oItem As New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0.00"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("PREZZO", oItem)

        'PREZZO
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0.00"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("PREZZO_SCONTATO", oItem)


        'QTA
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("QTA", oItem)

        'SCONTO
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "##0"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("PERCENTUALE_SCONTO", oItem)

        ' Opens the V_RICERCA_ARTICOLI_VENDITA view with the column settings above. Printing goes
        ' through the sales provider.
        Dim oFrmArticoli As New frmRicercaArticolo(oConnection, False, 0, -1, "V_RICERCA_ARTICOLI_VENDITA", oListColLinked_, oListCols_, False, False)
        oFrmArticoli.PrintGridArticoliProvider = New clsPrintRicercaVenditaArticoliProvider
        oFrmArticoli.WindowState = FormWindowState.Maximized
        oFrmArticoli.ShowDialog()
        oFrmArticoli.Close()
        oFrmArticoli.Dispose()
    End Sub

#Region " WEB UPDATE "
    ''' <summary>
    ''' Runs the web update only when a provider instance can be created. The warning appears only
    ''' when that check passes and the run then fails. If the check itself fails, nothing is shown.
    ''' </summary>
    Private Sub CaptureAggiornamentoWebClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If CheckAskWebUpdate() Then
            If Not ExecuteWebUpdate() Then
                BoxMsgBox.Message("Aggiornamento web non eseguito.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reports only whether clsWebUpdateDllProvider can build an instance. Any exception counts as
    ''' False, and the instance is thrown away.
    ''' </summary>
    Private Function CheckAskWebUpdate() As Boolean
        Dim lRet As Boolean = False
        Try
            Dim oIWebUpdate As IWebUpdate = clsWebUpdateDllProvider.CreateInstance(oConnection)
            lRet = (Not oIWebUpdate Is Nothing)
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    ''' <summary>
    ''' Builds a second instance and calls UpdateWeb on it. Returns True only when the instance
    ''' exists and UpdateWeb did not throw. Exceptions are swallowed, so the caller only learns that
    ''' the update failed.
    ''' </summary>
    Private Function ExecuteWebUpdate() As Boolean
        Dim lRet As Boolean = False
        Try
            Dim oIWebUpdate As IWebUpdate = clsWebUpdateDllProvider.CreateInstance(oConnection)
            lRet = (Not oIWebUpdate Is Nothing)
            If lRet Then
                oIWebUpdate.UpdateWeb(oConnection)
            End If
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
#End Region

    ''' <summary>
    ''' Promotions need both the edit-articles setting and an operator login for "EDIT_PROMOZIONI".
    ''' The login counts only when the dialog returns OK and an Operatore was set, and the login
    ''' form is disposed before the promotions editor opens.
    ''' </summary>
    Private Sub CapturePromozioniClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            Dim lRetLogin As Boolean = False
            Dim oFrmLoginUserMelnoTia As New frmLoginUserMelnoTia(oConnection, "EDIT_PROMOZIONI")

            lRetLogin = (oFrmLoginUserMelnoTia.ShowDialog() = DialogResult.OK AndAlso Not oFrmLoginUserMelnoTia.Operatore Is Nothing)

            oFrmLoginUserMelnoTia.Close()
            oFrmLoginUserMelnoTia.Dispose()

            If lRetLogin Then
                Dim oFrmPromozioni As New frmPromozioni(oConnection)
                oFrmPromozioni.ShowDialog()
                oFrmPromozioni.Close()
                oFrmPromozioni.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the same discount-link grid as EditLinkArticoliSconti: one linked column per discount
    ''' code, plus an overlay combo for editing selected cells. It then blocks until the dialog
    ''' closes.
    ''' </summary>
    Private Sub CaptureEditPrintTabScontiClicked(ByVal oUsrListaArticoli As usrListaArticoli)

        Dim oListColLinked_ As New SortedList
        Dim oListCols_ As New SortedList

        clsProprietaBase.CheckColsViewScontiArticoli(oConnection)
        Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery("SELECT IDSCONTO FROM CODICI_SCONTO")
        While Not oRecordSet.EOF
            ' Each discount code gives a linked column name. IDSCONTO 7 becomes "SCONTO_7" after
            ' trimming. Two codes that trim to the same text would make SortedList.Add throw.
            oListColLinked_.Add("SCONTO_" & oRecordSet.Fields("IDSCONTO").Value.ToString.Trim, True)
            oRecordSet.MoveNext()
        End While
        oRecordSet.Close()

        ' Stored in the field so that CaptureLinkArtSconti_IdArtsSelectionChange and
        ' CaptureComboScontoPerArticoliChanged can read its selection while it is modal.
        ' CellSelection with CloseOnSelection False lets the user pick many cells without the
        ' dialog closing.
        oFrmArticoliSconti = New frmRicercaArticolo(oConnection, False, 0, -5, "V_ARTICOLI_SCONTI", oListColLinked_, oListCols_, False, False)
        oFrmArticoliSconti.PrintGridArticoliProvider = New clsPrintListiniArticoliProvider
        oFrmArticoliSconti.WindowState = FormWindowState.Maximized
        oFrmArticoliSconti.CellSelection = True
        oFrmArticoliSconti.CloseOnSelection = False

        AddHandler oFrmArticoliSconti.IdArtsSelectionChange, AddressOf CaptureLinkArtSconti_IdArtsSelectionChange
        ' The combo's item texts must match the text written into the grid cells. The selection
        ' handler picks the current item by comparing cell text to these strings, and the change
        ' handler maps them to PERC_MAX codes.
        oComboLinkScontoArticolo = New ComboBox
        oComboLinkScontoArticolo.DropDownStyle = ComboBoxStyle.DropDownList
        oComboLinkScontoArticolo.Name = "comboSCONTO"
        oComboLinkScontoArticolo.Items.Add("DISABILITATO")
        oComboLinkScontoArticolo.Items.Add("ABILITATO")
        oComboLinkScontoArticolo.Items.Add("PERSONALIZZATO")
        oFrmArticoliSconti.Controls.Add(oComboLinkScontoArticolo)
        AddHandler oComboLinkScontoArticolo.SelectedValueChanged, AddressOf CaptureComboScontoPerArticoliChanged

        oFrmArticoliSconti.ShowDialog()
        ' Detached once the dialog has returned, so closing and disposing the form cannot start a
        ' save. The combo is among the form's controls and is disposed with it.
        RemoveHandler oComboLinkScontoArticolo.SelectedValueChanged, AddressOf CaptureComboScontoPerArticoliChanged

        oFrmArticoliSconti.Close()
        oFrmArticoliSconti.Dispose()

    End Sub
    ''' <summary>
    ''' Opens the price-list view with price, cost and VAT columns. Prices and costs use two
    ''' decimals with group separators, and VAT rates use whole numbers.
    ''' </summary>
    Private Sub CaptureEditPrintTabListiniClicked(ByVal oUsrListaArticoli As usrListaArticoli)

        Dim oListColLinked_ As New SortedList
        Dim oListCols_ As New SortedList

        'Prezzo
        Dim oItem As New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0.00"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("PREZZO_IMPONIBILE", oItem)

        'Prezzo
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0.00"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("PREZZO_LORDO", oItem)

        'IVA
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "##0"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("IVA_VENDITA", oItem)

        'Costo
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0.00"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("COSTO_IMPONIBILE", oItem)

        'Costo
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "#,##0.00"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("COSTO_LORDO", oItem)


        'IVA
        oItem = New usrSearchArticolo.clsItemColonna
        oItem.Format = "##0"
        oItem.Align = DataGridViewContentAlignment.MiddleRight
        oListCols_.Add("IVA_ACQUISTO", oItem)

        ' V_ARTICOLI_LISTINI uses the same print provider as the discount grid, so the printout is
        ' titled "Listini".
        Dim oFrmArticoli As New frmRicercaArticolo(oConnection, False, 0, -2, "V_ARTICOLI_LISTINI", oListColLinked_, oListCols_, False, False)
        oFrmArticoli.PrintGridArticoliProvider = New clsPrintListiniArticoliProvider
        oFrmArticoli.WindowState = FormWindowState.Maximized
        oFrmArticoli.ShowDialog()
        oFrmArticoli.Close()
        oFrmArticoli.Dispose()
    End Sub
    Private Sub CaptureListiniClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        Dim oFrmlist As New frmTipoListino(oConnection)
        oFrmlist.ShowDialog()
        oFrmlist.Close()
        oFrmlist.Dispose()
    End Sub
    Private Sub CaptureListiniPeriodoClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        ' Time-based prices need a clicked article (IdArticoloClick above 0). Errors from the
        ' editor are shown to the user.
        If IsEditArticoliEnabled() AndAlso oUsrListaArticoli.IdArticoloClick > 0 Then
            ' Declared outside the Try so the Catch can dispose a form that was built but failed
            ' while showing. If the constructor throws, it is still Nothing.
            Dim oFrmPeriodi As libMultiCalendLISTINO.frmEditPrezziArticolo = Nothing
            Try

                oFrmPeriodi = New libMultiCalendLISTINO.frmEditPrezziArticolo(oConnection, oUsrListaArticoli.IdArticoloClick)
                oFrmPeriodi.TopMost = True
                oFrmPeriodi.ShowDialog()
                oFrmPeriodi.Close()
                oFrmPeriodi.Dispose()
            Catch ex As Exception
                If Not oFrmPeriodi Is Nothing AndAlso Not oFrmPeriodi.IsDisposed Then oFrmPeriodi.Dispose()
                BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Property maintenance menu, gated on the edit-articles setting. The chosen key selects the
    ''' editor. "EXIT", or any key not listed, does nothing.
    ''' </summary>
    Private Sub CaptureProprietaClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            Dim oListMenu As New Collection
            Dim oMenu As New frmBoxMenu

            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Proprietà", "PROPRIETA"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Modelli", "MODELLI"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Proprietà Varianti", "PROPRIETA_VARIANTI"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Modifica proprietà di tutti gli articoli", "PROPRIETA_ARTICOLI"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "EXIT"))

            ' The menu returns the key of the chosen option, not its caption, so the comparisons
            ' below must use the keys added above.
            Dim nKeyChoice As String = oMenu.MsgBoxMenu(True, "Proprietà", "", oListMenu, True, Nothing, Nothing)
            oMenu.Close()
            oMenu.Dispose()

            If nKeyChoice = "PROPRIETA" Then

                ' The same names editor is opened with "ARTICOLI" for article properties and with
                ' "VARIANTI" for variant properties.
                Dim oFrmPro As New frmNomiProprieta(oConnection, "ARTICOLI")
                oFrmPro.ShowDialog()
                oFrmPro.Close()
                oFrmPro.Dispose()
            ElseIf nKeyChoice = "PROPRIETA_VARIANTI" Then
                Dim oFrmPro As New frmNomiProprieta(oConnection, "VARIANTI")
                oFrmPro.ShowDialog()
                oFrmPro.Close()
                oFrmPro.Dispose()
            ElseIf nKeyChoice = "MODELLI" Then
                Dim oFrmPro As New frmNomiModelli(oConnection, "ARTICOLI")
                oFrmPro.ShowDialog()
                oFrmPro.Close()
                oFrmPro.Dispose()
            ElseIf nKeyChoice = "PROPRIETA_ARTICOLI" Then
                ' Opens the grid that edits every property of every active article at once.
                EditProprietaArticoliAll()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Discount maintenance needs the edit-articles setting and an operator login for
    ''' "EDIT_SCONTI". The sub-menu is shown only after a login that returned OK with an Operatore.
    ''' </summary>
    Private Sub CaptureEditCodiciScontoClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            Dim lRet As Boolean = False
            Dim oFrmLoginUserMelnoTia As New frmLoginUserMelnoTia(oConnection, "EDIT_SCONTI")

            lRet = (oFrmLoginUserMelnoTia.ShowDialog() = DialogResult.OK AndAlso Not oFrmLoginUserMelnoTia.Operatore Is Nothing)

            oFrmLoginUserMelnoTia.Close()
            oFrmLoginUserMelnoTia.Dispose()

            If lRet Then
                Dim oListMenu As New Collection
                oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Associazione Articoli e Sconti", "LINK"))
                oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Codifica Sconti", "CODE"))
                oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "EXIT"))

                Dim oMenuFunzioni As New frmBoxMenu
                Dim nKeyChoice As String = oMenuFunzioni.MsgBoxMenu(True, "Funzioni", "Menu:", oListMenu, True, Nothing, Nothing)
                oMenuFunzioni.Close()
                oMenuFunzioni.Dispose()
                If nKeyChoice = "LINK" Then
                    EditLinkArticoliSconti()
                ElseIf nKeyChoice = "CODE" Then
                    EditCodiciSconti()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the discount-link grid on V_ARTICOLI_SCONTI with one linked "SCONTO_&lt;id&gt;"
    ''' column per row in CODICI_SCONTO, then adds the overlay combo. The combo's change handler
    ''' saves immediately, and the handler is detached once the modal dialog returns.
    ''' </summary>
    Private Sub EditLinkArticoliSconti()

        Dim oListColLinked_ As New SortedList
        Dim oListCols_ As New SortedList

        ' Called before the view is opened, so that whatever it prepares for V_ARTICOLI_SCONTI is
        ' in place first.
        clsProprietaBase.CheckColsViewScontiArticoli(oConnection)
        Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery("SELECT IDSCONTO FROM CODICI_SCONTO")
        While Not oRecordSet.EOF
            oListColLinked_.Add("SCONTO_" & oRecordSet.Fields("IDSCONTO").Value.ToString.Trim, True)
            oRecordSet.MoveNext()
        End While
        oRecordSet.Close()

        oFrmArticoliSconti = New frmRicercaArticolo(oConnection, False, 0, -5, "V_ARTICOLI_SCONTI", oListColLinked_, oListCols_, False, False)
        oFrmArticoliSconti.PrintGridArticoliProvider = New clsPrintListiniArticoliProvider
        oFrmArticoliSconti.WindowState = FormWindowState.Maximized
        oFrmArticoliSconti.CellSelection = True
        oFrmArticoliSconti.CloseOnSelection = False

        AddHandler oFrmArticoliSconti.IdArtsSelectionChange, AddressOf CaptureLinkArtSconti_IdArtsSelectionChange
        oComboLinkScontoArticolo = New ComboBox
        oComboLinkScontoArticolo.DropDownStyle = ComboBoxStyle.DropDownList
        oComboLinkScontoArticolo.Name = "comboSCONTO"
        oComboLinkScontoArticolo.Items.Add("DISABILITATO")
        oComboLinkScontoArticolo.Items.Add("ABILITATO")
        oComboLinkScontoArticolo.Items.Add("PERSONALIZZATO")
        oFrmArticoliSconti.Controls.Add(oComboLinkScontoArticolo)
        AddHandler oComboLinkScontoArticolo.SelectedValueChanged, AddressOf CaptureComboScontoPerArticoliChanged

        oFrmArticoliSconti.ShowDialog()
        RemoveHandler oComboLinkScontoArticolo.SelectedValueChanged, AddressOf CaptureComboScontoPerArticoliChanged

        oFrmArticoliSconti.Close()
        oFrmArticoliSconti.Dispose()
    End Sub
    ''' <summary>
    ''' Runs on each change of selected cells. The combo is hidden and disabled first, and it
    ''' reappears only if the selection holds at least one "DES_SCONTO_" cell. The combo's text is
    ''' preset only when every selected discount cell has the same text.
    ''' </summary>
    Private Sub CaptureLinkArtSconti_IdArtsSelectionChange()
        If Not oComboLinkScontoArticolo Is Nothing Then
            oComboLinkScontoArticolo.Visible = False
            oComboLinkScontoArticolo.Enabled = False
        End If
        If Not oFrmArticoliSconti Is Nothing Then
            ' IdArtsSelected maps each article id to a SortedList of clsItemColonna, one per
            ' column. Only entries whose Cell is set belong to the current cell selection.
            If Not oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected Is Nothing AndAlso oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected.Count > 0 AndAlso _
                Not oFrmArticoliSconti.UsrSearchArticoloComponent.CurrentCell Is Nothing Then

                Dim lScontoEditable As Boolean = False
                Dim cScontoEditableValue As String = ""
                Dim cScontoEditableValueEquals As Boolean = False

                Dim Art As DictionaryEntry
                For Each Art In oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected

                    Dim oList As SortedList = CType(Art.Value, SortedList)
                    Dim CodSconto As DictionaryEntry
                    For Each CodSconto In oList
                        Dim oItemColonna As usrSearchArticolo.clsItemColonna = CType(CodSconto.Value, usrSearchArticolo.clsItemColonna)
                        If Not oItemColonna.Cell Is Nothing AndAlso oItemColonna.Nome.StartsWith("DES_SCONTO_") Then
                            lScontoEditable = True
                            ' The first non-blank value is the reference value. A blank reference
                            ' restarts the comparison, so values "", "ABILITATO", "ABILITATO" end
                            ' as equal with "ABILITATO". Values "ABILITATO", "DISABILITATO" end
                            ' unequal.
                            If cScontoEditableValue.Trim = "" Then
                                cScontoEditableValue = oItemColonna.Value.ToString
                                cScontoEditableValueEquals = True
                            Else
                                cScontoEditableValueEquals = cScontoEditableValueEquals AndAlso (cScontoEditableValue = oItemColonna.Value.ToString)
                            End If
                        End If
                    Next
                Next

                ' The combo is still disabled here. Setting SelectedItem raises
                ' SelectedValueChanged, and the save handler ignores it because it needs Enabled,
                ' so presetting the value writes nothing. Enabled is switched on only after
                ' positioning, at the end.
                If lScontoEditable Then
                    If cScontoEditableValueEquals Then
                        oComboLinkScontoArticolo.SelectedItem = cScontoEditableValue
                    Else
                        ' Mixed values leave no item selected, so the user must choose one, and
                        ' that choice is applied to every selected discount cell.
                        oComboLinkScontoArticolo.SelectedItem = Nothing
                    End If
                    ' The cell rectangle is in grid coordinates. It is converted to screen
                    ' coordinates, then into the dialog's client coordinates, so the combo sits
                    ' exactly over the current cell at that cell's size.
                    Dim oRect As Rectangle = oFrmArticoliSconti.UsrSearchArticoloComponent.CurrentCell.DataGridView.GetCellDisplayRectangle(oFrmArticoliSconti.UsrSearchArticoloComponent.CurrentCell.ColumnIndex, oFrmArticoliSconti.UsrSearchArticoloComponent.CurrentCell.RowIndex, False)
                    oComboLinkScontoArticolo.Location = oFrmArticoliSconti.PointToClient(oFrmArticoliSconti.UsrSearchArticoloComponent.CurrentCell.DataGridView.PointToScreen(oRect.Location))
                    oComboLinkScontoArticolo.Size = oRect.Size
                    oComboLinkScontoArticolo.Visible = True
                    oComboLinkScontoArticolo.BringToFront()
                    oComboLinkScontoArticolo.Enabled = True
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies the chosen combo text to every selected discount cell and saves it. The text maps to
    ''' a PERC_MAX code: "ABILITATO" gives -1, "DISABILITATO" gives -2, and any other text, such as
    ''' "PERSONALIZZATO", gives 0. Grid and database are changed together: a failure rolls back the
    ''' transaction and restores the previous cell texts.
    ''' </summary>
    Private Sub CaptureComboScontoPerArticoliChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Enabled check blocks saves while the selection handler is presetting the combo, and
        ' also after the combo has been hidden.
        If Not oFrmArticoliSconti Is Nothing AndAlso Not oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected Is Nothing AndAlso oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected.Count > 0 AndAlso _
                Not oComboLinkScontoArticolo Is Nothing AndAlso oComboLinkScontoArticolo.Enabled AndAlso Not oComboLinkScontoArticolo.SelectedItem Is Nothing Then
            Dim cValue As String = CType(oComboLinkScontoArticolo.SelectedItem, String)
            Dim percMax As Decimal = 0
            If cValue = "ABILITATO" Then
                percMax = -1
            ElseIf cValue = "DISABILITATO" Then
                percMax = -2
            End If

            Dim IdArticolo As Long = 0
            Dim IdSconto As Long = 0
            ' Article id mapped to (discount id mapped to PERC_MAX). Every selected article gets
            ' an entry, even one with no discount cells, so the count is above 0 whenever
            ' something is selected.
            Dim ListToSave As New Dictionary(Of Long, Dictionary(Of Long, Decimal))
            Dim oOldValues As New List(Of KeyValuePair(Of usrSearchArticolo.clsItemColonna, Object))
            Dim Art As DictionaryEntry

            For Each Art In oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected

                IdArticolo = CType(Art.Key, Long)
                If Not ListToSave.ContainsKey(IdArticolo) Then
                    ListToSave.Add(IdArticolo, New Dictionary(Of Long, Decimal))
                End If

                Dim oList As SortedList = CType(Art.Value, SortedList)
                Dim CodSconto As DictionaryEntry
                For Each CodSconto In oList
                    Dim oItemColonna As usrSearchArticolo.clsItemColonna = CType(CodSconto.Value, usrSearchArticolo.clsItemColonna)
                    If Not oItemColonna.Cell Is Nothing AndAlso oItemColonna.Nome.StartsWith("DES_SCONTO_") Then
                        ' The discount id comes from the column name: "DES_SCONTO_12" gives 12.
                        IdSconto = Long.Parse(oItemColonna.Nome.Replace("DES_SCONTO_", ""))

                        ' Grid cells take the new text while the list is built, before the
                        ' database is written, and get their previous text back on rollback.
                        oOldValues.Add(New KeyValuePair(Of usrSearchArticolo.clsItemColonna, Object)(oItemColonna, oItemColonna.Cell.Value))
                        oItemColonna.Cell.Value = cValue

                        ' If the same discount id appears twice for an article, the entry is
                        ' replaced, so each pair is written once.
                        If ListToSave(IdArticolo).ContainsKey(IdSconto) Then
                            ListToSave(IdArticolo).Remove(IdSconto)
                        End If
                        ListToSave(IdArticolo).Add(IdSconto, percMax)
                    End If
                Next

            Next

            Dim lRet As Boolean = False
            If Not ListToSave Is Nothing AndAlso ListToSave.Count > 0 Then
                ' One transaction covers every article and discount in the selection, so a failure
                ' on any pair leaves none of them saved.
                oConnection.BeginTransaction()
                Try

                    For Each itemArt As KeyValuePair(Of Long, Dictionary(Of Long, Decimal)) In ListToSave
                        IdArticolo = itemArt.Key
                        For Each itemSecurity As KeyValuePair(Of Long, Decimal) In itemArt.Value
                            IdSconto = itemSecurity.Key
                            Dim oParametersSearch As New clsParameters
                            With oParametersSearch
                                .Add(":pIDARTICOLO", IdArticolo)
                                .Add(":pIDSCONTO", IdSconto)
                            End With

                            ' Each pair is checked against its current row. If no row exists, a
                            ' row is inserted only for codes -1 or above 0. If a row exists with
                            ' the same PERC_MAX, nothing is written. If the value differs, the row
                            ' is closed, archived and deleted, and then re-inserted only for -1 or
                            ' above 0.
                            Dim cSelectSql As String = "select PERC_MAX from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                            Dim oRecordSearch As IRecordSet = oConnection.ExecuteQuery(cSelectSql, oParametersSearch)
                            If Not oRecordSearch.EOF Then
                                If oRecordSearch.Fields("perc_max").Value <> percMax Then
                                    Dim oParam As New clsParameters
                                    With oParam
                                        .Add(":pIDARTICOLO", IdArticolo)
                                        .Add(":pIDSCONTO", IdSconto)
                                    End With
                                    ' FINE_VALIDITA is stamped before the copy, so the archived
                                    ' row in CODICI_SCONTO_ARTICOLI_ARK carries its end date. The
                                    ' row is then deleted, so the pair keeps at most one active
                                    ' row.
                                    Dim cSQL As String = "update CODICI_SCONTO_ARTICOLI set FINE_VALIDITA = sysdate where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                    oConnection.ExecuteNonQuery(cSQL, oParam, False)

                                    oParam = New clsParameters
                                    With oParam
                                        .Add(":pIDARTICOLO", IdArticolo)
                                        .Add(":pIDSCONTO", IdSconto)
                                    End With
                                    cSQL = "insert into CODICI_SCONTO_ARTICOLI_ARK " & _
                                                   "select IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA " & _
                                                   "from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                    oConnection.ExecuteNonQuery(cSQL, oParam, False)

                                    oParam = New clsParameters
                                    With oParam
                                        .Add(":pIDARTICOLO", IdArticolo)
                                        .Add(":pIDSCONTO", IdSconto)
                                    End With
                                    cSQL = "delete from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                                    oConnection.ExecuteNonQuery(cSQL, oParam, False)

                                    ' With -2 (DISABILITATO) or 0 the pair ends with no active
                                    ' row. Example: an existing -1 changed to DISABILITATO is
                                    ' closed, archived and deleted, and nothing is inserted.
                                    If percMax = -1 OrElse percMax > 0 Then
                                        cSQL = "insert into CODICI_SCONTO_ARTICOLI " & _
                                                "(IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA) " & _
                                                "values  (:pIDARTICOLO, :pIDSCONTO, :pPERC_MAX, sysdate, null)"
                                        oParam = New clsParameters
                                        oParam.Add(":pIDARTICOLO", IdArticolo)
                                        oParam.Add(":pIDSCONTO", IdSconto)
                                        oParam.Add(":pPERC_MAX", percMax)
                                        oConnection.ExecuteNonQuery(cSQL, oParam, False)
                                    End If
                                End If
                            Else
                                ' A new link is stored only for -1 or a positive percentage. It
                                ' opens at sysdate with a null FINE_VALIDITA, meaning still valid.
                                If percMax = -1 OrElse percMax > 0 Then
                                    Dim cSQL As String = "insert into CODICI_SCONTO_ARTICOLI " & _
                                                            "(IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA) " & _
                                                            "values  (:pIDARTICOLO, :pIDSCONTO, :pPERC_MAX, sysdate, null)"

                                    oParametersSearch = New clsParameters
                                    With oParametersSearch
                                        .Add(":pIDARTICOLO", IdArticolo)
                                        .Add(":pIDSCONTO", IdSconto)
                                        .Add(":pPERC_MAX", percMax)
                                    End With
                                    oConnection.ExecuteNonQuery(cSQL, oParametersSearch, False)
                                End If
                            End If
                            oRecordSearch.Close()
                        Next
                    Next
                    lRet = True
                    If lRet Then
                        ' After all writes succeed, the selected discount cells are given the
                        ' chosen text again, walking the same selection as the first pass.
                        For Each Art In oFrmArticoliSconti.UsrSearchArticoloComponent.IdArtsSelected

                            IdArticolo = CType(Art.Key, Long)
                            If Not ListToSave.ContainsKey(IdArticolo) Then
                                ListToSave.Add(IdArticolo, New Dictionary(Of Long, Decimal))
                            End If

                            Dim oList As SortedList = CType(Art.Value, SortedList)
                            Dim CodSconto As DictionaryEntry
                            For Each CodSconto In oList
                                Dim oItemColonna As usrSearchArticolo.clsItemColonna = CType(CodSconto.Value, usrSearchArticolo.clsItemColonna)
                                If Not oItemColonna.Cell Is Nothing AndAlso oItemColonna.Nome.StartsWith("DES_SCONTO_") Then
                                    oItemColonna.Cell.Value = cValue
                                End If
                            Next

                        Next
                    End If
                Catch ex As Exception
                    lRet = False
                Finally
                    ' lRet is True only if the loop finished without an exception, so the commit
                    ' and the rollback are both decided in one place. Old cell texts are restored
                    ' last to first. If a cell was captured twice, the earliest saved text is the
                    ' one it ends with.
                    If lRet Then
                        oConnection.EndTransaction()
                    Else
                        oConnection.RollBack()
                        For nOld As Integer = oOldValues.Count - 1 To 0 Step -1
                            oOldValues(nOld).Key.Cell.Value = oOldValues(nOld).Value
                        Next
                    End If
                End Try
            End If
            ' The combo is hidden after every applied change, whether or not it was saved. It
            ' comes back at the next selection change.
            oComboLinkScontoArticolo.Visible = False
            oComboLinkScontoArticolo.Enabled = False
        End If
    End Sub
    Private Sub EditCodiciSconti()
        Dim oFrm As New frmEditCodiciScontiArticoli(oConnection)
        oFrm.ShowDialog()
        oFrm.Close()
        oFrm.Dispose()
    End Sub
    ''' <summary>
    ''' Menu for article functions, gated on the edit-articles setting. "CODE" opens the function
    ''' codes editor, "LINK" opens the article-to-function links, and any other key closes without
    ''' action.
    ''' </summary>
    Private Sub CaptureEditFunzioniArticoliClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            Dim oListMenu As New Collection

            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Associazione Articoli e Funzioni", "LINK"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Codifica Funzioni", "CODE"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "EXIT"))

            Dim oMenuFunzioni As New frmBoxMenu
            Dim nKeyChoice As String = oMenuFunzioni.MsgBoxMenu(True, "Funzioni", "Menu:", oListMenu, True, Nothing, Nothing)
            oMenuFunzioni.Close()
            oMenuFunzioni.Dispose()

            If nKeyChoice = "CODE" Then
                Dim oFrm As New frmEditCodiciFunzioni(oConnection)
                oFrm.ShowDialog()
                oFrm.Close()
                oFrm.Dispose()
            ElseIf nKeyChoice = "LINK" Then
                Dim oFrm As New frmLinkFunzioniArticoli(oConnection)
                oFrm.ShowDialog()
                oFrm.Close()
                oFrm.Dispose()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Defaults to True and turns False only when the FLG_EDIT_ARTICOLI setting from ClientPC reads
    ''' something other than "ABILITATO". A missing oClientPc or an exception while reading leaves
    ''' it True, so editing stays allowed when the setting cannot be read.
    ''' </summary>
    Private Function IsEditArticoliEnabled() As Boolean
        IsEditArticoliEnabled = True
        Try
            If Not oClientPc Is Nothing Then
                IsEditArticoliEnabled = (oClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_ARTICOLI", "ABILITATO") = "ABILITATO")
            End If
        Catch ex As Exception

        End Try
        Return IsEditArticoliEnabled
    End Function
    ''' <summary>
    ''' Same rule for FLG_EDIT_IMPORT_ARTICOLI. It is used only together with the edit flag, and
    ''' either flag allows the import.
    ''' </summary>
    Private Function IsImportArticoliEnabled() As Boolean
        IsImportArticoliEnabled = True
        Try
            If Not oClientPc Is Nothing Then
                IsImportArticoliEnabled = (oClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_IMPORT_ARTICOLI", "ABILITATO") = "ABILITATO")
            End If
        Catch ex As Exception

        End Try
        Return IsImportArticoliEnabled
    End Function
    Private Sub CaptureArticoloClicked(ByVal IdArticolo As Long)
    End Sub
    ''' <summary>
    ''' Id 0 means a new article. With several dragged pictures, one new-article editor opens per
    ''' picture. With one dropped picture or none, a single editor opens. A non-zero id opens that
    ''' article for editing. Each editor gets the proposed supplier and cost, and a saved result
    ''' reloads the list.
    ''' </summary>
    Private Sub CaptureArticoloSelected(ByVal IdArticolo As Long)
        Dim IdCat As Long = UsrListaArticoli.IdCategoriaSelected
        Dim oFrmEdit As frmEditArticolo = Nothing
        If IsEditArticoliEnabled() Then
            ' New articles get the category currently selected in the list, when it is among the
            ' editor's categories.
            If IdArticolo = 0 Then
                If UsrListaArticoli.PicturesListToDrag.Count > 0 Then
                    Dim ctr As Long = 0
                    Dim numFoto As Long = UsrListaArticoli.PicturesListToDrag.Count
                    ' Pictures are handled one after another. ctr counts the editors opened so
                    ' far, so cancelling the 2nd of 5 asks "(3 di 5)". Cancelling the last one, or
                    ' answering No, ends the loop.
                    For Each Entry As DictionaryEntry In UsrListaArticoli.PicturesListToDrag
                        ctr += 1
                        Dim oPictureBoxToDrag As usrListaArticoli.clsPictureBoxToDrag = CType(Entry.Value, usrListaArticoli.clsPictureBoxToDrag)

                        oFrmEdit = New frmEditArticolo(IdArticolo, oConnection)
                        oFrmEdit.FornitoreProposto = oFornitoreProposto
                        oFrmEdit.CostoLordoProposto = nCostoLordoProposto
                        For Each cat As clsCategoriaArticolo In oFrmEdit.cmbCATEGORIA.Items
                            If cat.IdCategoria = IdCat Then
                                oFrmEdit.cmbCATEGORIA.SelectedItem = cat
                            End If
                        Next
                        ' Descriptions longer than 30 characters are cut: a 45-character picture
                        ' description fills txtDESCR with its first 30 characters.
                        If oPictureBoxToDrag.Description.Length > 30 Then
                            oFrmEdit.txtDESCR.Text = oPictureBoxToDrag.Description.Substring(0, 30)
                        Else
                            oFrmEdit.txtDESCR.Text = oPictureBoxToDrag.Description
                        End If
                        oFrmEdit.Articolo.Image = oPictureBoxToDrag.Image
                        oFrmEdit.pctARTICOLO.Image = oPictureBoxToDrag.Image
                        oFrmEdit.InitUDMStandard()

                        oFrmEdit.TopMost = True
                        If oFrmEdit.ShowDialog() = DialogResult.OK Then
                            oFrmEdit.Close()
                            oFrmEdit.Dispose()
                            UsrListaArticoli.LoadArticoli("", IdArticolo, False)
                            ' After a save, the web-update toolbar button is switched to show
                            ' image and text when clsTastiera.CheckArticoloWEB reports the
                            ' article.
                            If clsTastiera.CheckArticoloWEB(oConnection, IdArticolo) Then
                                UsrListaArticoli.btnAggiornaWeb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                            End If
                        Else
                            oFrmEdit.Close()
                            oFrmEdit.Dispose()
                            If ctr < numFoto Then
                                If BoxMsgBox.Message("Proseguire con gli altri prodotti ? (" & (ctr + 1).ToString.Trim & " di " & numFoto.ToString.Trim & ")", MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton1, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    ' The drag state is cleared after the loop, however it ended, so the same
                    ' pictures are not offered again on the next selection.
                    UsrListaArticoli.PictureBoxDragDrop = Nothing
                    UsrListaArticoli.PicturesListToDrag.Clear()
                Else
                    oFrmEdit = New frmEditArticolo(IdArticolo, oConnection)
                    oFrmEdit.FornitoreProposto = oFornitoreProposto
                    oFrmEdit.CostoLordoProposto = nCostoLordoProposto
                    For Each cat As clsCategoriaArticolo In oFrmEdit.cmbCATEGORIA.Items
                        If cat.IdCategoria = IdCat Then
                            oFrmEdit.cmbCATEGORIA.SelectedItem = cat
                            Exit For
                        End If
                    Next
                    If Not UsrListaArticoli.PictureBoxDragDrop Is Nothing Then
                        If UsrListaArticoli.PictureBoxDragDrop.Description.Length > 30 Then
                            oFrmEdit.txtDESCR.Text = UsrListaArticoli.PictureBoxDragDrop.Description.Substring(0, 30)
                        Else
                            oFrmEdit.txtDESCR.Text = UsrListaArticoli.PictureBoxDragDrop.Description
                        End If
                        oFrmEdit.Articolo.Image = UsrListaArticoli.PictureBoxDragDrop.Image
                        oFrmEdit.pctARTICOLO.Image = UsrListaArticoli.PictureBoxDragDrop.Image
                        ' The single dropped picture is consumed here, so the next new article
                        ' starts without it.
                        UsrListaArticoli.PictureBoxDragDrop = Nothing
                    End If
                    oFrmEdit.InitUDMStandard()
                    If oFrmEdit.ShowDialog() = DialogResult.OK Then
                        UsrListaArticoli.LoadArticoli("", IdArticolo, False)
                        If clsTastiera.CheckArticoloWEB(oConnection, IdArticolo) Then
                            UsrListaArticoli.btnAggiornaWeb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                        End If
                    End If
                    oFrmEdit.Close()
                    oFrmEdit.Dispose()
                End If
            Else
                oFrmEdit = New frmEditArticolo(IdArticolo, oConnection)
                oFrmEdit.FornitoreProposto = oFornitoreProposto
                oFrmEdit.CostoLordoProposto = nCostoLordoProposto
                If oFrmEdit.ShowDialog() = DialogResult.OK Then
                    UsrListaArticoli.LoadArticoli("", IdArticolo, False)
                    If clsTastiera.CheckArticoloWEB(oConnection, IdArticolo) Then
                        UsrListaArticoli.btnAggiornaWeb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    End If
                End If
                oFrmEdit.Close()
                oFrmEdit.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Asks which property-value combinations to create from a model article. For each combination
    ''' it opens a pre-filled copy editor next to a small read-only window listing that
    ''' combination's values. Cancelling an editor asks whether to go on, and answering No stops the
    ''' remaining combinations.
    ''' </summary>
    Private Sub DuplicaArticoloProprieta(ByVal IdArticolo As Long)
        Dim oArtModello As New clsArticolo(IdArticolo, oConnection)

        Dim oListPro As New List(Of clsNomeProprietaBase)
        ' The combination dialog is offered the property names of the model's own properties.
        For Each pro As DictionaryEntry In oArtModello.Proprieta
            oListPro.Add(CType(CType(pro.Value, clsProprietaBase).NomeProprieta, clsNomeProprietaBase))
        Next

        Dim oFrm As New frmCombinazioniProprietaArticolo(oConnection, oListPro, IdArticolo)
        Dim oCombinazioni As Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta)) = Nothing
        If oFrm.ShowDialog() = DialogResult.OK Then
            oCombinazioni = oFrm.CombinazioniApply
        End If
        oFrm.Close()
        oFrm.Dispose()

        If Not oCombinazioni Is Nothing AndAlso oCombinazioni.Count > 0 Then
            Dim oNomeart As String = oArtModello.Descr
            For Each item As KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta)) In oCombinazioni
                ' A borderless tool window with a two-column grid (property, value) that stays
                ' beside the editor for the current combination.
                Dim oFrmBase As New frmBase
                oFrmBase.TopMost = False
                Dim oDataGridView_ As New DataGridView
                oFrmBase.Text = ""
                oFrmBase.Icon = My.Resources.package
                oFrmBase.TextForm = "Combinazione"
                oFrmBase.FormBorderStyle = FormBorderStyle.FixedToolWindow
                oFrmBase.ButtonsFormEnabled = False
                oFrmBase.StartPosition = FormStartPosition.Manual
                oFrmBase.Location = New Point(0, 0)
                Dim oFrm__ As frmEditArticolo = Nothing
                Try
                    oFrmBase.Controls.Add(oDataGridView_)
                    oDataGridView_.BringToFront()
                    oDataGridView_.AllowUserToAddRows = False
                    oDataGridView_.AllowUserToDeleteRows = False
                    oDataGridView_.AllowUserToOrderColumns = False
                    oDataGridView_.AllowUserToResizeColumns = False
                    oDataGridView_.AllowUserToResizeRows = False
                    oDataGridView_.RowHeadersVisible = False

                    Dim oCol_ As DataGridViewTextBoxColumn
                    oCol_ = New DataGridViewTextBoxColumn
                    oCol_.Name = "PROPRIETA"
                    oCol_.HeaderText = "Proprietà"
                    oCol_.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    oDataGridView_.Columns.Add(oCol_)
                    oCol_ = New DataGridViewTextBoxColumn
                    oCol_.Name = "VALORE"
                    oCol_.HeaderText = "Valore"
                    oCol_.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    oDataGridView_.Columns.Add(oCol_)

                    For Each cProp As clsProprietaBase.clsCounterCombinazioniProprieta In item.Value
                        Dim oRow_ As New DataGridViewRow
                        Dim oCel As New DataGridViewTextBoxCell
                        oCel.Value = cProp.NomeProprieta.Descrizione
                        oRow_.Cells.Add(oCel)
                        oCel = New DataGridViewTextBoxCell
                        oCel.Value = cProp.SingleValue.ToString
                        oRow_.Cells.Add(oCel)
                        oDataGridView_.Rows.Add(oRow_)
                    Next

                    ' The window is shown and events are pumped before measuring, so that the
                    ' AllCells auto-size has set real column widths and row heights.
                    oFrmBase.Show()
                    oFrmBase.BringToFront()
                    oFrmBase.Refresh()
                    Application.DoEvents()

                    ' Base size is the 3D border plus one scrollbar in each direction, with 40
                    ' extra pixels of height. Row heights and column widths are added to it, so
                    ' two 22-pixel rows and columns of 80 and 120 add 44 to the height and 200 to
                    ' the width.
                    Dim oSize As New Size(SystemInformation.Border3DSize.Width + SystemInformation.VerticalScrollBarWidth, SystemInformation.Border3DSize.Height + SystemInformation.HorizontalScrollBarHeight + 40)

                    For Each oRow As DataGridViewRow In oDataGridView_.Rows
                        oSize.Height += oRow.Height
                    Next

                    For Each oCol__ As DataGridViewTextBoxColumn In oDataGridView_.Columns
                        oSize.Width += oCol__.Width
                    Next

                    ' The grid is docked only after measuring, so the sums above use its natural
                    ' column widths and not the stretched ones.
                    oDataGridView_.Dock = DockStyle.Fill
                    oDataGridView_.BringToFront()
                    oFrmBase.ClientSize = oSize
                    oFrmBase.Refresh()
                    Application.DoEvents()


                    Dim IdCat As Long = UsrListaArticoli.IdCategoriaSelected
                    oFrm__ = New frmEditArticolo(0, oConnection)
                    oFrm__.FornitoreProposto = oFornitoreProposto
                    oFrm__.CostoLordoProposto = nCostoLordoProposto
                    Dim oListPropertys As New SortedList
                    For Each cProp As clsProprietaBase.clsCounterCombinazioniProprieta In item.Value
                        ' Each value becomes a PROPRIETA_ARTICOLI property keyed by its
                        ' IdProprieta text. A combination that repeats a property id makes
                        ' SortedList.Add throw, and that combination is then skipped by the Catch.
                        Dim oProprieta_ As New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", UsrListaArticoli.IdArticoloToCopy, cProp.NomeProprieta)
                        oProprieta_.Connection = oConnection
                        oProprieta_.StringValue = cProp.SingleValue
                        oListPropertys.Add(oProprieta_.NomeProprieta.IdProprieta.ToString, oProprieta_)
                    Next
                    ' The editor is filled from the list's IdArticoloToCopy, and the combination's
                    ' values replace the copied properties.
                    oFrm__.InitFormFromOtherIdArticolo(UsrListaArticoli.IdArticoloToCopy, oConnection, oListPropertys)
                    For Each cat As clsCategoriaArticolo In oFrm__.cmbCATEGORIA.Items
                        If cat.IdCategoria = IdCat Then
                            oFrm__.cmbCATEGORIA.SelectedItem = cat
                            Exit For
                        End If
                    Next
                    ' Keeps the info window 1 pixel left of the editor, top-aligned, when it first
                    ' shows and whenever it moves. An editor at Left 500 with a 200-pixel info
                    ' window puts the window at Left 299.
                    AddHandler oFrm__.Shown, Sub(sender As Object, e As EventArgs)
                                                 oFrmBase.Location = New Point(oFrm__.Left - oFrmBase.Width - 1, oFrm__.Top)
                                                 oFrmBase.Show()
                                                 oFrmBase.BringToFront()
                                                 oFrmBase.Refresh()
                                                 Application.DoEvents()
                                             End Sub
                    AddHandler oFrm__.LocationChanged, Sub(sender As Object, e As EventArgs)
                                                           oFrmBase.Location = New Point(oFrm__.Left - oFrmBase.Width - 1, oFrm__.Top)
                                                           oFrmBase.Show()
                                                           oFrmBase.BringToFront()
                                                           oFrmBase.Refresh()
                                                           Application.DoEvents()
                                                       End Sub
                    ' A cancelled editor asks whether to continue. Answering No returns at once,
                    ' and the Finally still disposes both windows.
                    If oFrm__.ShowDialog() <> DialogResult.OK Then
                        If BoxMsgBox.MessageQuestion("Proseguire ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then
                            Return
                        End If
                    End If
                    oFrm__.Close()
                    oFrm__.Dispose()
                Catch ex As Exception

                Finally
                    ' Runs on every path, including the early Return and swallowed exceptions, so
                    ' each combination's windows are released before the next one.
                    If Not oFrm__ Is Nothing AndAlso Not oFrm__.IsDisposed Then oFrm__.Dispose()
                    oFrmBase.Close()
                    oFrmBase.Dispose()
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Copies an article. If it has properties, the user can choose the multi-duplication by
    ''' property combinations. Otherwise, or on No, a single editor opens pre-filled from
    ''' IdArticoloToCopy, with the currently selected category.
    ''' </summary>
    Private Sub CaptureArticoloToCopy(ByVal IdArticolo As Long)
        If IsEditArticoliEnabled() Then
            Dim IdCat As Long = UsrListaArticoli.IdCategoriaSelected
            Dim lDupPro As Boolean = False
            Dim oArtCopy As New clsArticolo(IdArticolo, oConnection)
            If oArtCopy.Proprieta IsNot Nothing AndAlso oArtCopy.Proprieta.Count > 0 Then
                lDupPro = (BoxMsgBox.MessageQuestion("Duplicazione multipla modificando solo le proprietà ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            End If
            If lDupPro = False Then
                Dim oFrm As New frmEditArticolo(0, oConnection)
                oFrm.FornitoreProposto = oFornitoreProposto
                oFrm.CostoLordoProposto = nCostoLordoProposto
                oFrm.InitFormFromOtherIdArticolo(UsrListaArticoli.IdArticoloToCopy, oConnection, Nothing)
                For Each cat As clsCategoriaArticolo In oFrm.cmbCATEGORIA.Items
                    If cat.IdCategoria = IdCat Then
                        oFrm.cmbCATEGORIA.SelectedItem = cat
                        Exit For
                    End If
                Next
                If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    UsrListaArticoli.LoadArticoli("", IdArticolo, False)
                End If
                oFrm.Close()
                oFrm.Dispose()
            Else
                DuplicaArticoloProprieta(IdArticolo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Activated fires on every activation. The flag makes InitListaArticoliTypeOfView run only on
    ''' the first one, after the form is visible.
    ''' </summary>
    Private Sub frmMainArticoli_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If (lFirstCativation = False) Then
            lFirstCativation = True
            UsrListaArticoli.InitListaArticoliTypeOfView()
        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult closes the form when it is shown modally, and the caller receives
        ' OK.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnListini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListini.Click
        Dim oFrmMenu As New frmMenuListini(oConnection)
        oFrmMenu.ShowDialog()
        oFrmMenu.Close()
        oFrmMenu.Dispose()
    End Sub

    ''' <summary>
    ''' Prints the search grid. Both barcode columns are rendered as EAN13, the grid is written to a
    ''' temporary PDF with the A4/landscape menu choice, and the file is previewed and then deleted.
    ''' </summary>
    Private Class clsPrintRicercaArticoliProvider
        Implements usrSearchArticolo.IPrintGridArticoliProvider

        Public Sub Print(ByVal oGrid As System.Windows.Forms.DataGridView) Implements usrSearchArticolo.IPrintGridArticoliProvider.Print

            Dim oPrintGrid As New libPrintDocuments.clsPrintDataGridView(oGrid, "Lista Prodotti")
            oPrintGrid.ListBarCodeField.Add("BAR_CODE", "EAN13")
            oPrintGrid.ListBarCodeField.Add("BAR_CODE_FORNITORE", "EAN13")

            Dim cFilePdf As String = libPrintDocuments.clsPdfDocument.GetTemptPdfFileName("ARTICOLI")
            oPrintGrid.PrintToFile(cFilePdf, libPrintDocuments.clsPrintPdfA4orLandscape.MenuA4orLandScape)

            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdf)
            File.Delete(cFilePdf)
        End Sub
    End Class
    ''' <summary>
    ''' Same print steps for the sales grid, with its own title and temporary-file prefix.
    ''' </summary>
    Private Class clsPrintRicercaVenditaArticoliProvider
        Implements usrSearchArticolo.IPrintGridArticoliProvider
        Public Sub Print(ByVal oGrid As System.Windows.Forms.DataGridView) Implements usrSearchArticolo.IPrintGridArticoliProvider.Print

            Dim oPrintGrid As New libPrintDocuments.clsPrintDataGridView(oGrid, "Articoli in vendita")
            oPrintGrid.ListBarCodeField.Add("BAR_CODE", "EAN13")
            oPrintGrid.ListBarCodeField.Add("BAR_CODE_FORNITORE", "EAN13")

            Dim cFilePdf As String = libPrintDocuments.clsPdfDocument.GetTemptPdfFileName("ARTICOLI_VENDITA")
            oPrintGrid.PrintToFile(cFilePdf, libPrintDocuments.clsPrintPdfA4orLandscape.MenuA4orLandScape)

            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdf)
            File.Delete(cFilePdf)

        End Sub
    End Class
    ''' <summary>
    ''' Used by both the price-list grid and the discount grid. The output is titled "Listini".
    ''' </summary>
    Private Class clsPrintListiniArticoliProvider
        Implements usrSearchArticolo.IPrintGridArticoliProvider

        Public Sub Print(ByVal oGrid As System.Windows.Forms.DataGridView) Implements usrSearchArticolo.IPrintGridArticoliProvider.Print

            Dim oPrintGrid As New libPrintDocuments.clsPrintDataGridView(oGrid, "Listini")
            oPrintGrid.ListBarCodeField.Add("BAR_CODE", "EAN13")
            oPrintGrid.ListBarCodeField.Add("BAR_CODE_FORNITORE", "EAN13")
            Dim cFilePdf As String = libPrintDocuments.clsPdfDocument.GetTemptPdfFileName("LISTINI")
            oPrintGrid.PrintToFile(cFilePdf, libPrintDocuments.clsPrintPdfA4orLandscape.MenuA4orLandScape)

            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdf)
            File.Delete(cFilePdf)


        End Sub
    End Class
    ''' <summary>
    ''' Called by the list control through IEditVariantiCategoria. It opens the variants editor for
    ''' a whole category, with no linked article.
    ''' </summary>
    Private Class clsEditVariantiCategoria
        Implements ClassiArticolo.IEditVariantiCategoria

        ''' <summary>
        ''' Its own copy of the connection, because a nested class cannot read the outer form's
        ''' instance fields.
        ''' </summary>
        Dim oConnection As Priradex.Data.IConnection = Nothing
        Dim oFrmVarianti As frmVariantiArticolo = Nothing
        Public Sub New(ByVal Connection As Priradex.Data.IConnection)
            oConnection = Connection
        End Sub
        Public Sub EditVariantiCategoria(ByVal IdCategoria As Long) Implements ClassiArticolo.IEditVariantiCategoria.EditVariantiCategoria
            oFrmVarianti = New frmVariantiArticolo(oConnection)
            oFrmVarianti.ArticoloLink = Nothing
            oFrmVarianti.CategoriaLinked = New clsCategoriaArticolo(IdCategoria, oConnection)
            oFrmVarianti.LoadVariantiCategoria()
            ' ArticoloLink is cleared again after LoadVariantiCategoria, so the dialog opens with
            ' no linked article whatever the load has set.
            oFrmVarianti.ArticoloLink = Nothing
            oFrmVarianti.ShowDialog()
            oFrmVarianti.Close()
            oFrmVarianti.Dispose()
        End Sub

    End Class

#Region " FORNITORI ABITUALI "

    ''' <summary>
    ''' True only when FLG_PROPAGAZIONE is "ABILITATO" and FILIALI_MULTI_MAGAZZINO is not. Any query
    ''' error gives False. No return type is declared, so the Boolean comes back as Object.
    ''' </summary>
    Private Function PropagazioneAbilitata(ByVal oCon As IConnection)
        Dim lRet As Boolean = False
        Try
            Dim oRec As IRecordSet = oCon.ExecuteQuery("select * from proprieta_generali where proprieta = 'FLG_PROPAGAZIONE' and valore = 'ABILITATO'")
            If Not oRec.EOF Then
                oRec.Close()
                oRec = oCon.ExecuteQuery("select * from proprieta_generali where proprieta = 'FILIALI_MULTI_MAGAZZINO' and valore = 'ABILITATO'")
                ' EOF on the second query means no enabled multi-warehouse row exists.
                lRet = (oRec.EOF)
            End If
            oRec.Close()
        Catch ex As Exception
        End Try
        Return lRet
    End Function
    ''' <summary>
    ''' True when a FILIALI_MULTI_MAGAZZINO row with value "ABILITATO" exists. Errors give False.
    ''' </summary>
    Private Function FilialiMultiMagazzino(ByVal oCon As IConnection)
        Dim lRet As Boolean = False
        Try
            Dim oRec As IRecordSet = oCon.ExecuteQuery("select * from proprieta_generali where proprieta = 'FILIALI_MULTI_MAGAZZINO' and valore = 'ABILITATO'")
            If Not oRec.EOF Then
                lRet = True
            End If
            oRec.Close()
        Catch ex As Exception
        End Try
        Return lRet
    End Function

#End Region

    Private Sub CaptureFornitoriAbitualiClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            ' With the two checks combined, the editor opens when propagation is enabled or
            ' multi-warehouse is enabled. Example: both enabled makes the first check False and
            ' the second True, so it opens. The checks use the list control's connection, and the
            ' editor uses this form's.
            If PropagazioneAbilitata(oUsrListaArticoli.Connection) OrElse FilialiMultiMagazzino(oUsrListaArticoli.Connection) Then
                Dim oFrmFornAbituali As New frmEditFornitoriAbituali(oConnection)
                oFrmFornAbituali.ShowDialog()
                oFrmFornAbituali.Close()
                oFrmFornAbituali.Dispose()
            End If
        End If
    End Sub
    Private Sub CaptureImportazioneDaFileClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        ' Either setting allows the import. The list is reloaded after the wizard closes, whatever
        ' happened inside it.
        If IsEditArticoliEnabled() OrElse IsImportArticoliEnabled() Then
            Dim oFrmStart As New ImportazioneGenerica.frmStart(oConnection)
            oFrmStart.TopMost = True
            oFrmStart.ShowDialog()
            oFrmStart.Close()
            oFrmStart.Dispose()
            UsrListaArticoli.InitListaArticoli(oConnection)
        End If
    End Sub
    Private Sub CaptureSettoriClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            Dim oFrmSetOff As New frmEditSettoriInventarioOffline(oConnection)
            oFrmSetOff.ShowDialog()
            oFrmSetOff.Close()
            oFrmSetOff.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Menu for courtesy receipts. Linking is offered only when at least one model exists, and
    ''' otherwise an information message is shown.
    ''' </summary>
    Private Sub CaptureEditCortesiaArticoliClicked(ByVal oUsrListaArticoli As usrListaArticoli)
        If IsEditArticoliEnabled() Then
            Dim oListMenu As New Collection

            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Associazione Articoli e Scontrini di cortesia", "LINK"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Codifica Scontrini di cortesia", "CODE"))
            oListMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "EXIT"))

            Dim oMenuF As New frmBoxMenu
            Dim nKeyChoice As String = oMenuF.MsgBoxMenu(True, "Scontrini di cortesia", "Menu:", oListMenu, True, Nothing, Nothing)
            oMenuF.Close()
            oMenuF.Dispose()
            If nKeyChoice = "CODE" Then
                EditScontriniCortesia()
            ElseIf nKeyChoice = "LINK" Then
                If CheckExistModelliScontriniCortesia() Then
                    LinkScontriniCortesiaArticoli()
                Else
                    BoxMsgBox.Message("Nessun modello Scontrino di cortesia codificato.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End If
            End If
        End If
    End Sub
    Private Sub EditScontriniCortesia()
    End Sub
    ''' <summary>
    ''' COUNT always returns one row. True when that count is above 0, and any error gives False.
    ''' </summary>
    Private Function CheckExistModelliScontriniCortesia() As Boolean
        Dim lRet As Boolean = False
        Try
            Dim oRecord As IRecordSet = oConnection.ExecuteQuery("SELECT NVL(COUNT(*),0) AS NUMERO FROM MODELLI_SCONTRINI_CORTESIA")
            lRet = (Not oRecord.EOF AndAlso Not oRecord.Fields("numero").IsNull AndAlso oRecord.Fields("numero").Value > 0)

            oRecord.Close()
        Catch ex As Exception

        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Loads every courtesy-receipt model, then shows one editable column per model for every
    ''' article, with each cell reading "ABILITATO" or "DISABILITATO". Changed rows are saved in one
    ''' transaction. Any error before the save is swallowed by the outer Try.
    ''' </summary>
    Private Sub LinkScontriniCortesiaArticoli()
        Try
            Dim oListModScontriniCort As New List(Of clsModelloScontrinoCortesia)

            Dim cSql As New System.Text.StringBuilder
            Dim oRecord As IRecordSet = oConnection.ExecuteQuery("SELECT IDCORTESIA, DESCR FROM MODELLI_SCONTRINI_CORTESIA ORDER BY IDCORTESIA")
            While Not oRecord.EOF
                Dim oScontrinoCortesia As New clsModelloScontrinoCortesia(CType(oRecord.Fields("idcortesia").Value, Long), oRecord.Fields("descr").Value.ToString, "")
                ' Contains uses clsModelloScontrinoCortesia's own equality, so what counts as a
                ' repeat depends on that class.
                If Not oListModScontriniCort.Contains(oScontrinoCortesia) Then
                    oListModScontriniCort.Add(oScontrinoCortesia)
                End If
                oRecord.MoveNext()
            End While
            oRecord.Close()
            cSql = New System.Text.StringBuilder
            cSql.Append("SELECT")
            cSql.Append(" ARTICOLI.CATEGORIA,")
            cSql.Append(" ARTICOLI.IDARTICOLO,")
            cSql.Append(" ARTICOLI.DESCRIZIONE_ESTESA AS PRODOTTO")
            For Each oModScontrino As clsModelloScontrinoCortesia In oListModScontriniCort
                ' One DECODE per model. For models 3 and 5 it adds "... AS CORTESIA_3" and "... AS
                ' CORTESIA_5". A missing link pivots to null, NVL turns it into 0, and DECODE
                ' shows 0 as "DISABILITATO" and anything else as "ABILITATO".
                cSql.Append(" , DECODE(NVL(CORTESIA.CORTESIA_#, 0), 0, 'DISABILITATO', 'ABILITATO') AS CORTESIA_#".Replace("#", oModScontrino.IdCortesia.ToString.Trim))
            Next
            cSql.Append(" FROM")
            cSql.Append(" (SELECT CATEGORIA, IDARTICOLO, DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI GROUP BY CATEGORIA, IDARTICOLO, DESCRIZIONE_ESTESA) ARTICOLI,")
            cSql.Append(" (")
            cSql.Append(" SELECT  ")
            cSql.Append(" IDARTICOLO")
            For Each oModScontrino As clsModelloScontrinoCortesia In oListModScontriniCort
                cSql.Append(" , CORTESIA_#".Replace("#", oModScontrino.IdCortesia.ToString.Trim))
            Next
            cSql.Append(" FROM")
            cSql.Append(" (SELECT IDARTICOLO, IDCORTESIA FROM ARTICOLI_SCONTRINI_CORTESIA)")
            ' Builds the PIVOT list "3 AS CORTESIA_3 , 5 AS CORTESIA_5", with a comma only between
            ' items, so each model id becomes its own column in one row per article.
            Dim cListModCortesia As String = ""
            For Each oModScontrino As clsModelloScontrinoCortesia In oListModScontriniCort
                If cListModCortesia.Trim = "" Then
                    cListModCortesia = oModScontrino.IdCortesia.ToString.Trim & " AS CORTESIA_" & oModScontrino.IdCortesia.ToString.Trim
                Else
                    cListModCortesia &= " , " & oModScontrino.IdCortesia.ToString.Trim & " AS CORTESIA_" & oModScontrino.IdCortesia.ToString.Trim
                End If
            Next
            cSql.Append(" PIVOT (MIN(IDCORTESIA) FOR IDCORTESIA IN (#CORTESIA#)) ".Replace("#CORTESIA#", cListModCortesia))
            cSql.Append(" ) CORTESIA")
            cSql.Append(" WHERE")
            ' An Oracle outer join (+), so articles with no courtesy link still appear, with every
            ' model shown as disabled.
            cSql.Append(" ARTICOLI.IDARTICOLO = CORTESIA.IDARTICOLO(+)")
            cSql.Append(" ORDER BY")
            cSql.Append(" ARTICOLI.CATEGORIA,")
            cSql.Append(" ARTICOLI.DESCRIZIONE_ESTESA")

            Dim oGridArtScontriniCortesia As DataTable = oConnection.ExecuteQuery(cSql.ToString)

            Dim oFrmGrid As New frmGridEditDataTable
            oFrmGrid.Title = "Associazione Articoli e Modelli Scontrini di Cortesia"
            ' The grid edits a copy. TableDifference then returns only the rows the user changed,
            ' and only those are written.
            oFrmGrid.Table = oGridArtScontriniCortesia.Copy
            oFrmGrid.AddColumn("CATEGORIA", "Categoria", True)
            oFrmGrid.AddColumn("PRODOTTO", "Prodotto", True)
            Dim listSt As New List(Of Object)
            listSt.Add("ABILITATO")
            listSt.Add("DISABILITATO")
            For Each oScontrinoCortesia As clsModelloScontrinoCortesia In oListModScontriniCort
                ' The model columns are editable with a fixed choice of the two texts. Categoria
                ' and Prodotto are added read-only.
                oFrmGrid.AddColumn("CORTESIA_" & oScontrinoCortesia.IdCortesia.ToString, oScontrinoCortesia.Descr, False, listSt)
            Next

            If oFrmGrid.ShowDialog() = DialogResult.OK Then

                Dim oTable As DataTable = oFrmGrid.TableDifference
                If oTable.Rows.Count > 0 Then
                    Dim oFrmBarAttivita As New frmProgressBar
                    oFrmBarAttivita.MaxValue = oTable.Rows.Count
                    oFrmBarAttivita.Value = 0
                    ' All rows are written in one transaction. An exception rolls back every
                    ' row and is reported to the user.
                    oConnection.BeginTransaction()
                    Try
                        Dim oParam As clsParameters = Nothing
                        For Each oRow As DataRow In oTable.Rows
                            oFrmBarAttivita.Value += 1
                            Dim IdArt As Long = CType(oRow("IDARTICOLO"), Long)
                            For Each oColumn As DataColumn In oTable.Columns
                                ' For each changed row, every model column is reset: the link is
                                ' deleted and re-inserted only when the cell reads "ABILITATO".
                                ' Example: a cell changed to "DISABILITATO" deletes the link and
                                ' inserts nothing.
                                If oColumn.ColumnName.StartsWith("CORTESIA_") Then
                                    Dim IdCortesia As Long = Long.Parse(oColumn.ColumnName.Replace("CORTESIA_", "").Trim)
                                    Dim Value As Object = oRow(oColumn.ColumnName)

                                    cSql = New System.Text.StringBuilder
                                    cSql.Append("DELETE FROM ARTICOLI_SCONTRINI_CORTESIA WHERE IDARTICOLO = :pIDARTICOLO AND IDCORTESIA = :pIDCORTESIA")
                                    oParam = New clsParameters
                                    oParam.Add(":pIDARTICOLO", IdArt)
                                    oParam.Add(":pIDCORTESIA", IdCortesia)
                                    oConnection.ExecuteNonQuery(cSql.ToString, oParam, False)
                                    If Not Value Is Nothing AndAlso Value.ToString = "ABILITATO" Then
                                        cSql = New System.Text.StringBuilder
                                        cSql.Append("INSERT INTO ARTICOLI_SCONTRINI_CORTESIA (IDARTICOLO, IDCORTESIA, DATA_INS) VALUES (:pIDARTICOLO, :pIDCORTESIA, SYSDATE)")
                                        oParam = New clsParameters
                                        oParam.Add(":pIDARTICOLO", IdArt)
                                        oParam.Add(":pIDCORTESIA", IdCortesia)
                                        oConnection.ExecuteNonQuery(cSql.ToString, oParam, False)
                                    End If
                                End If
                            Next

                        Next
                        oConnection.EndTransaction()
                    Catch ex As Exception
                        oConnection.RollBack()
                        BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End Try
                    oFrmBarAttivita.Close()
                    oFrmBarAttivita.Dispose()
                End If

            End If

            oFrmGrid.Close()
            oFrmGrid.Dispose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Bulk editor for the variant property values of one article. Column names come from
    ''' NOMI_PROPRIETA_VARIANTI, and rows are the active variants of IdArticoloFilter. It is Shared,
    ''' so it needs no form instance. Each changed variant is saved in its own transaction, and a
    ''' failure there rolls back and names that variant.
    ''' </summary>
    Public Shared Sub EditProprietaVariantiArticoliAll(ByVal IdArticoloFilter As Long, ByVal oConnection As IConnection)

        Try

            Dim oListNomiPro As New Dictionary(Of String, clsNomeProprietaBase)
            Dim oListValoriPredefiniti As New Dictionary(Of String, List(Of Object))
            Dim oListCols As New Dictionary(Of Long, String)

            Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery("SELECT IDPROPRIETA, NOME_COLONNA FROM NOMI_PROPRIETA_VARIANTI")
            While Not oRecordSet.EOF
                Dim oNomeProprieta As New clsNomeProprietaBase("NOMI_PROPRIETA_VARIANTI", Long.Parse(oRecordSet.Fields("IDPROPRIETA").Value.ToString), oConnection)
                Dim Col As String = oRecordSet.Fields("NOME_COLONNA").Value.ToString
                ' When two property ids share a NOME_COLONNA, only the first is kept, so each grid
                ' column maps to one property.
                If Not oListNomiPro.ContainsKey(Col) Then
                    oListCols.Add(oNomeProprieta.IdProprieta, Col)
                    ' Properties with a non-zero FlagRiproponi get their list of predefined
                    ' values, which is later offered as the column's choices.
                    If oNomeProprieta.FlagRiproponi <> 0 Then
                        oListValoriPredefiniti.Add(Col, clsProprietaBase.GetValoriPredefiniti(oConnection, "PROPRIETA_VARIANTI", oNomeProprieta.IdProprieta, True))
                    End If
                    oListNomiPro.Add(Col, oNomeProprieta)
                End If
                oRecordSet.MoveNext()
            End While
            oRecordSet.Close()

            Dim oArtModello As New clsArticolo(IdArticoloFilter, oConnection)

            Dim cSql As New System.Text.StringBuilder
            cSql = New System.Text.StringBuilder
            cSql.Append("SELECT")
            cSql.Append(" V_ARTICOLI.CATEGORIA,")
            cSql.Append(" V_ARTICOLI.DESCRIZIONE_ESTESA AS PRODOTTO,")
            cSql.Append(" V_PROPRIETA_VARIANTI_ARTICOLI.IDARTICOLO,")
            cSql.Append(" V_PROPRIETA_VARIANTI_ARTICOLI.IDVARIANTE,")
            Dim i As Object = 1
            ' Appends the property columns with a comma after each except the last, so 3 columns
            ' give "A," "B," "C" before FROM.
            For Each Item As KeyValuePair(Of Long, String) In oListCols
                If i = oListCols.Count Then
                    cSql.Append(" V_PROPRIETA_VARIANTI_ARTICOLI." & Item.Value)
                Else
                    cSql.Append(" V_PROPRIETA_VARIANTI_ARTICOLI." & Item.Value & ",")
                End If
                i += 1
            Next
            cSql.Append(" FROM")
            ' Only articles with IDSTATO = 0 are listed, so variants in any other state are left
            ' out of the grid and are never written.
            cSql.Append(" (SELECT DISTINCT R.IDARTICOLO, R.CATEGORIA, R.DESCRIZIONE, R.DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI R, ARTICOLI A WHERE A.IDARTICOLO = R.IDARTICOLO AND A.IDSTATO = 0) V_ARTICOLI,")
            cSql.Append(" V_PROPRIETA_VARIANTI_ARTICOLI")
            cSql.Append(" WHERE")
            cSql.Append(" V_PROPRIETA_VARIANTI_ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ")
            cSql.Append(" V_ARTICOLI.IDARTICOLO = V_PROPRIETA_VARIANTI_ARTICOLI.IDVARIANTE")
            cSql.Append(" ORDER BY")
            cSql.Append(" CATEGORIA, DESCRIZIONE_ESTESA")

            Dim oGridArtAttributi As DataTable = oConnection.ExecuteQuery(cSql.ToString, New clsParameters(":pIDARTICOLO", IdArticoloFilter))

            Dim oFrmGrid As New frmGridEditDataTable
            oFrmGrid.Title = "Proprietà Varianti all'interno di " & oArtModello.Descr
            oFrmGrid.Table = oGridArtAttributi.Copy
            For Each oCol As DataColumn In oFrmGrid.Table.Columns
                If oCol.ColumnName = "CATEGORIA" Then
                    oFrmGrid.AddColumn("CATEGORIA", "Categoria Variante", True)
                ElseIf oCol.ColumnName = "PRODOTTO" Then
                    oFrmGrid.AddColumn("PRODOTTO", "Variante", True)
                ElseIf oCol.ColumnName = "IDARTICOLO" Then
                ElseIf oCol.ColumnName = "IDVARIANTE" Then
                ElseIf oListNomiPro.ContainsKey(oCol.ColumnName) Then
                    ' Uses the same FlagRiproponi as the load above. Columns with predefined
                    ' values become choice columns. IDARTICOLO and IDVARIANTE stay hidden, but
                    ' they remain in the table for the save.
                    If oListNomiPro(oCol.ColumnName).FlagRiproponi Then
                        oFrmGrid.AddColumn(oCol.ColumnName, oListNomiPro(oCol.ColumnName).Descrizione, False, oListValoriPredefiniti(oCol.ColumnName))
                    Else
                        oFrmGrid.AddColumn(oCol.ColumnName, oListNomiPro(oCol.ColumnName).Descrizione, False)
                    End If
                End If
            Next

            ' A Shared method can take only a Shared handler, so this method uses the Shared copy
            ' of the properties print routine.
            AddHandler oFrmGrid.PrintGrid, AddressOf CapturePrintArticoliProprietaSHARED
            If oFrmGrid.ShowDialog() = DialogResult.OK Then

                Dim oTable As DataTable = oFrmGrid.TableDifference
                If oTable.Rows.Count > 0 Then
                    Dim oFrmProgress As New frmProgressBar
                    oFrmProgress.InfoText = "Salvataggio Proprietà..."
                    oFrmProgress.MaxValue = oTable.Rows.Count
                    oFrmProgress.Value = 0
                    oFrmProgress.Show()
                    oFrmProgress.BringToFront()
                    Try

                        Dim oParam As clsParameters = Nothing
                        ' Each changed variant is saved on its own. A failed variant is rolled
                        ' back and reported by id, and the next rows are still saved.
                        For Each oRow As DataRow In oTable.Rows
                            oFrmProgress.Value += 1
                            Dim IdArt As Long = CType(oRow("IDVARIANTE"), Long)
                            oConnection.BeginTransaction()
                            Try
                                For Each oColumn As DataColumn In oTable.Columns
                                    If oListNomiPro.ContainsKey(oColumn.ColumnName) Then
                                        Dim IdProprieta As Object = 0
                                        IdProprieta = oListNomiPro(oColumn.ColumnName).IdProprieta
                                        Dim Value As Object = oRow(oColumn.ColumnName)
                                        ' A blank cell deletes that property value. Any other text
                                        ' is written with an UPDATE, and an INSERT follows when
                                        ' the UPDATE touched no row. Example: a new value on a
                                        ' variant that had none updates 0 rows, so it is inserted.
                                        If Value Is Nothing OrElse Value.ToString.Trim = "" Then
                                            oParam = New clsParameters
                                            oParam.Add(":pIDARTICOLO", IdArticoloFilter)
                                            oParam.Add(":pIDVARIANTE", IdArt)
                                            oParam.Add(":pIDPROPRIETA", IdProprieta)
                                            cSql = New System.Text.StringBuilder
                                            cSql.Append("DELETE FROM PROPRIETA_VARIANTI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDVARIANTE = :pIDVARIANTE  AND IDPROPRIETA = :pIDPROPRIETA")
                                            oConnection.ExecuteNonQuery(cSql.ToString, oParam, False)
                                        Else
                                            oParam = New clsParameters
                                            oParam.Add(":pIDARTICOLO", IdArticoloFilter)
                                            oParam.Add(":pIDVARIANTE", IdArt)
                                            oParam.Add(":pIDPROPRIETA", IdProprieta)
                                            oParam.Add(":pVALORE", Value.ToString)
                                            cSql = New System.Text.StringBuilder
                                            cSql.Append("UPDATE PROPRIETA_VARIANTI_ARTICOLI SET VALORE = :pVALORE WHERE IDARTICOLO = :pIDARTICOLO AND IDVARIANTE = :pIDVARIANTE AND IDPROPRIETA = :pIDPROPRIETA")
                                            If Long.Parse(oConnection.ExecuteNonQuery(cSql.ToString, oParam, False).ToString) = 0 Then
                                                oParam = New clsParameters
                                                oParam.Add(":pIDARTICOLO", IdArticoloFilter)
                                                oParam.Add(":pIDVARIANTE", IdArt)
                                                oParam.Add(":pIDPROPRIETA", IdProprieta)
                                                oParam.Add(":pVALORE", Value.ToString)
                                                cSql = New System.Text.StringBuilder
                                                cSql.Append("INSERT INTO PROPRIETA_VARIANTI_ARTICOLI (IDARTICOLO, IDVARIANTE, IDPROPRIETA, VALORE) VALUES (:pIDARTICOLO, :pIDVARIANTE, :pIDPROPRIETA, :pVALORE)")
                                                oConnection.ExecuteNonQuery(cSql.ToString, oParam, False)
                                            End If
                                        End If
                                    End If
                                Next
                                oConnection.EndTransaction()
                            Catch ex As Exception
                                oConnection.RollBack()
                                BoxMsgBox.Message("Variante " & IdArt.ToString & ": " & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                            End Try
                        Next

                    Catch ex As Exception

                    End Try
                    oFrmProgress.Close()
                End If

            End If

            RemoveHandler oFrmGrid.PrintGrid, AddressOf CapturePrintArticoliProprietaSHARED
            oFrmGrid.Close()
            oFrmGrid.Dispose()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same bulk editor for the properties of all active articles. Here the outer join lists every
    ''' article with IDSTATO = 0, even one with no properties. Failed rows are rolled back without a
    ''' message.
    ''' </summary>
    Public Sub EditProprietaArticoliAll()

        Try

            Dim oListNomiPro As New Dictionary(Of String, clsNomeProprietaBase)
            Dim oListValoriPredefiniti As New Dictionary(Of String, List(Of Object))
            Dim oListCols As New Dictionary(Of Long, String)

            Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery("SELECT IDPROPRIETA, NOME_COLONNA FROM NOMI_PROPRIETA_ARTICOLI")
            While Not oRecordSet.EOF
                Dim oNomeProprieta As New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", Long.Parse(oRecordSet.Fields("IDPROPRIETA").Value.ToString), oConnection)
                Dim Col As String = oRecordSet.Fields("NOME_COLONNA").Value.ToString
                If Not oListNomiPro.ContainsKey(Col) Then
                    oListCols.Add(oNomeProprieta.IdProprieta, Col)
                    If oNomeProprieta.FlagRiproponi <> 0 Then
                        oListValoriPredefiniti.Add(Col, clsProprietaBase.GetValoriPredefiniti(oConnection, "PROPRIETA_ARTICOLI", oNomeProprieta.IdProprieta, True))
                    End If
                    oListNomiPro.Add(Col, oNomeProprieta)
                End If
                oRecordSet.MoveNext()
            End While
            oRecordSet.Close()

            Dim cSql As New System.Text.StringBuilder
            cSql = New System.Text.StringBuilder
            cSql.Append("SELECT")
            cSql.Append(" V_ARTICOLI.CATEGORIA,")
            cSql.Append(" V_ARTICOLI.DESCRIZIONE_ESTESA AS PRODOTTO,")
            cSql.Append(" V_ARTICOLI.IDARTICOLO,")
            Dim i As Object = 1
            For Each Item As KeyValuePair(Of Long, String) In oListCols
                If i = oListCols.Count Then
                    cSql.Append(" V_PROPRIETA_ARTICOLI." & Item.Value)
                Else
                    cSql.Append(" V_PROPRIETA_ARTICOLI." & Item.Value & ",")
                End If
                i += 1
            Next
            cSql.Append(" FROM")
            cSql.Append(" (SELECT DISTINCT R.IDARTICOLO, R.CATEGORIA, R.DESCRIZIONE, R.DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI R, ARTICOLI A WHERE A.IDARTICOLO = R.IDARTICOLO AND A.IDSTATO = 0) V_ARTICOLI,")
            cSql.Append(" V_PROPRIETA_ARTICOLI")
            cSql.Append(" WHERE")
            ' The (+) outer join keeps articles that have no row in V_PROPRIETA_ARTICOLI, so their
            ' property cells start blank and can be filled in.
            cSql.Append(" V_ARTICOLI.IDARTICOLO = V_PROPRIETA_ARTICOLI.IDARTICOLO(+)")
            cSql.Append(" ORDER BY")
            cSql.Append(" CATEGORIA, DESCRIZIONE_ESTESA")

            Dim oGridArtAttributi As DataTable = oConnection.ExecuteQuery(cSql.ToString)

            Dim oFrmGrid As New frmGridEditDataTable
            oFrmGrid.Title = "Proprietà Articoli"
            oFrmGrid.Table = oGridArtAttributi.Copy
            For Each oCol As DataColumn In oFrmGrid.Table.Columns
                If oCol.ColumnName = "CATEGORIA" Then
                    oFrmGrid.AddColumn("CATEGORIA", "Categoria", True)
                ElseIf oCol.ColumnName = "PRODOTTO" Then
                    oFrmGrid.AddColumn("PRODOTTO", "Prodotto", True)
                ElseIf oCol.ColumnName = "IDARTICOLO" Then
                ElseIf oListNomiPro.ContainsKey(oCol.ColumnName) Then
                    If oListNomiPro(oCol.ColumnName).FlagRiproponi Then
                        oFrmGrid.AddColumn(oCol.ColumnName, oListNomiPro(oCol.ColumnName).Descrizione, False, oListValoriPredefiniti(oCol.ColumnName))
                    Else
                        oFrmGrid.AddColumn(oCol.ColumnName, oListNomiPro(oCol.ColumnName).Descrizione, False)
                    End If
                End If
            Next

            AddHandler oFrmGrid.PrintGrid, AddressOf CapturePrintArticoliProprieta
            If oFrmGrid.ShowDialog() = DialogResult.OK Then

                Dim oTable As DataTable = oFrmGrid.TableDifference
                If oTable.Rows.Count > 0 Then
                    Dim oFrmProgress As New frmProgressBar
                    oFrmProgress.InfoText = "Salvataggio Proprietà..."
                    oFrmProgress.MaxValue = oTable.Rows.Count
                    oFrmProgress.Value = 0
                    oFrmProgress.Show()
                    oFrmProgress.BringToFront()
                    Try

                        Dim oParam As clsParameters = Nothing
                        ' One transaction per article. A failing article is rolled back silently,
                        ' and the loop goes on to the next changed row.
                        For Each oRow As DataRow In oTable.Rows
                            oFrmProgress.Value += 1
                            Dim IdArt As Long = CType(oRow("IDARTICOLO"), Long)
                            oConnection.BeginTransaction()
                            Try
                                For Each oColumn As DataColumn In oTable.Columns
                                    If oListNomiPro.ContainsKey(oColumn.ColumnName) Then
                                        Dim IdProprieta As Object = 0
                                        IdProprieta = oListNomiPro(oColumn.ColumnName).IdProprieta
                                        Dim Value As Object = oRow(oColumn.ColumnName)
                                        If Value Is Nothing OrElse Value.ToString.Trim = "" Then
                                            oParam = New clsParameters
                                            oParam.Add(":pIDARTICOLO", IdArt)
                                            oParam.Add(":pIDPROPRIETA", IdProprieta)
                                            cSql = New System.Text.StringBuilder
                                            cSql.Append("DELETE FROM PROPRIETA_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDPROPRIETA = :pIDPROPRIETA")
                                            oConnection.ExecuteNonQuery(cSql.ToString, oParam, False)
                                        Else
                                            oParam = New clsParameters
                                            oParam.Add(":pIDARTICOLO", IdArt)
                                            oParam.Add(":pIDPROPRIETA", IdProprieta)
                                            oParam.Add(":pVALORE", Value.ToString)
                                            cSql = New System.Text.StringBuilder
                                            cSql.Append("UPDATE PROPRIETA_ARTICOLI SET VALORE = :pVALORE WHERE IDARTICOLO = :pIDARTICOLO AND IDPROPRIETA = :pIDPROPRIETA")
                                            ' ExecuteNonQuery's result is read as the affected row
                                            ' count. 0 means no existing value, so the INSERT
                                            ' creates it.
                                            If Long.Parse(oConnection.ExecuteNonQuery(cSql.ToString, oParam, False).ToString) = 0 Then
                                                oParam = New clsParameters
                                                oParam.Add(":pIDARTICOLO", IdArt)
                                                oParam.Add(":pIDPROPRIETA", IdProprieta)
                                                oParam.Add(":pVALORE", Value.ToString)
                                                cSql = New System.Text.StringBuilder
                                                cSql.Append("INSERT INTO PROPRIETA_ARTICOLI (IDARTICOLO, IDPROPRIETA, VALORE) VALUES (:pIDARTICOLO, :pIDPROPRIETA, :pVALORE)")
                                                oConnection.ExecuteNonQuery(cSql.ToString, oParam, False)
                                            End If
                                        End If
                                    End If
                                Next
                                oConnection.EndTransaction()
                            Catch ex As Exception
                                oConnection.RollBack()
                            End Try
                        Next

                    Catch ex As Exception

                    End Try
                    oFrmProgress.Close()
                End If

            End If
            RemoveHandler oFrmGrid.PrintGrid, AddressOf CapturePrintArticoliProprieta
            oFrmGrid.Close()
            oFrmGrid.Dispose()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared print routine for the variant editor. It writes the grid to a temporary
    ''' "ARTICOLI_PROPRIETA" PDF with the A4/landscape menu choice, previews it, then deletes the
    ''' file.
    ''' </summary>
    Private Shared Sub CapturePrintArticoliProprietaSHARED(ByVal oDataGridView As DataGridView)

        Dim oPrint As New libPrintDocuments.clsPrintDataGridView(oDataGridView, "Articoli e Proprietà")

        Dim MyFile As String = libPrintDocuments.clsPdfDocument.GetTemptPdfFileName("ARTICOLI_PROPRIETA")
        oPrint.PrintToFile(MyFile, libPrintDocuments.clsPrintPdfA4orLandscape.MenuA4orLandScape)

        Dim Message As Integer = 0
        libPrintDocuments.clsPdfDocument.PrintPreviewPdf(MyFile)
        If Message = 0 Then
            File.Delete(MyFile)
        End If

    End Sub
    ''' <summary>
    ''' Instance copy of the same print steps, used by EditProprietaArticoliAll.
    ''' </summary>
    Private Sub CapturePrintArticoliProprieta(ByVal oDataGridView As DataGridView)

        Dim oPrint As New libPrintDocuments.clsPrintDataGridView(oDataGridView, "Articoli e Proprietà")

        Dim MyFile As String = libPrintDocuments.clsPdfDocument.GetTemptPdfFileName("ARTICOLI_PROPRIETA")
        oPrint.PrintToFile(MyFile, libPrintDocuments.clsPrintPdfA4orLandscape.MenuA4orLandScape)

        Dim Message As Integer = 0
        libPrintDocuments.clsPdfDocument.PrintPreviewPdf(MyFile)
        If Message = 0 Then
            File.Delete(MyFile)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the list once the form is on screen, after InitListaArticoli in the constructor
    ''' and the first activation's view setup.
    ''' </summary>
    Private Sub frmMainArticoli_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        UsrListaArticoli.RefreshView()
    End Sub
End Class
