' Manages the sales form's current document and the printer customer display, which has two
' 20-character rows. A card-provider callback adds articles to the Documento through
' ExecuteArticoloPressed, and judges success by whether the row count grew. Window show,
' state-change and deactivate events take or release Borsellino control, the badge reader and the
' automatic-pause timer together. Selecting or unselecting a receipt row drives the calculator and
' the display. The Documento setter resets all per-document state, rewires handlers, checks the
' fiscal printer and then redraws the idle display through ImpostaMessaggioDisplayDELAY, which
' centres or scrolls the welcome text beside the date and time.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia.clsCulturMessages
Imports ClassiInterfaccia.BoxMsgBox
Imports Printers.mdlPrintDef
Imports Borsellino.Borsellino.CostantiCuste
Imports Borsellino.Borsellino.MessagesCard
Imports ClassiGestionePosti
Imports libPrintDocuments.Kernel

Imports libTicketoEvolution
Imports libPrintDocuments

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Params is read by position: 0 message, 1 info, 2 card, 3 document, 4 article or request, 5
    ''' to 7 price, list and warehouse ids. lResult tells the caller whether the requested articles
    ''' were actually added to Documento.
    ''' </summary>
    Private Sub CaptureCardProviderEvent(ByRef Params() As Object, ByRef lResult As Boolean)

        ' Starts True, so an empty Params or an unrecognised message or info pair reports success.
        lResult = True

        If Params IsNot Nothing AndAlso Params.Length > 0 Then
            Dim cMsg As String = Params(0).ToString
            Dim cInfo As String = Params(1).ToString
            Dim oCardSelected As ClassiArticolo.ClassiArticoli.clsCard = Params(2)
            Dim oDocSelected As ClassiArticolo.ClassiArticoli.clsDocumento = Params(3)
            Select Case cMsg
                Case "CHECK"
                    Select Case cInfo
                        Case "SKIN_CARD_PROVIDER"
                            Try
                                ' The row count is taken before the press, so success can be
                                ' measured by growth of Documento.Righe.
                                Dim lenRigheDoc As Long = Documento.Righe.Count
                                Dim oArticolo As clsArticolo = Params(4)
                                Dim IdPrezzo As Long = Params(5)
                                Dim IdListino As Long = Params(6)
                                Dim IdMagazzino As Long = Params(7)
                                ExecuteArticoloPressed(oArticolo, 0, 0, IdPrezzo, IdListino, IdMagazzino, 0, Nothing)

                                ' Success needs both an empty error text and at least one new row.
                                ' For example, 3 rows before and 4 after with no error gives True,
                                ' while an error text gives False even if a row appeared.
                                lResult = (cExecuteArticoloPressedError.Trim = "" AndAlso lenRigheDoc < Documento.Righe.Count)
                            Catch ex As Exception
                                lResult = False
                            End Try

                        Case "TICKETO"

                            ' The flag stays set after this call. In the shown code only the
                            ' Documento setter clears it, together with oListTicketo.
                            lAppendingTicketo = True

                            Try
                                Dim lenRigheDoc As Long = Documento.Righe.Count
                                Dim oArticolo As clsArticolo = Nothing
                                Dim oTicketo As EvoRequestTicketo = Params(4)
                                ' The request is stored under the card code. An exception from
                                ' this Add, or from any later step, is caught below and reported
                                ' as False.
                                oListTicketo.Add(oCardSelected.CardCode, oTicketo)
                                Dim IdPrezzo As Long = Params(5)
                                Dim IdListino As Long = Params(6)
                                Dim IdMagazzino As Long = Params(7)
                                For Each oEvoArt As clsEvoTicketoArticolo In oTicketo.TicketoInfo.ListaArticoli
                                    ' The baseline is taken again for each article type, so growth
                                    ' is judged from the count before that article's first unit.
                                    lenRigheDoc = Documento.Righe.Count
                                    oArticolo = New clsArticolo(oEvoArt.IdArticolo, Connection)
                                    ' One simulated press per selected unit. A QuantitySelected of
                                    ' 0 makes no press and keeps lResult from the previous
                                    ' article.
                                    For i As Integer = 1 To oEvoArt.QuantitySelected
                                        usrViewScontrino.UnselectAll()
                                        ExecuteArticoloPressed(oArticolo, 0, 0, IdPrezzo, IdListino, IdMagazzino, 0, Nothing)

                                        lResult = (cExecuteArticoloPressedError.Trim = "" AndAlso lenRigheDoc < Documento.Righe.Count)
                                        If Not lResult Then Exit For
                                        ' Each unit gets the next price id, and the counter
                                        ' carries over to the following article. Starting at 10
                                        ' with quantities 3 and 1 uses ids 10, 11, 12 and then 13.
                                        IdPrezzo += 1
                                    Next
                                    ' The first failed unit stops every remaining article. Rows
                                    ' already added stay in Documento.
                                    If lResult = False Then Exit For
                                    ' Prefers oLastRigaDocumentoAppended and falls back to the
                                    ' main row. The discount is applied only when that row's
                                    ' article code matches the requested article.
                                    If oLastRigaDocumentoAppended IsNot Nothing OrElse oLastMainRigaDocumentoAppended IsNot Nothing Then
                                        Dim oRiga As clsRigaDocumento = IIf(oLastRigaDocumentoAppended IsNot Nothing, oLastRigaDocumentoAppended, oLastMainRigaDocumentoAppended)
                                        If oRiga IsNot Nothing AndAlso oRiga.Articolo IsNot Nothing AndAlso oEvoArt.Codice = oRiga.Articolo.Codice Then
                                            If oEvoArt.IdSconto > 0 Then
                                                ' Percentage of the row amount, rounded to 2
                                                ' decimals. Importo 12.50 with PercSconto 20 gives
                                                ' 0.125 × 20 = 2.50.
                                                Dim Importo As Decimal = Math.Round(CDec(oRiga.Importo / 100) * oEvoArt.PercSconto, 2)
                                                oRiga.SetValAndIdScontoAndPerc(Importo, oEvoArt.IdSconto, oEvoArt.PercSconto, True)
                                            Else
                                                ' An article with no discount id has any existing
                                                ' discount on the row set to zero.
                                                oRiga.SetValAndIdScontoAndPerc(0, 0, 0, True)
                                            End If
                                            ' Only rows whose code matched are recorded on the
                                            ' request, so a mismatch leaves that article without a
                                            ' linked row.
                                            oTicketo.RigheDocumento.Add(oRiga)
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                ' Rows appended before the exception are not removed.
                                lResult = False
                            End Try
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the hidden or minimised branch of frmBoxBar_WindowStateChanged: Borsellino control
    ''' is released, then the badge reader closes and the automatic-pause timer stops.
    ''' </summary>
    Private Sub frmBoxBar_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_Deactivate." & vbNewLine)

        LasciaControlloBorsellino()

        CloseBadgeReader()
        StopTimerPausaAutomatica()
    End Sub

    ''' <summary>
    ''' Decides from Me.Visible and Me.WindowState. A visible, non-minimised form takes control,
    ''' opens the reader and starts the timer; any other state reverses all three in the same order.
    ''' </summary>
    Private Sub frmBoxBar_WindowStateChanged(ByVal nWindowState As System.Windows.Forms.FormWindowState)
        If Me.Visible AndAlso Me.WindowState <> FormWindowState.Minimized Then
            WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_WindowStateChanged(PrendiControllo)." & vbNewLine)

            PrendiControlloBorsellino()

            OpenBadgeReader()
            StartTimerPausaAutomatica()
        Else
            WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_WindowStateChanged(LasciaControllo)." & vbNewLine)
            LasciaControlloBorsellino()

            CloseBadgeReader()
            StopTimerPausaAutomatica()
        End If
    End Sub

    Private Sub frmBoxBar_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Forces a paint and pumps messages, so the form appears before the property reads and
        ' printer work that follow.
        Me.Refresh()
        My.Application.DoEvents()

        WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_Shown." & vbNewLine)
        nOpacity = 100
        Try
            ' A custom opacity is used only when the property differs from "100", differs from
            ' "-1" when read with a -1 default, and is numeric. A parse exception leaves nOpacity
            ' at 100.
            If ClientPC.GetProprieta("OPACITY_EVBOX", "100") <> "100" AndAlso
                ClientPC.GetProprieta("OPACITY_EVBOX", "-1") <> "-1" AndAlso
                IsNumeric(ClientPC.GetProprieta("OPACITY_EVBOX", "100")) Then
                nOpacity = Integer.Parse(ClientPC.GetProprieta("OPACITY_EVBOX", "100"))
            End If
        Catch ex As Exception

        End Try

        ' 0 hides the form completely, 80 becomes 0.8, and 100 leaves Opacity untouched.
        If nOpacity = 0 Then
            Me.Opacity = 0
        ElseIf nOpacity <> 100 Then
            Me.Opacity = nOpacity / 100
        End If


        ' The two branches differ in the default for ICONIZZA_AVVIO_EVBOX. With lArticoliCinema
        ' the form minimises unless the property is disabled, and the external pause is checked
        ' first regardless. Otherwise it minimises only when the property is enabled, and the
        ' pause is considered only in that case.
        If lArticoliCinema Then
            If oClientPc.GetProprieta("PAUSA_AUTOMATICA_EXTERN", "DISABILITATO") = "ABILITATO" Then
                'In caso di successive chiamate a questa funzione avrà effetto sul 2 step
                CallPausa()
            End If
            If oClientPc.GetProprieta("ICONIZZA_AVVIO_EVBOX", "ABILITATO") = "ABILITATO" Then
                Me.WindowState = FormWindowState.Minimized
                WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_Shown(Minimize)." & vbNewLine)
            End If
        Else
            If oClientPc.GetProprieta("ICONIZZA_AVVIO_EVBOX", "DISABILITATO") = "ABILITATO" Then

                If oClientPc.GetProprieta("PAUSA_AUTOMATICA_EXTERN", "DISABILITATO") = "ABILITATO" Then
                    'In caso di successive chiamate a questa funzione avrà effetto sul 2 step
                    CallPausa()
                End If

                Me.WindowState = FormWindowState.Minimized
                WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_Shown(Minimize2)." & vbNewLine)

            End If
        End If

        ' While lPaused is True the form does not take Borsellino control or open the badge
        ' reader, even when it is visible.
        If Not lPaused Then
            WriteLogControlloBorsellino(DateTime.Now.ToLongTimeString & " frmBoxBar_Shown(prendiControllo)." & vbNewLine)
            PrendiControlloBorsellino()

            OpenBadgeReader()
            StartTimerPausaAutomatica()
        End If

    End Sub

#Region " Gestione Selezione Riga di Documento da Modifica "

    ''' <summary>
    ''' Each call adds another subscription, so the two methods must stay paired, or a selection
    ''' would run the capture methods more than once.
    ''' </summary>
    Private Sub InitHandlerViewScontrino()
        AddHandler usrViewScontrino.RigaScontrinoSelected, AddressOf CaptureRigaDocumentoSelected
        AddHandler usrViewScontrino.RigaScontrinoUnSelected, AddressOf CaptureRigaDocumentoUnselected
    End Sub
    Private Sub RemoveHandlerViewScontrino()
        RemoveHandler usrViewScontrino.RigaScontrinoSelected, AddressOf CaptureRigaDocumentoSelected
        RemoveHandler usrViewScontrino.RigaScontrinoUnSelected, AddressOf CaptureRigaDocumentoUnselected
    End Sub

#Region " Gestione Context Menu RigheScontrino "

    ''' <summary>
    ''' Loads the selected row's quantity into the calculator and selects the shown value, so the
    ''' next keypad entry replaces it. CalcSetLinked runs between the reset and the SetValue.
    ''' </summary>
    Private Sub CaptureRigaDocumentoSelected(ByVal oViewRigaScontrino As usrViewRigaScontrino)
        usrCALC.ResetValue()
        CalcSetLinked()
        usrCALC.SetValue(oViewRigaScontrino.RigaScontrino.Qta)
        usrCALC.SelectAllValueOnDisplay()
        ' The property defaults to ABILITATO, so the row is shown on the printer display unless it
        ' is explicitly disabled.
        If ClientPC.GetProprieta("VIEW_RIGA_DISPLAY_STAMPANTE", "ABILITATO") = "ABILITATO" Then
            WritePrinterDisplayRigaSelectedUpdate(oViewRigaScontrino.RigaScontrino)
        End If
    End Sub

    ''' <summary>
    ''' Returns the calculator to its disabled state with multiply input and a zero value. The
    ''' display is cleared through ResetPrinterDisplay, which may leave it unchanged.
    ''' </summary>
    Private Sub CaptureRigaDocumentoUnselected(ByVal oViewRigaScontrino As usrViewRigaScontrino)
        usrCALC.Enabled = True
        usrCALC.SetCalculatorDISABLED()
        usrCALC.SetInput_BTN_MULT(True)
        usrCALC.SetValue(0)
        usrCALC.ResetValue()
        If ClientPC.GetProprieta("VIEW_RIGA_DISPLAY_STAMPANTE", "ABILITATO") = "ABILITATO" Then
            ResetPrinterDisplay()

        End If
    End Sub
#End Region

#Region "Printer Display Total Riga Selected"
    ''' <summary>
    ''' Builds a 40-character display text: row 1 holds quantity, unit and description, and row 2
    ''' holds the row amount on the left and the document total on the right. Force skips the
    ''' VIEW_RIGA_DISPLAY_STAMPANTE check.
    ''' </summary>
    Private Sub WritePrinterDisplayRigaSelectedUpdate(oRigaScontrino As ClassiArticolo.ClassiArticoli.clsRigaDocumento, Optional Force As Boolean = False)
        If Force OrElse ClientPC.GetProprieta("VIEW_RIGA_DISPLAY_STAMPANTE", "ABILITATO") = "ABILITATO" Then
            Dim cRiga1 As String = ""
            Dim cRiga2 As String = ""
            Dim cTotaleComplessivoScontrino As String = ""

            Dim cSiglaUdm As String = oRigaScontrino.Articolo.ScalaUdm.Sigla
            ' The unit sigla "NR" is omitted, so 2 of an article shows as "2 Descr", while other
            ' units show as "1,5 KG Descr". The result is then cut or padded to exactly 20.
            If cSiglaUdm = "NR" Then
                cRiga1 = oRigaScontrino.Qta.ToString & " " & oRigaScontrino.Articolo.Descr
            Else
                cRiga1 = oRigaScontrino.Qta.ToString & " " & cSiglaUdm & " " & oRigaScontrino.Articolo.Descr
            End If
            If cRiga1.Length > 20 Then
                cRiga1 = cRiga1.Substring(0, 20)
            Else
                cRiga1 = cRiga1.PadRight(20, " ")
            End If

            cRiga2 = Format(oRigaScontrino.Importo, "#,##0.00") & " " & oRigaScontrino.Valuta.Simbolo

            Dim nTotaleScontrinoCorrente As Decimal = Documento.Importo
            Dim cSimbolo As String = Documento.Valuta.Simbolo
            ' Looks for a comma in the decimal's default text to decide whether to append ",00". A
            ' total of 15 becomes " T. 15,00 S", while 15,5 stays " T. 15,5 S", where S is the
            ' currency symbol.
            If Not nTotaleScontrinoCorrente.ToString.Contains(",") Then
                cTotaleComplessivoScontrino = " T. " & Math.Round(nTotaleScontrinoCorrente, 2).ToString & ",00 " & cSimbolo
            Else
                cTotaleComplessivoScontrino = " T. " & Math.Round(nTotaleScontrinoCorrente, 2).ToString & " " & cSimbolo
            End If
            ' When amount plus total exceeds 20 characters, the total label is shortened in up to
            ' two steps, each saving one character: first the space after "T." goes, then the
            ' space before the symbol.
            If (cRiga2 & cTotaleComplessivoScontrino).Length > 20 Then
                If Not nTotaleScontrinoCorrente.ToString.Contains(",") Then
                    cTotaleComplessivoScontrino = " T." & Math.Round(nTotaleScontrinoCorrente, 2).ToString & ",00 " & cSimbolo
                Else
                    cTotaleComplessivoScontrino = " T." & Math.Round(nTotaleScontrinoCorrente, 2).ToString & " " & cSimbolo
                End If
                If (cRiga2 & cTotaleComplessivoScontrino).Length > 20 Then
                    If Not nTotaleScontrinoCorrente.ToString.Contains(",") Then
                        cTotaleComplessivoScontrino = " T." & Math.Round(nTotaleScontrinoCorrente, 2).ToString & ",00" & cSimbolo
                    Else
                        cTotaleComplessivoScontrino = " T." & Math.Round(nTotaleScontrinoCorrente, 2).ToString & cSimbolo
                    End If

                End If
            End If
            ' Right-aligns the total within 20 characters. "5,00 S" is padded to 9 and then joined
            ' with " T. 25,00 S" (11 characters) to give exactly 20.
            cRiga2 = (cRiga2.PadRight(20 - cTotaleComplessivoScontrino.Length) & cTotaleComplessivoScontrino).PadRight(20)

            ImpostaMessaggioDisplay(cRiga1.PadRight(20, " ") & cRiga2.PadRight(20, " "))
        End If
    End Sub

    Private Sub ResetPrinterDisplay()
        ' While dStartTimerResto is set, the display is left as it is rather than cleared.
        If dStartTimerResto = Nothing Then
            ImpostaMessaggioDisplay("")
        End If
    End Sub

#End Region

#End Region


    ''' <summary>
    ''' The backing fields of this and the following properties are also reset directly by the
    ''' Documento setter.
    ''' </summary>
    Private Property CodiceScontoManuale() As clsCodiceSconto
        Get
            Return oCodiceScontoManuale
        End Get
        Set(ByVal value As clsCodiceSconto)
            oCodiceScontoManuale = value
        End Set
    End Property

    Public Property ModelloSconto As clsInfoScontoMODELLO
        Get
            Return oModelloSconto
        End Get
        Set(ByVal nParam As clsInfoScontoMODELLO)
            oModelloSconto = nParam
        End Set
    End Property

    Public Property TipoDocumentoAutomatico As clsTipoDocumento
        Get
            Return oTipoDocumentoAutomatico
        End Get
        Set(ByVal nParam As clsTipoDocumento)
            oTipoDocumentoAutomatico = nParam
        End Set
    End Property

    Public Property ClienteAutomatico As clsAnagrafica
        Get
            Return oClienteAutomatico
        End Get
        Set(ByVal nParam As clsAnagrafica)
            oClienteAutomatico = nParam

        End Set
    End Property
    Public Property ListFunzioniTastieraExternDocumento As List(Of IFunzioneTastieraExternal)
        Get
            Return oListFunzioniTastieraExternDocumento
        End Get
        Set(ByVal nParam As List(Of IFunzioneTastieraExternal))
            oListFunzioniTastieraExternDocumento = nParam
        End Set
    End Property
    ''' <summary>
    ''' Switching documents resets every per-document flag, list and discount, and detaches the old
    ''' document's handlers. It then checks and closes the fiscal printer, assigns the new document
    ''' and rewires the view. Next it builds the printers the document needs and reinitialises the
    ''' fiscal printer behind a wait window. Exceptions are swallowed at several levels, so the
    ''' assignment is attempted even when the printer steps fail.
    ''' </summary>
    Public Property Documento() As clsDocumento
        Get
            Return oDocumento
        End Get
        Set(ByVal oDoc As clsDocumento)
            '***Assegnazioni delle variabili o di oggetti al nuovo bojetto Documento***
            lCreatingDocumento = True

            lVenditaAlCosto = False
            lRichiediPrezzoPerOgniArticolo = False

            oListFunzioniTastieraExternDocumento.Clear()
            lStampaConTaxFree = False
            lSplitPayment = False

            oListTicketo.Clear()
            lAppendingTicketo = False


            oLastRigaDocumentoAppended = Nothing
            oLastMainRigaDocumentoAppended = Nothing

            oCodiceScontoManuale = Nothing
            oModelloSconto = Nothing
            IdTransactionUnita = 0

            ListaCoupon.Clear()
            oLastCouponSelected = Nothing

            ProposizioneMenuOff()

            StartReadBarCodeAlways()
            Try

                ' Handlers of the outgoing document are removed first, so its events no longer
                ' reach this form once it is replaced.
                If oDocumento IsNot Nothing Then RemoveHandlerEventiDocumento()

                Try
                    Must_CheckGiacenza()
                Catch ex As Exception

                End Try
                Try
                    ' The first printer pass runs against the outgoing state. During a cinema
                    ' request, an ATM request or automatic emission, the check is called with
                    ' False. Otherwise it is called with True only when there is no automatic
                    ' emission, finished emission or ATM request. Errors show a modal Message when
                    ' interactive, and go to BackGroundMessagePrinterError otherwise.
                    If Printer IsNot Nothing AndAlso lPrinterFiscale Then
                        Try
                            If Not Printer.IsOpen Then Printer.Open()
                            If Printer.IsOpen Then

                                If lRichiestaCinemaInCorso OrElse lRichiestaCinemaATM OrElse lEmissioneAutomaticaInCorso Then
                                    If CheckStampanteFiscale(False) Then
                                        Printer.DisplayText = ""
                                        Printer.CloseComPort()
                                    Else
                                        If (Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata AndAlso Not lRichiestaCinemaATM) Then
                                            If Printer.ErrorDescription.Trim = "" Then
                                                Message("Errore di inizializzazione della stampante.", MsgBoxStyle.Critical)
                                            Else
                                                Message(Printer.ErrorDescription, MsgBoxStyle.Critical)
                                            End If
                                        Else
                                            If Printer.ErrorDescription.Trim = "" Then
                                                BackGroundMessagePrinterError(False, "Errore di inizializzazione della stampante.")
                                            Else
                                                BackGroundMessagePrinterError(False, Printer.ErrorDescription)
                                            End If
                                        End If
                                    End If
                                Else
                                    If CheckStampanteFiscale(Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata AndAlso Not lRichiestaCinemaATM) Then
                                        Printer.DisplayText = ""
                                        Printer.CloseComPort()
                                    Else
                                        If (Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata AndAlso Not lRichiestaCinemaATM) Then
                                            If Printer.ErrorDescription.Trim = "" Then
                                                Message("Errore di inizializzazione della stampante.", MsgBoxStyle.Critical)
                                            Else
                                                Message(Printer.ErrorDescription, MsgBoxStyle.Critical)
                                            End If
                                        Else
                                            If Printer.ErrorDescription.Trim = "" Then
                                                BackGroundMessagePrinterError(False, "Errore di inizializzazione della stampante.")
                                            Else
                                                BackGroundMessagePrinterError(False, Printer.ErrorDescription)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        ' Printer is cleared even on success, so the branch below creates a fresh
                        ' fiscal printer from IdPrintScontrino.
                        Printer = Nothing
                    End If
                Catch ex As Exception

                End Try
                lblBottomMessage.Text = ""
                oDocumento = oDoc
                If oDoc IsNot Nothing Then
                    ImpostaBottoniMenu(False)
                    usrTastieraBox.Enabled = True
                    usrViewScontrino.Scontrino = Documento

                    ' During automatic emission the receipt view is given the document but its own
                    ' scontrino handlers are removed.
                    If lEmissioneAutomaticaInCorso Then
                        usrViewScontrino.RemoveHandlerScontrino()

                    End If
                    InitHandlerEventiDocumento()
                Else
                    ImpostaBottoniMenu(True)
                    usrTastieraBox.Enabled = False
                    usrViewScontrino.Scontrino = Nothing
                    usrCALC.ResetValue()
                End If
                If oDocumento IsNot Nothing Then
                    ' With no receipt printer id, a standard printer is created only if none
                    ' exists: the ricevuta id is used first, then the fattura id. With a receipt
                    ' id, a new fiscal printer is built and lPrinterFiscale is set.
                    If IdPrintScontrino = 0 Then
                        If StandardPrinter Is Nothing AndAlso (IdPrintRicevuta > 0 OrElse IdPrintFattura > 0) Then
                            If IdPrintRicevuta > 0 Then
                                StandardPrinter = New clsPrinter(IdPrintRicevuta, Connection)
                                InitStampanteStandard(StandardPrinter)
                            ElseIf IdPrintFattura > 0 Then
                                StandardPrinter = New clsPrinter(IdPrintFattura, Connection)
                                InitStampanteStandard(StandardPrinter)
                            End If
                        End If

                    Else
                        If Printer Is Nothing Then
                            Dim ocl As New clsPrinter(IdPrintScontrino, Connection)
                            lPrinterFiscale = True
                            InitStampanteStandard(ocl)
                        End If
                    End If
                End If

                'CONTROLLO DISPLAY VECCHIO MODELLO
                If cMessaggioBenvenutoDisplay.Trim = "" Then
                    ' The welcome text is read from the property only while it is still blank, so
                    ' an already set message survives document changes.
                    cMessaggioBenvenutoDisplay = ClientPC.GetProprieta("MESSAGGIO_DISPLAY")
                End If
                lCanShowPrinterError = True

                ' The second pass checks the new fiscal printer under the same rules as above. On
                ' success it restores cLastMessageDisplay, clears any background printer error,
                ' redraws the idle display and starts TimerDisplayDELAY.
                If oDocumento IsNot Nothing AndAlso lPrinterFiscale Then
                    Dim oWait As New ClassiInterfaccia.frmWaitMessage
                    oWait.TranslateObject = True
                    oWait.Title = "Inizializzazione stampante"
                    oWait.Message = "Inizializzazione stampante"
                    oWait.Show()
                    Try
                        If Not Printer.IsOpen Then
                            oWait.Message = "Apertura comunicazione con la stampante..."
                            Printer.Open()
                        End If

                        If Printer.IsOpen Then
                            'CHECK IF ARTICOLI CINEMA
                            If lRichiestaCinemaInCorso OrElse lRichiestaCinemaATM OrElse lEmissioneAutomaticaInCorso Then
                                oWait.Message = "Controllo stampante..."
                                My.Application.DoEvents()
                                If CheckStampanteFiscale(False) Then
                                    Printer.DisplayText = cLastMessageDisplay
                                    BackGroundMessagePrinterError(True, "")
                                    ImpostaMessaggioDisplayDELAY()
                                    TimerDisplayDELAY.Start()
                                Else
                                    oWait.Close()
                                    My.Application.DoEvents()
                                    If Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata AndAlso Not lRichiestaCinemaATM Then
                                        If Printer.ErrorDescription.Trim = "" Then
                                            Message("Errore di inizializzazione della stampante.", MsgBoxStyle.Critical)
                                        Else
                                            Message(Printer.ErrorDescription, MsgBoxStyle.Critical)
                                        End If
                                    Else
                                        If Printer.ErrorDescription.Trim = "" Then
                                            BackGroundMessagePrinterError(False, "Errore di inizializzazione della stampante.")
                                        Else
                                            BackGroundMessagePrinterError(False, Printer.ErrorDescription)
                                        End If
                                    End If
                                End If
                            Else
                                oWait.Message = "Controllo stampante..."
                                My.Application.DoEvents()
                                If CheckStampanteFiscale(Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata AndAlso Not lRichiestaCinemaATM) Then
                                    Printer.DisplayText = cLastMessageDisplay
                                    BackGroundMessagePrinterError(True, "")
                                    ImpostaMessaggioDisplayDELAY()
                                    TimerDisplayDELAY.Start()
                                Else
                                    oWait.Close()
                                    My.Application.DoEvents()
                                    If Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata AndAlso Not lRichiestaCinemaATM Then
                                        If Printer.ErrorDescription.Trim = "" Then
                                            Message("Errore di inizializzazione della stampante.", MsgBoxStyle.Critical)
                                        Else
                                            Message(Printer.ErrorDescription, MsgBoxStyle.Critical)
                                        End If
                                    Else
                                        If Printer.ErrorDescription.Trim = "" Then
                                            BackGroundMessagePrinterError(False, "Errore di inizializzazione della stampante.")
                                        Else
                                            BackGroundMessagePrinterError(False, Printer.ErrorDescription)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    ' The wait window is always closed and disposed. The COM port is released
                    ' unless lComFiscaleSempreAperta keeps it open between documents.
                    oWait.Close()
                    oWait.Dispose()
                    My.Application.DoEvents()
                    If Not lComFiscaleSempreAperta Then Printer.CloseComPort()
                End If

            Catch ex As Exception

            End Try

            lCreatingDocumento = False
        End Set
    End Property
    ''' <summary>
    ''' Builds the idle display: row 1 holds the centred or scrolling welcome text, and row 2 holds
    ''' day, date and time. With ClosingBox the closed message and a row of dashes are always
    ''' written. Otherwise the text is throttled and written only for certain printer models.
    ''' </summary>
    Private Sub ImpostaMessaggioDisplayDELAY(Optional ClosingBox As Boolean = False)

        Dim cGiornoSettimana As String = ""
        Dim Now As Date = Date.Now


        Select Case Now.DayOfWeek
            Case DayOfWeek.Monday : cGiornoSettimana = "LU"
            Case DayOfWeek.Tuesday : cGiornoSettimana = "MA"
            Case DayOfWeek.Wednesday : cGiornoSettimana = "ME"
            Case DayOfWeek.Thursday : cGiornoSettimana = "GI"
            Case DayOfWeek.Friday : cGiornoSettimana = "VE"
            Case DayOfWeek.Saturday : cGiornoSettimana = "SA"
            Case DayOfWeek.Sunday : cGiornoSettimana = "DO"
        End Select


        ' Two-letter day, dd/MM/yy, then the long time string. With an eight-character time such
        ' as 14:03:07 the row is exactly 20 characters.
        Dim cRiga1 As String = cGiornoSettimana & " " & Format(Now.Day, "00") & "/" & Format(Now.Month, "00") & "/" & Format(Now.Year, "0000").Substring(2) & " " & Now.ToLongTimeString
        If cRiga1.Length > 20 Then
            cRiga1 = cRiga1.Substring(0, 20)
        Else
            cRiga1 = cRiga1.PadRight(20, " ")
        End If

        If Not ClosingBox Then
            If cMessaggioBenvenutoDisplay.Trim = "" Then
                cMessaggioBenvenutoDisplay = Translate("Buongiorno")
            End If
        Else
            cMessaggioBenvenutoDisplay = Translate("CASSA CHIUSA")
            ' When closing, the date row is replaced by 20 dashes.
            cRiga1 = "-".PadRight(20, "-")
        End If


        Dim cMsgFinal As String = ""
        ' Text up to 20 characters is centred by adding spaces alternately on the right and then
        ' the left. "Buongiorno" (10) gets 5 on each side, and an odd gap puts the extra space on
        ' the right.
        If cMessaggioBenvenutoDisplay.Length <= 20 Then
            cMsgFinal = cMessaggioBenvenutoDisplay.Trim

            Dim lPar As Boolean = False
            While cMsgFinal.Length < 20
                If lPar Then
                    cMsgFinal = " " & cMsgFinal
                Else
                    cMsgFinal = cMsgFinal & " "
                End If
                lPar = Not lPar
            End While
            cMessaggioBenvenutoDisplay = cMsgFinal
        ElseIf cMessaggioBenvenutoDisplay.Length > 20 Then
            Dim cMessageTemp As String = ""
            If cMessaggioBenvenutoDisplay.EndsWith(" ") Then
                cMessageTemp = cMessaggioBenvenutoDisplay
            Else
                cMessageTemp = cMessaggioBenvenutoDisplay & " "
            End If
            nPosScrollMessage += 1
            If nPosScrollMessage > cMessageTemp.Length Then nPosScrollMessage = 1
            cMsgFinal = cMessageTemp.Substring(nPosScrollMessage - 1)
            If cMsgFinal.Length > 20 Then
                cMsgFinal = cMsgFinal.Substring(0, 20)
            ElseIf cMsgFinal.Length <> 20 AndAlso cMsgFinal.Length < 20 Then
                cMsgFinal = cMsgFinal & cMessageTemp.Substring(0, 20 - cMsgFinal.Length)
            End If

        End If
        'Fast Message Control
        If Not ClosingBox Then
            If cLastMessageDisplay.Trim <> "" Then
                Dim nSecondDiffScroll As TimeSpan = Now - dLastUpdateMessageDisplay
                nSecondDiffScroll = nSecondDiffScroll.Duration
                ' TotalMilliseconds is the whole gap, so a gap of 1.2
                ' seconds compares as 1200. While under the limit the previous text is kept, which
                ' holds back scrolling that runs faster than the limit.
                If nSecondDiffScroll.TotalMilliseconds < nMessageFastScrollSeconds Then
                    cMsgFinal = cLastMessageDisplay
                Else
                    dLastUpdateMessageDisplay = Date.Now
                End If
            Else
                dLastUpdateMessageDisplay = Date.Now
            End If
        End If

        ' The text is normalised to 20 again, because it may have been replaced by
        ' cLastMessageDisplay above.
        If cMsgFinal.Length > 20 Then
            cMsgFinal = cMsgFinal.Substring(0, 20)
        Else
            cMsgFinal = cMsgFinal.PadRight(20, " ")
        End If

        If Not ClosingBox Then
            ' Once more than nSecondRimaniPagatoResto seconds have passed since dStartTimerResto,
            ' the timer is cleared and the idle display may resume. Until then nothing is written
            ' and cLastMessageDisplay is kept.
            If dStartTimerResto <> Nothing AndAlso DateDiff(DateInterval.Second, dStartTimerResto, Date.Now) > nSecondRimaniPagatoResto Then
                dStartTimerResto = Nothing
            End If
            If dStartTimerResto = Nothing Then
                If lPrinterFiscale AndAlso Printer IsNot Nothing Then
                    ' Outside closing, the display is written only for three specific Modello
                    ' values. Other printers only have the text remembered.
                    If Printer.Modello = "CUSTOM KUBE F" OrElse Printer.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse Printer.Modello = "CUSTOM KUBE F ROMANIA" Then
                        'FIX 10.12.2013
                        ImpostaMessaggioDisplay(cMsgFinal & cRiga1)
                    End If
                End If
                ' The remembered text feeds the fast-scroll throttle above and is restored to the
                ' printer by the Documento setter.
                cLastMessageDisplay = cMsgFinal
            End If
        Else
            ImpostaMessaggioDisplay(cMsgFinal & cRiga1)
        End If

    End Sub
End Class
End Namespace
