' Builds the main cash-register window for one workstation and keyboard layout. Every field is
' first given a known default, then the designer controls are created and the window is sized from
' the keyboard's stored size and screen mode. When the keyboard is larger than the screen, the
' form and its custom controls are scaled down. The workstation properties then decide, in order:
' the allowed payment methods, printer mode, order buttons, the command-file watcher,
' discount-code sets, the prepaid-purse component, card types, generic modules and the e-invoice
' provider. The purse step searches the payment list and may remove an entry from it, so it must
' run after that list is built.
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiGestionePosti
Imports Priradex.Data
Imports System.Text
Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' IdTastiera is used at the start to look up the window size and is stored on the form only in
    ''' the last steps. Operatore may be Nothing, and later steps such as the purse check handle
    ''' that case separately.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal ConnectionName As String, ByVal ClientPc As ClassiInterfaccia.ClientPC, ByVal IdTastiera As Long, Optional ByVal Operatore As clsOperatoreBox = Nothing)
        ' Every field gets a fixed starting value before InitializeComponent, so nothing the
        ' designer code triggers can see a value left over from field initializers.
        nOpacity = 1
        cConnectionName = ""
        oLocalitaSearch = Nothing
        oOperatoreOriginal = Nothing
        lCanChangeOperatore = False
        LayoutSX = False
        lInsertingPrezzoVariabile = False
        oArticoloSelected = Nothing
        lInsertingValorePagamento = False
        oModPagSelected = Nothing
        lPrintDocumentByEmetti = False
        lCheckLastLoginAfterPause = False
        lFirstActivation = True
        lFirstTaglioselected = False
        oStandardPrinter = Nothing
        oIPrinterF = Nothing
        lComFiscaleSempreAperta = False
        oOcxEpson = Nothing
        oKubeEth = Nothing
        oKubeCom = Nothing
        oPrinterNonFiscale = Nothing
        cWindowsPrintername = ""
        cPrintPdfFile = ""
        FirstTimePrint = False
        lPrinterFiscale = False
        lCanShowPrinterError = True
        oFrmWaitLoader = Nothing
        lPaused = False
        oListModPagClientPc = New Collection
        lModPagAuto = False
        nIdTipoListinoDefaultBox = 0
        cDescTipoListinoDefaultBox = ""
        lPrintAncheScontrinoNonFiscale = False
        lCanSaveOrdiniClienteInCassa = False
        lCanSaveOrdiniTavoloInCassa = False
        oBarCodeScanned = New Collection
        lCreatingDocumento = False
        nNumRigaArticoliVarianti = 0
        oBorsellinoCOM = Nothing
        oTimerBorsellinoCOM = Nothing
        oModPagBorsellinoCOM = Nothing
        cLastIdTesseraBorsellino = ""
        lPagatoConBorsellino = False
        lHandlerTimerBorsellino = False
        lAssigningScontiBorsellino = False
        oCouponDocProssimoScontrino = Nothing
        oPreferiti = New SortedList
        oArticoliPreferiti = New SortedList
        ListaCoupon = New SortedList
        oLastCouponSelected = Nothing
        cComPortDisplayNonFiscale = "-1"
        cModelloDisplayNonFiscale = "-1"
        cExecuteArticoloPressedError = ""
        cAggiungiRigaDocumentoError = ""
        lStampaUltimoScontrinoOK = True
        nLastDocumentoID = 0
        nLastDocumentoValorePagatoCash = 0
        nIdTransactionPagamentoBorsellino = 0
        dDataUpdateListinoVendita = Date.MinValue
        ' This empty card-type set is replaced later by one loaded from the database, so it only
        ' matters if that later constructor call fails.
        oTipiCards = New ClassiArticolo.ClassiArticoli.clsTipiCards()
        oBadgeReaderCom = Nothing
        oDelegateBadgeReaderComDataReceived = Nothing
        lCheckExistTableBadgeReaderCom = True
        lExistTableBadgeReaderCom = False
        oTipoCardWaitInsert = Nothing
        oCashDrawer = Nothing
        ' Both timers get a 1000 ms interval here but are not started, because a
        ' System.Timers.Timer starts disabled.
        oTimerPausaAutomatica = New System.Timers.Timer(1000)
        nSecondiPausaAutomatica = 0
        ' The idle period for the automatic pause is counted from the moment the form is built.
        dLastActionPausaAutomatica = Now
        oTimerObiettivi = New System.Timers.Timer(1000)
        oModPagProviderUsed = Nothing
        oListModPagProvidersUsed = New Dictionary(Of String, ClassiArticolo.ClassiArticoli.IModPagProvider)
        oListCodiciScontoPagamenti = New SortedList
        oListCodiciScontoCards = New SortedList
        oCodiceScontoManuale = Nothing
        oModelloSconto = Nothing
        oTipoDocumentoAutomatico = Nothing
        oClienteAutomatico = Nothing
        oFrmWaitAnnulloScontrino = Nothing
        nTypeViewCalculatorPushPop = usrCalculator.DefTypeCalcView.Normal
        lCatGiacenza_ABILITATO = False
        nCatGiacenza_VENDITA = 0
        nCatGiacenza_RESI = 0
        lCatGiacenza_SCARICO_VENDITE = False
        lCatGiacenza_SCARICO_CHECK = False
        lScontrinoUnaRigaUnaQuantita = False
        lModalitaChiosco = False
        oVenditoreCorrente = Nothing
        nTotRestoCoupon = 0
        oTaxFreeProvider = Nothing
        lStampaConTaxFree = False
        lSplitPayment = False
        ' Collections are created empty rather than left as Nothing, so later code can add to them
        ' or loop over them without a null check.
        oListFunzioniTastieraExternDocumento = New List(Of ClassiArticolo.ClassiArticoli.IFunzioneTastieraExternal)
        lAppendingTicketo = False
        oListTicketo = New Dictionary(Of String, libTicketoEvolution.EvoRequestTicketo)
        lObiettiviGiornalieri = False
        oListScontriniResumed = New List(Of Long)
        lVenditaAlCostoInternal = False
        lRichiediPrezzoPerOgniArticoloInternal = False
        oPromoValidator = Nothing
        oDescrizioniIntegrativeDocumenti = New Dictionary(Of Long, List(Of ClassiArticolo.ClassiArticoli.clsDescrizioneIntegrativaDocumento))
        lWriteDetailsOnCinema = False
        lArticoliCinema = False
        lEmissioneCinema = False
        aIdArticoloCinema = New SortedList
        oRichiestaCinema = Nothing
        oListaRichiesteCinema = New SortedList
        lRichiestaCinemaUnaVenditaUnoScontrino = False
        lRichiestaCinemaStampaDatiEvento = True
        oNcrBseArticoliCinema = New SortedList
        nLastIdOperazDetailsCinema = 0
        nIdTransactionUnita = 0
        nLastIdTransUnitaCalcTotale = 0
        lCreatedDocumentoDaOrdineInCassa = False
        FatturaElettronicaProvider = Nothing
        oItemCheckFatturaElettronicaSent = Nothing
        IdExpEF_Documento = 0
        oFactorForm = New SizeF
        nBarCodeMode = DefEnumBarCodeMode.Disabilitato
        lCanOpenFormOrdini = False
        lOrdiniClicked = False
        dStartMessageTime = Date.MinValue
        cMessaggioBenvenutoDisplay = ""
        nPosScrollMessage = 1
        cLastMessageDisplay = ""
        dLastUpdateMessageDisplay = Date.MinValue
        nMessageFastScrollSeconds = 400
        dStartTimerResto = Date.MinValue
        nSecondRimaniPagatoResto = 10
        IdPrintScontrino = 0
        IdPrintScontrinoNonFiscale = 0
        IdPrintRicevuta = 0
        IdPrintFattura = 0
        cSESSION_ID_GIACENZA = ""
        oQueueExternDoc = New Queue
        oQueueExternDocResponse = New Queue
        oExternDoc = Nothing
        ' This is a fresh lock object for each form instance, so two forms never share the lock.
        oSyncLockObjectExternProcess = New Object
        lEmissioneAutomaticaInCorso = False
        lEmissioneAutomaticaTerminata = False
        ReflectorStatus = ClassiArticolo.mdlBaseClasses.ReflectorStatusDef.InAttesa
        lReflectorDESCRIPTIONS = False
        lReflectorDISCOUNT_VALUE = False
        lReflectorDISCOUNT_DESCRIPTION = False
        lRichiestaCinemaInCorso = False
        lRichiestaCinemaATM = False
        lRichiestaCinemaATM_MANUALE = False
        lErrorCinemaATM = False
        lAllIdVendCalendZero = False
        oFrmTotale = Nothing
        lRichiestaCinemaPagaBorsellino = False
        LastLocationTotaleDaPagareGarmeRio = New Point
        lRichiestaNcrBse = False
        nIdModPagRichiestaCinema = 0
        lRichiestaAbbonamento = False
        cRichiestaCinemaModPagCodExtern = ""
        lHandlerEventiDocumentoAdded = False
        oListaCodiciScontoDescPerStampa = New Dictionary(Of Long, String)
        lBorsellinoEvBoxInUsoesclusivo = False
        oListaExternlDllCodiciSconto = New Dictionary(Of String, KeyValuePair(Of Long, Long))
        oPanelMenuTopControlsStates = New SortedList

        InitializeComponent()

        ' The connection name stays empty until this point and is later passed to
        ' GetConnessioneCinema when the command-file settings are read.
        cConnectionName = ConnectionName
        ' SystemEvents.SessionEnding is a static Windows event, so CaptureSessionEnding is called
        ' when the user logs off or the system shuts down while this form exists.
        AddHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf CaptureSessionEnding
        ClassiArticolo.ClassiArticoli.clsSingletonCollection.Reset()
        ' The wait cursor stays on for the whole setup and is switched off only in the last line
        ' of the constructor.
        Me.UseWaitCursor = True
        oConnection = Connection
        oClientPc = ClientPc
        ' The title is the translated word for the till, two spaces, and the workstation
        ' description.
        TextForm = ClassiInterfaccia.clsCulturMessages.Translate("Cassa") & "  " & Me.ClientPC.Descr
        ' The shared stop flag is cleared before the keyboard starts loading, so its threads are
        ' not told to stop at once.
        ClassiArticolo.clsStopThreadTastiera.StopThreads = False
        btnOrdini.Enabled = False

        ' Dimensioni e modalita' di visualizzazione della tastiera
        Dim oSizeTastiera As Size
        oSizeTastiera = New Size
        Dim nScreenMode As ClassiArticolo.clsTastiera.DefScreenMode
        ' The size and mode are read back from oSizeTastiera and nScreenMode. If either dimension
        ' is still 0 after the call, the outer Else sizes the window from the screen instead.
        GetModeSizeTastiera(IdTastiera, oSizeTastiera, nScreenMode)
        Dim lScale As Boolean = False
        Dim oScaleFactor As SizeF
        Dim lScaleForm As Boolean = False
        ' Both dimensions must be positive, and And evaluates both sides. A size of 0 by 768, for
        ' example, falls through to the screen-based sizing.
        If oSizeTastiera.Width > 0 And oSizeTastiera.Height > 0 Then
            Select Case nScreenMode
                Case ClassiArticolo.clsTastiera.DefScreenMode.Normal
                    ' With HIDE_WINDOWS_BAR set to ABILITATO, the form is locked to the full
                    ' screen bounds with Normal state, so it covers the whole screen. Any other
                    ' value just maximizes the window.
                    If ClientPc.GetProprieta("HIDE_WINDOWS_BAR", "") = "ABILITATO" Then
                        Me.WindowState = FormWindowState.Normal
                        Dim oSizeScreen As New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
                        Me.MinimumSize = New Size(oSizeScreen)
                        Me.MaximumSize = New Size(oSizeScreen)
                        Me.Size = New Size(oSizeScreen)
                    Else
                        Me.WindowState = FormWindowState.Maximized
                    End If
                ' Exact mode locks the window to the keyboard's stored size whatever the screen
                ' is, and nothing is rescaled.
                Case ClassiArticolo.clsTastiera.DefScreenMode.Exact
                    Dim oSizeFixed As Size = oSizeTastiera
                    Me.MinimumSize = New Size(oSizeFixed)
                    Me.MaximumSize = New Size(oSizeFixed)
                    Me.Size = New Size(oSizeFixed)
                    Me.WindowState = FormWindowState.Normal
                ' Proportional mode compares the keyboard size with the screen on both axes. If
                ' one axis is larger and the other is smaller or equal, no branch matches, and the
                ' designer's size and state stay.
                Case ClassiArticolo.clsTastiera.DefScreenMode.Proportional
                    Dim oSizeScreen As New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
                    If oSizeTastiera.Width = oSizeScreen.Width AndAlso oSizeTastiera.Height = oSizeScreen.Height Then
                        Me.MinimumSize = New Size(oSizeTastiera)
                        Me.MaximumSize = New Size(oSizeTastiera)
                        Me.Size = New Size(oSizeTastiera)
                        Me.WindowState = FormWindowState.Normal
                    ElseIf oSizeTastiera.Width > oSizeScreen.Width AndAlso oSizeTastiera.Height > oSizeScreen.Height Then
                        Me.MinimumSize = New Size(oSizeTastiera)
                        Me.MaximumSize = New Size(oSizeTastiera)
                        Me.Size = New Size(oSizeTastiera)
                        Me.WindowState = FormWindowState.Normal
                        lScale = True
                        oScaleFactor = New SizeF(CSng(oSizeScreen.Width / oSizeTastiera.Width), CSng(oSizeScreen.Height / oSizeTastiera.Height))
                        lScaleForm = True
                    ElseIf oSizeTastiera.Width < oSizeScreen.Width AndAlso oSizeTastiera.Height < oSizeScreen.Height Then
                        Me.MinimumSize = New Size(oSizeTastiera)
                        Me.MaximumSize = New Size(oSizeTastiera)
                        Me.Size = New Size(oSizeTastiera)
                        Me.WindowState = FormWindowState.Normal
                        oScaleFactor = New SizeF(CSng(oSizeTastiera.Width / oSizeScreen.Width), CSng(oSizeTastiera.Height / oSizeScreen.Height))
                    End If
            End Select
        Else
            If ClientPc.GetProprieta("HIDE_WINDOWS_BAR", "") = "ABILITATO" Then
                Me.WindowState = FormWindowState.Normal
                Dim oSizeScreen As New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
                Me.MinimumSize = New Size(oSizeScreen)
                Me.MaximumSize = New Size(oSizeScreen)
                Me.Size = New Size(oSizeScreen)
            Else
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

        ' Layout and event wiring run after the window size is fixed and before any scaling factor
        ' is applied to the controls.
        InitLayoutBoxForm()
        InitEventHandler()

        ' The custom box controls take the factor through their own ScaleFactor property. Me.Scale
        ' then resizes the form and its standard child controls by the same factor.
        If lScale Then
            oFactorForm = oScaleFactor
            usrTastieraBox.ScaleFactor = oScaleFactor
            usrCALC.ScaleFactor = oScaleFactor
            btnEMETTI.ScaleFactor = oScaleFactor
            lblResto.ScaleFactor = oScaleFactor
            lblLastPag.ScaleFactor = oScaleFactor
            lblLastImporto.ScaleFactor = oScaleFactor
            If lScaleForm Then
                Me.Scale(oScaleFactor)
            End If
            Try
                ' Each menu control is cast on its own inside the inner Try, so a control that is
                ' not a clsBoxButton is skipped and the remaining buttons still get the factor.
                For Each oControl As Control In panelMenuTop.Controls
                    Try
                        CType(oControl, ClassiInterfaccia.clsBoxButton).ScaleFactor = oScaleFactor
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
            If Not lScaleForm Then
            Try
                For Each oControl As Control In Me.Controls
                    oControl.Scale(oScaleFactor)
                Next
            Catch ex As Exception
            End Try
            End If
            Try
                ' The loop variable is typed as clsLabel. An element that is not a clsLabel fails
                ' during the enumeration itself, and the outer Try then ends the loop for this
                ' panel.
                For Each oLabel As ClassiInterfaccia.clsLabel In PanelUltimoScontrino.Controls
                    Try
                        oLabel.ScaleFactor = oScaleFactor
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
            Try
                For Each oLabel As ClassiInterfaccia.clsLabel In pnlPagato.Controls
                    Try
                        oLabel.ScaleFactor = oScaleFactor
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
            Try
                For Each oLabel As ClassiInterfaccia.clsLabel In pnlResto.Controls
                    Try
                        oLabel.ScaleFactor = oScaleFactor
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
            usrViewScontrino.ScaleFactor = oScaleFactor
        End If

        ' Modalita' di pagamento previste per la postazione
        oListModPagClientPc.Clear()
        Try
            ' The property can hold a comma list of ids, a single id, 0 for every method, or -1
            ' for automatic selection. An empty value leaves the list empty.
            Dim cModPagPreviste As String = oClientPc.GetProprieta("MODALITA_PAGAMENTO_PREVISTE", "").Trim()
            If cModPagPreviste <> "" Then
                ' For example, "3, 5,3" adds 3 under key "3" and 5 under key "5". The last "3" is
                ' then skipped because the trimmed key already exists.
                If cModPagPreviste.Contains(",") Then
                    Dim aModPag() As String = cModPagPreviste.Split(","c)
                    For Each cModPag As String In aModPag
                        If IsNumeric(cModPag) AndAlso Not oListModPagClientPc.Contains(cModPag.Trim()) Then
                            ' A repeated id in the list is added only once.
                            ' Entries that are not numeric are skipped without a message.
                            oListModPagClientPc.Add(CLng(cModPag), cModPag.Trim())
                        End If
                    Next
                ElseIf IsNumeric(cModPagPreviste) Then
                    ' With 0, every row of mod_pag is added in ascending id order. That order also
                    ' decides which purse-capable method is found first further down.
                    If CLng(cModPagPreviste) = 0 Then
                        Dim cSql As Object = "select * from mod_pag order by idmod_pag"
                        Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(CStr(cSql))
                        While Not oRs.EOF
                            If Not oListModPagClientPc.Contains(oRs.Fields("idmod_pag").Value.ToString()) Then
                                oListModPagClientPc.Add(oRs.Fields("idmod_pag").Value, oRs.Fields("idmod_pag").Value.ToString())
                            End If
                            oRs.MoveNext()
                        End While
                        oRs.Close()
                    ElseIf CLng(cModPagPreviste) = -1 Then
                        lModPagAuto = True
                        Dim cSqlMin As String = "SELECT MIN(IDMOD_PAG) AS IDMOD_PAG FROM MOD_PAG WHERE TIPO='C'"
                        Dim oRsMin As IRecordSet = Me.Connection.ExecuteQuery(cSqlMin)
                        If Not oRsMin.EOF AndAlso Not oRsMin.Fields("idmod_pag").IsNull Then
                            Dim cIdModPag As String = oRsMin.Fields("idmod_pag").Value.ToString()
                            If Not oListModPagClientPc.Contains(cIdModPag) Then
                                oListModPagClientPc.Add(CLng(cIdModPag), cIdModPag)
                            End If
                        Else
                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Nessuna modalità di pagamento prevista per questa postazione.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                        oRsMin.Close()
                    ElseIf Not oListModPagClientPc.Contains(cModPagPreviste) Then
                        oListModPagClientPc.Add(CLng(cModPagPreviste), cModPagPreviste)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' A printer id of 0 for receipts marks the workstation as having no fiscal printer. Any
        ' other value, negative ones included, marks it as fiscal.
        If Me.ClientPC.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.SCONTRINO) = 0 Then
            lPrinterFiscale = False
        Else
            lPrinterFiscale = True
        End If

        ' The operator passed in, possibly Nothing, is kept separately in oOperatoreOriginal, next
        ' to the current Operatore.
        Me.Operatore = Operatore
        oOperatoreOriginal = Operatore
        lCanChangeOperatore = True
        btnPausa.Enabled = True
        btnPausa.Visible = True
        ' The pause panel is centred using the form's final size. For example, a width of 1025
        ' with a 400-wide panel gives 625/2 = 312.5, which CInt rounds to the even 312.
        pnlRestartPausa.Left = CInt((Me.Width - pnlRestartPausa.Width) / 2)
        pnlRestartPausa.Top = CInt((Me.Height - pnlRestartPausa.Height) / 2)
        pnlRestartPausa.Visible = False

        ' The session timer runs only when the workstation has an open session.
        If Me.ClientPC.Sessione IsNot Nothing Then
            TimerSessione.Enabled = True
            TimerSessione.Start()
        End If

        ' Each flag is set only by the exact text ABILITATO. A missing property gives "" or
        ' DISABILITATO, and both turn the feature off.
        lCanSaveOrdiniClienteInCassa = (Me.ClientPC.GetProprieta("ORDINI_CLIENTE_IN_CASSA", "") = "ABILITATO")
        lCanSaveOrdiniTavoloInCassa = (Me.ClientPC.GetProprieta("ORDINI_TAVOLO_IN_CASSA", "") = "ABILITATO")
        lComFiscaleSempreAperta = (Me.ClientPC.GetProprieta("COM_FISCALE_SEMPRE_APERTA", "DISABILITATO") = "ABILITATO")
        ' The subtotal button is needed whenever either kind of order can be saved at the till.
        If lCanSaveOrdiniClienteInCassa OrElse lCanSaveOrdiniTavoloInCassa Then
            btnEmiSubTotale.Visible = True
        Else
            btnEmiSubTotale.Visible = False
        End If

        FirstTimePrint = True
        AddHandler usrTastieraBox.TastieraNodesLoaded, AddressOf CaptureNodesLoaded
        AddHandler usrTastieraBox.TastieraNodeImagesLoaded, AddressOf CaptureNodeImagesLoaded

        ' The cinema items are loaded only for a positive cinema id, while
        ' InitWriteDetailsOnCinema is always called.
        If Me.ClientPC IsNot Nothing AndAlso Me.ClientPC.ClientIdCinema > 0 Then
            InitArticoliCinema()
        End If
        InitWriteDetailsOnCinema()

        ' File di comunicazione con il cinema
        If Me.ClientPC IsNot Nothing AndAlso Me.ClientPC.ClientIdCinema > 0 Then
            Dim cSqlCinema As Object = ""
            Dim oRsCinema As IRecordSet
            Dim cErroreCinema As String
            Try
                cSqlCinema = "select nvl(value,'') as value from PROPERTY_CASSE where PROPERTY = 'EVO_COMUNICATION_FILE' and IDCASSA = " & Me.ClientPC.ClientIdCinema.ToString()
                cErroreCinema = ""
                oRsCinema = GetConnessioneCinema(cErroreCinema, cConnectionName).ExecuteQuery(CStr(cSqlCinema))
                If Not oRsCinema.EOF AndAlso Not oRsCinema.Fields("value").IsNull Then
                    ' A row with a non-null value sets the filter. With no row, a null value or
                    ' any error, the filter falls back to RICHIESTA_COMANDO.TXT.
                    FileSystemWatcherCommand.Filter = oRsCinema.Fields("value").Value.ToString()
                Else
                    FileSystemWatcherCommand.Filter = "RICHIESTA_COMANDO.TXT"
                End If
                oRsCinema.Close()
            Catch ex As Exception
                FileSystemWatcherCommand.Filter = "RICHIESTA_COMANDO.TXT"
            End Try
            Try
                cSqlCinema = "select nvl(value,'') as value from PROPERTY_CASSE where PROPERTY = 'EVO_COMUNICATION_FILE_ROUTE' and IDCASSA = " & Me.ClientPC.ClientIdCinema.ToString()
                cErroreCinema = ""
                oRsCinema = GetConnessioneCinema(cErroreCinema, cConnectionName).ExecuteQuery(CStr(cSqlCinema))
                If Not oRsCinema.EOF AndAlso Not oRsCinema.Fields("value").IsNull Then
                    ' Setting FileSystemWatcher.Path to a folder that does not exist throws, so
                    ' the Catch below also covers a bad folder stored in the database.
                    FileSystemWatcherCommand.Path = oRsCinema.Fields("value").Value.ToString()
                Else
                    FileSystemWatcherCommand.Path = My.Application.Info.DirectoryPath
                End If
                oRsCinema.Close()
            Catch ex As Exception
                FileSystemWatcherCommand.Path = My.Application.Info.DirectoryPath
            End Try
            ' Events are enabled only after both Filter and Path are set, so the watcher never
            ' watches with a partial setup.
            FileSystemWatcherCommand.EnableRaisingEvents = True
        Else
            ' Workstations without a cinema id always watch the default file in the application
            ' folder.
            FileSystemWatcherCommand.Filter = "RICHIESTA_COMANDO.TXT"
            FileSystemWatcherCommand.Path = My.Application.Info.DirectoryPath
            FileSystemWatcherCommand.EnableRaisingEvents = True
        End If

        InitPreferiti()

        ' Codici sconto legati alle modalita' di pagamento
        Try
            Dim oSqlPagamenti As New StringBuilder
            ' Only positive discount ids are selected. Each one is stored as a key with the value
            ' True, so the SortedList works as a lookup set.
            oSqlPagamenti.Append("select idsconto from mod_pag where nvl(idsconto,0) > 0")
            Dim oRsPagamenti As IRecordSet = Me.Connection.ExecuteQuery(oSqlPagamenti.ToString())
            ' An error on any row leaves the ids read so far loaded and skips the rest.
            While Not oRsPagamenti.EOF
                ' An idsconto already loaded for another payment method is skipped.
                Dim nIdScontoPag As Long = Long.Parse(oRsPagamenti.Fields("idsconto").Value.ToString())
                If Not oListCodiciScontoPagamenti.ContainsKey(nIdScontoPag) Then
                    oListCodiciScontoPagamenti.Add(nIdScontoPag, True)
                End If
                oRsPagamenti.MoveNext()
            End While
            oRsPagamenti.Close()
        Catch ex As Exception
        End Try

        ' Codici sconto legati ai tipi card
        Try
            Dim oSqlCards As New StringBuilder
            oSqlCards.Append("select idsconto from tipi_card where nvl(idsconto,0) > 0")
            Dim oRsCards As IRecordSet = Me.Connection.ExecuteQuery(oSqlCards.ToString())
            While Not oRsCards.EOF
                ' Same rule as for payment methods: a repeated idsconto across card types is
                ' skipped.
                Dim nIdScontoCard As Long = Long.Parse(oRsCards.Fields("idsconto").Value.ToString())
                If Not oListCodiciScontoCards.ContainsKey(nIdScontoCard) Then
                    oListCodiciScontoCards.Add(nIdScontoCard, True)
                End If
                oRsCards.MoveNext()
            End While
            oRsCards.Close()
        Catch ex As Exception
        End Try

        ' Borsellino
        Try
            oModPagBorsellinoCOM = Nothing
            ' The first method in list order that is both prepaid and purse-based is chosen. If
            ' none matches, oModPagBorsellinoCOM stays Nothing and the purse setup is skipped.
            For Each nIdModPag As Long In oListModPagClientPc
                Dim oModPag As New ClassiArticolo.ClassiArticoli.clsModPag(nIdModPag, oConnection, False)
                If oModPag.IsPrepagato AndAlso oModPag.Borsellino Then
                    oModPagBorsellinoCOM = oModPag
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        If oModPagBorsellinoCOM IsNot Nothing Then
            Try
                ' The COM component is kept only if IsUsable returns the text TRUE. The check uses
                ' the operator id, or "0" when there is no operator.
                oBorsellinoCOM = New BorsellinoCOM.AxBorsellinoCOM()
                oBorsellinoCOM.SetLocalUser("EVOLUTION")
                oBorsellinoCOM.ApplicationId = "EVBOX"
                oBorsellinoCOM.ApplicationDescriptionFocusId = "Evolution"
                oBorsellinoCOM.BoxIsReady = "FALSE"
                ' The iconize handler is attached only when the component is usable, and in both
                ' the operator and no-operator cases.
                If Me.Operatore Is Nothing Then
                    If oBorsellinoCOM.IsUsable("0") = "TRUE" Then
                        AddHandler Borsellino.clsDriverTessera.CaptureIconizeEvBox, AddressOf BorsellinoCaptureIconizeEvBox
                    Else
                        oBorsellinoCOM.ChiudiBorsellino()
                        oBorsellinoCOM = Nothing
                    End If
                ElseIf oBorsellinoCOM.IsUsable(Me.Operatore.IdOperatore.ToString()) = "TRUE" Then
                    AddHandler Borsellino.clsDriverTessera.CaptureIconizeEvBox, AddressOf BorsellinoCaptureIconizeEvBox
                Else
                    oBorsellinoCOM.ChiudiBorsellino()
                    oBorsellinoCOM = Nothing
                End If
            Catch ex As Exception
                ' If creating or checking the component fails, it is closed when it exists and
                ' then dropped, just as when it is not usable.
                If oBorsellinoCOM IsNot Nothing Then
                    oBorsellinoCOM.ChiudiBorsellino()
                End If
                oBorsellinoCOM = Nothing
            End Try
            ' When the purse cannot be used, its payment method is also removed from the
            ' workstation list by its id key, so the till cannot offer it.
            If oBorsellinoCOM Is Nothing Then
                ClassiInterfaccia.BoxMsgBox.Message("Funzionalita' del Borsellino Disabilitata", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                If oModPagBorsellinoCOM IsNot Nothing Then
                    oListModPagClientPc.Remove(oModPagBorsellinoCOM.IdModPag.ToString())
                    oModPagBorsellinoCOM = Nothing
                End If
            Else
                ' Card-presence changes are followed only when the component was kept.
                AddHandler oBorsellinoCOM.TesseraPresentChange, AddressOf CaptureTesseraPresentChange
            End If
        End If

        libTicketoEvolution.clsEvoTicketoTastiera.Reset()

        ' Tipi card
        oTipiCards = New ClassiArticolo.ClassiArticoli.clsTipiCards(oConnection, True)
        ' The purse card type is added only when the component is active and a manual card reader
        ' exists. The null checks make sure there is a list to add it to.
        If oBorsellinoCOM IsNot Nothing AndAlso Borsellino.clsDriverTessera.GetCardReaderManual() IsNot Nothing Then
            If oTipiCards Is Nothing Then
                oTipiCards = New ClassiArticolo.ClassiArticoli.clsTipiCards()
            End If
            If oTipiCards.TipiCard Is Nothing Then
                oTipiCards.TipiCard = New SortedList
            End If
            ' The fixed id -100 becomes the card type's key in TipiCard. SortedList.Add throws if
            ' that key is already present.
            Dim oTipoCardBorsellino As New ClassiArticolo.ClassiArticoli.clsTipoCard(-100, Me.Connection)
            oTipoCardBorsellino.Descr = "Borsellino"
            oTipoCardBorsellino.Image = My.Resources.id_search_128_hot
            oTipoCardBorsellino.TipoCardProvider = New clsBorsellinoCOMCardProvider(oBorsellinoCOM)
            oTipiCards.TipiCard.Add(oTipoCardBorsellino.IdTipoCard, oTipoCardBorsellino)
        End If

        ' The card button is shown when at least one card type exists. With exactly one, it takes
        ' that type's image, resized to the button's current image size, or else its description
        ' as text.
        If oTipiCards IsNot Nothing AndAlso oTipiCards.TipiCard IsNot Nothing AndAlso oTipiCards.TipiCard.Count > 0 Then
            btnCards.Visible = True
            If oTipiCards.TipiCard.Count = 1 Then
                For Each oItemCard As DictionaryEntry In oTipiCards.TipiCard
                    Try
                        Dim oTipoCard As ClassiArticolo.ClassiArticoli.clsTipoCard = CType(oItemCard.Value, ClassiArticolo.ClassiArticoli.clsTipoCard)
                        Try
                            If oTipoCard.Image IsNot Nothing Then
                                ' If the button has no image yet, reading its size throws, and the
                                ' inner Catch leaves the button unchanged.
                                btnCards.Image = New Bitmap(oTipoCard.Image, btnCards.Image.Width, btnCards.Image.Height)
                                btnCards.Text = ""
                                btnCards.ImageAlign = ContentAlignment.MiddleCenter
                            Else
                                btnCards.Text = oTipoCard.Descr
                            End If
                        Catch ex As Exception
                        End Try
                    Catch ex As Exception
                    End Try
                Next
            End If
        Else
            btnCards.Visible = False
        End If

        ' Moduli funzioni generiche
        Try
            ' Each registered generic module gets a new instance set up with this form's
            ' connection. A failure in one module does not stop the others.
            For Each oItemModule As DictionaryEntry In ClassiArticolo.ClassiArticoli.clsFunzioniGenericheCollector.oModules
                Try
                    CType(oItemModule.Value, ClassiArticolo.ClassiArticoli.clsFunzioneGenericaAssembly).CreateInstance().Initialize(Me.Connection)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

        RefreshImagePrintComandeOnScontrino()
        ' Both search buttons depend on the same property and are enabled only by the exact text
        ' ABILITATO.
        btnRicerca.Enabled = (oClientPc.GetProprieta("EVBOX_RICERCA_ARTICOLI", "DISABILITATO") = "ABILITATO")
        btnRicercaFull.Enabled = (oClientPc.GetProprieta("EVBOX_RICERCA_ARTICOLI", "DISABILITATO") = "ABILITATO")

        ' Provider per la fattura elettronica
        Try
            ' The first check provider that has the e-invoice action enabled and lists document
            ' type 2 becomes FatturaElettronicaProvider. If none qualifies, it stays Nothing from
            ' the defaults above.
            For Each oItemCheck As DictionaryEntry In ClassiAnagrafica.clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(Me.Connection, ClassiAnagrafica.defCheckAnagraficaActions.FatturaElettronica)
                Try
                    Dim oCheckProvider As ClassiAnagrafica.ICheckDatiAnagrafici = CType(oItemCheck.Value, ClassiAnagrafica.ICheckDatiAnagrafici)
                    Dim oActions As List(Of ClassiAnagrafica.defCheckAnagraficaActions) = oCheckProvider.ActionsEnabled(Me.Connection)
                    Dim oTypeDocuments As List(Of Long) = oCheckProvider.GetTypeDocumentsEnabled()
                    If oActions IsNot Nothing AndAlso oActions.Count > 0 AndAlso oActions.Contains(ClassiAnagrafica.defCheckAnagraficaActions.FatturaElettronica) AndAlso oTypeDocuments IsNot Nothing AndAlso oTypeDocuments.Contains(2) Then
                        FatturaElettronicaProvider = oCheckProvider
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

        ' The keyboard id is stored on the form only after every other setup step.
        Me.IdTastiera = IdTastiera
        Me.UseWaitCursor = False
    End Sub

End Class
End Namespace
