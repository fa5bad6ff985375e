Imports ClassiArticolo.ClassiArticoli
Imports System.Threading
Imports ClassiInterfaccia.Localization
Imports libPrintDocuments
Imports Printers
Imports libTicketoEvolution
Imports WAppIsOs64bit

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

















#Region " Code "

    ''' <summary>
    ''' The first activation does the one-time setup and exits. Every later activation only takes
    ''' control of the purse, reopens the badge reader and restarts the timers.
    ''' </summary>
    Private Sub frmBoxBar_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " frmBoxBar_Activated." & vbCrLf)

        'Prima volta automatica
        If lFirstActivation Then

            Application.DoEvents()

            'Aspetto il caricamento dei nodi della tastiera
            If usrTastieraBox IsNot Nothing AndAlso usrTastieraBox.oConnection IsNot Nothing AndAlso usrTastieraBox.oConnection.Equals(Connection) Then
                ' The UI thread waits here, pumping messages, until the keyboard's node-loading
                ' thread ends. This happens only when the keyboard uses this form's connection.
                ' Exceptions from DoEvents are ignored so the wait continues.
                Do While Not usrTastieraBox.ThreadLoadingNodesTastieraEnded
                    Thread.Sleep(100)
                    Try
                        My.Application.DoEvents()
                    Catch ex As Exception

                    End Try
                Loop

                Do While Not usrTastieraBox.ThreadLoadingNodesTastieraEnded
                    Thread.Sleep(100)
                    Try
                        My.Application.DoEvents()
                    Catch ex As Exception

                    End Try
                Loop

                My.Application.DoEvents()
            End If

            'Impostazione titolo della form
            If clsActK.GetDescr().Trim() <> "" AndAlso Not TextForm.Contains(clsActK.GetDescr().Trim()) Then
                ' The Contains check keeps the station description from being appended again.
                TextForm &= " " & clsActK.GetDescr().Trim()
            End If

            'Gestione apertura cassetto
            btnOpenCashDrawer.Enabled = (oClientPc.GetProprieta("FUNZ_SERVIZIO_APERTURA_CASSETTO", "ABILITATO") = "ABILITATO")
            btnOpenCashDrawer.Visible = btnOpenCashDrawer.Enabled


            'Gestione apertura tastiera
            btnIconize.Enabled = (oClientPc.GetProprieta("FUNZ_SERVIZIO_ICONIZE", "ABILITATO") = "ABILITATO")
            btnIconize.Visible = btnIconize.Enabled


            'Controllo se abilitare il pulsante sconto
            Try

                'Prelevo la percentuale massima abilitata
                Dim strPercSconto As String = DirectCast(ClientPC, ClassiInterfaccia.ClientPC).GetProprieta("PERC_MAX_SCONTO_DOCUMENTO", "0")

                ' A non-numeric maximum counts as 0. The discount button is hidden only when the
                ' maximum is 0 and line-only discount is also off.
                Dim nPercScontoMax As Decimal = If(IsNumeric(strPercSconto), CDec(strPercSconto), 0D)

                Dim lScontoSoloRighe As Boolean = (DirectCast(ClientPC, ClassiInterfaccia.ClientPC).GetProprieta("SCONTO_SOLO_RIGHE", "DISABILITATO") = "ABILITATO")

                'Pulsante sconto non visibile
                If nPercScontoMax = 0 AndAlso Not lScontoSoloRighe Then
                    btnSconto.Enabled = False
                    btnSconto.Visible = False
                End If

            Catch ex As Exception

            End Try


            'Imposto il tipo di visualizzazione della calculator
            Try
                If ClientPC IsNot Nothing Then
                    'Prelevo l"ultimo stile salvato
                    Dim strStyleVisu As String = clsPostazioneProprietaVolatile.GetValore(Connection, DirectCast(ClientPC, ClassiInterfaccia.ClientPC).ClientID, "EVBOX_CALC_SIZE")
                    Dim nStyleVisu As Integer = 0

                    ' A saved style that cannot be parsed, or any exception, falls back to Normal.
                    If Integer.TryParse(strStyleVisu, nStyleVisu) Then
                        usrCALC.SetTypeCalcView(CType(nStyleVisu, usrCalculator.DefTypeCalcView))
                    Else
                        usrCALC.SetTypeCalcView(usrCalculator.DefTypeCalcView.Normal)
                    End If
                Else
                    usrCALC.SetTypeCalcView(usrCalculator.DefTypeCalcView.Normal)
                End If
            Catch ex As Exception
                usrCALC.SetTypeCalcView(usrCalculator.DefTypeCalcView.Normal)
            End Try
            'Mantengo lo stile per la gestione del pulsante back della tastiera
            nTypeViewCalculatorPushPop = usrCALC.TypeCalcView

            ' This runs before lFirstActivation is cleared; the station setup below is therefore
            ' done once per form.
            DeleteEvoRicScontrino()

            WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " frmBoxBar_Activated(First)." & vbCrLf)


            ShowVersion()


            'Abilito l"aggiornamento automatico delle categorie e dei prodotti
            ClassiArticolo.clsStopThreadTastiera.StopThreads = False


            lOrdiniClicked = False

            My.Application.DoEvents()


            'Memorizzo la variabile che indica che la prima attivazione è completata
            lFirstActivation = False

            If ClientPC IsNot Nothing Then

                'Carico l"id delle stampanti fiscale e non fiscale
                IdPrintScontrino = ClientPC.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.SCONTRINO)
                IdPrintScontrinoNonFiscale = ClientPC.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.PRECONTO)


                IdPrintRicevuta = ClientPC.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.DOCUMENTO_NON_FISCALE)
                IdPrintFattura = ClientPC.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.FATTURE)

                'Gestione Taxfree
                If IdPrintFattura > 0 Then
                    Dim strTaxFreeProvider As String = ClientPC.ProprietaGenerali.GetProprieta("TAXFREE", "NESSUNO")
                    If strTaxFreeProvider <> "NESSUNO" Then
                        oTaxFreeProvider = clsTaxFreeProviderAssembly.CreateInstance(oConnection, strTaxFreeProvider)
                        ' A provider that cannot be created or whose Init returns False leaves
                        ' oTaxFreeProvider Nothing, which means no tax-free.
                        If oTaxFreeProvider Is Nothing OrElse (Not oTaxFreeProvider.Init(Connection)) Then
                            oTaxFreeProvider = Nothing
                        End If
                    End If
                End If

                'Gestione Vendite esterne
                If ClientPC.GetProprieta("VENDITE_ESTERNE", "") = "QUBICA" Then


                    DebugVenditeEsterne("AVVIO VENDITE ESTERNE")

                    oThreadExternVendite = New Thread(AddressOf Me.StartCheckVenditeEsterne)
                    oThreadExternVendite.Start()
                    TimerVenditeEsterne.Start()
                End If


                'Barcode
                If ClientPC.GetProprieta("BAR_CODE_CASSA", "DISABILITATO") = "DISABILITATO" Then
                    BarCodeMode = DefEnumBarCodeMode.Disabilitato
                ElseIf ClientPC.GetProprieta("BAR_CODE_CASSA", "DISABILITATO") = "BARCODE_CASSA_FORM" Then
                    BarCodeMode = DefEnumBarCodeMode.ModForm
                ElseIf ClientPC.GetProprieta("BAR_CODE_CASSA", "DISABILITATO") = "BARCODE_CASSA_ALWAYS" Then
                    BarCodeMode = DefEnumBarCodeMode.ModAlways
                End If


                lCheckLastLoginAfterPause = (ClientPC.GetProprieta("PAUSA_CHECK_LASTLOGIN", "DISABILITATO") = "ABILITATO")

                'Imposto il BadgeReder del ClientPC
                SetBadgeReader()

                OpenBadgeReader()


                'Attivazione Timer pausa automatica
                StartTimerPausaAutomatica()


                'Gestione della cassa
                oCashDrawer = New ClassiArticolo.ClassiArticoli.clsCashDrawerControl(oClientPc, oConnection)


                ' The drawer is opened at start only if the property is enabled and the controller
                ' reports Enabled.
                If ClientPC.GetProprieta("CASH_DRAWER_OPEN_START", "DISABILITATO") = "ABILITATO" AndAlso oCashDrawer.Enabled Then
                    oCashDrawer.Open()
                End If


                CreaDocumento(0)

            Else
                ' Without a ClientPC no document is created and the pause button is hidden.
                btnPausa.Visible = False
            End If


            'gestione chiusura cassetto della stampante fiscale
            If Printer IsNot Nothing Then
                Try
                    ' The fiscal printer's drawer is also opened. The COM port is closed
                    ' afterwards unless it is configured to stay open. Errors are swallowed so a
                    ' printer fault does not stop startup.
                    If ClientPC.GetProprieta("CASH_DRAWER_OPEN_START", "DISABILITATO") = "ABILITATO" Then
                        If Printer IsNot Nothing AndAlso Not Printer.IsOpen() Then
                            Printer.Open()
                        End If
                        Printer.ApriCassetto(0)
                        If Not lComFiscaleSempreAperta Then
                            Printer.CloseComPort()
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            'Gestione della categoria statistica per lo scarico delle giacenze
            lCatGiacenza_ABILITATO = (ClientPC.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO")

            lCatGiacenza_SCARICO_VENDITE = (ClientPC.ProprietaGenerali.GetProprieta("FLG_SCARICO_IMMEDIATO", "DISABILITATO") = "ABILITATO")

            lScontrinoUnaRigaUnaQuantita = (ClientPC.ProprietaGenerali.GetProprieta("SCONTRINO_UNA_RIGA_UNA_QUANTITA", "DISABILITATO") = "ABILITATO")

            ' Immediate unloading implies the check flag, so FLG_SCARICO_CHECK is read only when
            ' it is off.
            If lCatGiacenza_SCARICO_VENDITE Then
                lCatGiacenza_SCARICO_CHECK = True
            Else
                lCatGiacenza_SCARICO_CHECK = (ClientPC.ProprietaGenerali.GetProprieta("FLG_SCARICO_CHECK", "DISABILITATO") = "ABILITATO")
            End If

            If lCatGiacenza_ABILITATO Then
                nCatGiacenza_VENDITA = 6
                nCatGiacenza_RESI = 4
                ' Long.TryParse writes 0 on failure, so the defaults 6 and 4 are set again. With
                ' categories disabled both sales and returns use 2.
                If Not Long.TryParse(ClientPC.ProprietaGenerali.GetProprieta("MAGAZZINO_VENDITA", "6"), nCatGiacenza_VENDITA) Then
                    nCatGiacenza_VENDITA = 6
                End If

                If Not Long.TryParse(ClientPC.ProprietaGenerali.GetProprieta("MAGAZZINO_RESI_CLIENTE", "4"), nCatGiacenza_RESI) Then
                    nCatGiacenza_RESI = 4
                End If
            Else
                nCatGiacenza_VENDITA = 2
                nCatGiacenza_RESI = 2
            End If

            'Risetto il lista le modalità di pagamento
            ClassiArticolo.ClassiArticoli.clsModPagProviderAssembly.ListModPagProvidersPostazione.Clear()

            'Controllo della chiusura fiscale ad inizio turno
            CheckChiusuraFiscaleInizioTurno()

            'Check Data/Ora Stampante Fiscale
            CheckDataOraStampanteFiscale()

            Try
                'Flush Memory
                ClassiInterfaccia.MemoryManagement.FlushMemory()
            Catch ex As Exception

            End Try


            'Controllo se essere in modalità chiosco
            lModalitaChiosco = (ClientPC.GetProprieta("MODALITA_CHIOSCO", "DISABILITATO") = "ABILITATO")

            ' Kiosk mode forces SmallDn after nTypeViewCalculatorPushPop was saved, so the saved
            ' value is still the user's style. Only btnMenuBACK and pnlMove stay visible, matched
            ' by control Name; renaming them hides them in kiosk mode.
            If lModalitaChiosco Then
                'Nella modalità chiosco è automaticamente SmallDn
                usrCALC.SetTypeCalcView(usrCalculator.DefTypeCalcView.SmallDn)
                usrCALC.btnSize.Enabled = False

                'Nella modalità chiosco non devo vedere niente tranne 
                'il calculator ID = btnMenuBACK e il pulsante per le Dimensioni
                For Each obj As Control In panelMenuTop.Controls
                    If obj.Name <> "btnMenuBACK" AndAlso
                            obj.Name <> "pnlMove" Then
                        obj.Visible = False
                    End If
                Next
            End If


            'Controllo se ci sono gli obiettivi giornalieri
            lObiettiviGiornalieri = clsTotaliGiornalieri.CheckObiettiviAbilitati(Connection)
            usrViewScontrino.lObiettiviGiornalieri = lObiettiviGiornalieri

            If lObiettiviGiornalieri Then

                'Carico gli obiettivi giornalieri
                usrViewScontrino.Obiettivi = clsTotaliGiornalieri.GetObiettiviOdierni(Connection, Nothing)


                'Ricarico gli obiettivi giornalieri e li visualizzo solo se ci sono nuove versioni
                'di obiettivi giornalieri
                If Not clsTotaliGiornalieri.CheckObiettiviOdierni(Connection) Then
                    ' The goals view is shown only when CheckObiettiviOdierni returns False.
                    ShowViewObiettivi(Date.MinValue, 0)
                End If

            Else
                usrViewScontrino.Obiettivi = Nothing
            End If


            'Carico il PromoValidator
            Try
                ' A validator that fails to load is left Nothing.
                oPromoValidator = clsPromoValidator.GetPromoValidator(Connection, True)
            Catch ex As Exception
                oPromoValidator = Nothing
            End Try

            'Carico le Descrizioni Integrative al Documento
            oDescrizioniIntegrativeDocumenti = clsDescrizioneIntegrativaDocumento.GetDescrizioniIntegrative(oConnection, True)

            Exit Sub
        End If

        ' This is the path for every activation after the first.
        WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " frmBoxBar_Activated(PrendiControllo)." & vbCrLf)

        My.Application.DoEvents()

        'Prendo il controllo del borsellino        
        PrendiControlloBorsellino()

        OpenBadgeReader()

        'Attivazione Timer pausa automatica
        StartTimerPausaAutomatica()

    End Sub


    ''' <summary>
    ''' Gestione del Badge Reader
    ''' </summary>
    Private Sub SetBadgeReader()

        ' Only BADGEREADER_COM with non-blank parameters creates a reader; otherwise
        ' oBadgeReaderCom is left as it was.
        Select Case oClientPc.GetProprieta("BADGE_READER_CASSA", "DISABILITATO")
            Case "BADGEREADER_COM"

                Dim strBadgeReaderParams As String = oClientPc.GetProprieta("BADGE_READER_PARAMS", "")

                If strBadgeReaderParams.Trim <> "" Then
                    oBadgeReaderCom = New HardwareInterfaces.clsBadgeReaderCom()
                    oBadgeReaderCom.PortSettings = strBadgeReaderParams
                End If
        End Select
    End Sub

    Private Sub StartTimerPausaAutomatica()

        ' Stop runs before the handlers are added again because this method is called on every
        ' activation. Removing the handlers first keeps each Elapsed handler attached only once.
        ResetTimerPausaAutomatica()

        StopTimerPausaAutomatica()

        Try
            ' A missing, non-numeric or zero value leaves auto-pause off. Example: 300 seconds
            ' gives btnPausa.TotalTime = 300000 ms.
            If Not Decimal.TryParse(ClientPC.GetProprieta("PAUSA_AUTOMATICA_SEC", "0"), nSecondiPausaAutomatica) Then
                nSecondiPausaAutomatica = 0
            End If

            If nSecondiPausaAutomatica > 0 Then
                'Imposto la visualizzazione del pulsante
                btnPausa.TotalTime = CDbl(nSecondiPausaAutomatica * 1000)

                AddHandler oTimerPausaAutomatica.Elapsed, AddressOf CaptureTimePausaAutomaticaElapsed
                oTimerPausaAutomatica.Start()
            End If

            ' The goals timer is started only when daily goals were found enabled during first
            ' activation.
            If lObiettiviGiornalieri Then
                'Gestione degli Obiettivi giornalieri
                AddHandler oTimerObiettivi.Elapsed, AddressOf CaptureTimerObiettiviElapsed
                oTimerObiettivi.Start()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' gestione richiesta nuova lettura obiettivi giornalieri
    ''' </summary>
    Private Sub CaptureTimerObiettiviElapsed(sender As Object, e As Timers.ElapsedEventArgs)
        ' The timer is stopped while refreshing so a slow refresh cannot overlap the next tick.
        oTimerObiettivi.Stop()

        RefreshObiettivi()


        oTimerObiettivi.Start()

    End Sub


    ''' <summary>
    ''' This also stops the goals timer and zeroes the seconds, so StartTimerPausaAutomatica must
    ''' reload both.
    ''' </summary>
    Private Sub StopTimerPausaAutomatica()
        btnPausa.TotalTime = 0
        nSecondiPausaAutomatica = 0
        oTimerPausaAutomatica.Stop()
        oTimerObiettivi.Stop()
        RemoveHandler oTimerPausaAutomatica.Elapsed, AddressOf CaptureTimePausaAutomaticaElapsed
        RemoveHandler oTimerObiettivi.Elapsed, AddressOf CaptureTimerObiettiviElapsed

    End Sub

    ''' <summary>
    ''' Auto-pause counts idle time from this moment.
    ''' </summary>
    Private Sub ResetTimerPausaAutomatica()
        dLastActionPausaAutomatica = Date.Now()
        btnPausa.LastTime = Date.Now
    End Sub

    ''' <summary>
    ''' Gestisce l"evento temporale per la chiusura della cassa se è raggiunto, 
    ''' oppure va di nuovo in attesa
    ''' </summary>
    Private Sub CaptureTimePausaAutomaticaElapsed(sender As Object, e As Timers.ElapsedEventArgs)
        'Blocco il timer per ripartire dopo aver verificato il raggiungimento
        'del temp massimo inziale
        oTimerPausaAutomatica.Stop()

        'Serve per ridisegnare lo stato del button
        btnPausa.Invalidate()

        'Controllo che il tempo dell"ultima azione non sia superiore ai secondi di attesa
        If (Date.Now - dLastActionPausaAutomatica).TotalSeconds >= nSecondiPausaAutomatica Then
            'Richiamo la richiesta di chiusura cassa su MAIN-THREAD 
            If Me.InvokeRequired Then
                ' System.Timers.Timer raises Elapsed on a thread-pool thread, so the pause call is
                ' marshalled to the UI thread. After a pause the timer stays stopped until
                ' StartTimerPausaAutomatica runs again.
                Dim d As New MethodInvoker(AddressOf Me.CallPausa)
                Me.Invoke(d)
            Else
                CallPausa()
            End If
        Else
            'Rimetto in attesa il Timer
            oTimerPausaAutomatica.Start()
        End If
    End Sub


#Region "Gestione Badge Reader"

    ''' <summary>
    ''' Apertura del Badge Reader
    ''' </summary>
    Private Sub OpenBadgeReader()
        If Not oBadgeReaderCom Is Nothing Then
            ' Closing first removes any earlier handler so it is never attached twice.
            CloseBadgeReader()
            oBadgeReaderCom.OpenPort()
            oDelegateBadgeReaderComDataReceived = AddressOf CaptureBadgeReaderDataReceived
            AddHandler oBadgeReaderCom.DataReceived, oDelegateBadgeReaderComDataReceived
        End If
    End Sub

    Private Sub CloseBadgeReader()
        If Not oBadgeReaderCom Is Nothing Then
            If Not oDelegateBadgeReaderComDataReceived Is Nothing Then
                RemoveHandler oBadgeReaderCom.DataReceived, oDelegateBadgeReaderComDataReceived
                oDelegateBadgeReaderComDataReceived = Nothing
            End If
            oBadgeReaderCom.ClosePort()
        End If
    End Sub

    ''' <summary>
    ''' The reader raises this on the serial port's thread: the code read goes to CheckCardNumber
    ''' on the UI thread.
    ''' </summary>
    Private Sub CaptureBadgeReaderDataReceived(Text As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New HardwareInterfaces.clsBadgeReaderCom.DelegateDataReceived(AddressOf CaptureBadgeReaderDataReceived), Text)
        Else
            CheckCardNumber(Text)
        End If
    End Sub

    ''' <summary>
    ''' Controllo Badge letto
    ''' </summary>
    ''' <param name="Text">badge letto</param>
    Private Function CheckCardNumber(Text As String, Optional PureCode As Boolean = False) As Boolean
        CheckCardNumber = False
        Try
            'Controllo se Il Badge letto è associato ad una Carta nell'archivio delle Carte Associate ai TipoCard

            Dim oTipoCard As clsTipoCard = Nothing
            Dim strCardCode As String = ""

            If oTipiCards.TipiCard.Count > 0 Then
                For Each oItem As DictionaryEntry In oTipiCards.TipiCard

                    'Controllo il Badge appena letto in base alla sue caratterestiche
                    Dim strBadge As String = Text
                    Dim oTipoCardChecked As clsTipoCard = CType(oItem.Value, clsTipoCard)
                    Dim IsOnlyCode As Boolean = False

                    ' A card type waiting for manual insert restricts matching to that type alone.
                    ' It then accepts any code as is, after stripping the sentinels unless
                    ' PureCode is set. With no type waiting, every enabled type is tried and the
                    ' first match in enumeration order wins.
                    If (oTipoCardWaitInsert IsNot Nothing AndAlso oTipoCardWaitInsert.IdTipoCard = oTipoCardChecked.IdTipoCard) OrElse
                       oTipoCardWaitInsert Is Nothing Then

                        If oTipoCardWaitInsert IsNot Nothing Then
                            'Carta inserita manualmente nella form gestione Carta
                            IsOnlyCode = True
                            If Not PureCode Then
                                'Non sono puro code allora mi devo togliere eventuale star sentinel o end sentinel
                                If oTipoCardChecked.StartSentinel.Trim <> "" AndAlso strBadge.StartsWith(oTipoCardChecked.StartSentinel) Then
                                    strBadge = strBadge.Substring(oTipoCardChecked.StartSentinel.Length)
                                End If
                                If oTipoCardChecked.EndSentinel.Trim <> "" AndAlso strBadge.EndsWith(oTipoCardChecked.EndSentinel) Then
                                    strBadge = strBadge.Substring(0, strBadge.Length - oTipoCardChecked.EndSentinel.Length)
                                End If
                            End If
                        Else
                            If oTipoCardChecked.Enabled Then
                                'Trovato prima iml' tipocard scgelgo quella giusta

                                If oTipoCardChecked.LenCode > 0 OrElse
                                   oTipoCardChecked.StartSentinel.Length > 0 OrElse
                                   oTipoCardChecked.EndSentinel.Length > 0 OrElse
                                   oTipoCardChecked.StartWith.Length > 0 OrElse
                                   oTipoCardChecked.EndWith.Length > 0 Then
                                    'C'è almeno una condizione da controllare

                                    'Controllo che siano tutte vere
                                    Dim lValidation(5) As Boolean
                                    lValidation(0) = True 'StartSentinel
                                    lValidation(1) = True 'EndSentinel
                                    lValidation(2) = True 'LenCode
                                    lValidation(3) = True 'StartWith
                                    lValidation(4) = True 'EndWith

                                    ' Sentinels are stripped before the length, StartWith and
                                    ' EndWith checks, so those checks see the inner code. Example:
                                    ' StartSentinel ";", EndSentinel "?", LenCode 8 and input
                                    ' ";12345678?" leave "12345678", whose length 8 passes.
                                    If oTipoCardChecked.StartSentinel.Trim <> "" Then
                                        If strBadge.StartsWith(oTipoCardChecked.StartSentinel) Then
                                            strBadge = strBadge.Substring(oTipoCardChecked.StartSentinel.Length)
                                        Else
                                            lValidation(0) = False
                                        End If
                                    End If

                                    If oTipoCardChecked.EndSentinel.Trim <> "" Then
                                        If strBadge.EndsWith(oTipoCardChecked.EndSentinel) Then
                                            strBadge = strBadge.Substring(0, strBadge.Length - oTipoCardChecked.EndSentinel.Length)
                                        Else
                                            lValidation(1) = False
                                        End If
                                    End If

                                    If oTipoCardChecked.LenCode > 0 Then
                                        lValidation(2) = oTipoCardChecked.LenCode = strBadge.Length
                                    End If

                                    If oTipoCardChecked.StartWith.Trim <> "" Then
                                        lValidation(3) = strBadge.StartsWith(oTipoCardChecked.StartWith)
                                    End If
                                    If oTipoCardChecked.EndWith.Trim <> "" Then
                                        lValidation(4) = strBadge.EndsWith(oTipoCardChecked.EndWith)

                                    End If

                                    ' The badge matches only when every configured condition
                                    ' holds; unconfigured conditions stay True.
                                    IsOnlyCode = (lValidation(0) AndAlso lValidation(1) AndAlso lValidation(2) AndAlso lValidation(3) AndAlso lValidation(4))

                                End If
                            End If
                        End If

                        If IsOnlyCode Then
                            oTipoCard = oTipoCardChecked
                            strCardCode = strBadge
                            If Not PureCode Then
                                Exit For
                            Else
                                ' With PureCode the raw text is kept, and StartWith/EndWith are
                                ' not removed below.
                                strCardCode = Text
                                Exit For
                            End If
                        End If
                    End If

                Next
            End If

            'Azzero sempre il TipoCard per Inserimento manuale
            oTipoCardWaitInsert = Nothing

            ' Before this point oTipoCardWaitInsert has been cleared, so any read, matched or not,
            ' ends the wait for a manual insert. With no matching type or no document nothing
            ' changes and False is returned.
            If oTipoCard IsNot Nothing AndAlso Documento IsNot Nothing Then

                'Controllo il tipoCard
                Dim strCodeCardFinal As String = strCardCode

                ' StartWith and EndWith are part of the matched badge but not of the stored card
                ' code. Example: StartWith "AB" turns "AB1234" into "1234".
                If Not PureCode Then
                    'Mi tolgo lo StartWith e l'EndWith
                    If oTipoCard.StartWith.Trim <> "" AndAlso strCodeCardFinal.StartsWith(oTipoCard.StartWith) Then
                        strCodeCardFinal = strCodeCardFinal.Substring(oTipoCard.StartWith.Length)
                    End If
                    If oTipoCard.EndWith.Trim <> "" AndAlso strCodeCardFinal.EndsWith(oTipoCard.EndWith) Then
                        strCodeCardFinal = strCodeCardFinal.Substring(0, strCodeCardFinal.Length - oTipoCard.EndWith.Length)
                    End If
                End If

                'Recupero o creo la carta del documento collegata al tipo carta
                Dim oCardsDocumento As New clsCardsDocumento()
                Dim oCard As New clsCard(oTipoCard.IdTipoCard, strCodeCardFinal, Connection)

                'Gestione Card Ticketo
                If oCard.TipoCard.ChiaveDll = "TICKETO" Then

                    'Controllo che non sia già inserito il ticket se nel caso lo rimuovo
                    'Prima di partire con il controllo
                    Dim oRequest As EvoRequestTicketo = Nothing

                    ' Re-reading a ticket already on the receipt first removes the rows it added
                    ' and drops its entry, so its rows are replaced rather than duplicated.
                    If Me.oListTicketo.ContainsKey(strCodeCardFinal) Then
                        oRequest = Me.oListTicketo(strCodeCardFinal)
                    End If

                    If oRequest IsNot Nothing AndAlso oRequest.RigheDocumento IsNot Nothing Then

                        For Each oRem As clsRigaDocumento In oRequest.RigheDocumento
                            'rimuovo la riga dal documeto
                            Documento.RemoveRiga(oRem, True)
                        Next

                        oRequest.RigheDocumento.Clear()
                        Me.oListTicketo.Remove(strCodeCardFinal)
                    End If
                    oCard.TipoCard.TipoCardProvider = New clsEvoTicketoCardProvider()

                    'Mi salvo l'attuale Size della BoxBar
                    clsEvoTicketoCardProvider.SizeFormBoxBar = Me.Size

                End If

                oCard.Status = clsCard.DefCardStatus.Readed
                Dim lInserita As Boolean = False

                'Gestore nel caso esecuga controlli specifici
                If oCard.TipoCard.TipoCardProvider IsNot Nothing Then
                    'Chiamata al check della card che verrà focusata l'interfaccia sui 
                    'pulsanti della Ticketo per la verifica e cambiare lo status della card
                    AddHandler oCard.TipoCard.TipoCardProvider.CardProviderEvent, AddressOf CaptureCardProviderEvent
                    If oCard.TipoCard.TipoCardProvider.Check(Connection, oCard, Documento) Then
                        oCard.Status = clsCard.DefCardStatus.Checked
                        lInserita = True
                    Else
                        oCard.Status = clsCard.DefCardStatus.CheckError
                    End If
                    RemoveHandler oCard.TipoCard.TipoCardProvider.CardProviderEvent, AddressOf CaptureCardProviderEvent

                Else
                    'gestore nullo
                    oCard.Status = clsCard.DefCardStatus.Checked
                    lInserita = True
                End If

                ' A verified card replaces the document's cards with a collection holding just
                ' this card. A failed check clears any card already on the document.
                If lInserita Then
                    'Aggiungo la carta Card al Documento
                    oCardsDocumento.IdDoc = Documento.IdDoc
                    oCardsDocumento.AddCard(oCard)
                    Documento.Cards = oCardsDocumento
                Else
                    'Voglio solo sostituire l'eventule Carta Fedeltà giù inserita Se c'è stata una verifica
                    ' indipendentemente del fatto che sia OK oppure KO
                    Documento.Cards = New clsCardsDocumento()
                End If


                'Se la carta ha uno sconto, lo applico ai prodotti dll'ordine
                If oCard.TipoCard IsNot Nothing AndAlso oCard.TipoCard.IdSconto > 0 Then


                    ' The manual discount code and discount model are cleared so the card's
                    ' discount takes their place. ScontoOverArticolo = 1 is passed as True.
                    oCodiceScontoManuale = Nothing
                    oModelloSconto = Nothing

                    ApplicaIdScontoRigheDocumento(New clsCodiceSconto(oCard.TipoCard.IdSconto, Connection), (oCard.TipoCard.ScontoOverArticolo = 1), True)

                End If

                ' True means a card type matched with a document present, not that the provider
                ' verified the card.
                CheckCardNumber = True
            End If
        Catch ex As Exception
            ' Any exception gives False. In every case lAppendingTicketo is reset to False
            ' afterwards.
            CheckCardNumber = False
        End Try

        'Imposto su FALSE il flag per l'append dei ticketo
        lAppendingTicketo = False

    End Function

#End Region


#End Region

End Class
End Namespace
